Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Data.SqlTypes


Namespace XMLConverter
Partial Class frmTransXSetTbl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds every table the form works with; the grid, the combo columns and the save loop all
    ''' find their tables in it by name.
    ''' </summary>
    Dim dsTransX As New DataSet
    Dim dbAdaptr As New System.Data.OleDb.OleDbDataAdapter
    ''' <summary>
    ''' The database file is looked up beside AppPath, so AppPath must end with a path separator for
    ''' the file name to join correctly.
    ''' </summary>
    Dim conStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppPath & "TableSet.mdb"
    Dim cnTransX As New OleDbConnection(conStr)

    Private Sub frmTransXSetTbl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Table setting for TransX Schema

        Try

            ' The connection stays open from here until the form closes.
            cnTransX.Open()

            'Load each table thru adapters
            With dbAdaptr

                ' The mapping turns the adapter's default source name "Table" into the name that
                ' the later lookups use: DataTypes, Virtual and TempSet.
                .TableMappings.Add("Table", "DataTypes")
                Dim cmd1 As OleDbCommand

                Dim sqlstr As String = "Select * from DataTypes"
                cmd1 = New OleDbCommand(sqlstr, cnTransX)
                cmd1.CommandType = CommandType.Text

                .SelectCommand = cmd1
                .Fill(dsTransX)
                .Dispose()

                .TableMappings.Add("Table", "Virtual")

                sqlstr = "Select * from Virtual"
                cmd1 = New OleDbCommand(sqlstr, cnTransX)
                cmd1.CommandType = CommandType.Text

                .SelectCommand = cmd1
                .Fill(dsTransX)
                .Dispose()

                .TableMappings.Add("Table", "TempSet")

                sqlstr = "Select * from TempSet"
                cmd1 = New OleDbCommand(sqlstr, cnTransX)
                cmd1.CommandType = CommandType.Text

                .SelectCommand = cmd1
                .Fill(dsTransX)
                .Dispose()

            End With

            'Bind DataGrid to DataSet
            With DataGrid1
                ' The grid edits TempSet directly, so OK later saves whatever the grid holds,
                ' edits included.
                .SetDataBinding(dsTransX, "TempSet")
                .BackgroundColor = System.Drawing.Color.Lavender
                .CaptionBackColor = System.Drawing.Color.SlateBlue
                .CaptionForeColor = System.Drawing.Color.LemonChiffon
                .ParentRowsBackColor = System.Drawing.Color.Lavender
                .ParentRowsForeColor = System.Drawing.Color.SlateBlue
                .CaptionText = "Settings for table:" & tableName
            End With

            'CurrencyManager
            Dim cm As CurrencyManager = BindingContext.Item(dsTransX.Tables("TempSet"))

            'Datatable representing datatypes & virtual fields table 
            Dim dt As New DataTable
            ' These two tables supply the choices for the Type and Virtual combo columns.
            dt = dsTransX.Tables("DataTypes")
            Dim dt1 As New DataTable
            dt1 = dsTransX.Tables("Virtual")

            'GridColumn Styles
            Dim ts As New DataGridTableStyle
            With ts
                ' A table style only applies when its MappingName equals the bound table's name,
                ' so it must stay "TempSet".
                .MappingName = "TempSet"
                .BackColor = System.Drawing.Color.White
                .ForeColor = System.Drawing.Color.DarkSlateBlue
                .GridLineColor = System.Drawing.Color.MediumSlateBlue
                .HeaderBackColor = System.Drawing.Color.Lavender
                .HeaderForeColor = System.Drawing.Color.MediumSlateBlue
                .AlternatingBackColor = System.Drawing.Color.LightGray
                .RowHeaderWidth = 10

                ' The cs(n) indexes below rely on the order of the Add calls, so a new column must
                ' be added in its place and all later indexes shifted.
                Dim cs As GridColumnStylesCollection = .GridColumnStyles

                'ColumnName
                cs.Add(New DataGridTextBoxColumn( _
                cm.GetItemProperties("ColumnName")))

                ' The constructor takes the column's PropertyDescriptor, which
                ' cm.GetItemProperties returns and then indexes by name; MappingName must name the
                ' same column.
                With cs(0)
                    .MappingName = "ColumnName"
                    .HeaderText = "Column Name"
                    .Width = 95
                    .NullText = String.Empty
                End With

                'Type
                cs.Add(New DataGridComboBoxColumnStyle(dt, 0, 0))

                ' MappingName binds this combo to TempSet's Type column, while its choices come
                ' from dt.
                With cs(1)
                    .MappingName = "Type"
                    .HeaderText = "Type"
                    .Width = 60
                    .NullText = String.Empty
                End With

                'Constant
                cs.Add(New DataGridTextBoxColumn( _
                cm.GetItemProperties("Constant")))

                With cs(2)
                    .MappingName = "Constant"
                    .HeaderText = "Constant"
                    .Width = 55
                    .NullText = String.Empty
                End With

                'Virtual
                cs.Add(New DataGridComboBoxColumnStyle(dt1, 0, 0))

                With cs(3)
                    .MappingName = "Virtual"
                    .HeaderText = "Virtual"
                    .Width = 60
                    .NullText = String.Empty
                End With

                'Translate
                cs.Add(New DataGridTextBoxColumn( _
                cm.GetItemProperties("Translate_")))

                With cs(4)
                    .MappingName = "Translate_"
                    .HeaderText = "Translate"
                    .Width = 60
                    .NullText = String.Empty
                End With

                'LookUp-Key #
                cs.Add(New DataGridTextBoxColumn( _
                cm.GetItemProperties("LookUpKey")))

                With cs(5)
                    .MappingName = "LookUpKey"
                    .HeaderText = "LookUp-Key #"
                    .Width = 80
                    .NullText = String.Empty
                End With

                'Query 
                cs.Add(New DataGridMemoColumn("Input Query for this record"))

                ' Query is edited in a memo column, which suits long query text.
                With cs(6)
                    .MappingName = "Query"
                    .HeaderText = "Query"
                    .Width = 40
                    .NullText = String.Empty
                End With

            End With

            ' The style only takes effect once it is in TableStyles; without it the grid falls
            ' back to default columns.
            DataGrid1.TableStyles.Add(ts)

        Catch ex As Exception
            ' A failure anywhere above shows the error and closes the form, so OK is never reached
            ' with a half-built grid.
            MessageBox.Show("Cannot open Table Settings for TransX Schema." & vbLf & ex.Message, "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End Try


    End Sub


    ''' <summary>
    ''' Saving replaces the settings instead of merging them: every existing Sets row for this file
    ''' and table is deleted, then all current grid rows are written back.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim s As String
        ' The delete and the inserts are one transaction, so a failed one keeps the old settings.
        Dim trans As OleDbTransaction = cnTransX.BeginTransaction()
        Try
            s = "Delete from Sets where fileName=? and tableName=?"
            Dim cmd As New OleDbCommand(s, cnTransX)
            cmd.Transaction = trans
            ' A Nothing path is sent as an empty string, and tableName gets the same quote
            ' replacement here as in the inserts, so the delete matches the keys that the inserts
            ' write.
            cmd.Parameters.AddWithValue("@fileName", If(strPath, String.Empty))
            cmd.Parameters.AddWithValue("@tableName", If(Replace(tableName, "'", Chr(34)), String.Empty))
            cmd.ExecuteNonQuery()
            cmd.Cancel()
        Catch ex As Exception
            trans.Rollback()
            MessageBox.Show("Cannot save Table Settings for TransX Schema." & vbLf & ex.Message, "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' AcceptChanges drops rows that the user deleted in the grid, so the loop below sees only
        ' live rows. Reading a row still marked deleted would throw.
        dsTransX.Tables("TempSet").AcceptChanges()

        Dim dt As DataTable = dsTransX.Tables("TempSet")
        Dim dr As DataRow
        Dim dc As DataColumn

        For Each dr In dt.Rows
            Dim i As Integer = 0

            ' OleDb matches ? placeholders by position, not by name. The two key parameters are
            ' added first to fill the leading "(?,?," slots.
            Dim cmd As New OleDbCommand
            cmd.Parameters.AddWithValue("@fileName", If(strPath, String.Empty))
            cmd.Parameters.AddWithValue("@tableName", If(Replace(tableName, "'", Chr(34)), String.Empty))
            ' The statement lists no column names, so the TempSet columns must line up in order
            ' after the two key columns of Sets.
            s = "Insert into Sets values " & _
            "(?,?,"
            For Each dc In dt.Columns

                Dim q As String = dr.Item(i).ToString

                ' An empty value becomes a literal Null with no parameter, so the parameter list
                ' stays in step with the placeholders. For example, a row ("Id", "", "X") yields
                ' "(?,?,?,Null,?," with four parameters.
                If q Is String.Empty Then
                    q = "Null,"

                ElseIf Mid(dc.DataType.ToString, 8) = "Double" Then
                    ' Mid from position 8 of "System.Double" gives "Double". Those values are
                    ' passed as numbers; every other type is sent as text.
                    q = "?,"
                    cmd.Parameters.AddWithValue("@p" & i, dr.Item(i))

                Else
                    q = "?,"
                    cmd.Parameters.AddWithValue("@p" & i, dr.Item(i).ToString)
                End If

                s = s & q
                i += 1
            Next

            ' Cuts the trailing comma and closes the list: "(?,?,?,Null," becomes "(?,?,?,Null)".
            s = Mid(s, 1, Len(s) - 1) & ")"

            cmd.CommandText = s
            cmd.Connection = cnTransX
            cmd.Transaction = trans
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                trans.Rollback()
                MessageBox.Show("Cannot save Table Settings for TransX Schema." & vbLf & ex.Message, "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

        Next
        ' The commit runs only after every insert succeeds. Any failed insert rolls back the
        ' delete too, and the form stays open.
        trans.Commit()

        Me.dsTransX.Dispose()
        Me.dbAdaptr.Dispose()

        cnTransX.Close()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancel writes nothing, so the grid edits are lost and Sets keeps its previous rows.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.dsTransX.Dispose()
        Me.dbAdaptr.Dispose()

        cnTransX.Close()
        Me.Close()

    End Sub

    ''' <summary>
    ''' This runs on every close path, including the failure in Load. Closing a connection that is
    ''' already closed does no harm.
    ''' </summary>
    Private Sub frmTransXSetTbl_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cnTransX.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Opens the help page at its section anchor, using the program registered for file URLs.
        System.Diagnostics.Process.Start("file:///" & AppPath & "XMLConverterDoc.htm#10")
    End Sub


End Class
End Namespace
