' Builds an XML column description for one or more tables of the open data source and shows it in
' the XML viewer. createTransX takes either one named table or the tables checked in the tree,
' opens each with a SELECT and reads its column schema through a data reader. When SetTransX is
' set, per-table column settings live in the Jet database TableSet.mdb in AppPath: saved rows from
' Sets, or rows built from the schema, are staged in TempSet, the frmTransXSetTbl dialog is shown,
' and the XML is then built from Sets. Otherwise every schema column is listed with a type derived
' from its .NET type name. The fragments for all tables are concatenated and passed to
' XMLVw.PopulateTabs.
Imports System.Data.OleDb

Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A non-empty XmlTblName processes only that table; an empty string processes the tables
    ''' returned by DefineCheckedTbls through tblNames and turns on the progress bar.
    ''' </summary>
    Private Sub createTransX(ByVal XmlTblName As String)
        Dim TrNode As String
        Dim i As Integer
        ' True only when the table list came from the tree checks, and only then are the progress
        ' bar and its label shown and updated.
        Dim fromChecks As Boolean
        Dim DbCmTableSet As OleDbCommand
        Dim strSql, DataType, XTable, ConStr As String
        Dim DColumn As DataColumn
        Dim DRow As DataRow
        Dim ColumnName As String
        Dim schemaTable As DataTable
        ' Collects the XTable fragment of every processed table in order; it is never reset inside
        ' the method.
        Dim XmlDoc As String
        Dim fi1, fi2 As System.IO.FileInfo

        Try
            ' Reading the top node serves only as a check: with nothing loaded in the tree the
            ' access throws, and the user is asked to open a data source first.
            TrNode = Me.tvwData.TopNode.Text
        Catch e As System.Exception
            MessageBox.Show("Please open some Data Source before!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try

        fromChecks = False
        i = 0

        ' Determine how many tables have been checked off
        If XmlTblName = "" Then
            i = DefineCheckedTbls()
            fromChecks = True
        Else
            ' Only slot 0 of tblNames is overwritten, so the loop below reads just that entry when
            ' i is 1.
            tblNames(0) = XmlTblName
            i = 1
        End If

        If i = 0 Then
            MessageBox.Show("Please check some table(s) in left pane!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Try
            Dim cntr As Integer

            If fromChecks Then
                prgrBar.Visible = True
                lblPrg.Visible = True
                Refresh()
                ' The bar moves to 10 before any work, to 50 when schema-only XML starts, to 90
                ' after each table and to 100 at the end.
                prgrBarValue(10)
            End If

            ' The settings database is a Jet 4.0 file, so this connection is used only when
            ' SetTransX is set, though it is closed after the loop in every case.
            ConStr = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & AppPath & "TableSet.mdb"
            Dim DbTableSet As New OleDbConnection(ConStr)

            strSql = "Select * from Sets"

            ' --------- datatransformation --------------
            If SetTransX Then
                fi1 = New System.IO.FileInfo(AppPath & "TableSet.mdb")
                ' A missing TableSet.mdb is recreated by copying AccessXML.dll over it; the method
                ' stops with an error only when neither file exists.
                If Not fi1.Exists Then
                    fi2 = New System.IO.FileInfo(AppPath & "AccessXML.dll")
                    If Not fi2.Exists Then
                        MessageBox.Show("The 'AccessXML.dll' library does not exist!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        fi2.CopyTo(AppPath & "TableSet.mdb", True)
                    End If
                End If

                DbTableSet.Open()
                Try
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    ' Selecting from Sets is used as an existence test: any failure is taken to
                    ' mean the tables are missing, and the catch creates Sets together with
                    ' DataTypes holding number, string and date, and Virtual holding an empty
                    ' value, Yes and No.
                    DbCmTableSet.ExecuteNonQuery()
                    DbCmTableSet.Cancel()
                Catch e As Exception
                    strSql = "Create table Sets (fileName text, tableName text, ColumnName text, Type text, Constant text, Virtual text, Translate_ text, LookUpKey double, Query memo)"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()

                    strSql = "Create table DataTypes (Type text)"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    strSql = "Insert into DataTypes values ('number')"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    strSql = "Insert into DataTypes values ('string')"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    strSql = "Insert into DataTypes values ('date')"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()

                    strSql = "Create table Virtual (Virtual text)"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    strSql = "Insert into Virtual values ('')"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    strSql = "Insert into Virtual values ('Yes')"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    strSql = "Insert into Virtual values ('No')"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()

                    DbCmTableSet.Cancel()
                End Try


                ' TempSet is staging space for the table being edited, so it starts empty here and
                ' is cleared again before each table.
                Try
                    ' TempSet is created here if the Delete fails. It is emptied again for each
                    ' table.
                    strSql = "Delete from TempSet"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    DbCmTableSet.Cancel()
                Catch e As Exception
                    strSql = "Create table TempSet (ColumnName text, Type text, Constant text, Virtual text, Translate_ text, LookUpKey double, Query memo)"
                    DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    DbCmTableSet.Cancel()
                End Try


            End If

            ' -------------------------------------------

            ' For each selected table
            For cntr = 0 To i - 1

                tableName = tblNames(cntr)

                ' Names are wrapped in square brackets except for the Oracle and MySQL forms, for
                ' example Order Details becomes SELECT * FROM [Order Details].
                strSql = "SELECT * FROM " & IIf((fType <> Frm_Type.frmOracle_Type) And (fType <> Frm_Type.frmMySQL_Type), "[", "") & tableName & IIf((fType <> Frm_Type.frmOracle_Type) And (fType <> Frm_Type.frmMySQL_Type), "]", "")

                If (dbType = DatabaseType.MySQL) And (fType = Frm_Type.frmMySQL_Type) Then
                    Dim o As TreeNode

                    ' For MySQL, the third child of the first root node is searched, and a
                    ' matching node's tag, read from its fifth character on, indexes arrViewText.
                    ' A tag whose text from position 5 is 12 selects arrViewText(12) as the whole
                    ' query.
                    For Each o In Me.tvwData.Nodes(0).Nodes(2).Nodes
                        If o.Text = tableName Then
                            strSql = arrViewText(CInt(Mid$(CStr(o.Tag), 5)))
                            Exit For
                        End If
                    Next
                End If


                Dim DbConnection As New OleDbConnection(strConn)

                ' --------- datatransformation --------------
                Dim DbCommand As OleDbCommand
                Dim DbRdr As OleDbDataReader
                ' First records whether Sets already has rows for this file and table; later it is
                ' reused to mean that no lookup-key element has been opened yet.
                Dim draFill As Boolean = True

                ' Open the connection to the database.
                DbCommand = New OleDbCommand(strSql, DbConnection)
                DbConnection.Open()

                ' Populate the DataReader.
                DbRdr = DbCommand.ExecuteReader()

                ' The schema table has one row per result column, and its ColumnName and DataType
                ' columns are read below; the reader stays open until the end of this table's
                ' pass.
                schemaTable = DbRdr.GetSchemaTable


                If SetTransX Then
                    ' TempSet holds the settings of one table at a time.
                    DbCmTableSet = New OleDbCommand("Delete from TempSet", DbTableSet)
                    DbCmTableSet.ExecuteNonQuery()
                    Try
                        Dim DbDataSet As New DataSet
                        Dim DbDtAdapter As New OleDbDataAdapter

                        With DbDtAdapter
                            .TableMappings.Add("Table", "Sets")
                            strSql = "Select * from Sets where fileName=? and tableName=?"
                            DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                            DbCmTableSet.Parameters.Add(New OleDbParameter("?", strPath & ""))
                            ' Sets rows are keyed by strPath and by the table name with
                            ' apostrophes replaced by double quotes. Appending an empty string
                            ' passes an empty value rather than Nothing when strPath is unset.
                            DbCmTableSet.Parameters.Add(New OleDbParameter("?", Replace(tableName, "'", Chr(34))))
                            DbCmTableSet.CommandType = CommandType.Text
                            .SelectCommand = DbCmTableSet
                            .Fill(DbDataSet)
                            .Dispose()
                        End With
                        DbCmTableSet.Cancel()

                        ' Any error while reading Sets is treated as having no saved rows, so the
                        ' table falls back to schema-derived defaults.
                        draFill = DbDataSet.Tables("Sets").Rows.Count > 0
                        DbDataSet.Dispose()
                    Catch Exc As Exception
                        draFill = False
                    End Try

                    ' Saved settings are copied into TempSet unchanged; with none saved, each
                    ' schema column gets a row with its name and mapped type and Null in every
                    ' other field.
                    If draFill Then
                        Try
                            'Fill TempSet table from Sets
                            strSql = "Insert into TempSet " & _
                                     "Select ColumnName, Type, Constant, Virtual, Translate_, LookUpKey, Query from Sets where fileName=?" & _
                                     " and tableName=?"
                            DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                            DbCmTableSet.Parameters.Add(New OleDbParameter("?", strPath & ""))
                            DbCmTableSet.Parameters.Add(New OleDbParameter("?", Replace(tableName, "'", Chr(34))))
                            DbCmTableSet.ExecuteNonQuery()
                            DbCmTableSet.Cancel()
                        Catch Exc As Exception
                            ' A failure while filling TempSet closes the connections and goes to
                            ' the outer handler, which reports it.
                            DbRdr.Close()
                            DbConnection.Close()
                            DbTableSet.Close()
                            Throw
                        End Try
                    Else
                        Try

                            For Each DRow In schemaTable.Rows
                                strSql = "Insert into TempSet values ("
                                For Each DColumn In schemaTable.Columns
                                    If DColumn.ColumnName = "ColumnName" Then
                                        ColumnName = DRow(DColumn).ToString
                                    End If
                                    ' Mid$ from position 8 drops the seven-character namespace
                                    ' prefix of the type name, so System.String becomes String
                                    ' before XlsColDataType maps it.
                                    If DColumn.ColumnName = "DataType" Then DataType = Mid$(DRow(DColumn).ToString, 8)
                                Next
                                ' Codes 0 and 1 both give string. A code outside 0 to 9 matches no
                                ' case and leaves DataType as the shortened .NET name, such as
                                ' String.
                                Select Case XlsColDataType(DataType)
                                    Case 0
                                        DataType = "string"
                                    Case 1
                                        DataType = "string"
                                    Case 2
                                        DataType = "date"
                                    Case 3
                                        DataType = "number"
                                    Case 4
                                        DataType = "Null"
                                    Case 5
                                        DataType = "logical"
                                    Case 6
                                        DataType = "byte"
                                    Case 7
                                        DataType = "guid"
                                    Case 8
                                        DataType = "time"
                                    Case 9
                                        DataType = "decimal"
                                End Select
                                strSql = strSql & "?,?,Null,Null,Null,Null,Null)"
                                DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                                DbCmTableSet.Parameters.Add(New OleDbParameter("?", ColumnName))
                                DbCmTableSet.Parameters.Add(New OleDbParameter("?", DataType))
                                DbCmTableSet.ExecuteNonQuery()
                                DbCmTableSet.Cancel()
                            Next
                        Catch Exc As Exception
                            DbRdr.Close()
                            DbConnection.Close()
                            DbTableSet.Close()
                            Throw
                        End Try
                    End If

                    ' The settings connection is released before the dialog and a new one is
                    ' opened afterwards with the same connection string, so Sets is reread on a
                    ' fresh connection.
                    DbTableSet.Dispose()

                    Dim TrXSetTabl As New frmTransXSetTbl

                    TrXSetTabl.ShowDialog()
                    TrXSetTabl.Dispose()

                    Refresh()

                    DbTableSet = New OleDbConnection(ConStr)

                    ' Open the connection to the database.
                    DbTableSet.Open()

                    Try
                        Dim DbDataSet As New DataSet
                        Dim DbDtAdapter As New OleDbDataAdapter

                        With DbDtAdapter
                            .TableMappings.Add("Table", "Sets")
                            strSql = "Select * from Sets where fileName=? and tableName=?"
                            DbCmTableSet = New OleDbCommand(strSql, DbTableSet)
                            DbCmTableSet.Parameters.Add(New OleDbParameter("?", strPath & ""))
                            DbCmTableSet.Parameters.Add(New OleDbParameter("?", Replace(tableName, "'", Chr(34))))
                            DbCmTableSet.CommandType = CommandType.Text
                            .SelectCommand = DbCmTableSet
                            .Fill(DbDataSet)
                            .Dispose()
                        End With
                        DbDataSet.AcceptChanges()

                        Dim DbTbl As DataTable
                        Dim DbRow As DataRow

                        DbTbl = DbDataSet.Tables("Sets")
                        draFill = True
                        XTable = vbLf
                        ' Every Sets row with a non-empty LookUpKey adds a column line, and only
                        ' the first one opens the lookup-key element. With keys on ColumnA and
                        ' ColumnB the result is one lookup-key element holding two column lines;
                        ' with no keys it is the empty lookup-key element.
                        For Each DbRow In DbTbl.Rows
                            If Not (DbRow.Item("LookUpKey").ToString = String.Empty) Then
                                If draFill Then
                                    XTable = XTable & "<lookup-key>" & vbLf
                                End If
                                XTable = XTable & vbTab & "<column name=" & Chr(34) & _
                                         DbRow.Item("ColumnName").ToString & Chr(34) & " />" & vbLf
                                draFill = False
                            End If
                        Next DbRow
                        If draFill = True Then
                            XTable = XTable & "<lookup-key/>"
                        Else
                            XTable = XTable & "</lookup-key>"

                        End If

                        XTable = XTable & vbLf & "<columns>" & vbLf

                        ' Rows with an empty ColumnName are skipped. Optional attributes are
                        ' written only when their field is non-empty, and virtual is written
                        ' without escaping.
                        For Each DbRow In DbTbl.Rows
                            If Not (DbRow.Item("ColumnName").ToString = String.Empty) Then
                                XTable = XTable & vbTab & "<column name=" & Chr(34) & _
                                         DbRow.Item("ColumnName").ToString & Chr(34) & " type=" & Chr(34) & _
                                         DbRow.Item("Type").ToString & Chr(34)
                                If Not (DbRow.Item("Constant").ToString = String.Empty) Then
                                    ' The ampersand is escaped first so the entities added by the
                                    ' later replacements are not escaped again: a<"b& becomes
                                    ' a&lt;&quot;b&amp;.
                                    XTable = XTable & " constant=" & Chr(34) & Replace(Replace(Replace(DbRow.Item("Constant").ToString, "&", "&amp;"), "<", "&lt;"), Chr(34), "&quot;") & Chr(34)
                                End If
                                If Not (DbRow.Item("Virtual").ToString = String.Empty) Then
                                    XTable = XTable & " virtual=" & Chr(34) & DbRow.Item("Virtual").ToString & Chr(34)
                                End If
                                If Not (DbRow.Item("Translate_").ToString = String.Empty) Then
                                    XTable = XTable & " translate=" & Chr(34) & Replace(Replace(Replace(DbRow.Item("Translate_").ToString, "&", "&amp;"), "<", "&lt;"), Chr(34), "&quot;") & Chr(34)
                                End If

                                If Not (DbRow.Item("Query").ToString = String.Empty) Then
                                    ' Double quotes in the query text become single quotes, and & and
                                    ' < are escaped. Each line break is followed by three tabs so
                                    ' continuation lines sit under the query element.
                                    XTable = XTable & ">" & vbLf & vbTab & vbTab & "<query>" & _
                                             Replace(Replace(Replace(Replace(DbRow.Item("Query").ToString, "&", "&amp;"), "<", "&lt;"), Chr(34), "'"), vbLf, vbLf & vbTab & vbTab & vbTab)
                                    XTable = XTable & vbLf & vbTab & vbTab & "</query>" & vbLf & vbTab & "</column>" & vbLf
                                Else
                                    XTable = XTable & " />" & vbLf

                                End If
                            End If
                        Next DbRow
                        ' At this point XTable always ends with a line feed, from the last column
                        ' line or from the line after the columns opening tag, and dropping it
                        ' avoids a blank line before the closing tag that is added next.
                        XTable = Mid$(XTable, 1, Len(XTable) - 1)

                        DbCmTableSet.Cancel()
                        DbDataSet.Dispose()
                    Catch Exc As Exception
                        ' Every failure while building the XML closes the reader and both
                        ' connections before the outer handler reports it.
                        DbRdr.Close()
                        DbConnection.Close()
                        DbTableSet.Close()
                        Throw
                    End Try

                Else
                    ' --------------------------------------

                    ' Form up the string that will become the XML doc.
                    ' This string is built using the schema information of the
                    ' DB table.  This shows how easily we can bind data to an
                    ' XML doc.
                    XTable = vbLf & "<lookup-key/>" & vbLf & "<columns>"

                    If fromChecks Then
                        Refresh()
                        prgrBarValue(50)
                    End If

                    For Each DRow In schemaTable.Rows
                        For Each DColumn In schemaTable.Columns
                            If DColumn.ColumnName = "ColumnName" Then
                                ColumnName = DRow(DColumn).ToString
                            End If
                            ' DataType and ColumnName persist from the previous schema row, so a
                            ' row missing either column would reuse the earlier value.
                            If DColumn.ColumnName = "DataType" Then DataType = Mid$(DRow(DColumn).ToString, 8)
                        Next
                        Select Case XlsColDataType(DataType)
                            Case 0
                                DataType = "string"
                            Case 1
                                DataType = "string"
                            Case 2
                                DataType = "date"
                            Case 3
                                DataType = "number"
                            Case 4
                                DataType = "Null"
                            Case 5
                                DataType = "logical"
                            Case 6
                                DataType = "byte"
                            Case 7
                                DataType = "guid"
                            Case 8
                                DataType = "time"
                            Case 9
                                DataType = "decimal"
                        End Select
                        XTable = XTable & vbCrLf & "    <column name=" & Chr(34) _
                                    & ColumnName & Chr(34) & " type=" & Chr(34) & DataType & Chr(34) & " />"
                    Next
                End If

                XTable = XTable & vbCrLf & "</columns>" & vbCrLf

                If fromChecks Then
                    Refresh()
                    prgrBarValue(90)
                End If

                ' For Excel sources, any occurrence of the XML-encoded sheet name is replaced by
                ' the encoded name without dollar signs and apostrophes, so Sheet1$ would appear
                ' as Sheet1.
                If fType = TFILETYPE.xlsFile Then
                    XTable = Replace(XTable, System.Xml.XmlConvert.EncodeName(tableName), _
                        System.Xml.XmlConvert.EncodeName(Replace(Replace(tableName, "$", ""), "'", "")))
                End If
                ' Build the complete XML doc string..
                XmlDoc = XmlDoc & XTable

                ' Clean up our DataReader and DataConnection.
                DbRdr.Close()
                DbConnection.Close()

            Next cntr

            DbTableSet.Close()

            If fromChecks Then
                Refresh()
                prgrBarValue(100)
                prgrBar.Visible = False
                lblPrg.Visible = False
            End If

            ' The viewer font comes from the edit settings; EditSize is converted to a whole
            ' number before the font is created.
            XMLVw.rchTextBox.Font = New Drawing.Font(EditFont, CInt(EditSize), XMLVw.FontValue(EditStyle))
            XMLVw.Visible = True

            XMLVw.XMLfileName = DatabaseXMLName
            ' The full concatenated text is passed with 0 and dtd, the same arguments for a single
            ' table and for several checked tables.
            XMLVw.PopulateTabs(XmlDoc, 0, "dtd")

        Catch e As Exception
            ' The progress bar is hidden only if this run showed it. A failure in any table stops
            ' the whole run, so nothing is sent to the viewer.
            If fromChecks Then
                prgrBar.Visible = False
                lblPrg.Visible = False
            End If
            MessageBox.Show(e.Message, "Error")
            Exit Sub
        End Try

    End Sub
End Class
End Namespace
