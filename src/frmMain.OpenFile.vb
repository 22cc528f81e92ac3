' Lets the user pick an Excel, Access, Word or text file and loads its structure into the tvwData
' tree as part of frmMain. Access files are opened directly through the Jet OLE DB provider. Excel
' files are either opened directly in fast mode or, like Word and text files, passed to a
' conversion routine, after which the temporary TEMP_XLS.mdb in AppPath is opened instead. The
' connection's schema rows give the table list, and each accepted table gets a PROPERTIES branch
' plus one node per column with its schema attributes. Progress and the source label are updated
' along the way and restored on each failure path after the progress bar appears.
Imports XMLConverter.GlobModl
Imports System.Data.OleDb
Imports System.Windows.Forms.TreeView
Imports System.Windows.Forms.TreeNode
Imports System.IO
Imports System.Data.SqlClient

Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    Private Sub OpenFile()
        ' Removes TabPage2 from the tab control before a new source is chosen, even if the dialog
        ' is then cancelled.
        If TabControl1.Controls.Contains(TabPage2) Then
            TabControl1.Controls.Remove(TabPage2)
        End If

        Dim connection As OleDbConnection = Nothing
        Try
            dlgOpen.Title = "Select Data Source"
            ' FilterIndex starts on the filter the user last picked, which is held in OpenFiltIn.
            dlgOpen.FilterIndex = OpenFiltIn
            dlgOpen.Filter = "Excel files(*.xls)|*.xls" & _
                            "|Access Databases(*.mdb)|*.mdb" & _
                            "|Word documents(*.doc)|*.doc" & _
                            "|Text files (*.txt)|*.txt" & _
                            "|All files (*.*)|*.*"
            If dlgOpen.ShowDialog = DialogResult.OK Then

                strPath = dlgOpen.FileName
                If strPath = "" Then Exit Sub
                ' A changed filter choice is kept in OpenFiltIn and saved with SaveSetting, so the
                ' next open starts on the same file type.
                If dlgOpen.FilterIndex <> OpenFiltIn Then
                    OpenFiltIn = dlgOpen.FilterIndex
                    SaveSetting("XMLConverter", "Positions", "OpenFiltIn", OpenFiltIn)
                End If
                Dim Ptr As Integer
                ' The root caption is the text after the last forward slash, or failing that after
                ' the last backslash. For C:\data\book.xls, Ptr lands on the final backslash and
                ' DatabaseXMLName becomes book.xls. With no separator, the whole name is used.
                Ptr = InStrRev(dlgOpen.FileName, "/")
                Ptr = IIf(Ptr = 0, InStrRev(dlgOpen.FileName, "\"), Ptr)
                DatabaseXMLName = IIf(Ptr = 0, dlgOpen.FileName, Mid(dlgOpen.FileName, Ptr + 1))

                prgrBar.Visible = True
                lblPrg.Visible = True
                lblSource.Text = "SOURCE FILE OPENNING. PLEASE WAIT..."
                lblSource.ForeColor = SystemColors.ActiveCaptionText
                lblSource.BackColor = SystemColors.ActiveCaption
                Refresh()
                prgrBarValue(5)

                ' The type comes from the last three characters of the path, upper-cased, so
                ' book.xls and BOOK.Xls both give XLS. Anything other than MDB, XLS or DOC goes to
                ' the text branch, including a four-letter extension such as xlsx, which gives
                ' LSX.
                Select Case UCase(Mid(strPath, Len(strPath) - 2))
                    Case "MDB"
                        fType = 1
                        strConn = "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & strPath
                    Case "XLS"
                        fType = TFILETYPE.xlsFile
                        ' When XlsConvertMode is set, the progress bar drops to zero while
                        ' frmXlsConvertMode is shown modally, then returns to 5.
                        If XlsConvertMode Then
                            prgrBarValue(0)
                            Dim fmXlsConvertMode As New frmXlsConvertMode
                            fmXlsConvertMode.ShowDialog()
                            fmXlsConvertMode.Dispose()
                            Refresh()
                            prgrBarValue(5)
                        End If
                        ' In fast mode the workbook itself is the Jet data source. With allowHdr
                        ' false, hdr=no makes the first row read as data rather than as column
                        ' names.
                        If FastXls Then
                            strConn = "Provider=Microsoft.Jet.OLEDB.4.0" & _
                                      ";Data Source=" & strPath & _
                                      ";Extended Properties=" & _
                                      IIf(allowHdr, """Excel 8.0;""", """Excel 8.0;hdr=no""")
                        Else
                            bOleDbException = False
                            ' The other Excel path relies on Xls2Mdb. The tree is not touched yet,
                            ' so on failure only the progress and label state need restoring
                            ' before leaving.
                            If Xls2Mdb() = False Then
                                prgrBar.Visible = False
                                lblPrg.Visible = False
                                lblSource.Text = "Source"
                                lblSource.ForeColor = SystemColors.ActiveCaption
                                lblSource.BackColor = SystemColors.Control
                                Refresh()
                                MessageBox.Show("Excel file is not accessible!" & vbLf & _
                                                "Please try ""Fast converting mode for Excel workbook""", "Error", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            Else
                                ' After a successful conversion the connection targets
                                ' TEMP_XLS.mdb under AppPath instead of the chosen file. The Word
                                ' and text branches below do the same.
                                strPath = AppPath & "TEMP_XLS.mdb"
                                strConn = "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & strPath
                            End If
                        End If

                    Case "DOC"
                        fType = 3
                        ' Word documents go through Doc2Mdb, with the same failure handling as the
                        ' Excel conversion.
                        If Doc2Mdb() = False Then
                            prgrBar.Visible = False
                            lblPrg.Visible = False
                            lblSource.Text = "Source"
                            lblSource.ForeColor = SystemColors.ActiveCaption
                            lblSource.BackColor = SystemColors.Control
                            Refresh()
                            MessageBox.Show("Word document is not accessible!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        Else
                            strPath = AppPath & "TEMP_XLS.mdb"
                            strConn = "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & strPath
                        End If
                    Case Else
                        fType = 4
                        ' Every other extension is treated as text and passed to Txt2Mdb. The
                        ' warning names the original path because strPath is only replaced on
                        ' success.
                        If Txt2Mdb() = False Then
                            prgrBar.Visible = False
                            lblPrg.Visible = False
                            lblSource.Text = "Source"
                            lblSource.ForeColor = SystemColors.ActiveCaption
                            lblSource.BackColor = SystemColors.Control
                            Refresh()
                            MessageBox.Show(strPath & " file is not accessible!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        Else
                            strPath = AppPath & "TEMP_XLS.mdb"
                            strConn = "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & strPath
                        End If
                End Select
                Refresh()
                prgrBarValue(60)

                ' Only a directly opened workbook needs the sheet list. SheetsCount and
                ' arrSheetsList then drive the table filter in the loop below.
                If fType = TFILETYPE.xlsFile And FastXls Then
                    SheetsCount = SheetsList()
                End If
                Refresh()
                prgrBarValue(70)

                connection = New OleDbConnection(strConn)
                Dim adr As OleDbDataReader
                Dim column As DataColumn
                Dim row As DataRow
                Dim colRow As DataRow
                Dim temp As String
                Dim tblName As String

                DataGrid1.Visible = False
                XMLVw.Visible = False
                lblTarget.Text = "Target"
                connection.Open()
                ' The fourth restriction is TABLE_TYPE, so only rows typed TABLE come back,
                ' leaving out views and system tables.
                Dim dtSchema As DataTable = connection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                tvwData.ImageList = Nothing
                ' Repainting is suspended until EndUpdate, either at the end or in the Catch
                ' block.
                tvwData.BeginUpdate()
                tvwData.Nodes.Clear()
                ' The tree is rebuilt from scratch: the root is named after the file and
                ' DBProperties becomes child 0, so table nodes start at index 1.
                Dim node As New TreeNode(DatabaseXMLName)
                node.Tag = "Root"
                tvwData.Nodes.Add(node)
                Refresh()
                prgrBarValue(80)
                node = New TreeNode("DBProperties")
                node.Tag = "DBProperties"
                tvwData.Nodes(0).Nodes.Add(node)
                ' Maps fType to a label: 1 is Access, xlsFile is Excel, 3 is Word, 4 is text, and
                ' any other value is Oracle.
                node = New TreeNode("DataBase Type=" & IIf(fType = 1, "MS Access", IIf(fType = TFILETYPE.xlsFile, "MS Excel", IIf(fType = 3, "MS Word", IIf(fType = 4, "Text file", "Oracle")))))
                node.Tag = "DBType"
                tvwData.Nodes(0).Nodes(0).Nodes.Add(node)
                node = New TreeNode("DataBase Name=" & dlgOpen.FileName)
                node.Tag = "DBName"
                tvwData.Nodes(0).Nodes(0).Nodes.Add(node)

                Dim x As Integer, y As Integer, z As Integer

                ' x is the index of the current table node under the root. It starts at 1 because
                ' DBProperties occupies index 0, and it grows only when a table is added.
                x = 1
                Refresh()
                prgrBarValue(90)
                For Each row In dtSchema.Rows
                    tblName = CStr(row("TABLE_NAME"))
                    temp = tblName
                    ' z = 0 means the table is shown; only fast-mode Excel sources can set it
                    ' otherwise.
                    z = 0
                    If fType = TFILETYPE.xlsFile And FastXls Then
                        ' With a sheet list, the name is stripped of surrounding quotes and a
                        ' trailing $, then kept only if it matches an entry of arrSheetsList. For
                        ' 'My Sheet$' the loop compares My Sheet. The stripping repeats on each
                        ' pass until a match is found.
                        If SheetsCount > 0 Then
                            z = 1
                            For y = 0 To SheetsCount - 1
                                If z = 1 Then
                                    If InStr(temp, "'") = 1 And InStrRev(temp, "'") = Len(temp) Then
                                        temp = Mid(temp, 2, Len(temp) - 2)
                                    End If
                                    If InStrRev(temp, "$") = Len(temp) Then
                                        temp = Mid(temp, 1, Len(temp) - 1)
                                    End If
                                    If Trim(temp) = arrSheetsList(y) Then z = 0
                                End If
                            Next
                        Else
                            ' Without a sheet list, z is the position of the last $. Sheet1$ gives
                            ' 7, and Mid from 7 is "$", so it is kept. Sheet1$Print_Area keeps z =
                            ' 7 and is skipped. Names with no $ leave z at 0 and are shown.
                            z = InStrRev(temp, "$")
                            If z > 0 Then
                                If Mid(temp, z) = "$" Or Mid(temp, z) = "$'" Then z = 0  ' it is non-system table
                            End If
                        End If
                    End If
                    If z = 0 Then
                        node = New TreeNode(tblName)
                        node.Tag = "Table"
                        tvwData.Nodes(0).Nodes.Add(node)
                        node = New TreeNode("PROPERTIES")
                        ' Each table node gets PROPERTIES as child 0, so its column nodes start at
                        ' index 1, which is why y begins at 1 below.
                        tvwData.Nodes(0).Nodes(x).Nodes.Add(node)
                        tableName = tblName
                        ' The counts that follow read ds.Tables(tableName), relying on
                        ' ConnectToData having loaded the table named by tableName into ds.
                        ConnectToData()
                        node = New TreeNode("Columns = " & CStr(ds.Tables(tableName).Columns.Count))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        node = New TreeNode("Rows = " & CStr(ds.Tables(tableName).Rows.Count))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        node = New TreeNode("Schema=" + row("TABLE_SCHEMA"))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        node = New TreeNode("Catalog=" + row("TABLE_CATALOG"))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        node = New TreeNode("GUID=" + row("TABLE_GUID"))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        node = New TreeNode("Description=" + row("DESCRIPTION"))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        node = New TreeNode("PropID=" + row("TABLE_PROPID"))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        node = New TreeNode("Created=" + row("DATE_CREATED"))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        node = New TreeNode("Modified=" + row("DATE_MODIFIED"))
                        tvwData.Nodes(0).Nodes(x).Nodes(0).Nodes.Add(node)
                        ' The name is wrapped in square brackets unless fType equals the Oracle
                        ' form type, so names containing spaces or a $ are read as one identifier.
                        Dim comm As New OleDbCommand("SELECT * FROM " & IIf(fType <> Frm_Type.frmOracle_Type, "[", "") & tblName & IIf(fType <> Frm_Type.frmOracle_Type, "]", ""), connection)
                        adr = comm.ExecuteReader()
                        ' Only the reader's schema table is used; each of its rows describes one
                        ' result column.
                        Dim dt As DataTable = adr.GetSchemaTable()
                        y = 1
                        For Each colRow In dt.Rows
                            node = New TreeNode(CStr(colRow("ColumnName")))
                            tvwData.Nodes(0).Nodes(x).Nodes.Add(node)
                            For Each column In dt.Columns
                                If column.ColumnName <> "ColumnName" Then
                                    ' Every schema attribute except ColumnName becomes a child of
                                    ' the column node. For DataType the first seven characters are
                                    ' dropped, so System.String shows as String.
                                    node = New TreeNode(column.ColumnName & " = " & Mid(colRow(column).ToString, _
                                                        IIf(column.ColumnName = "DataType", 8, 1)))
                                    tvwData.Nodes(0).Nodes(x).Nodes(y).Nodes.Add(node)
                                End If
                            Next
                            y = y + 1
                        Next
                        ' The reader is closed before the next table's command runs on the same
                        ' connection.
                        adr.Close()
                        x = x + 1
                    End If
                Next

                ' SheetsCount is overwritten with the number of schema rows, which counts every
                ' table returned, including those the filter skipped.
                SheetsCount = dtSchema.Rows.Count
                lblSource.ForeColor = SystemColors.ActiveCaption
                lblSource.BackColor = SystemColors.Control
                Refresh()
                prgrBarValue(100)
                connection.Close()
                tvwData.EndUpdate()    'Start repainting the TreeView
                tvwData.ContextMenu = Nothing
                ' Only the root is expanded, which shows DBProperties and the table nodes.
                tvwData.Nodes(0).Expand()
                lblSource.Text = "Source: " & dlgOpen.FileName
                prgrBar.Visible = False
                lblPrg.Visible = False

            End If
        Catch ex As Exception
            tvwData.EndUpdate()    'a failed open must not leave the tree unpainted
            If Not connection Is Nothing Then connection.Close()    'nor the file open
            ' This is the same reset as in the conversion failure branches, followed by the
            ' exception message.
            prgrBar.Visible = False
            lblPrg.Visible = False
            lblSource.Text = "Source"
            lblSource.ForeColor = SystemColors.ActiveCaption
            lblSource.BackColor = SystemColors.Control
            Refresh()
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

End Class
End Namespace
