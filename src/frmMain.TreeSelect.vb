' Reacts to a selection in the database tree by reading the selected node's Tag prefix and
' choosing what to show. Tables, views and synonyms are loaded through ConnectToOracle or
' ConnectToData and bound to DataGrid1 with a fresh table style. Fields, Constraints and Indexes
' nodes query the database catalog once and build child nodes. Properties nodes list column and
' row counts, and package and trigger nodes show stored script text in the script panel. The Root
' node hides the grid and the XML viewer. The form-level fields tableName, ds, strConn, fType and
' dbType are shared with the other members of the form.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Security
Imports Microsoft.VisualBasic
Imports AxSHDocVw

Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each independent If block below tests its own Tag prefix. The Tag layout decides the branch
    ''' and also carries the index or table name that follows the prefix.
    ''' </summary>
    Private Sub tvwData_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwData.AfterSelect

        Dim myDataColumn As DataColumn
        Dim myRow, myRowSchema As DataRow
        Dim tn, tn1 As TreeNode, ndLevel1 As Integer
        Dim tmpDS As DataSet
        Dim tmpDT As DataTable
        Dim dbQuery As String
        Dim myCommand As OleDbCommand
        Dim tmpDR As DataRow
        Dim cm As CurrencyManager
        Dim ts As DataGridTableStyle
        Dim tableSchema As DataTable
        Dim tmpConn As OleDbConnection
        Dim dsSource As DataSet
        ' One adapter serves every catalog query in this handler. Each query adds a "Table"
        ' mapping that names its result table in dsSource, and later code reads the table back by
        ' that name.
        Dim da As OleDbDataAdapter = New OleDbDataAdapter
        Dim viewHint As String = ""

        ' The script panel starts hidden on every selection. Only the view, failed-view, package
        ' and trigger paths show it again.
        pnlScript.Visible = False
 
        '***** Tables & Views
        If Mid(e.Node.Tag, 1, 5) = "Table" Or Mid(e.Node.Tag, 1, 4) = "View" Or e.Node.Tag = "Synonym" Then
            Try
                With DataGrid1
                    .Tag = ""
                    ' The node stays checked only while loading succeeds. The Catch block below
                    ' clears the check again.
                    e.Node.Checked = True
                    tableName = e.Node.Text

                    prgrBar.Visible = True
                    lblPrg.Visible = True
                    ' Progress steps of 10, 30, 70, 90 and 100 mark the connect, layout, binding,
                    ' styling and row-state stages.
                    prgrBarValue(10)
                    '****** Connect to Data
                    If fType = Frm_Type.frmOracle_Type And Mid(e.Node.Tag, 1, 5) = "Table" Then
                        ConnectToOracle()
                    Else
                        ConnectToData()
                    End If
                    '****** Views Tab
                    If Mid(e.Node.Tag, 1, 4) = "View" Then

                        viewHint = "Please adjust the view SQL script." & vbLf

                        pnlScript.Visible = True
                        lblScript.Text = "View - " & e.Node.Text
                        ' The characters after "View" form an integer index. It is kept in
                        ' lblScript.Tag and selects the same entry of arrViewText, so the script
                        ' button can find which view is being edited.
                        lblScript.Tag = CInt(Mid(e.Node.Tag, 5))
                        btnScript.Visible = True
                        rchScript.Text = arrViewText(CInt(Mid(e.Node.Tag, 5)))
                        rchScript.Height = pnlScript.Height - 23
                        rchScript.Focus()
                    Else
                        TabControl1.SelectedTab = TabPage1
                    End If
                    '****** Datagrid
                    DataGridRowSelected = 0
                    prgrBarValue(30)

                    .Visible = True
                    ' These minimum widths stop a collapsed splitter from hiding the tree or the
                    ' grid. If the grid was narrower than 30, the tree width is set to whatever
                    ' the left panel leaves.
                    If pnlLeft.Width < 25 Then
                        pnlLeft.Width = 40
                    End If
                    If .Width < 30 Then
                        .Width = 30
                        tvwData.Width = pnlLeft.Width - 30
                    End If
                    prgrBarValue(70)

                    ' The grid can be edited only when fType is above 4 and the node is a table.
                    ' Views, synonyms and lower form types stay read-only.
                    .ReadOnly = Not (fType > 4 And Mid(e.Node.Tag, 1, 5) = "Table")
                    ' The binding relies on ds holding a DataTable named after the node text,
                    ' which the connect call above is expected to have loaded.
                    .SetDataBinding(ds, tableName)
                    .BackgroundColor = Color.Lavender
                    .CaptionBackColor = Color.SlateBlue
                    .CaptionForeColor = Color.LemonChiffon
                    .ParentRowsBackColor = Color.Lavender
                    .ParentRowsForeColor = Color.SlateBlue
                    prgrBarValue(90)

                    .Name = "DataGrid1"
                    .CaptionText = tableName
                    ' Resetting the 256 sort slots and setting ColSort to -1 discards the sort
                    ' state of the table that was shown before.
                    Array.Clear(arrColSort, 0, 256)
                    ColSort = -1
                    ' Old styles are cleared so that only one style remains, and its MappingName
                    ' ties it to the newly bound table.
                    DataGrid1.TableStyles.Clear()

                    ' The CurrencyManager supplies the property descriptors that the
                    ' DataGridTextBoxColumn constructors below need for each column.
                    cm = BindingContext(ds.Tables(tableName))

                    ts = New DataGridTableStyle
                    ts.MappingName = tableName
                    ts.BackColor = Color.White
                    ts.ForeColor = Color.DarkSlateBlue
                    ts.GridLineColor = Color.MediumSlateBlue
                    ts.HeaderBackColor = Color.Lavender
                    ts.HeaderForeColor = Color.MediumSlateBlue
                    ts.AlternatingBackColor = Color.LightGray
                    ts.RowHeaderWidth = 10

                    With ts.GridColumnStyles
                        Dim clmType As Integer, tmpRC As Integer
                        tmpDT = ds.Tables(tableName)
                        tmpRC = 0
                        ' The loop adds exactly one column style per DataTable column, in column
                        ' order, so tmpRC always points at the style just added.
                        For Each myDataColumn In tmpDT.Columns
                            ' On Oracle, styling stops at the first column named ROWID. That
                            ' column and any column after it get no style, so the grid does not
                            ' show them.
                            If fType = Frm_Type.frmOracle_Type And UCase(myDataColumn.ColumnName) = "ROWID" Then
                                Exit For
                            End If
                            ' Mid from position 8 drops the "System." prefix of the .NET type
                            ' name. For example, "System.String" becomes "String", which
                            ' XlsColDataType maps to a code: 0 gives a memo column and 5 gives a
                            ' check-box column.
                            clmType = XlsColDataType(Mid(myDataColumn.DataType.ToString, 8))
                            If clmType = 0 Then
                                .Add(New DataGridMemoColumn(myDataColumn.ColumnName))
                            ElseIf clmType = (1 And (fType = Frm_Type.frmOracle_Type) And (Mid(e.Node.Tag, 1, 5) = "Table")) Then
                                ' A separate connection is opened for each such column. It asks
                                ' user_tab_columns for the real Oracle type of that one column.
                                tmpConn = New OleDbConnection(strConn)
                                tmpConn.Open()
                                '*** Get datatypes for each field to check Longs
                                dsSource = New DataSet
                                With da
                                    .TableMappings.Add("Table", tableName & "Schema")

                                    dbQuery = "select DATA_TYPE,COLUMN_NAME from user_tab_columns where table_name=? and COLUMN_NAME=?"

                                    myCommand = New OleDbCommand(dbQuery, tmpConn)
                                    myCommand.CommandType = CommandType.Text
                                    myCommand.Parameters.AddWithValue("TABLE_NAME", tableName)
                                    myCommand.Parameters.AddWithValue("COLUMN_NAME", UCase(myDataColumn.ColumnName))
                                    .SelectCommand = myCommand

                                    ' Fill creates the table tableName & "Schema" through the
                                    ' mapping added above. The query returns at most the matching
                                    ' column's DATA_TYPE row.
                                    .Fill(dsSource)
                                    .Dispose()
                                End With
                                dsSource.AcceptChanges()
                                tableSchema = dsSource.Tables(tableName & "Schema")
                                myCommand.Cancel()

                                ' DATA_TYPE is the first selected column. A LONG column gets a
                                ' memo-style column, and any other type gets an ordinary text box
                                ' bound to the column.
                                If tableSchema.Rows(0).Item(0) = "LONG" Then
                                    .Add(New DataGridMemoColumn(myDataColumn.ColumnName))
                                Else
                                    .Add(New DataGridTextBoxColumn(cm.GetItemProperties.Item(myDataColumn.ColumnName)))
                                End If
                                tmpConn.Close()
                            ElseIf clmType = 5 Then
                                .Add(New DataGridBoolColumn())
                            Else
                                .Add(New DataGridTextBoxColumn(cm.GetItemProperties.Item(myDataColumn.ColumnName)))
                            End If
                            ' Mapping, header and null text are set on the style just added. Null
                            ' cells appear blank instead of showing the grid's default null text.
                            .Item(tmpRC).MappingName = myDataColumn.ColumnName
                            .Item(tmpRC).HeaderText = myDataColumn.ColumnName
                            .Item(tmpRC).NullText = String.Empty
                            tmpRC = tmpRC + 1
                        Next
                    End With
                    DataGrid1.TableStyles.Add(ts)
                End With

                '****** Rows
                If fType > 4 And Mid(e.Node.Tag, 1, 5) = "Table" Then
                    DGrowNum = 0
                    DGcolNum = 0
                    ' An empty table has no cell to read, so the grid is marked as positioned on a
                    ' new row with no value.
                    If ds.Tables(tableName).Rows.Count = 0 Then
                        DGCellValue = Nothing
                        DGrowNew = True
                        DGrowNewNum = DGrowNum
                    Else
                        DGrowNew = False
                        ' DataGrid1.Item(row, column) returns the cell value. A DBNull value is
                        ' stored as Nothing instead of being converted to a string.
                        If IsDBNull(DataGrid1.Item(DGrowNum, DGcolNum)) Then
                            DGCellValue = Nothing
                        Else
                            DGCellValue = CType(DataGrid1.Item(DGrowNum, DGcolNum), String)
                        End If
                    End If
                End If

                prgrBarValue(100)
                prgrBar.Visible = False

                lblPrg.Visible = False

            Catch ex As Exception

                ' A failed column-type query must not leave its connection open.
                If Not tmpConn Is Nothing Then tmpConn.Close()
                e.Node.Checked = False
                prgrBar.Visible = False
                lblPrg.Visible = False
                ' The error text is checked for both "Oracle" and "not supported" to pick out
                ' provider failures on newer Oracle column types, and this explanatory message is
                ' shown.
                If InStr(ex.Message, "Oracle") > 0 And InStr(ex.Message, "not supported") > 0 Then

                    MessageBox.Show("Datatypes such as CLOB, BLOB, BFILE, NCHAR, NCLOB, NVARCHAR2" & vbLf & _
                    "(which were introduced with Oracle 8.x) are not supported using this" & vbLf & _
                    "version or earlier versions of the Microsoft driver and provider for" & vbLf & _
                    "Oracle.", "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ElseIf InStr(ex.Message, "ORA-00942") > 0 And Mid(e.Node.Tag, 1, 4) = "View" Then
                    TabControl1.SelectedTab = TabPage2

                    pnlScript.Visible = True
                    btnScript.Visible = True
                    lblScript.Text = "New View - " & e.Node.Text
                    lblScript.Tag = CInt(Mid(e.Node.Tag, 5))
                    rchScript.Text = "select * from ..."
                    rchScript.Height = pnlScript.Height - 23
                    rchScript.Focus()

                Else
                    ' viewHint is set only when the failing node was a view. Otherwise it
                    ' is empty.
                    MessageBox.Show(viewHint & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End Try
      
        End If

        '***** Fields
        If Mid(e.Node.Tag, 1, 6) = "Fields" Then
            ' When bConsoleAppExprd is set, the registration dialog replaces the Fields listing
            ' and the handler exits. The Constraints, Indexes, Properties and script blocks repeat
            ' this same check.
            If bConsoleAppExprd = True Then
                DataGrid1.Focus()

                Dim rf As New frmRegister
                With rf
                    .curAppName = "XML Converter"
                    .frmNumber = "48572"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            Else
                Try
                    ' Children are loaded only on the first selection. After that the node already
                    ' has children and selecting it again does nothing.
                    If e.Node.Nodes.Count = 0 Then

                        ' The table name starts at position 8, after "Fields" and one more
                        ' character. For example, a Tag of "Fields:EMP" gives "EMP".
                        tableName = Mid(e.Node.Tag, 8)

                        If dbType = DatabaseType.MySQL Then
                        Else

                            tmpConn = New OleDbConnection(strConn)

                            tmpConn.Open()
                            dsSource = New DataSet
                            With da
                                .TableMappings.Add("Table", tableName & "Schema")
                                ' Oracle reads user_tab_columns by table name. Any other type
                                ' reads syscolumns joined to systypes by object id, and the
                                ' condition b.xtype=b.xusertype keeps only base system types.
                                If dbType = DatabaseType.Oracle Then
                                    dbQuery = "select * from user_tab_columns where table_name=? order by column_id"
                                Else
                                    dbQuery = "select a.colid, a.name, a.xtype as typeID, b.name as typeName, a.length, a.prec, a.scale, a.isnullable, a.cdefault as defaultID, a.domain as domainID, a.offset, a.status, a.iscomputed from syscolumns a, systypes b where a.id=? and a.xtype=b.xtype and b.xtype=b.xusertype order by a.colid"
                                End If
                                myCommand = New OleDbCommand(dbQuery, tmpConn)
                                myCommand.CommandType = CommandType.Text
                                If dbType = DatabaseType.Oracle Then
                                    myCommand.Parameters.AddWithValue("TABLE_NAME", tableName)
                                Else
                                    ' The object id is taken from the parent node's Tag after its
                                    ' first five characters, the length of "Table".
                                    myCommand.Parameters.AddWithValue("ID", Mid(e.Node.Parent.Tag, 6))
                                End If
                                .SelectCommand = myCommand

                                .Fill(dsSource)
                                .Dispose()
                            End With
                            dsSource.AcceptChanges()
                            tableSchema = dsSource.Tables(tableName & "Schema")
                        End If

                        ' ndLevel1 is the index of the column node just added under e.Node. It
                        ' lines up with the nodes because e.Node had no children when loading
                        ' began.
                        ndLevel1 = 0
                        For Each myRowSchema In tableSchema.Rows
                            ' The column-name field is COLUMN_NAME on Oracle and name on the other
                            ' catalog. Concatenating the IIf result with "NAME" gives either form.
                            tn = New TreeNode(myRowSchema.Item(IIf(dbType = DatabaseType.Oracle, "COLUMN_", "") + "NAME"))
                            tn.ImageIndex = 7
                            tn.SelectedImageIndex = 7
                            e.Node.Nodes.Add(tn)
                            For Each myDataColumn In tableSchema.Columns
                                ' Every other catalog field becomes a "label = value" child of the
                                ' column node. The fields that only identify the column or its
                                ' table are left out.
                                If Not (myDataColumn.ColumnName = "COLUMN_NAME") And Not (myDataColumn.ColumnName = "TABLE_NAME") And Not (myDataColumn.ColumnName = "name") And Not (myDataColumn.ColumnName = "colid") Then
                                    Dim tmpCol2, tmpCol As String
                                    tmpCol = myRowSchema.Item(myDataColumn).ToString
                                    ' Underscores become spaces, so DATA_TYPE with value NUMBER is
                                    ' shown as "DATA TYPE = NUMBER".
                                    tmpCol2 = Replace(myDataColumn.ColumnName, "_", " ")
                                    Select Case myDataColumn.ColumnName
                                        Case "iscomputed"
                                            ' The 0/1 flags from the catalog are shown as words.
                                            ' For example, isnullable 1 is shown as "True", and
                                            ' the label prec is shown as "precision".
                                            tmpCol = IIf(tmpCol = "0", "Noncomputed", "Computed")
                                        Case "isnullable"
                                            tmpCol = IIf(tmpCol = "0", "False", "True")
                                        Case "prec"
                                            tmpCol2 = "precision"
                                    End Select
                                    tn = New TreeNode(tmpCol2 & " = " & tmpCol)
                                    tn.ImageIndex = 7
                                    tn.SelectedImageIndex = 7
                                    e.Node.Nodes(ndLevel1).Nodes.Add(tn)
                                End If
                            Next
                            ndLevel1 = ndLevel1 + 1
                        Next
                        ' No connection was opened on the MySQL path, so only the other paths
                        ' close one here.
                        If dbType <> DatabaseType.MySQL Then
                            tmpConn.Close()
                        End If
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If

        '***** Constraints
        If Mid(e.Node.Tag, 1, 11) = "Constraints" Then
            If bConsoleAppExprd = True Then
                DataGrid1.Focus()
                Dim rf As New frmRegister
                With rf
                    .curAppName = "XML Converter"
                    .frmNumber = "48572"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            Else
                Try
                    If e.Node.Nodes.Count = 0 Then

                        ' The table name starts after "Constraints" and one more character, at
                        ' position 13.
                        tableName = Mid(e.Node.Tag, 13)

                        If dbType = DatabaseType.Oracle Then

                            tmpConn = New OleDbConnection(strConn)

                            tmpConn.Open()
                            dsSource = New DataSet
                            With da
                                .TableMappings.Add("Table", tableName & "Constraint")
                                ' The ordering by type, name and column position places all rows
                                ' of one constraint next to each other, with its columns in key
                                ' order. The grouping loop below depends on that order.
                                dbQuery = "select a.CONSTRAINT_NAME, a.CONSTRAINT_TYPE, b.COLUMN_NAME, " & _
                                "a.SEARCH_CONDITION, a.R_CONSTRAINT_NAME, a.DELETE_RULE " & _
                                ", a.Status, a.DEFERRABLE, a.LAST_CHANGE from USER_CONSTRAINTS a, USER_CONS_COLUMNS b " & _
                                "where a.TABLE_NAME = ? and a.OWNER=? and a.TABLE_NAME = b.TABLE_NAME " & _
                                "and a.CONSTRAINT_NAME = b.CONSTRAINT_NAME " & _
                                "order by a.CONSTRAINT_TYPE, a.CONSTRAINT_NAME, b.POSITION"

                                myCommand = New OleDbCommand(dbQuery, tmpConn)
                                myCommand.CommandType = CommandType.Text
                                myCommand.Parameters.AddWithValue("TABLE_NAME", tableName)
                                ' The owner filter uses db_UserName, the account the tree was
                                ' loaded with.
                                myCommand.Parameters.AddWithValue("OWNER", db_UserName)
                                .SelectCommand = myCommand
                                .Fill(dsSource)
                                .Dispose()
                            End With
                            dsSource.AcceptChanges()
                            tableSchema = dsSource.Tables(tableName & "Constraint")

                            If tableSchema.Rows.Count <> 0 Then

                                With tableSchema
                                    Dim colCount As Integer
                                    Dim tblRows As Integer
                                    Dim arrSublevel(,) As String
                                    Dim tmpNodeText As String
                                    tblRows = .Rows.Count
                                    ndLevel1 = 0
                                    For Each myRowSchema In tableSchema.Rows
                                        ' A new constraint node starts whenever the constraint
                                        ' name changes. tmpNodeText starts as Nothing, which
                                        ' compares equal to an empty string, so the first row
                                        ' always opens a group unless its name is empty.
                                        If tmpNodeText <> myRowSchema.Item(tableSchema.Columns("Constraint_NAME")).ToString Then
                                            tmpNodeText = myRowSchema.Item(tableSchema.Columns("Constraint_NAME")).ToString
                                            ' Ten rows of slots cover the nine selected columns.
                                            ' colCount is the column's position and advances even
                                            ' for skipped columns. Only slots 1 and 2 of each row
                                            ' are used.
                                            ReDim arrSublevel(9, 2)
                                            tn = New TreeNode(ConstraintTypeName(myRowSchema.Item(tableSchema.Columns("Constraint_TYPE")).ToString) & " : " & tmpNodeText)
                                            tn.ImageIndex = 5
                                            tn.SelectedImageIndex = 5
                                            e.Node.Nodes.Add(tn)
                                            colCount = 0
                                            For Each myDataColumn In tableSchema.Columns
                                                If Not (myDataColumn.ColumnName = "CONSTRAINT_NAME") And Not (myDataColumn.ColumnName = "CONSTRAINT_TYPE") Then
                                                    ' Related-constraint details are shown only for type
                                                    ' "R" (referential) constraints, and the search
                                                    ' condition only for the other types.
                                                    If Not ((Not (myRowSchema.Item(tableSchema.Columns("Constraint_TYPE")).ToString = "R") And myDataColumn.ColumnName = "R_CONSTRAINT_NAME") Or _
                                                    (myRowSchema.Item(tableSchema.Columns("Constraint_TYPE")).ToString = "R" And myDataColumn.ColumnName = "SEARCH_CONDITION")) Then
                                                        ' The R_CONSTRAINT_NAME label becomes "Related
                                                        ' constraint". The other labels are lowercased,
                                                        ' underscores become spaces, and the next line
                                                        ' capitalizes the first letter, so DELETE_RULE
                                                        ' becomes "Delete rule = ".
                                                        arrSublevel(colCount, 1) = LCase(Replace(IIf(myDataColumn.ColumnName = "R_CONSTRAINT_NAME", "Related constraint", myDataColumn.ColumnName), "_", " ")) & " = "
                                                        arrSublevel(colCount, 1) = UCase(Mid(arrSublevel(colCount, 1), 1, 1)) & Mid(arrSublevel(colCount, 1), 2)
                                                        ' Empty values, including database nulls, are shown
                                                        ' as the word "Null".
                                                        If myRowSchema.Item(myDataColumn).ToString = String.Empty Then
                                                            arrSublevel(colCount, 2) = "Null"
                                                        Else
                                                            arrSublevel(colCount, 2) = myRowSchema.Item(myDataColumn).ToString
                                                        End If
                                                        Dim strRelatedTableName As String = ""
                                                        '*** if related constraint
                                                        If myDataColumn.ColumnName = "R_CONSTRAINT_NAME" Then
                                                            '*** add "table_name" from "USER_CONSTRAINTS"
                                                            With da
                                                                .TableMappings.Add("Table", tableName & "_Constraint")
                                                                dbQuery = "select table_name from USER_CONSTRAINTS " & _
                                                                "where CONSTRAINT_NAME=?"
                                                                myCommand = New OleDbCommand(dbQuery, tmpConn)
                                                                myCommand.CommandType = CommandType.Text
                                                                myCommand.Parameters.AddWithValue("CONSTRAINT_NAME", arrSublevel(colCount, 2))
                                                                .SelectCommand = myCommand
                                                                .Fill(dsSource)
                                                                .Dispose()
                                                            End With
                                                            dsSource.AcceptChanges()
                                                            tmpDT = dsSource.Tables(tableName & "_Constraint")
                                                            ' The last row is taken because every lookup appends
                                                            ' to the same table. That row comes from the latest
                                                            ' Fill, and yields text such as "Related constraint
                                                            ' = PK_DEPT into DEPT".
                                                            tmpDR = tmpDT.Rows(tmpDT.Rows.Count - 1)
                                                            strRelatedTableName = " into " & tmpDR(tmpDT.Columns(0)).ToString
                                                        End If
                                                        ' COLUMN_NAME is the first field not skipped, so it
                                                        ' is always child 0. It is labelled in the plural
                                                        ' because the rows that follow add more names to it.
                                                        If arrSublevel(colCount, 1) = "Column name = " Then
                                                            tn = New TreeNode("Column names = " & arrSublevel(colCount, 2))
                                                        Else
                                                            tn = New TreeNode(arrSublevel(colCount, 1) & arrSublevel(colCount, 2) & strRelatedTableName)
                                                        End If
                                                        tn.ImageIndex = 5
                                                        tn.SelectedImageIndex = 5
                                                        e.Node.Nodes(ndLevel1).Nodes.Add(tn)
                                                    End If
                                                End If
                                                colCount = colCount + 1
                                            Next
                                            ' ndLevel1 now counts constraint nodes, so ndLevel1 -
                                            ' 1 in the Else branch is the constraint currently
                                            ' being grouped.
                                            ndLevel1 = ndLevel1 + 1
                                        Else
                                            ' A repeated constraint name means another key column.
                                            ' Its name is appended to child 0 of the previous
                                            ' node, giving for example "Column names = A, B".
                                            tn1 = e.Node.Nodes(ndLevel1 - 1).Nodes(0)
                                            tn1.Text = tn1.Text & ", " & myRowSchema.Item(tableSchema.Columns("COLUMN_NAME")).ToString
                                        End If
                                    Next
                                End With

                            End If

                            tmpConn.Close()

                        ElseIf dbType = DatabaseType.MySQL Then
                        End If
                    End If
                Catch ex As Exception
                    ' The connection is closed and a partial subtree dropped, so the next
                    ' selection loads the node again.
                    If Not tmpConn Is Nothing Then tmpConn.Close()
                    e.Node.Nodes.Clear()
                    MsgBox(ex.Message)
                End Try

            End If
        End If

        '***** Indexes
        If Mid(e.Node.Tag, 1, 7) = "Indexes" Then
            If bConsoleAppExprd = True Then
                DataGrid1.Focus()
                Dim rf As New frmRegister
                With rf
                    .curAppName = "XML Converter"
                    .frmNumber = "48572"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            Else
                Try
                    If e.Node.Nodes.Count = 0 Then

                        ' The table name starts after "Indexes" and one more character, at
                        ' position 9.
                        tableName = Mid(e.Node.Tag, 9)

                        If dbType = DatabaseType.Oracle Then

                            tmpConn = New OleDbConnection(strConn)
                            Dim tblRows As Integer, tblRow As Integer
                            tmpConn.Open()
                            dsSource = New DataSet
                            With da
                                .TableMappings.Add("Table", tableName & "Index")
                                ' Rows are ordered by index name and column position, so each
                                ' index's columns arrive together and in key order for the
                                ' grouping below.
                                dbQuery = "select a.index_name, b.COLUMN_POSITION, b.column_name, " & _
                                "b.DESCEND, a.index_type, a.uniqueness, a.compression, a.status " & _
                                "from user_indexes a, USER_IND_COLUMNS b " & _
                                "where a.table_name=b.table_name and a.index_name=b.index_name " & _
                                "and a.table_name=? and a.table_owner=? " & _
                                "order by a.index_name, b.COLUMN_POSITION"

                                myCommand = New OleDbCommand(dbQuery, tmpConn)
                                myCommand.CommandType = CommandType.Text
                                myCommand.Parameters.AddWithValue("TABLE_NAME", tableName)
                                myCommand.Parameters.AddWithValue("TABLE_OWNER", db_UserName)
                                .SelectCommand = myCommand
                                .Fill(dsSource)
                                .Dispose()
                            End With
                            dsSource.AcceptChanges()
                            tableSchema = dsSource.Tables(tableName & "Index")

                            If tableSchema.Rows.Count <> 0 Then

                                With tableSchema
                                    Dim colCount As Integer
                                    Dim arrSublevel(,) As String
                                    Dim tmpNodeText As String
                                    tblRows = .Rows.Count
                                    ndLevel1 = 0
                                    For Each myRowSchema In tableSchema.Rows
                                        ' Grouping works as for constraints: a change of index
                                        ' name starts a new node, and any other row adds its
                                        ' column to that index.
                                        If tmpNodeText <> myRowSchema.Item(tableSchema.Columns("index_name")).ToString Then
                                            tmpNodeText = myRowSchema.Item(tableSchema.Columns("index_name")).ToString
                                            ' Nine rows of slots cover the eight selected columns.
                                            ' Here colCount advances only for the six fields that
                                            ' are shown.
                                            ReDim arrSublevel(8, 2)
                                            tn = New TreeNode(tmpNodeText)
                                            tn.ImageIndex = 3
                                            tn.SelectedImageIndex = 3
                                            e.Node.Nodes.Add(tn)
                                            colCount = 0
                                            For Each myDataColumn In tableSchema.Columns
                                                ' The index name and column position are left out.
                                                ' The name is already the parent node text, and the
                                                ' order already reflects the position.
                                                If Not (LCase(myDataColumn.ColumnName) = "index_name") And Not (LCase(myDataColumn.ColumnName) = "column_position") Then
                                                    arrSublevel(colCount, 1) = LCase(Replace(myDataColumn.ColumnName, "_", " ")) & " = "
                                                    arrSublevel(colCount, 1) = UCase(Mid(arrSublevel(colCount, 1), 1, 1)) & Mid(arrSublevel(colCount, 1), 2)
                                                    If myRowSchema.Item(myDataColumn).ToString = String.Empty Then
                                                        arrSublevel(colCount, 2) = "Null"
                                                    Else
                                                        arrSublevel(colCount, 2) = myRowSchema.Item(myDataColumn).ToString
                                                    End If
                                                    ' column_name is the first shown field, so it
                                                    ' becomes child 0. Later rows of the same index
                                                    ' append their column names to it.
                                                    If arrSublevel(colCount, 1) = "Column name = " Then
                                                        tn = New TreeNode("Column names = " & arrSublevel(colCount, 2))
                                                    Else
                                                        tn = New TreeNode(arrSublevel(colCount, 1) & arrSublevel(colCount, 2))
                                                    End If
                                                    tn.ImageIndex = 3
                                                    tn.SelectedImageIndex = 3
                                                    e.Node.Nodes(ndLevel1).Nodes.Add(tn)
                                                    colCount = colCount + 1
                                                End If
                                            Next
                                            ndLevel1 = ndLevel1 + 1
                                        Else
                                            tn1 = e.Node.Nodes(ndLevel1 - 1).Nodes(0)
                                            tn1.Text = tn1.Text & ", " & myRowSchema.Item(tableSchema.Columns("COLUMN_NAME")).ToString
                                        End If
                                    Next
                                End With
                            End If
                            tmpConn.Close()

                        ElseIf dbType = DatabaseType.MySQL Then
                        End If
                    End If
                Catch ex As Exception
                    ' The connection is closed and a partial subtree dropped, so the next
                    ' selection loads the node again.
                    If Not tmpConn Is Nothing Then tmpConn.Close()
                    e.Node.Nodes.Clear()
                    MsgBox(ex.Message)
                End Try

            End If
        End If

        '***** Properties
        If Mid(e.Node.Tag, 1, 10) = "Properties" Then
            If bConsoleAppExprd = True Then
                DataGrid1.Focus()
                Dim rf As New frmRegister
                With rf
                    .curAppName = "XML Converter"
                    .frmNumber = "48572"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            Else
                Try
                    If e.Node.Nodes.Count = 0 Then
                        ' The table name starts after "Properties" and one more character, at
                        ' position 12.
                        tableName = Mid(e.Node.Tag, 12)
                        ' This reloads the table into ds through the same connect routines the
                        ' grid path uses, so that the counts below come from the loaded DataTable.
                        If fType = Frm_Type.frmOracle_Type Then
                            ConnectToOracle()
                        Else
                            ConnectToData()
                        End If
                        ' On Oracle the column count is one less than the DataTable holds. The row
                        ' count is the number of rows loaded.
                        tn = New TreeNode("Columns = " & CStr(ds.Tables(tableName).Columns.Count - IIf(fType = Frm_Type.frmOracle_Type, 1, 0)))
                        tn.ImageIndex = 1
                        tn.SelectedImageIndex = 1
                        e.Node.Nodes.Add(tn)
                        tn = New TreeNode("Rows = " & CStr(ds.Tables(tableName).Rows.Count))
                        tn.ImageIndex = 1
                        tn.SelectedImageIndex = 1
                        e.Node.Nodes.Add(tn)
                        If dbType = DatabaseType.MySQL Then
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If

        '***** Procedures or Triggers
        If Mid(e.Node.Tag, 1, 4) = "Pack" Or Mid(e.Node.Tag, 1, 7) = "Trigger" Then
            If bConsoleAppExprd = True Then
                DataGrid1.Focus()
                Dim rf As New frmRegister
                With rf
                    .curAppName = "XML Converter"
                    .frmNumber = "48572"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            Else
                Try
                    TabControl1.SelectedTab = TabPage2
                    pnlScript.Visible = True
                    btnScript.Visible = False
                    ' The index after "Pack" (position 5) or "Trigger" (position 8) selects the
                    ' stored text in arrProcText or arrTrggText. The script button stays hidden
                    ' for these nodes.
                    If Mid(e.Node.Tag, 1, 4) = "Pack" Then
                        rchScript.Text = arrProcText(CInt(Mid(e.Node.Tag, 5)))
                    Else
                        rchScript.Text = arrTrggText(CInt(Mid(e.Node.Tag, 8)))
                    End If
                    ' The header drops the last character of the parent node text. For example, a
                    ' parent "Triggers" and node "TRG1" give "Trigger - TRG1".
                    lblScript.Text = Mid(e.Node.Parent.Text, 1, Len(e.Node.Parent.Text) - 1) & " - " & e.Node.Text
                    rchScript.Height = pnlScript.Height - 23
                    rchScript.Focus()
                Catch ex As Exception

                End Try
            End If
        End If

        ' Selecting the root hides both viewers and resets the target caption.
        If e.Node.Tag = "Root" Then
            DataGrid1.Visible = False
            XMLVw.Visible = False
            lblTarget.Text = "Target"
        End If


    End Sub

End Class
End Namespace
