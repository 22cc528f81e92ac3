' Stands for System.Data.OleDb, the OLE DB data provider of the .NET Framework, whose Mono
' version throws NotImplementedException. Types of this namespace compiled into the program win
' over the framework's. Only the members the program uses are here; the engine behind a
' connection is picked by the Provider of its connection string (see OleDbEngines.vb).
Imports System.Collections.Generic
Imports System.Data.Common

Namespace System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        ' DBSCHEMA_TABLES of OLE DB.
        Public Shared ReadOnly Tables As Guid = New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    ''' <summary>Raised for any statement or connection the engine refuses; ErrorCode is the
    ''' OLE DB result code.</summary>
    Public NotInheritable Class OleDbException
        Inherits DbException
        Friend Sub New(ByVal message As String, ByVal hr As Integer, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
            HResult = hr
        End Sub
    End Class

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection

        Private connString As String = ""
        Private eng As OleDbEngine

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            connString = connectionString
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return connString
            End Get
            Set(ByVal value As String)
                connString = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return OleDbEngine.Parse(connString)("Data Source")
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                Return Engine.Version
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return If(eng Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Friend ReadOnly Property Engine() As OleDbEngine
            Get
                If eng Is Nothing Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
                Return eng
            End Get
        End Property

        Public Overrides Sub Open()
            If eng IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            eng = OleDbEngine.Create(connString)
        End Sub

        Public Overrides Sub Close()
            If eng IsNot Nothing Then eng.Close()
            eng = Nothing
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            ' This stub throws NotSupportedException for any database name, unlike the framework's
            ' OleDbConnection, which switches an open connection to the named database.
            Throw New NotSupportedException()
        End Sub

        ''' <summary>
        ''' The isolation level passed in is ignored here, and IsolationLevel always reports
        ''' Serializable; in the framework the requested level is asked of the provider. Also, the
        ''' framework's OleDbCommand throws when it runs on a connection with a pending transaction
        ''' without its Transaction set, whereas here every command on the connection simply runs
        ''' inside the BEGIN.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return New OleDbTransaction(Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>Only OleDbSchemaGuid.Tables: one row per table or sheet, restrictions
        ''' {catalog, schema, name, type} filter by name and type.</summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            If schema <> OleDbSchemaGuid.Tables Then Throw New ArgumentException("The schema is not supported by this provider.")
            ' Every column of this table is typed String here, so DATE_CREATED and DATE_MODIFIED
            ' hold dates converted to text; the framework's schema rowset gives typed columns,
            ' with DateTime for those two.
            Dim t As New DataTable("Tables")
            For Each c As String In New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "TABLE_GUID", "DESCRIPTION", "TABLE_PROPID", "DATE_CREATED", "DATE_MODIFIED"}
                t.Columns.Add(c, GetType(String))
            Next
            Dim file As String = Engine.FilePath
            For Each nt As String() In Engine.Tables()
                ' Only the name and type restrictions filter here; catalog and schema restrictions
                ' are ignored. Other schema GUIDs are refused at the top, while the framework's
                ' provider serves many rowsets.
                If restrictions IsNot Nothing Then
                    If restrictions.Length > 2 AndAlso restrictions(2) IsNot Nothing AndAlso Not String.Equals(CStr(restrictions(2)), nt(0), StringComparison.OrdinalIgnoreCase) Then Continue For
                    If restrictions.Length > 3 AndAlso restrictions(3) IsNot Nothing AndAlso Not String.Equals(CStr(restrictions(3)), nt(1), StringComparison.OrdinalIgnoreCase) Then Continue For
                End If
                ' The engines keep no dates per table; those of the database file stand for them.
                t.Rows.Add(DBNull.Value, DBNull.Value, nt(0), nt(1), DBNull.Value, DBNull.Value, DBNull.Value, _
                           CStr(IO.File.GetCreationTime(file)), CStr(IO.File.GetLastWriteTime(file)))
            Next
            Return t
        End Function
    End Class

    ''' <summary>BEGIN on the connection's engine, then COMMIT or ROLLBACK: every command of the
    ''' connection runs inside it until then.</summary>
    Public NotInheritable Class OleDbTransaction
        Inherits DbTransaction

        Private ReadOnly conn As OleDbConnection

        Friend Sub New(ByVal connection As OleDbConnection)
            conn = connection
            conn.Engine.Execute("BEGIN", New List(Of OleDbParameter))
        End Sub

        Protected Overrides ReadOnly Property DbConnection() As DbConnection
            Get
                Return conn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel() As IsolationLevel
            Get
                Return IsolationLevel.Serializable
            End Get
        End Property

        Public Overrides Sub Commit()
            conn.Engine.Execute("COMMIT", New List(Of OleDbParameter))
        End Sub

        Public Overrides Sub Rollback()
            conn.Engine.Execute("ROLLBACK", New List(Of OleDbParameter))
        End Sub
    End Class

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand

        Private conn As OleDbConnection
        Private ReadOnly prms As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            conn = connection
        End Sub

        Public Overrides Property CommandText() As String = ""
        Public Overrides Property CommandTimeout() As Integer = 30
        Public Overrides Property CommandType() As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible() As Boolean = True
        Public Overrides Property UpdatedRowSource() As UpdateRowSource = UpdateRowSource.Both
        Protected Overrides Property DbTransaction() As DbTransaction

        Public Shadows Property Connection() As OleDbConnection
            Get
                Return conn
            End Get
            Set(ByVal value As OleDbConnection)
                conn = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return conn
            End Get
            Set(ByVal value As DbConnection)
                conn = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return prms
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return prms
            End Get
        End Property

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ' Statements run to completion when executed, so there is nothing left to cancel.
        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Private Function Run(ByVal method As String) As OleDbResult
            If conn Is Nothing Then Throw New InvalidOperationException(method & ": Connection property has not been initialized.")
            If conn.State <> ConnectionState.Open Then Throw New InvalidOperationException(method & " requires an open and available Connection. The connection's current state is closed.")
            ' CommandText is run as it stands: CommandType, CommandTimeout and the Transaction
            ' property play no part here. In the framework, StoredProcedure and TableDirect change
            ' how the text is sent, and a timeout can stop a long statement.
            Return conn.Engine.Execute(CommandText, prms.List)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Run("ExecuteNonQuery").Affected
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Dim r As OleDbResult = Run("ExecuteScalar")
            If r.Rows.Count = 0 OrElse r.Names.Count = 0 Then Return Nothing
            Return r.Rows(0)(0)
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Run("ExecuteReader"))
        End Function

        ''' <summary>
        ''' The behavior flags are ignored in this stub, so CloseConnection, SchemaOnly and
        ''' SingleRow have no effect; in the framework CloseConnection closes the connection when
        ''' the reader closes.
        ''' </summary>
        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(Run("ExecuteReader"))
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function
    End Class

    ''' <summary>A parameter binds to the next ? of the statement; its name plays no part.</summary>
    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Overrides Property DbType() As DbType = DbType.Object
        Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable() As Boolean
        Public Overrides Property ParameterName() As String = ""
        Public Overrides Property Size() As Integer
        Public Overrides Property SourceColumn() As String = ""
        Public Overrides Property SourceColumnNullMapping() As Boolean
        Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value() As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.Object
        End Sub
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Friend ReadOnly List As New List(Of OleDbParameter)

        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            List.Add(value)
            Return value
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            List.Add(CType(value, OleDbParameter))
            Return List.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            List.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(List, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return CType(List, ICollection).SyncRoot
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return List.GetEnumerator()
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            Return List.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return List.FindIndex(Function(p As OleDbParameter) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            List.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            List.Remove(TryCast(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            List.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            ' When no parameter has the name, IndexOf gives -1 and List.RemoveAt throws
            ' ArgumentOutOfRangeException. The framework's collection throws
            ' IndexOutOfRangeException naming the missing parameter. GetParameter and SetParameter
            ' by name below behave the same way.
            List.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return List(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return List(IndexOf(parameterName))
        End Function

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            List(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            List(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub
    End Class

    ''' <summary>Reads the rows a statement returned; they were all read when it ran.</summary>
    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly res As OleDbResult
        Private pos As Integer = -1
        Private closed As Boolean

        Friend Sub New(ByVal result As OleDbResult)
            res = result
        End Sub

        Public Overrides Function GetSchemaTable() As DataTable
            Return res.Schema.Copy()
        End Function

        Public Overrides Sub Close()
            closed = True
        End Sub

        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return closed
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            If closed Then Throw New InvalidOperationException("Invalid attempt to call Read when reader is closed.")
            pos += 1
            Return pos < res.Rows.Count
        End Function

        Public Overrides Function NextResult() As Boolean
            pos = res.Rows.Count
            Return False
        End Function

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return res.Names.Count
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return res.Rows.Count > 0
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return res.Affected
            End Get
        End Property

        Default Public Overloads Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overloads Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return res.Names(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Dim i As Integer = res.Names.FindIndex(Function(n As String) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return res.Types(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return CType(CInt(res.Schema.Rows(ordinal)("ProviderType")), OleDbType).ToString()
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            ' Only the row position is checked here, so a closed reader still returns values of
            ' its current row. The framework's reader throws InvalidOperationException for any
            ' field read after Close.
            If pos < 0 OrElse pos >= res.Rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return res.Rows(pos)(ordinal)
        End Function

        Public Overrides Function GetValues(ByVal values As Object()) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return TypeOf GetValue(ordinal) Is DBNull
        End Function

        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return CBool(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return CByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim b As Byte() = CType(GetValue(ordinal), Byte())
            If buffer Is Nothing Then Return b.Length
            Dim n As Integer = CInt(Math.Max(0, Math.Min(length, b.Length - dataOffset)))
            Array.Copy(b, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return CChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Char(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim s As String = GetString(ordinal)
            If buffer Is Nothing Then Return s.Length
            Dim n As Integer = CInt(Math.Max(0, Math.Min(length, s.Length - dataOffset)))
            s.CopyTo(CInt(dataOffset), buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return CDate(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return CDec(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return CDbl(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return CSng(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return CType(GetValue(ordinal), Guid)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return CShort(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return CInt(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return CLng(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function
    End Class

    ''' <summary>Fill maps the result named "Table" through TableMappings; Dispose drops the
    ''' mappings (DataAdapter's own behaviour), so the program maps "Table" anew after it.</summary>
    Public NotInheritable Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Shadows Property SelectCommand() As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property
    End Class

End Namespace
