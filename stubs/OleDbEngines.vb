' Stands for the OLE DB providers behind System.Data.OleDb (see OleDb.vb), chosen by the
' connection string's Provider:
'   Microsoft.Jet.OLEDB.4.0 on a database file: the file is a SQLite database (Mono.Data.Sqlite);
'     the program's Jet SQL runs as written, its "..." string literals given to SQLite as '...'.
'   Microsoft.Jet.OLEDB.4.0 with Extended Properties "Excel ..." (or on a .xls): each worksheet is
'     a read-only table Name$ read with ExcelDataReader, typed the way Jet guesses (HDR, IMEX).
'   MSDAORA and SQLOLEDB: SQLite on the file beside the executable (GlobModl.AppPath) that Data
'     Source names as a service name, the SQL passed through OleDbServerEmulation (OleDbServers.vb).
'   MySqlProv: a MySQL/MariaDB server through MySqlConnector; Location is the host, Data Source
'     the database.
' A statement's rows are all read when it runs, so no engine keeps a statement open.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    ''' <summary>What one statement gave: column names, .NET types, the schema table that
    ''' GetSchemaTable returns, the rows, and the count of rows changed.</summary>
    Friend NotInheritable Class OleDbResult
        Public ReadOnly Names As New List(Of String)
        Public ReadOnly Types As New List(Of Type)
        Public ReadOnly Rows As New List(Of Object())
        Public ReadOnly Schema As DataTable = NewSchema()
        Public Affected As Integer = -1

        ' The columns OLE DB's GetSchemaTable gives, in its order.
        Private Shared Function NewSchema() As DataTable
            Dim t As New DataTable("SchemaTable")
            t.Columns.Add("ColumnName", GetType(String))
            t.Columns.Add("ColumnOrdinal", GetType(Integer))
            t.Columns.Add("ColumnSize", GetType(Integer))
            t.Columns.Add("NumericPrecision", GetType(Short))
            t.Columns.Add("NumericScale", GetType(Short))
            t.Columns.Add("DataType", GetType(Type))
            t.Columns.Add("ProviderType", GetType(Integer))
            For Each c As String In New String() {"IsLong", "AllowDBNull", "IsReadOnly", "IsRowVersion", "IsUnique", "IsKey", "IsAutoIncrement"}
                t.Columns.Add(c, GetType(Boolean))
            Next
            For Each c As String In New String() {"BaseSchemaName", "BaseCatalogName", "BaseTableName", "BaseColumnName"}
                t.Columns.Add(c, GetType(String))
            Next
            Return t
        End Function

        ''' <summary>Adds a column. Precision and scale not given are 255, OLE DB's "none";
        ''' key, nullability and base names come from the inner provider's schema row.</summary>
        Public Sub AddColumn(ByVal name As String, ByVal t As Type, ByVal size As Integer, ByVal isLong As Boolean, _
                             ByVal prec As Integer, ByVal scale As Integer, ByVal inner As DataRow)
            Names.Add(name)
            Types.Add(t)
            Dim r As DataRow = Schema.NewRow()
            r("ColumnName") = name
            r("ColumnOrdinal") = Schema.Rows.Count
            r("ColumnSize") = size
            r("NumericPrecision") = prec
            r("NumericScale") = scale
            r("DataType") = t
            r("ProviderType") = ProviderType(t, isLong, scale)
            r("IsLong") = isLong
            r("AllowDBNull") = True
            For Each c As String In New String() {"IsReadOnly", "IsRowVersion", "IsUnique", "IsKey", "IsAutoIncrement"}
                r(c) = False
            Next
            r("BaseColumnName") = name
            If inner IsNot Nothing Then
                For Each c As String In New String() {"AllowDBNull", "IsUnique", "IsKey", "IsAutoIncrement", "BaseTableName", "BaseColumnName"}
                    If inner.Table.Columns.Contains(c) AndAlso Not TypeOf inner(c) Is DBNull Then r(c) = inner(c)
                Next
            End If
            Schema.Rows.Add(r)
        End Sub

        Private Shared Function ProviderType(ByVal t As Type, ByVal isLong As Boolean, ByVal scale As Integer) As OleDbType
            If t Is GetType(String) Then Return If(isLong, OleDbType.LongVarWChar, OleDbType.WChar)
            If t Is GetType(Double) Then Return OleDbType.Double
            If t Is GetType(Single) Then Return OleDbType.Single
            If t Is GetType(DateTime) Then Return OleDbType.Date
            If t Is GetType(Integer) Then Return OleDbType.Integer
            If t Is GetType(Short) Then Return OleDbType.SmallInt
            If t Is GetType(Byte) Then Return OleDbType.UnsignedTinyInt
            If t Is GetType(Long) Then Return OleDbType.BigInt
            If t Is GetType(Boolean) Then Return OleDbType.Boolean
            If t Is GetType(Decimal) Then Return If(scale = 4, OleDbType.Currency, OleDbType.Numeric)
            If t Is GetType(Guid) Then Return OleDbType.Guid
            If t Is GetType(Byte()) Then Return If(isLong, OleDbType.LongVarBinary, OleDbType.Binary)
            Return OleDbType.Variant
        End Function
    End Class

    Friend MustInherit Class OleDbEngine
        Protected Const E_FAIL As Integer = &H80004005
        Protected Const DB_E_ERRORSINCOMMAND As Integer = &H80040E14
        Protected Const DB_E_NOTABLE As Integer = &H80040E37

        Friend FilePath As String = ""

        Friend MustOverride ReadOnly Property Version() As String
        Friend MustOverride Function Execute(ByVal sql As String, ByVal prms As List(Of OleDbParameter)) As OleDbResult
        Friend MustOverride Sub Close()

        ''' <summary>{name, type} of each table, as TABLE_NAME and TABLE_TYPE.</summary>
        Friend Overridable Function Tables() As List(Of String())
            Throw New NotSupportedException("This provider gives no table list.")
        End Function

        Friend Shared Function Parse(ByVal connString As String) As Dictionary(Of String, String)
            Dim b As New Common.DbConnectionStringBuilder()
            b.ConnectionString = connString
            Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each k As String In b.Keys
                d(k) = CStr(b(k))
            Next
            For Each k As String In New String() {"Provider", "Data Source", "Extended Properties", "User ID", "Password", "Location"}
                If Not d.ContainsKey(k) Then d(k) = ""
            Next
            Return d
        End Function

        Friend Shared Function Create(ByVal connString As String) As OleDbEngine
            Dim p As Dictionary(Of String, String) = Parse(connString)
            Dim prov As String = p("Provider").ToUpperInvariant()
            Dim file As String = p("Data Source")
            If Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\"c, "/"c)
            If prov.StartsWith("MICROSOFT.JET.OLEDB") Then
                If p("Extended Properties").ToUpperInvariant().Contains("EXCEL") OrElse file.ToUpperInvariant().EndsWith(".XLS") Then
                    Return New ExcelEngine(file, p("Extended Properties"))
                End If
                Return New SqliteEngine(file, 0, "")
            ElseIf prov.StartsWith("MSDAORA") Then
                Return New SqliteEngine(Path.Combine(XMLConverter.GlobModl.AppPath, file), 1, p("User ID"))
            ElseIf prov.StartsWith("SQLOLEDB") Then
                Return New SqliteEngine(Path.Combine(XMLConverter.GlobModl.AppPath, file), 2, p("User ID"))
            ElseIf prov.StartsWith("MYSQLPROV") Then
                Return New MySqlEngine(p)
            End If
            Throw New InvalidOperationException("The '" & p("Provider") & "' provider is not registered on the local machine.")
        End Function

        ''' <summary>Converts a value to the column's type; a value that does not fit is Null.</summary>
        Friend Shared Function Fit(ByVal v As Object, ByVal t As Type) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull OrElse v.GetType() Is t OrElse t Is GetType(Object) Then Return If(v, DBNull.Value)
            Dim cc As CultureInfo = CultureInfo.CurrentCulture
            Try
                If t Is GetType(String) Then
                    If TypeOf v Is Byte() Then Return Text.Encoding.UTF8.GetString(CType(v, Byte()))
                    Return CStr(v)
                ElseIf t Is GetType(DateTime) Then
                    If TypeOf v Is String Then Return DateTime.Parse(CStr(v), cc)
                    Return DateTime.FromOADate(Convert.ToDouble(v))
                ElseIf t Is GetType(Boolean) Then
                    Select Case LCase(Trim(CStr(v)))
                        Case "true", "yes", "on"
                            Return True
                        Case "false", "no", "off"
                            Return False
                    End Select
                    Return Double.Parse(CStr(v), NumberStyles.Any, cc) <> 0
                ElseIf t Is GetType(Guid) Then
                    If TypeOf v Is Byte() Then Return New Guid(CType(v, Byte()))
                    Return New Guid(CStr(v))
                ElseIf t Is GetType(Byte()) Then
                    Return Text.Encoding.UTF8.GetBytes(CStr(v))
                End If
                If TypeOf v Is String Then
                    If t Is GetType(Decimal) Then Return Decimal.Parse(CStr(v), NumberStyles.Any, cc)
                    v = Double.Parse(CStr(v), NumberStyles.Any, cc)
                End If
                Return Convert.ChangeType(v, t, cc)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse _
                                        TypeOf ex Is OverflowException OrElse TypeOf ex Is ArgumentException
                Return DBNull.Value
            End Try
        End Function
    End Class

    ''' <summary>Jet (kind 0), Oracle (1) and SQL Server (2) on a SQLite database file.</summary>
    Friend NotInheritable Class SqliteEngine
        Inherits OleDbEngine

        Private ReadOnly kind As Integer
        Private ReadOnly db As SqliteConnection

        ''' <summary>The User ID of a server's connection string stays in the SQLite connection
        ''' string, for OleDbServerEmulation to name the owner of the file's objects.</summary>
        Friend Sub New(ByVal file As String, ByVal kind As Integer, ByVal user As String)
            Me.kind = kind
            FilePath = file
            If Not IO.File.Exists(file) Then
                Throw New OleDbException(Choose(kind + 1, "Could not find file '" & file & "'.", _
                    "ORA-12154: TNS:could not resolve service name", _
                    "[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied."), E_FAIL)
            End If
            Dim b As New SqliteConnectionStringBuilder()
            b.DataSource = file
            If user <> "" Then b("User ID") = user
            db = New SqliteConnection(b.ConnectionString)
            Try
                db.Open()
                Using c As New SqliteCommand("select count(*) from sqlite_master", db)
                    c.ExecuteScalar()
                End Using
            Catch ex As SqliteException
                db.Close()
                Throw New OleDbException(If(kind = 0, "Unrecognized database format '" & file & "'.", Message(ex)), E_FAIL, ex)
            End Try
            If kind > 0 Then OleDbServerEmulation.Attach(db, kind = 1)
        End Sub

        Friend Overrides ReadOnly Property Version() As String
            Get
                ' Gives the version of the SQLite library in use, not the Jet, Oracle or SQL
                ' Server version number that the real providers report.
                Return db.ServerVersion
            End Get
        End Property

        Friend Overrides Sub Close()
            db.Close()
        End Sub

        Private Shared Function Message(ByVal ex As SqliteException) As String
            Dim m As String = ex.Message
            Dim i As Integer = m.IndexOf(vbLf)
            Return If(m.StartsWith("SQLite error") AndAlso i > 0, m.Substring(i + 1).Trim(), m)
        End Function

        Friend Overrides Function Tables() As List(Of String())
            Dim l As New List(Of String())
            Using c As New SqliteCommand("select name, type from sqlite_master where type in ('table','view') order by type, name collate nocase", db)
                Using r As SqliteDataReader = c.ExecuteReader()
                    While r.Read()
                        Dim n As String = r.GetString(0)
                        Dim sys As Boolean = n.StartsWith("sqlite_", StringComparison.OrdinalIgnoreCase) OrElse n.StartsWith("MSys", StringComparison.OrdinalIgnoreCase)
                        l.Add(New String() {n, If(sys, "SYSTEM TABLE", UCase(r.GetString(1)))})
                    End While
                End Using
            End Using
            Return l
        End Function

        Friend Overrides Function Execute(ByVal sql As String, ByVal prms As List(Of OleDbParameter)) As OleDbResult
            Dim res As New OleDbResult
            Dim text As String = If(kind = 0, JetSql(sql), OleDbServerEmulation.Translate(db, kind = 1, sql))
            If String.IsNullOrEmpty(text) Then
                res.Affected = 0
                Return res
            End If
            Try
                Using c As New SqliteCommand(text, db)
                    For Each p As OleDbParameter In prms
                        Dim sp As New SqliteParameter()
                        sp.Value = If(p.Value, DBNull.Value)
                        c.Parameters.Add(sp)
                    Next
                    Using r As SqliteDataReader = c.ExecuteReader()
                        Do
                            If r.FieldCount > 0 AndAlso res.Names.Count = 0 Then Load(r, res)
                        Loop While r.NextResult()
                        r.Close()
                        res.Affected = r.RecordsAffected
                    End Using
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(Message(ex), DB_E_ERRORSINCOMMAND, ex)
            End Try
            Return res
        End Function

        ''' <summary>Jet takes "..." as a string literal where SQLite may take it as a name.</summary>
        Private Shared Function JetSql(ByVal sql As String) As String
            Dim sb As New Text.StringBuilder(sql.Length)
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                If c = "'"c OrElse c = "["c Then
                    Dim e As Integer = sql.IndexOf(If(c = "["c, "]"c, "'"c), i + 1)
                    If e < 0 Then e = sql.Length - 1
                    sb.Append(sql, i, e - i + 1)
                    i = e + 1
                ElseIf c = """"c Then
                    Dim lit As New Text.StringBuilder
                    i += 1
                    While i < sql.Length
                        If sql(i) = """"c Then
                            i += 1
                            If i >= sql.Length OrElse sql(i) <> """"c Then Exit While
                        End If
                        lit.Append(sql(i))
                        i += 1
                    End While
                    sb.Append("'"c).Append(lit.Replace("'", "''")).Append("'"c)
                Else
                    sb.Append(c)
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        Private Sub Load(ByVal r As SqliteDataReader, ByVal res As OleDbResult)
            Dim n As Integer = r.FieldCount
            Dim decl(n - 1) As String, inner(n - 1) As Type
            Dim st As DataTable = Nothing
            Try
                st = r.GetSchemaTable()
            Catch ex As Exception
            End Try
            For i As Integer = 0 To n - 1
                decl(i) = r.GetDataTypeName(i)
                inner(i) = r.GetFieldType(i)
            Next
            Dim raw As New List(Of Object())
            While r.Read()
                Dim a(n - 1) As Object
                For i As Integer = 0 To n - 1
                    a(i) = RawValue(r, i, inner(i))
                Next
                raw.Add(a)
            End While
            For i As Integer = 0 To n - 1
                Dim t As Type = Nothing, size, prec, scale As Integer, isLong As Boolean
                MapType(decl(i), raw, i, t, size, prec, scale, isLong)
                res.AddColumn(r.GetName(i), t, size, isLong, prec, scale, If(st IsNot Nothing AndAlso i < st.Rows.Count, st.Rows(i), Nothing))
                For Each a As Object() In raw
                    a(i) = Fit(a(i), t)
                Next
            Next
            res.Rows.AddRange(raw)
        End Sub

        ''' <summary>The value as SQLite stores it. Mono.Data.Sqlite converts by declared type and
        ''' fails on (or misreads) values of another storage class, such as "1/2/2003" in a Date
        ''' column, so its typed getters, which refuse other classes, probe the class.</summary>
        Private Shared Function RawValue(ByVal r As SqliteDataReader, ByVal i As Integer, ByVal t As Type) As Object
            If r.IsDBNull(i) Then Return DBNull.Value
            If t Is GetType(String) OrElse t Is GetType(Object) OrElse t Is GetType(Byte()) Then Return r.GetValue(i)
            Dim order As String = If(t Is GetType(DateTime) OrElse t Is GetType(Guid), "SLD", If(t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(Decimal), "DLS", "LDS"))
            For Each k As Char In order
                Try
                    Select Case k
                        Case "L"c
                            Return r.GetInt64(i)
                        Case "D"c
                            Return r.GetDouble(i)
                        Case Else
                            Return r.GetString(i)
                    End Select
                Catch ex As InvalidCastException
                End Try
            Next
            Return r.GetValue(i)
        End Function

        ''' <summary>The .NET type, size, precision and scale the provider gives a declared column
        ''' type; a column with none (an expression) takes the type of its values.</summary>
        Private Sub MapType(ByVal decl As String, ByVal raw As List(Of Object()), ByVal col As Integer, ByRef t As Type, _
                            ByRef size As Integer, ByRef prec As Integer, ByRef scale As Integer, ByRef isLong As Boolean)
            Dim m As Match = Regex.Match(If(decl, "").ToUpperInvariant(), "^\s*([A-Z_][A-Z0-9_ ]*?)\s*(?:\(\s*(\d+)\s*(?:,\s*(\d+)\s*)?\))?\s*$")
            Dim name As String = m.Groups(1).Value
            Dim n1 As Integer = If(m.Groups(2).Success, CInt(m.Groups(2).Value), -1)
            prec = 255
            scale = 255
            isLong = False
            Dim ora As Boolean = kind = 1
            Select Case name
                Case "TEXT", "VARCHAR", "CHAR", "CHARACTER", "STRING", "NVARCHAR", "NCHAR", "VARCHAR2", "NVARCHAR2", "ALPHANUMERIC", "CHARACTER VARYING"
                    t = GetType(String)
                    size = If(n1 > 0, n1, 255)
                    If kind = 2 AndAlso name = "TEXT" Then isLong = True : size = Integer.MaxValue
                Case "MEMO", "LONGTEXT", "LONGCHAR", "NOTE", "NTEXT", "CLOB", "NCLOB"
                    t = GetType(String)
                    isLong = True
                    size = If(kind = 0, 536870910, Integer.MaxValue)
                Case "DOUBLE", "FLOAT", "FLOAT8", "IEEEDOUBLE", "NUMBER", "DOUBLE PRECISION", "NUMERIC", "DECIMAL", "DEC", "INTEGER", "INT", "LONG", "INTEGER4", "COUNTER", "AUTOINCREMENT", "IDENTITY", "SMALLINT", "SHORT", "INTEGER2", "BIGINT", "MONEY", "CURRENCY", "SMALLMONEY"
                    If ora AndAlso name = "LONG" Then
                        t = GetType(String)
                        isLong = True
                        size = Integer.MaxValue
                    ElseIf ora OrElse name = "NUMERIC" OrElse name = "DECIMAL" OrElse name = "DEC" OrElse (kind = 2 AndAlso name = "NUMBER") Then
                        t = GetType(Decimal)
                        size = 16
                        prec = If(n1 > 0, n1, If(ora, 38, 18))
                        scale = If(m.Groups(3).Success, CInt(m.Groups(3).Value), 0)
                    ElseIf name.Contains("MONEY") OrElse name = "CURRENCY" Then
                        t = GetType(Decimal)
                        size = 8
                        prec = 19
                        scale = 4
                    ElseIf name = "SMALLINT" OrElse name = "SHORT" OrElse name = "INTEGER2" Then
                        t = GetType(Short)
                        size = 2
                        prec = 5
                    ElseIf name = "BIGINT" Then
                        t = GetType(Long)
                        size = 8
                        prec = 19
                    ElseIf name.Contains("INT") OrElse name = "LONG" OrElse name = "COUNTER" OrElse name = "AUTOINCREMENT" OrElse name = "IDENTITY" Then
                        t = GetType(Integer)
                        size = 4
                        prec = 10
                    Else
                        t = GetType(Double)
                        size = 8
                        prec = 15
                    End If
                Case "REAL", "SINGLE", "FLOAT4", "IEEESINGLE"
                    t = GetType(Single)
                    size = 4
                    prec = 7
                Case "DATE", "DATETIME", "TIME", "TIMESTAMP", "SMALLDATETIME", "DATETIME2"
                    t = GetType(DateTime)
                    size = 8
                Case "BYTE", "TINYINT", "INTEGER1"
                    t = GetType(Byte)
                    size = 1
                    prec = 3
                Case "BIT", "YESNO", "LOGICAL", "LOGICAL1", "BOOLEAN", "BOOL"
                    t = GetType(Boolean)
                    size = 2
                Case "GUID", "UNIQUEIDENTIFIER"
                    t = GetType(Guid)
                    size = 16
                Case "BINARY", "VARBINARY", "RAW"
                    t = GetType(Byte())
                    size = If(n1 > 0, n1, 510)
                Case "IMAGE", "LONGBINARY", "OLEOBJECT", "GENERAL", "BLOB", "LONG RAW", "BFILE"
                    t = GetType(Byte())
                    isLong = True
                    size = If(kind = 0, 1073741823, Integer.MaxValue)
                Case Else
                    ' No declared type: the first value tells; integers fit Int32 where they can.
                    t = GetType(String)
                    size = 255
                    For Each a As Object() In raw
                        Dim v As Object = a(col)
                        If TypeOf v Is DBNull Then Continue For
                        If TypeOf v Is Long OrElse TypeOf v Is Double Then
                            If ora Then
                                t = GetType(Decimal)
                                size = 16
                                prec = 38
                            ElseIf TypeOf v Is Double Then
                                t = GetType(Double)
                                size = 8
                                prec = 15
                            Else
                                t = GetType(Integer)
                                size = 4
                                prec = 10
                                For Each b As Object() In raw
                                    If TypeOf b(col) Is Long AndAlso (CLng(b(col)) > Integer.MaxValue OrElse CLng(b(col)) < Integer.MinValue) Then
                                        t = GetType(Long)
                                        size = 8
                                        prec = 19
                                    End If
                                Next
                            End If
                        ElseIf TypeOf v Is Byte() Then
                            t = GetType(Byte())
                            size = Integer.MaxValue
                            isLong = True
                        End If
                        Exit For
                    Next
            End Select
        End Sub
    End Class

    ''' <summary>An Excel workbook as Jet's Excel driver shows it: each worksheet a read-only
    ''' table "Name$" (quoted 'Name$' when the name is not a plain word) of its used range.</summary>
    Friend NotInheritable Class ExcelEngine
        Inherits OleDbEngine

        Private ReadOnly sheets As New List(Of KeyValuePair(Of String, List(Of Object())))
        Private ReadOnly hdr, imex As Boolean

        Friend Sub New(ByVal file As String, ByVal extended As String)
            FilePath = file
            hdr = Not Regex.IsMatch(extended, "HDR\s*=\s*NO", RegexOptions.IgnoreCase)
            imex = Regex.IsMatch(extended, "IMEX\s*=\s*1", RegexOptions.IgnoreCase)
            If Not IO.File.Exists(file) Then Throw New OleDbException("Could not find file '" & file & "'.", E_FAIL)
            Try
                Using fs As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    ' ExcelDataReader also opens .xlsx workbooks here, which the Jet 4.0 Excel
                    ' driver refuses as an external table not in the expected format.
                    Using xr As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(fs)
                        Do
                            Dim rows As New List(Of Object())
                            While xr.Read()
                                Dim a(xr.FieldCount - 1) As Object
                                For i As Integer = 0 To a.Length - 1
                                    a(i) = xr.GetValue(i)
                                Next
                                rows.Add(a)
                            End While
                            Dim name As String = xr.Name & "$"
                            If Not Regex.IsMatch(xr.Name, "^[\p{L}_][\p{L}\p{N}_]*$") Then name = "'" & name.Replace("'", "''") & "'"
                            sheets.Add(New KeyValuePair(Of String, List(Of Object()))(name, rows))
                        Loop While xr.NextResult()
                    End Using
                End Using
            Catch ex As Exception When Not TypeOf ex Is OleDbException
                Throw New OleDbException("External table is not in the expected format.", E_FAIL, ex)
            End Try
        End Sub

        Friend Overrides ReadOnly Property Version() As String
            Get
                ' Reports the ExcelDataReader assembly's version, not a Jet engine version as the
                ' real provider does.
                Return GetType(ExcelDataReader.ExcelReaderFactory).Assembly.GetName().Version.ToString()
            End Get
        End Property

        Friend Overrides Sub Close()
        End Sub

        Friend Overrides Function Tables() As List(Of String())
            Dim l As New List(Of String())
            For Each s As KeyValuePair(Of String, List(Of Object())) In sheets
                l.Add(New String() {s.Key, "TABLE"})
            Next
            l.Sort(Function(a As String(), b As String()) String.Compare(a(0), b(0), StringComparison.OrdinalIgnoreCase))
            Return l
        End Function

        ''' <summary>
        ''' The parameter list is ignored in this stub, unlike Jet, which binds each ? marker in the
        ''' statement to the next OleDbParameter in order.
        ''' </summary>
        Friend Overrides Function Execute(ByVal sql As String, ByVal prms As List(Of OleDbParameter)) As OleDbResult
            ' Only a lone SELECT * FROM one sheet is taken here; Jet's Excel driver also runs
            ' column lists, WHERE and ORDER BY clauses, which this stub reports instead as a
            ' syntax error in the FROM clause.
            Dim m As Match = Regex.Match(sql, "^\s*SELECT\s+\*\s+FROM\s+(.+?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then
                ' Every write is refused in this stub, even INSERT and UPDATE, which Jet's Excel
                ' driver can run on a workbook that is not opened read-only.
                If Regex.IsMatch(sql, "^\s*(INSERT|UPDATE|DELETE|CREATE|DROP|ALTER)\b", RegexOptions.IgnoreCase) Then
                    Throw New OleDbException("Operation must use an updateable query.", E_FAIL)
                End If
                Throw New OleDbException("Syntax error in FROM clause.", DB_E_ERRORSINCOMMAND)
            End If
            Dim t As String = m.Groups(1).Value
            If t.StartsWith("[") AndAlso t.EndsWith("]") Then t = t.Substring(1, t.Length - 2)
            For Each s As KeyValuePair(Of String, List(Of Object())) In sheets
                If String.Equals(s.Key, t, StringComparison.OrdinalIgnoreCase) OrElse _
                   String.Equals(s.Key, "'" & t.Replace("'", "''") & "'", StringComparison.OrdinalIgnoreCase) Then Return Sheet(s.Value)
            Next
            Throw New OleDbException("The Microsoft Jet database engine could not find the object '" & t & _
                "'.  Make sure the object exists and that you spell its name and the path name correctly.", DB_E_NOTABLE)
        End Function

        Private Shared Function Empty(ByVal v As Object) As Boolean
            Return v Is Nothing OrElse TypeOf v Is DBNull OrElse (TypeOf v Is String AndAlso CStr(v) = "")
        End Function

        ''' <summary>The used range of a sheet: the header row names the columns (F1..Fn with
        ''' HDR=No or an empty header); each column takes the type most of its first 8 values
        ''' have (numbers winning a tie), and a cell of another type reads as Null.</summary>
        Private Function Sheet(ByVal rows As List(Of Object())) As OleDbResult
            Dim r0 As Integer = -1, r1 As Integer = -1, c0 As Integer = Integer.MaxValue, c1 As Integer = -1
            For r As Integer = 0 To rows.Count - 1
                For c As Integer = 0 To rows(r).Length - 1
                    If Not Empty(rows(r)(c)) Then
                        If r0 < 0 Then r0 = r
                        r1 = r
                        c0 = Math.Min(c0, c)
                        c1 = Math.Max(c1, c)
                    End If
                Next
            Next
            Dim res As New OleDbResult
            If r0 < 0 Then
                res.AddColumn("F1", GetType(String), 255, False, 255, 255, Nothing)
                Return res
            End If
            Dim width As Integer = c1 - c0 + 1
            If width > 255 Then Throw New OleDbException("Too many fields defined.", E_FAIL)
            Dim cell As Func(Of Integer, Integer, Object) = Function(r As Integer, c As Integer) If(c0 + c < rows(r).Length, rows(r)(c0 + c), Nothing)
            Dim first As Integer = If(hdr, r0 + 1, r0)
            For c As Integer = 0 To width - 1
                Dim name As String = "F" & (c + 1)
                If hdr AndAlso Not Empty(cell(r0, c)) Then name = CStr(cell(r0, c)).Replace("."c, "#"c)
                Dim k As Integer = 1, baseName As String = name
                While res.Names.Exists(Function(x As String) String.Equals(x, name, StringComparison.OrdinalIgnoreCase))
                    name = baseName & k
                    k += 1
                End While
                ' Counts of numbers, dates, text and booleans among the first 8 values.
                Dim counts(3) As Integer, longText As Boolean
                For r As Integer = first To Math.Min(r1, first + 7)
                    Dim v As Object = cell(r, c)
                    If Empty(v) Then Continue For
                    Dim cat As Integer = Kind(v)
                    counts(cat) += 1
                    If cat = 2 AndAlso CStr(v).Length > 255 Then longText = True
                Next
                Dim best As Integer = 2
                If Not imex Then
                    For Each kd As Integer In New Integer() {0, 1, 2, 3}
                        If counts(kd) > counts(best) Then best = kd
                    Next
                    If counts(0) > 0 AndAlso counts(0) = counts(best) Then best = 0
                End If
                Select Case best
                    Case 0
                        res.AddColumn(name, GetType(Double), 8, False, 15, 255, Nothing)
                    Case 1
                        res.AddColumn(name, GetType(DateTime), 8, False, 255, 255, Nothing)
                    Case 3
                        res.AddColumn(name, GetType(Boolean), 2, False, 255, 255, Nothing)
                    Case Else
                        res.AddColumn(name, GetType(String), If(longText, 536870910, 255), longText, 255, 255, Nothing)
                End Select
            Next
            For r As Integer = first To r1
                Dim a(width - 1) As Object
                For c As Integer = 0 To width - 1
                    a(c) = Cast(cell(r, c), res.Types(c))
                Next
                res.Rows.Add(a)
            Next
            Return res
        End Function

        ' 0 number, 1 date, 2 text, 3 boolean.
        Private Shared Function Kind(ByVal v As Object) As Integer
            If TypeOf v Is Boolean Then Return 3
            If TypeOf v Is DateTime OrElse TypeOf v Is TimeSpan Then Return 1
            If TypeOf v Is String Then Return 2
            Return 0
        End Function

        Private Function Cast(ByVal v As Object, ByVal t As Type) As Object
            If Empty(v) Then Return If(TypeOf v Is String AndAlso t Is GetType(String), v, DBNull.Value)
            If TypeOf v Is TimeSpan Then v = DateTime.FromOADate(0).Add(CType(v, TimeSpan))
            Dim k As Integer = Kind(v)
            If t Is GetType(String) Then
                If k = 2 Then Return v
                If Not imex Then Return DBNull.Value
                If k = 3 Then Return If(CBool(v), "TRUE", "FALSE")
                Return CStr(v)
            ElseIf t Is GetType(Double) Then
                If k = 0 Then Return Convert.ToDouble(v)
                If k = 1 Then Return CDate(v).ToOADate()
            ElseIf t Is GetType(DateTime) Then
                If k = 1 Then Return v
                If k = 0 Then Return Fit(v, t)
            ElseIf k = 3 Then
                Return v
            End If
            Return DBNull.Value
        End Function
    End Class

    ''' <summary>A MySQL or MariaDB server: Location is the host (host:port allowed), Data Source
    ''' the database. A failed statement's message ends with the OLE DB result code, as the
    ''' provider's did, for the program to tell a missing table (40E37) from a bad one (40E14).</summary>
    Friend NotInheritable Class MySqlEngine
        Inherits OleDbEngine

        Private ReadOnly db As MySqlConnector.MySqlConnection

        Friend Sub New(ByVal p As Dictionary(Of String, String))
            Dim b As New MySqlConnector.MySqlConnectionStringBuilder()
            Dim host As String = If(p("Location") = "", "localhost", p("Location"))
            Dim i As Integer = host.LastIndexOf(":"c)
            If i > 0 Then
                b.Port = CUInt(host.Substring(i + 1))
                host = host.Substring(0, i)
            End If
            b.Server = host
            b.Database = p("Data Source")
            b.UserID = p("User ID")
            b.Password = p("Password")
            b.ConvertZeroDateTime = True
            FilePath = p("Data Source")
            db = New MySqlConnector.MySqlConnection(b.ConnectionString)
            Try
                db.Open()
            Catch ex As MySqlConnector.MySqlException
                Throw New OleDbException(ex.Message, E_FAIL, ex)
            End Try
        End Sub

        Friend Overrides ReadOnly Property Version() As String
            Get
                Return db.ServerVersion
            End Get
        End Property

        Friend Overrides Sub Close()
            db.Close()
        End Sub

        Friend Overrides Function Execute(ByVal sql As String, ByVal prms As List(Of OleDbParameter)) As OleDbResult
            Dim res As New OleDbResult
            Try
                Using c As New MySqlConnector.MySqlCommand(sql, db)
                    For Each p As OleDbParameter In prms
                        Dim mp As New MySqlConnector.MySqlParameter()
                        mp.Value = If(p.Value, DBNull.Value)
                        c.Parameters.Add(mp)
                    Next
                    Using r As MySqlConnector.MySqlDataReader = c.ExecuteReader()
                        If r.FieldCount > 0 Then
                            Dim st As DataTable = r.GetSchemaTable()
                            For i As Integer = 0 To r.FieldCount - 1
                                Dim s As DataRow = st.Rows(i)
                                res.AddColumn(r.GetName(i), r.GetFieldType(i), CInt(s("ColumnSize")), CBool(s("IsLong")), _
                                              If(TypeOf s("NumericPrecision") Is DBNull, 255, CInt(s("NumericPrecision"))), _
                                              If(TypeOf s("NumericScale") Is DBNull, 255, CInt(s("NumericScale"))), s)
                            Next
                            While r.Read()
                                Dim a(r.FieldCount - 1) As Object
                                r.GetValues(a)
                                res.Rows.Add(a)
                            End While
                        End If
                        While r.NextResult()
                        End While
                        r.Close()
                        res.Affected = r.RecordsAffected
                    End Using
                End Using
            Catch ex As MySqlConnector.MySqlException
                Dim notable As Boolean = ex.Number = 1146
                Throw New OleDbException(ex.Message & vbLf & "Result code: " & _
                    If(notable, "DB_E_NOTABLE(0x80040E37)", "DB_E_ERRORSINCOMMAND(0x80040E14)"), _
                    If(notable, DB_E_NOTABLE, DB_E_ERRORSINCOMMAND), ex)
            End Try
            Return res
        End Function
    End Class

End Namespace
