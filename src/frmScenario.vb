Imports System.Data.OleDb


Namespace XMLConverter
Partial Class frmScenario

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The query of a MySQL view, set by createScenario. When it is empty the table is read as
    ''' ConnectToData reads it.
    ''' </summary>
    Public conSQLStr As String
    ''' <summary>
    ''' True only when OK wrote the scenario. The caller reads it after Dispose, so it is a plain
    ''' field.
    ''' </summary>
    Public frmReturn As Boolean = False

    Dim dsScnr As New DataSet
    Dim dbAdaptr As New System.Data.OleDb.OleDbDataAdapter
    ''' <summary>
    ''' AppPath is joined to the file name directly, so it must end with a path separator.
    ''' </summary>
    Dim conStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppPath & "TableSet.mdb"
    Dim cnScnr As New OleDbConnection(conStr)

    Private Sub frmScenario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Scenario of the XML layout for the current table

        Dim fi1, fi2 As System.IO.FileInfo
        Dim cmd1 As OleDbCommand
        Dim sqlstr As String

        Try

            ' When the settings database is missing, AccessXML.dll is copied in under the name
            ' TableSet.mdb, as createTransX does.
            fi1 = New System.IO.FileInfo(AppPath & "TableSet.mdb")
            If Not fi1.Exists Then
                fi2 = New System.IO.FileInfo(AppPath & "AccessXML.dll")
                If Not fi2.Exists Then
                    MessageBox.Show("The 'AccessXML.dll' library does not exist!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.Close()
                    Exit Sub
                End If
                fi2.CopyTo(AppPath & "TableSet.mdb", True)
            End If

            ' The connection stays open from here until OK or Cancel closes it.
            cnScnr.Open()

            ' Reading ScnrSets doubles as an existence check; the table is created on failure.
            Try
                cmd1 = New OleDbCommand("Select * from ScnrSets", cnScnr)
                cmd1.ExecuteNonQuery()
                cmd1.Cancel()
            Catch ex1 As Exception
                sqlstr = "Create table ScnrSets (fileName text, tableName text, ColIdx integer, ColumnName text, TagName text, Lvl text, SubTagName text, RowFlag bit, RowsTagName text, ColDataType text)"
                cmd1 = New OleDbCommand(sqlstr, cnScnr)
                cmd1.ExecuteNonQuery()
                cmd1.Cancel()
            End Try

            'The stored scenario of this file and table
            With dbAdaptr
                .TableMappings.Add("Table", "ScnrSets")
                sqlstr = "Select ColIdx, ColumnName, TagName, Lvl, SubTagName, RowFlag, RowsTagName, ColDataType from ScnrSets where fileName=? and tableName=? order by ColIdx"
                cmd1 = New OleDbCommand(sqlstr, cnScnr)
                cmd1.CommandType = CommandType.Text
                ' Single quotes in the table name are stored as double quotes, as the readers
                ' in createXML and createXSL look it up.
                cmd1.Parameters.AddWithValue("@fileName", strPath & "")
                cmd1.Parameters.AddWithValue("@tableName", Replace(tableName, "'", Chr(34)) & "")
                .SelectCommand = cmd1
                .Fill(dsScnr)
                .Dispose()
            End With

            Dim dt As DataTable = dsScnr.Tables("ScnrSets")

            ' With no stored scenario, each column of the table starts on level 1 under its own
            ' name and type.
            If dt.Rows.Count = 0 Then
                If conSQLStr = "" Then
                    conSQLStr = "SELECT * FROM " & IIf(fType <> Frm_Type.frmOracle_Type And fType <> Frm_Type.frmMySQL_Type, "[", "") & tableName & IIf(fType <> Frm_Type.frmOracle_Type And fType <> Frm_Type.frmMySQL_Type, "]", "")
                End If
                Dim cnData As New OleDbConnection(strConn)
                cmd1 = New OleDbCommand(conSQLStr, cnData)
                cnData.Open()
                Dim rdr As OleDbDataReader = cmd1.ExecuteReader()
                Dim rw As DataRow
                Dim i As Integer = 1
                For Each rw In rdr.GetSchemaTable.Rows
                    dt.Rows.Add(New Object() {i, rw("ColumnName").ToString, rw("ColumnName").ToString, "> ", "", False, "", rw("DataType").ToString})
                    i += 1
                Next
                rdr.Close()
                cnData.Close()
            End If

            ' A CurrencyManager of the table itself, not the grid's: the level buttons move its
            ' position to read the row above, and the grid's current cell must not follow.
            Dim cm As CurrencyManager = BindingContext.Item(dsScnr.Tables("ScnrSets"))

            'GridColumn Styles
            Dim ts As New DataGridTableStyle
            With ts
                ' The style only takes effect when this name matches the bound table.
                .MappingName = "ScnrSets"
                .BackColor = System.Drawing.Color.White
                .ForeColor = System.Drawing.Color.DarkSlateBlue
                .GridLineColor = System.Drawing.Color.MediumSlateBlue
                .HeaderBackColor = System.Drawing.Color.Lavender
                .HeaderForeColor = System.Drawing.Color.MediumSlateBlue
                .AlternatingBackColor = System.Drawing.Color.LightGray
                .RowHeaderWidth = 10
                .PreferredRowHeight = DataGrid1.PreferredRowHeight

                Dim cs As GridColumnStylesCollection = .GridColumnStyles

                ' Styles are reached by index, so these blocks must follow the order in which the
                ' columns are added.
                'ColIdx
                cs.Add(New DataGridTextBoxColumn(cm.GetItemProperties("ColIdx")))
                With cs(0)
                    .MappingName = "ColIdx"
                    .HeaderText = "#"
                    .Width = 25
                    .NullText = String.Empty
                End With

                'ColumnName: the source column the row stands for
                cs.Add(New DataGridTextBoxColumn(cm.GetItemProperties("ColumnName")))
                With cs(1)
                    .MappingName = "ColumnName"
                    .HeaderText = "Column Name"
                    .Width = 90
                    .NullText = String.Empty
                    .ReadOnly = True
                End With

                'TagName
                cs.Add(New DataGridTextBoxColumn(cm.GetItemProperties("TagName")))
                With cs(2)
                    .MappingName = "TagName"
                    .HeaderText = "Tag Name"
                    .Width = 90
                    .NullText = String.Empty
                End With

                'Lvl: one "> " per level, moved by clicks
                cs.Add(New DataGridButtonColumnStyle(DataGrid1.PreferredRowHeight, cm, DataGrid1))
                With cs(3)
                    .MappingName = "Lvl"
                    .HeaderText = "Level"
                    .Width = 60
                    .NullText = String.Empty
                End With

                'SubTagName
                cs.Add(New DataGridTextBoxColumn(cm.GetItemProperties("SubTagName")))
                With cs(4)
                    .MappingName = "SubTagName"
                    .HeaderText = "Sub-Tag Name"
                    .Width = 85
                    .NullText = String.Empty
                End With

                'RowFlag
                cs.Add(New DataGridBoolColumn(cm.GetItemProperties("RowFlag")))
                With CType(cs(5), DataGridBoolColumn)
                    .MappingName = "RowFlag"
                    .HeaderText = "Rows"
                    .Width = 40
                    .AllowNull = False
                End With

                'RowsTagName
                cs.Add(New DataGridTextBoxColumn(cm.GetItemProperties("RowsTagName")))
                With cs(6)
                    .MappingName = "RowsTagName"
                    .HeaderText = "Rows Tag Name"
                    .Width = 90
                    .NullText = String.Empty
                End With

                'ColDataType
                cs.Add(New DataGridTextBoxColumn(cm.GetItemProperties("ColDataType")))
                With cs(7)
                    .MappingName = "ColDataType"
                    .HeaderText = "Data Type"
                    .Width = 90
                    .NullText = String.Empty
                End With

            End With

            ' The style is attached only after all its columns exist.
            DataGrid1.TableStyles.Add(ts)

            ' The grid is bound only once its style is there, so it never edits a cell of a
            ' default style.
            With DataGrid1
                .SetDataBinding(dsScnr, "ScnrSets")
                .BackgroundColor = System.Drawing.Color.Lavender
                .CaptionBackColor = System.Drawing.Color.SlateBlue
                .CaptionForeColor = System.Drawing.Color.LemonChiffon
                .ParentRowsBackColor = System.Drawing.Color.Lavender
                .ParentRowsForeColor = System.Drawing.Color.SlateBlue
                .CaptionText = "Scenario for table:" & tableName
            End With

            ' The grid's view takes no new rows: each row stands for a column of the table.
            CType(CType(BindingContext.Item(dsScnr, "ScnrSets"), CurrencyManager).List, DataView).AllowNew = False

        Catch ex As Exception
            MessageBox.Show("Cannot open the Scenario settings." & vbLf & ex.Message, "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On any load failure the dialog closes instead of showing an unbound grid.
            Me.Close()
            Exit Sub
        End Try

    End Sub


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim s As String
        Dim cmd As OleDbCommand
        Try
            ' A cell still being edited is written to its row first.
            BindingContext.Item(dsScnr, "ScnrSets").EndCurrentEdit()

            ' The stored rows for this file and table are removed first, so the inserts below
            ' replace the scenario instead of adding to it.
            s = "Delete from ScnrSets where fileName=? and tableName=?"
            cmd = New OleDbCommand(s, cnScnr)
            cmd.Parameters.AddWithValue("@fileName", strPath & "")
            cmd.Parameters.AddWithValue("@tableName", Replace(tableName, "'", Chr(34)) & "")
            cmd.ExecuteNonQuery()
            cmd.Cancel()

            Dim dr As DataRow
            s = "Insert into ScnrSets (fileName, tableName, ColIdx, ColumnName, TagName, Lvl, SubTagName, RowFlag, RowsTagName, ColDataType) values (?,?,?,?,?,?,?,?,?,?)"
            For Each dr In dsScnr.Tables("ScnrSets").Rows
                cmd = New OleDbCommand(s, cnScnr)
                ' OLE DB parameters bind by position, in the order of the column list above.
                cmd.Parameters.AddWithValue("@fileName", strPath & "")
                cmd.Parameters.AddWithValue("@tableName", Replace(tableName, "'", Chr(34)) & "")
                cmd.Parameters.AddWithValue("@ColIdx", dr("ColIdx"))
                cmd.Parameters.AddWithValue("@ColumnName", dr("ColumnName"))
                cmd.Parameters.AddWithValue("@TagName", dr("TagName"))
                cmd.Parameters.AddWithValue("@Lvl", dr("Lvl"))
                cmd.Parameters.AddWithValue("@SubTagName", dr("SubTagName"))
                cmd.Parameters.AddWithValue("@RowFlag", dr("RowFlag"))
                cmd.Parameters.AddWithValue("@RowsTagName", dr("RowsTagName"))
                cmd.Parameters.AddWithValue("@ColDataType", dr("ColDataType"))
                cmd.ExecuteNonQuery()
                cmd.Cancel()
            Next
        Catch ex As Exception
            MessageBox.Show("Cannot save the Scenario settings." & vbLf & ex.Message, "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Me.dsScnr.Dispose()
        Me.dbAdaptr.Dispose()
        cnScnr.Close()

        frmReturn = True
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.dsScnr.Dispose()
        Me.dbAdaptr.Dispose()

        cnScnr.Close()
        frmReturn = False
        Me.Close()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        System.Diagnostics.Process.Start("file:///" & AppPath & "XMLConverterDoc.htm#10")
    End Sub


End Class
End Namespace
