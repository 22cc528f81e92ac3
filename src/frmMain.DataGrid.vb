' Handles the main form's data grid, the tree's context menu and a few helper routines. Menu
' clicks forward to the table and view create/delete routines, and the popup handler enables items
' according to the selected node's tag. DataGrid1_Click and DataGrid1_CurrentCellChanged track the
' selected row and the current cell in shared form fields (DGrowNum, DGcolNum, DGCellValue,
' DGrowNew, DGrowNewNum). UpdateOracle reads those fields each time the cursor moves, to decide
' whether to insert the row, update one column or write nothing. DataGrid1_KeyDown deletes the
' current row by ROWID, MouseDown records the sort column and marks the grid through its Tag, and
' DecodeUTF8 turns byte sequences into numeric character references while driving the progress
' bar.
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel

Namespace XMLConverter
Partial Public Class frmMain
    '---------------------------------------
    Inherits System.Windows.Forms.Form

    '---------------------------------------

#Region " Windows Form Designer generated code "

#End Region
    '---------------------------------------
    Private Sub prgrBarValue(ByVal prgrBarValue As Integer)
        ' Set the progress bar (prgrBar) value and label (lblPrg) with that value
        prgrBar.Value = prgrBarValue
        ' A value of 0 clears the label instead of showing "0%", and Refresh repaints it at once
        ' so the figure shows while a long loop such as DecodeUTF8 is still running.
        lblPrg.Text = IIf(prgrBarValue = 0, "", CStr(prgrBarValue) & "%")
        lblPrg.Refresh()
    End Sub
    '---------------------------------------
    Private Sub mnuCreateView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateView.Click
        CreateView()
    End Sub

    Private Sub mnuDeleteView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteView.Click
        ' Argument 1 is the view case of DeleteDBObject; mnuDeleteTable_Click passes 0 to the same
        ' routine.
        DeleteDBObject(1)
    End Sub

    Private Sub mnuCreateTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateTable.Click
        CreateTable()
    End Sub

    Private Sub mnuDeleteTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteTable.Click
        DeleteDBObject(0)
    End Sub

    Private Sub mnutvwData_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnutvwData.Popup
        Dim cMenu As ContextMenu, cMenuItem As MenuItem
        Dim nodeTag As String
        cMenu = sender
        ' Items above index 4 are hidden, and visible items whose index is not a multiple of 3 (1,
        ' 2 and 4) are disabled, so only the cases below turn them back on.
        For Each cMenuItem In cMenu.MenuItems
            ' Deactivate all not necessary menus.
            If cMenuItem.Index > 4 Then cMenuItem.Visible = False
            If cMenuItem.Index Mod 3 <> 0 Then cMenuItem.Enabled = False
        Next
        ' With no node selected, the exception is ignored and nodeTag stays Nothing, so only the
        ' defaults apply.
        Try
            nodeTag = tvwData.SelectedNode.Tag
        Catch ex As Exception
        End Try
        ' A SQL Server table's tag carries its id ("Table1977058079"), so only the prefix is matched.
        Select Case IIf(Mid(nodeTag, 1, 5) = "Table", "Table", nodeTag)
            ' The tables root enables only item 0; a single table node adds item 1.
            Case "DBTables"
                cMenu.MenuItems.Item(0).Enabled = True
            Case "Table"
                cMenu.MenuItems.Item(0).Enabled = True
                cMenu.MenuItems.Item(1).Enabled = True
            Case "DBViews"
                cMenu.MenuItems.Item(3).Enabled = True
        End Select
        ' View tags are tested by prefix outside the Select and enable items 3 and 4; "DBViews"
        ' does not start with "View", so the views root gets only item 3 from the case above.
        If Mid(nodeTag, 1, 4) = "View" Then
            cMenu.MenuItems.Item(3).Enabled = True
            cMenu.MenuItems.Item(4).Enabled = True
        End If
    End Sub
    '-----------------------------------------------------------------------------
    Public Function DecodeUTF8(ByVal SourceStr As String) As String
        ' Each character's Asc value is treated as one UTF-8 byte, and characters outside a valid
        ' multi-byte sequence are copied through unchanged.
        Dim j As Long
        Dim i As Long
        Dim k As Integer
        Dim iDest As Long
        Dim Tmp As String
        Dim DestStr As String
        Dim WasUTFEncoded As Boolean = False
        ' Any character from 192 to 253 may be a multi-byte lead. If none is found, the string
        ' is returned unchanged and the progress bar is not touched.
        For j = 192 To 253
            If InStr(SourceStr, Chr(j)) > 0 Then
                WasUTFEncoded = True
                Exit For
            End If
        Next

        If WasUTFEncoded Then
            Dim progValue As Integer = 1
            prgrBarValue(10)
            ' Progress is 10 + i/progStep and steps about 10 at a time. Example: 8000 characters
            ' give progStep = 100, so the first update is at i=101 (11%) and the next at i=1101
            ' (21%). The i/progStep < 80 test keeps it below 90%.
            Dim progStep As Long = CLng(Len(SourceStr) / 80)
            ' iDest marks the first source character not yet copied to DestStr, so plain text
            ' between sequences is copied in one Mid call when a sequence is replaced.
            iDest = 1  ' IMPORTANT: Dest string is always shorter or equal to source string
            For i = 1 To Len(SourceStr)
                If i / progStep < 80 And i / progStep > progValue Then
                    progValue = Int(10 + i / progStep)
                    prgrBarValue(progValue)
                End If
                Tmp = Mid(SourceStr, (i), 1)
                ' A lead counts only when the continuation characters (128 to 191) it calls for
                ' follow it; other text, such as a plain "é" of a file name, is kept as it is.
                If Asc(Tmp) >= 192 And Asc(Tmp) < 254 Then
                    ' The lead's range sets how many continuation characters it needs: below 224
                    ' one, below 240 two, below 248 three, below 252 four, otherwise five.
                    For k = 1 To IIf(Asc(Tmp) < 224, 1, IIf(Asc(Tmp) < 240, 2, IIf(Asc(Tmp) < 248, 3, IIf(Asc(Tmp) < 252, 4, 5))))
                        ' Appending a space makes a position past the end read as 32, so a
                        ' sequence cut off at the end of the string fails the test instead of
                        ' raising an error.
                        If Asc(Mid(SourceStr, i + k, 1) & " ") < 128 Or Asc(Mid(SourceStr, i + k, 1) & " ") > 191 Then Tmp = " "
                    Next
                End If
                ' A failed check replaced Tmp with a space, so only a validated lead reaches the
                ' conversion below.
                If Asc(Tmp) >= 192 And Asc(Tmp) < 254 Then
                    ' j keeps the lead's position so the text before it can still be copied after
                    ' i has moved past the sequence.
                    j = i  ' j is the index after the last valid character in the UTF string
                    If Asc(Tmp) >= 128 And Asc(Tmp) < 224 Then ' 2 Bytes unicode
                        ' Example: characters 195 and 169 give (195-192)*64 + (169-128) = 192+41 =
                        ' 233, written as "&#233;".
                        Tmp = "&#" & (Asc(Tmp) - 192) * 64 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) & ";"
                        ' Advancing i past the consumed continuation characters makes the For loop
                        ' resume at the next unread character.
                        i = i + 1
                    ElseIf Asc(Tmp) >= 224 And Asc(Tmp) < 240 Then ' 3 Bytes unicode
                        ' Three characters carry 4+6+6 bits; for example 226, 130, 172 give 2*4096
                        ' + 2*64 + 44 = 8364, written "&#8364;".
                        Tmp = "&#" & (Asc(Tmp) - 224) * 4096 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) * 64 + (Asc(Mid(SourceStr, i + 2, 1)) - 128) & ";"
                        i = i + 2
                    ElseIf Asc(Tmp) >= 240 And Asc(Tmp) < 248 Then ' 4 Bytes unicode
                        Tmp = "&#" & (Asc(Tmp) - 240) * 262144 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) * 4096 + (Asc(Mid(SourceStr, i + 2, 1)) - 128) * 64 + (Asc(Mid(SourceStr, i + 3, 1)) - 128) & ";"
                        i = i + 3
                    ElseIf Asc(Tmp) >= 248 And Asc(Tmp) < 252 Then ' 5 Bytes unicode
                        Tmp = "&#" & (Asc(Tmp) - 248) * 16777216 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) * 262144 + (Asc(Mid(SourceStr, i + 2, 1)) - 128) * 4096 + (Asc(Mid(SourceStr, i + 3, 1)) - 128) * 64 + (Asc(Mid(SourceStr, i + 4, 1)) - 128) & ";"
                        i = i + 4
                    ElseIf Asc(Tmp) >= 252 And Asc(Tmp) < 254 Then ' 6 Bytes unicode
                        Tmp = "&#" & (Asc(Tmp) - 252) * 1073741824 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) * 16777216 + (Asc(Mid(SourceStr, i + 2, 1)) - 128) * 262144 + (Asc(Mid(SourceStr, i + 3, 1)) - 128) * 4096 + (Asc(Mid(SourceStr, i + 4, 1)) - 128) * 64 + (Asc(Mid(SourceStr, i + 5, 1)) - 128) & ";"
                        i = i + 5
                    End If

                    ' Example: for "ab", 195, 169, "c", the lead is at i=3, so "ab" and "&#233;"
                    ' are appended, i becomes 4 and iDest becomes 5, leaving "c" for the final
                    ' copy.
                    DestStr = DestStr & Mid(SourceStr, iDest, j - iDest) & Tmp
                    iDest = i + 1
                End If
            Next
            ' Appends whatever follows the last replaced sequence; if no lead passed validation,
            ' this is the whole source.
            DestStr = DestStr & Mid(SourceStr, iDest)
            Return DestStr
        End If
        ' Reached only when no character from 192 to 253 occurs in the source.
        DecodeUTF8 = SourceStr
    End Function
#Region " Procedures "
    ''' <summary>
    ''' Maps a one-letter constraint type code to its display text; V and O are view options, and
    ''' any other code, including an empty one, gives an empty string.
    ''' </summary>
    Public Function ConstraintTypeName(ByVal cnstrType As String) As String
        Select Case cnstrType
            Case "C"
                ConstraintTypeName = "CHECK"
            Case "P"
                ConstraintTypeName = "PRIMARY KEY"
            Case "R"
                ConstraintTypeName = "FOREIGN KEY"
            Case "U"
                ConstraintTypeName = "UNIQUE"
            Case "V"
                ConstraintTypeName = "With check option"
            Case "O"
                ConstraintTypeName = "With read only"
            Case Else
                ConstraintTypeName = ""
        End Select
    End Function

    ''' <summary>
    ''' Writes the cell the cursor just left (DGrowNum, DGcolNum) back to the table. It returns True
    ''' when nothing needs writing, and inserts the whole row when the grid row lies at or past the
    ''' rows the database holds. Otherwise it updates that one column by ROWID. On failure it shows
    ''' the error, restores the grid and returns False.
    ''' </summary>
    Private Function UpdateOracle() As Boolean
        ' Backup datagrid current row to be updated into the oracle DB in a separate table
        Dim DGcolType As Integer
        Dim DGrowBackup As DataRow
        Dim i As Integer
        Dim tblDGdef As System.Data.DataTable
        ' Exits with the default result False unless the form type is above 4 and the shown
        ' table's Prefix is "Table"; DataGrid1_CurrentCellChanged tests the same condition before
        ' calling.
        If Not (fType > 4 And ds.Tables(tableName).Prefix = "Table") Then Exit Function

        Dim bInsert As Boolean
        Dim GridColStyle As DataGridColumnStyle
        Dim GridDataVal As String

        ' Rnd gives 0 up to under 1, so rNum runs from 1 to 7; when bConsoleAppExprd is set, about
        ' one call in seven shows the registration dialog and returns True without writing the
        ' edit.
        If bConsoleAppExprd Then
            Dim rNum As Integer
            rNum = Int(Rnd(1) * 7) + 1
            If rNum = 3 Then
                Dim dlgRgstr As New frmRegister
                With dlgRgstr
                    .curAppName = "XML Converter"
                    .frmNumber = "48572"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Return True
            End If
        End If

        ' While the cursor is still on the new row recorded by DataGrid1_CurrentCellChanged,
        ' nothing is written; with an empty table that row counts as 0.
        If DGrowNew And (DGrowNewNum = IIf((ds.Tables(0).Rows.Count) > 0, DataGrid1.CurrentRowIndex, 0)) Then Return True
        Try
            ' Reads the left cell's current value; an empty table and a DBNull cell both give
            ' Nothing.
            If ds.Tables(tableName).Rows.Count = 0 Then
                GridDataVal = Nothing
            Else
                If IsDBNull(DataGrid1.Item(DGrowNum, DGcolNum)) = True Then
                    GridDataVal = Nothing
                Else
                    GridDataVal = CStr(DataGrid1.Item(DGrowNum, DGcolNum))
                End If
            End If

            ' VB string comparison treats Nothing and an empty string as equal, so a null cell
            ' whose saved value was Nothing also counts as unchanged.
            If GridDataVal = DGCellValue Then Return True
        Catch ex As Exception
            ' Any error while reading the grid cell is treated as nothing to write.
            Return True
        End Try
        '...........................................................................
        tblDGdef = ds.Tables(0)
        GridColStyle = DataGrid1.TableStyles(0).GridColumnStyles(DGcolNum)

        bInsert = False
        Try
            ' In case data is modified in a cell of an added record (just now)
            ' get those records from the database. If they are missing
            ' then do not try to update.
            ' Next will execute an insert sql statement.
            Dim sCmd As String
            Dim CountDataSet As DataSet
            Dim Adapter As System.Data.OleDb.OleDbDataAdapter
            Dim cmd2 As OleDb.OleDbCommand
            ' Reloads the table into a separate data set only to learn how many rows the database
            ' holds and each column's .NET type; TableMappings renames the default "Table" result
            ' to "RCnt".
            CountDataSet = New DataSet
            Adapter = New OleDb.OleDbDataAdapter
            With Adapter
                .TableMappings.Add("Table", "RCnt")
                sCmd = "select * from " + tableName
                cmd2 = New OleDb.OleDbCommand(sCmd, dsConn)
                cmd2.CommandType = CommandType.Text
                .SelectCommand = cmd2
                .Fill(CountDataSet)
                .Dispose()
            End With
            CountDataSet.AcceptChanges()
            cmd2.Cancel()
            With CountDataSet.Tables("RCnt")
                Dim rCnt As Long = .Rows.Count
                Dim DBRowVals(.Columns.Count) As String
                Dim DBRowParams(.Columns.Count) As Object

                ' An insert (grid row at or past the database row count) prepares every column; an
                ' update prepares only the edited column. Example: with 5 rows stored, editing
                ' grid row 5 loops over all columns, while editing row 2 loops over DGcolNum
                ' alone.
                For i = IIf(rCnt <= DGrowNum, 0, DGcolNum) To IIf(rCnt <= DGrowNum, .Columns.Count - 1, DGcolNum)
                    If IsDBNull(DataGrid1.Item(DGrowNum, i)) = True Then
                        ' Null goes into the SQL as a keyword and binds no parameter, which keeps
                        ' the parameters aligned with the remaining ? marks.
                        DBRowVals(i) = "Null"
                        Continue For
                    End If
                    ' Mid from position 8 strips "System." from the type name, so "System.String"
                    ' becomes "String" before XlsColDataType turns it into the type code tested
                    ' below.
                    DGcolType = XlsColDataType(Mid(.Columns(i).DataType.ToString, 8))

                    If DGcolType < 2 Then  ' alphanumeric/string
                        DBRowVals(i) = "?"
                        ' The text is bound as it is, apostrophes included.
                        DBRowParams(i) = CStr(DataGrid1.Item(DGrowNum, i))
                    ElseIf DGcolType = 2 Then  ' date or datetime
                        Dim DateVal As String = CStr(DataGrid1.Item(DGrowNum, i))
                        DBRowParams(i) = DateVal
                        ' Text containing "/" is converted as month/day/year with 24-hour time,
                        ' text with only ":" as a time, and any other text is bound unchanged.
                        If InStr(DateVal, "/") <> 0 Then ' Date/Time
                            DBRowVals(i) = "to_date(?,'mm/dd/yyyy HH24:MI:SS')"
                        ElseIf InStr(DateVal, "/") = 0 And InStr(DateVal, ":") <> 0 Then ' Time
                            DBRowVals(i) = "to_date(?,'HH24:MI:SS')"
                        Else
                            DBRowVals(i) = "?"
                        End If

                    ElseIf DGcolType = 3 Then  ' number, 3 or 15 decimal places
                        DBRowVals(i) = "?"
                        DBRowParams(i) = CStr(DataGrid1.Item(DGrowNum, i))
                    ElseIf DGcolType = 4 Then  ' boolean
                        ' Boolean columns are written as Null and bind no parameter.
                        DBRowVals(i) = "Null"
                    ElseIf (DGcolType = 6) Then
                        DBRowVals(i) = "?"
                        DBRowParams(i) = CStr(DataGrid1.Item(DGrowNum, i))
                    ElseIf (DGcolType = 7) Then  ' Integer
                        DBRowVals(i) = "?"
                        DBRowParams(i) = CStr(DataGrid1.Item(DGrowNum, i))
                    ElseIf DGcolType = 8 Then  ' Decimal, Float
                        DBRowVals(i) = "?"
                        DBRowParams(i) = CStr(DataGrid1.Item(DGrowNum, i))
                    ElseIf DGcolType = 9 Then  ' Real
                        DBRowVals(i) = "?"
                        DBRowParams(i) = CStr(DataGrid1.Item(DGrowNum, i))
                    End If
                Next

                If rCnt <= DGrowNum Then ' insert new record
                    bInsert = True
                    sCmd = "INSERT into " & tableName & " values("
                    For i = 0 To .Columns.Count - 1
                        sCmd = sCmd + DBRowVals(i) + ", "
                    Next
                    ' Drops the trailing ", " before closing the list; three columns, for example,
                    ' give "INSERT into T values(?, Null, ?)".
                    sCmd = Mid(sCmd, 1, Len(sCmd) - 2) + ")"
                    Dim cmd3 As New OleDb.OleDbCommand(sCmd, dsConn)
                    For i = 0 To .Columns.Count - 1
                        ' Parameters are added in column order and only for entries that hold a
                        ' value, matching the ? marks placed left to right.
                        If DBRowParams(i) IsNot Nothing Then cmd3.Parameters.AddWithValue("?", DBRowParams(i))
                    Next
                    cmd3.ExecuteNonQuery()
                    cmd3.Cancel()
                Else  ' Update record
                    Try
                        ' The grid row supplies the ROWID that identifies the database row, so the
                        ' grid's table has to include a ROWID column.
                        DGrowBackup = tblDGdef.Rows(DGrowNum)
                    Catch ex As Exception
                    End Try
                    sCmd = "UPDATE " & tableName & " SET " & _
                    tblDGdef.Columns(DGcolNum).ColumnName & "=" & DBRowVals(DGcolNum) & _
                    " where ROWID=?"
                    Dim cmd3 As New OleDb.OleDbCommand(sCmd, dsConn)
                    ' The value parameter, when present, is added before the ROWID parameter,
                    ' matching the order of the ? marks in the SET and where clauses.
                    If DBRowParams(DGcolNum) IsNot Nothing Then cmd3.Parameters.AddWithValue("?", DBRowParams(DGcolNum))
                    cmd3.Parameters.AddWithValue("?", CStr(DGrowBackup("ROWID")))
                    cmd3.ExecuteNonQuery()
                    cmd3.Cancel()
                End If
            End With
            ' One COMMIT covers either branch; an exception in the branch skips it and goes to the
            ' handler below.
            Dim cmd4 As New OleDb.OleDbCommand("COMMIT", dsConn)
            cmd4.ExecuteNonQuery()
            cmd4.Cancel()

            If bInsert Then
                ' After an insert the data is reloaded with ConnectToOracle and the grid is
                ' rebound, then the cursor returns to the inserted row.
                ConnectToOracle()
                DataGrid1.SetDataBinding(ds, tableName)
                DataGrid1.Refresh()
                DataGrid1.CurrentRowIndex = DGrowNum ' Select Current Cell
            End If
            UpdateOracle = True
        Catch Excp As Exception
            MessageBox.Show(Excp.Message, "Oracle Database Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' On a failed insert the grid row is removed and the change accepted, so the grid no
            ' longer shows a row the database rejected.
            If bInsert Then ' insert new record or delete a lastly added null record from DataGrid 
                Try
                    Try
                        DGrowBackup = tblDGdef.Rows(DGrowNum)
                    Catch ex As Exception
                    End Try
                    DGrowBackup.Delete()
                    tblDGdef.AcceptChanges()
                    ds.AcceptChanges()
                    ds.GetChanges()
                    DataGrid1.SetDataBinding(ds, tableName)
                    DataGrid1.Refresh()
                Catch
                    UpdateOracle = False
                    Exit Function
                End Try
            Else ' Update Cell Setting back the original value
                Try
                    DGrowBackup = tblDGdef.Rows(DGrowNum)
                    DGrowBackup.BeginEdit()
                    ' On a failed update the cell gets back the value saved when the cursor
                    ' entered it, and an empty saved value becomes DBNull.
                    DGrowBackup(DGcolNum) = IIf(DGCellValue = String.Empty, DBNull.Value, DGCellValue)
                    DGrowBackup.AcceptChanges()
                    ds.AcceptChanges()
                    ds.GetChanges()
                    DataGrid1.Refresh()
                Catch
                    UpdateOracle = False
                    Exit Function
                End Try
            End If
            ' Returning False makes DataGrid1_CurrentCellChanged put the cursor back on the cell
            ' that failed.
            UpdateOracle = False  ' DB updated unsuccessfully
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Runs after every move of the current cell. It first lets UpdateOracle write the cell being
    ''' left, while the DGrow/DGcol fields still point at it. It then records the new cell's
    ''' position and value, and whether its row exists yet, for the next call.
    ''' </summary>
    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
        If Not (fType > 4 And ds.Tables(tableName).Prefix = "Table") Then Exit Sub
        Try
            If DataGridRowSelected <= ds.Tables(0).Rows.Count Then
                ' Clears the row selection remembered by DataGrid1_Click.
                DataGrid1.UnSelect(DataGridRowSelected)
            End If
            ' The grid stays read-only while its Tag is set, which DataGrid1_MouseDown does with
            ' "sort" on a header click.
            DataGrid1.ReadOnly = IIf(DataGrid1.Tag = "", False, True)
            Dim UpdateDB As Boolean
            UpdateDB = True
            If fType = Frm_Type.frmOracle_Type Then UpdateDB = UpdateOracle() ' Update Oracle DB goes here
            If ds.Tables(0).Rows.Count > 0 Then
                If Not UpdateDB Then
                    ' After a failed write the cursor goes back to the cell that could not be
                    ' saved, so the lines below record that cell again.
                    DataGrid1.CurrentCell = New DataGridCell(DGrowNum, DGcolNum)
                    DataGrid1.Refresh()
                End If
                DGrowNum = DataGrid1.CurrentRowIndex
                DGcolNum = DataGrid1.CurrentCell.ColumnNumber

                If IsDBNull(DataGrid1.Item(DGrowNum, DGcolNum)) = True Then
                    DGCellValue = Nothing
                Else
                    DGCellValue = CStr(DataGrid1.Item(DGrowNum, DGcolNum))
                End If

                Dim strState As String
                Try
                    ' Reading the RowState of an index past the table raises an error, which marks
                    ' the cursor as being on the grid's new-row line.
                    strState = ds.Tables(0).Rows(DGrowNum).RowState.ToString
                    DGrowNew = False
                Catch ex As Exception
                    DGrowNew = True
                    DGrowNewNum = DGrowNum
                End Try
            Else
                ' With no rows, the only place for the cursor is the new-row line at 0,0, which is
                ' treated as a new row.
                DGrowNum = 0
                DGcolNum = 0
                DGCellValue = Nothing
                DGrowNew = True
                DGrowNewNum = DGrowNum
            End If
        Catch Excp As Exception

        End Try
    End Sub


    Private Sub DataGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Click
        If Not (fType > 4 And ds.Tables(tableName).Prefix = "Table") Then Exit Sub
        ' this event is executed before "DataGrid1_CurrentCellChanged"
        Try
            ' Clicking another row drops the previous row selection; a selected current row makes
            ' the grid read-only so DataGrid1_KeyDown can delete it.
            If DataGridRowSelected <> DataGrid1.CurrentRowIndex Then DataGrid1.UnSelect(DataGridRowSelected)
            DataGrid1.ReadOnly = DataGrid1.IsSelected(DataGrid1.CurrentRowIndex)
            ' A selected row takes the keys (Delete) from the hidden cell editor.
            If DataGrid1.ReadOnly Then DataGrid1.Focus()
            ' Remembers the row for the next click and for DataGrid1_CurrentCellChanged.
            DataGridRowSelected = DataGrid1.CurrentRowIndex
        Catch excp As Exception
        End Try
    End Sub

    Private Sub DataGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseDown
        Try
            If e.Button = MouseButtons.Left Then ' check which button was pressed
                Dim dg As DataGrid = CType(sender, DataGrid)
                Dim ht As DataGrid.HitTestInfo
                ' test where on the DataGrid the user clicked 
                ht = dg.HitTest(e.X, e.Y)
                If ht.Type = DataGrid.HitTestType.ColumnHeader Then
                    ' set the column to sort
                    arrColSort(ht.Column) = IIf(ColSort = ht.Column, Not arrColSort(ht.Column), True)
                    ColSort = ht.Column

                    dg.CaptionText = tableName & " - Sorted by " & ds.Tables(0).Columns(ht.Column).ColumnName & " column [" & IIf(arrColSort(ht.Column), "Ascending ^]", "Descending v]")
                    ' Tag "sort" keeps the grid read-only in DataGrid1_CurrentCellChanged and
                    ' blocks Delete in DataGrid1_KeyDown.
                    dg.Tag = "sort"
                    dg.ReadOnly = True
                End If
            End If
        Catch Excp As Exception
            MessageBox.Show(Excp.Message, "Oracle Database Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub DataGrid1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles DataGrid1.PreviewKeyDown
        ' Mono's DataGrid takes Delete as a dialog key and removes the selected rows from the grid
        ' only, so KeyDown never sees it; as an input key it reaches DataGrid1_KeyDown.
        If e.KeyCode = Keys.Delete Then e.IsInputKey = True
    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If Not (fType > 4 And ds.Tables(tableName).Prefix = "Table") Then Exit Sub
        ' When bConsoleAppExprd is set, about one key press in seven shows the registration dialog
        ' and the key is ignored.
        If bConsoleAppExprd Then
            Dim rNum As Integer
            rNum = Int(Rnd(1) * 7) + 1
            If rNum = 3 Then
                Dim dlgRgstr As New frmRegister
                With dlgRgstr
                    .curAppName = "XML Converter"
                    .frmNumber = "48572"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            End If
        End If
        ' Delete works only when the grid is not sorted and the cursor is on one of its rows, not
        ' on the blank new-row line.
        If e.KeyValue = Keys.Delete And DataGrid1.Tag = "" And ds.Tables(0).Rows.Count > 0 And DataGrid1.CurrentRowIndex < ds.Tables(0).Rows.Count Then
            ' The row is removed from the database by ROWID and committed first; the grid row is
            ' deleted only after that succeeds.
            Dim rMsg As Integer = MessageBox.Show("Would you like to delete this record?", "XML Converter", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            Dim dRow As DataRow
            If rMsg = DialogResult.OK Then
                ' dRow is found by CurrentRowIndex, which matches the table row only because the
                ' Delete test above requires an unsorted grid.
                dRow = ds.Tables(0).Rows(DataGrid1.CurrentRowIndex)
                Try
                    Dim sCmd As String = "DELETE from " + tableName + " where ROWID=?"
                    Dim cmd3 As New OleDb.OleDbCommand(sCmd, dsConn)
                    cmd3.Parameters.AddWithValue("?", CStr(dRow("ROWID")))
                    With cmd3
                        .ExecuteNonQuery()
                        .Cancel()
                        cmd3 = New OleDb.OleDbCommand("COMMIT", dsConn)
                        cmd3.ExecuteNonQuery()
                        cmd3.Cancel()
                    End With
                Catch Excp As Exception
                    MessageBox.Show(Excp.Message, "Oracle Database Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' On a database error the grid rows stay as they are and the grid is made
                    ' editable again.
                    DataGrid1.ReadOnly = False
                    DataGrid1.Refresh()
                    Exit Sub
                End Try
                Try
                    ' The grid rebuilds its rows on Delete, with the new-row line only if it is not
                    ' read-only; the cell being left no longer holds a value to write back.
                    DataGrid1.ReadOnly = False
                    DGCellValue = Nothing
                    dRow.Delete()
                    ' AcceptChanges removes the deleted row from the table at once instead of
                    ' keeping it as Deleted, so the rebound grid's row indices match the table
                    ' again.
                    ds.Tables(0).AcceptChanges()
                    ds.AcceptChanges()
                    ds.GetChanges()
                    DataGrid1.SetDataBinding(ds, tableName)
                    DataGrid1.Refresh()
                    ' With the last row gone, the cell fields are reset as
                    ' DataGrid1_CurrentCellChanged does for an empty table, so the next entry is
                    ' handled as a new row.
                    If ds.Tables(tableName).Rows.Count = 0 Then
                        DGrowNum = 0
                        DGcolNum = 0
                        DGCellValue = Nothing
                        DGrowNew = True
                        DGrowNewNum = DGrowNum
                    End If

                Catch Excp As Exception
                    DataGrid1.ReadOnly = False
                    DataGrid1.Refresh()
                    Exit Sub
                End Try
            Else
                ' Cancel only clears the row selection and leaves the data unchanged.
                DataGrid1.UnSelect(DataGridRowSelected)
            End If
            DataGrid1.ReadOnly = False
            DataGrid1.Refresh()
        End If

    End Sub
#End Region
End Class

End Namespace
