' Displays a DataSet and a list of XML prolog strings as an editable tree inside a user control.
' Setting DataSet clears and rebuilds the tree through LoadTree. LoadTree adds one child per
' TopStrings entry, then each table without a parent relation via CreateNodes, which recurses into
' related rows through AddChildRelations. Every value leaf carries a Tag of the form
' prefix^A!table^B!row^C!column^D!label, and that Tag is the only link back to the data. Selecting
' a leaf by mouse or Enter opens TreeTextBox over it via StartNodeEdit. The next click on the tree
' hides the box and, if the text changed, writes it into the DataSet or into TopStringsEdit.
Option Strict Off
Option Explicit On 
Imports System.Data

Namespace XMLConverter
Public Class DBTreeView

    ''' <summary>
    ''' Applied as the control's size at the end of the constructor, before any caller can assign
    ''' it, so the control takes the size this field is initialized to.
    ''' </summary>
    Public cSize As New System.Drawing.Size

    Private DBDataSet As DataSet = Nothing
    ''' <summary>
    ''' Tag of the leaf last opened for editing; DBtrVw_Click compares it with the selected node's
    ''' Tag to decide whether a plain left click should reopen the editor.
    ''' </summary>
    Private currNodeTag As String = ""
    ''' <summary>
    ''' Button from the latest MouseDown on the tree, kept because the Click event's arguments do
    ''' not say which button was pressed.
    ''' </summary>
    Private MsBtnClckd As Integer
    ''' <summary>
    ''' Set to True after each successful commit of an edited value and never lowered inside this
    ''' class, so the host can tell the data differs from what was loaded.
    ''' </summary>
    Public Modified As Boolean = False
    ''' <summary>
    ''' Each entry is parsed as Kind^1^Name^2^Value^3^Rest, where Rest is read only for
    ''' DocumentType, as the external DTD reference; it must be filled before DataSet is assigned,
    ''' because LoadTree reads it then.
    ''' </summary>
    Public TopStrings(0) As String
    ''' <summary>
    ''' Per TopStrings index: column 0 holds the rebuilt markup, column 1 the DTD reference and
    ''' column 2 the DTD internal subset; LoadTree re-dimensions it to match TopStrings.
    ''' </summary>
    Public TopStringsEdit(0, 3) As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            ' An exception while reading the global flags makes the control dispose itself.
            Dim IsConsoleApp As Boolean
            Dim IsExpired As Boolean = GlobModl.bConsoleAppExprd
            IsConsoleApp = GlobModl.bConsoleApp
        Catch ex As Exception
            Dispose()
        End Try
        ' Runs after InitializeComponent, so it replaces the designer size with cSize as
        ' initialized above.
        Me.Size = cSize
    End Sub

    Public Property TreeView() As System.Windows.Forms.TreeView
        Get
            TreeView = DBtrVw
        End Get

        Set(ByVal Value As System.Windows.Forms.TreeView)

        End Set
    End Property

    Public Property DataSet() As DataSet
        Get
            DataSet = DBDataSet
        End Get

        Set(ByVal Value As DataSet)
            ' Clearing first means assigning Nothing leaves an empty tree, and reassigning never
            ' duplicates nodes.
            DBtrVw.Nodes.Clear()
            DBDataSet = Value
            If Not Value Is Nothing Then LoadTree()
        End Set
    End Property

    Private Sub LoadTree()
        ' The root node is named after the DataSet; all prolog and table nodes hang beneath it.
        DBtrVw.Nodes.Add(New System.Windows.Forms.TreeNode(DBDataSet.DataSetName))
        Dim Table As DataTable
        Try
            Dim i As Integer
            ' Resized to the length of TopStrings before parsing so every index i has a row; this
            ' discards earlier edits.
            ReDim TopStringsEdit(UBound(TopStrings), 3)
            For i = 0 To UBound(TopStrings)
                Dim MarkOne As Integer
                Dim MarkTwo As Integer
                Dim MarkThree As Integer
                Dim TmpString As String
                ' InStr is 1-based and returns 0 when a marker is missing; a missing marker makes
                ' a Mid length negative, which throws, and the outer Catch then skips the
                ' remaining entries while the tables below still load.
                MarkOne = InStr(TopStrings(i), "^1^")
                MarkTwo = InStr(TopStrings(i), "^2^")
                MarkThree = InStr(TopStrings(i), "^3^")
                ' The value lies between ^2^ and ^3^; for xml^1^xml^2^ version="1.0"^3^ the
                ' markers sit at 4, 10 and 27, so Mid(s, 13, 14) trimmed gives version="1.0".
                TmpString = Trim(Mid(TopStrings(i), MarkTwo + 3, MarkThree - MarkTwo - 3))
                ' Strips leading line feeds and carriage returns one at a time; an emptied string
                ' ends the loop because InStr then returns 0.
                While InStr(TmpString, ChrW(10)) = 1 Or InStr(TmpString, ChrW(13)) = 1
                    Try
                        TmpString = Mid(TmpString, 2)
                    Catch ex As Exception
                    End Try
                End While
                ' The kind is the text before ^1^ and the name is the text between ^1^ and ^2^.
                If Mid(TopStrings(i), 1, MarkOne - 1) = "DocumentType" Then
                    Dim tmpNode As New System.Windows.Forms.TreeNode("DocumentType")
                    DBtrVw.Nodes(0).Nodes.Add(tmpNode)
                    REM Grab DTD Ref

                    Dim TmpDTDRefString As String
                    TmpDTDRefString = Trim(Mid(TopStrings(i), MarkThree + 3))
                    If TmpDTDRefString <> "" Then
                        tmpNode = New System.Windows.Forms.TreeNode(TmpDTDRefString)
                        tmpNode.Tag = "DTD Reference" & "^A!" & "!TopStrings" & "!" & "^B!" & i & "^C!" & i & "^D!DTD Reference: " & Mid(TopStrings(i), MarkOne + 3, MarkTwo - MarkOne - 3)
                        ' Nodes(i) is the DocumentType node just added, since each earlier entry
                        ' added exactly one child to the root.
                        DBtrVw.Nodes(0).Nodes(i).Nodes.Add(tmpNode)
                    End If
                    tmpNode = New System.Windows.Forms.TreeNode(TmpString)
                    ' The label carries the name only when there is no reference node, since that
                    ' node already shows it.
                    tmpNode.Tag = "DTD Declaration" & "^A!" & "!TopStrings" & "!" & "^B!" & i & "^C!" & i & "^D!DTD Declaration" & IIf(TmpDTDRefString = "", ": " & Mid(TopStrings(i), MarkOne + 3, MarkTwo - MarkOne - 3), "")
                    DBtrVw.Nodes(0).Nodes(i).Nodes.Add(tmpNode)
                    ' Columns 1 and 2 keep the reference and subset separately so that an edit to
                    ' either can rebuild column 0 with the other.
                    TopStringsEdit(i, 0) = "<!DOCTYPE " & Mid(TopStrings(i), MarkOne + 3, MarkTwo - MarkOne - 3) & IIf(TmpDTDRefString <> "", " " & TmpDTDRefString, "") & " [" & TmpString & "]>"
                    TopStringsEdit(i, 1) = TmpDTDRefString
                    TopStringsEdit(i, 2) = TmpString
                Else
                    Dim tmpNode As New System.Windows.Forms.TreeNode(TmpString)
                    ' The Tag uses !TopStrings! as the table name and i as both row and column,
                    ' which DBtrVw_Click recognises to update TopStringsEdit instead of the
                    ' DataSet; the label reads Kind: Name.
                    tmpNode.Tag = Mid(TopStrings(i), 1, MarkOne - 1) & "^A!" & "!TopStrings" & "!" & "^B!" & i & "^C!" & i & "^D!" & Mid(TopStrings(i), 1, MarkOne - 1) & ": " & Mid(TopStrings(i), MarkOne + 3, MarkTwo - MarkOne - 3)
                    DBtrVw.Nodes(0).Nodes.Add(tmpNode)
                    If Mid(TopStrings(i), 1, MarkOne - 1) = "Comment" Then
                        TopStringsEdit(i, 0) = "<!--" & Mid(TopStrings(i), MarkOne + 3, MarkTwo - MarkOne - 3) & " " & TmpString & "-->"
                    ElseIf Mid(TopStrings(i), 1, MarkOne - 1) = "CDATA" Then
                        TopStringsEdit(i, 0) = "<![" & Mid(TopStrings(i), MarkOne + 3, MarkTwo - MarkOne - 3) & " [" & TmpString & "]]>"
                    Else
                        ' Any kind other than DocumentType, Comment and CDATA becomes a processing
                        ' instruction; the example above yields <?xml version="1.0"?>.
                        TopStringsEdit(i, 0) = "<?" & Mid(TopStrings(i), MarkOne + 3, MarkTwo - MarkOne - 3) & " " & TmpString & "?>"
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        ' Only tables with no parent relation start here; rows of related tables appear solely
        ' under their parent rows via AddChildRelations.
        For Each Table In DBDataSet.Tables
            If Table.ParentRelations.Count = 0 Then
                CreateNodes(Table, DBtrVw.Nodes(0))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one node per row, named after the table, with a leaf per visible column, then nests
    ''' related child rows beneath it.
    ''' </summary>
    Private Sub CreateNodes(ByVal table As DataTable, ByVal root As System.Windows.Forms.TreeNode)
        Dim Node As System.Windows.Forms.TreeNode
        Dim NumRow As Integer = 0
        Dim row As DataRow
        For Each row In table.Rows
            Dim col As Integer
            Dim tmpNode As New System.Windows.Forms.TreeNode(table.TableName)
            root.Nodes.Add(tmpNode)

            For col = 0 To table.Columns.Count - 1
                ' Hidden columns get no leaf, but col stays the column ordinal, so the Tag's
                ' column index still addresses Item(col).
                If row.Table.Columns(col).ColumnMapping <> MappingType.Hidden Then
                    Node = New System.Windows.Forms.TreeNode(row(col).ToString)
                    ' NumRow matches the row's position in table.Rows, the index the commit uses
                    ' with Rows(RowNdx); for example, the third row of Orders, column 1 named Qty,
                    ' is tagged Orders^A!Orders^B!2^C!1^D!Qty.
                    Node.Tag = row.Table.TableName & "^A!" & row.Table.TableName & "^B!" & NumRow & "^C!" & col & "^D!" & row.Table.Columns(col).ColumnName
                    tmpNode.Nodes.Add(Node)
                End If
            Next
            AddChildRelations(table, row, tmpNode)
            NumRow = NumRow + 1
        Next
    End Sub

    ''' <summary>
    ''' Recurses depth-first through every child relation of the row's table, giving each child row
    ''' a node and value leaves tagged as in CreateNodes but prefixed with the relation's string
    ''' form.
    ''' </summary>
    Private Sub AddChildRelations(ByVal table As DataTable, ByVal row As DataRow, ByVal node As System.Windows.Forms.TreeNode)
        Dim Relationship As DataRelation
        ' Any exception abandons the remaining relations for this row without reporting it.
        Try

            For Each Relationship In table.ChildRelations
                Dim ChildRow As DataRow
                Dim ChildRows() As DataRow = row.GetChildRows(Relationship)
                For Each ChildRow In ChildRows
                    Dim ChildNdx As Integer = 0
                    Dim cRow As DataRow
                    ' Finds the child row's index in its table by reference so the Tag can address
                    ' it by position; this is a linear scan for each child row.
                    For Each cRow In Relationship.ChildTable.Rows
                        If cRow Is ChildRow Then Exit For
                        ChildNdx += 1
                    Next
                    Dim ValueNode As System.Windows.Forms.TreeNode
                    Dim tmpNode As New System.Windows.Forms.TreeNode(Relationship.ChildTable.TableName)
                    node.Nodes.Add(tmpNode)
                    Dim col As Integer
                    For col = 0 To ChildRow.ItemArray.Length - 1
                        If ChildRow.Table.Columns(col).ColumnMapping <> MappingType.Hidden Then
                            ValueNode = New System.Windows.Forms.TreeNode(ChildRow(col).ToString)
                            ValueNode.Tag = Relationship.ToString() & "^A!" & Relationship.ChildTable.TableName & "^B!" & ChildNdx & "^C!" & col & "^D!" & Relationship.ChildTable.Columns(col).ColumnName
                            tmpNode.Nodes.Add(ValueNode)
                        End If
                    Next
                    ' The recursion ends when a table has no child relations or the row has no
                    ' child rows.
                    AddChildRelations(Relationship.ChildTable, ChildRow, tmpNode)
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Expand()
        DBtrVw.ExpandAll()
    End Sub

    Private Sub DBtrVw_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
    Handles DBtrVw.AfterSelect
        Try
            ' Only mouse selection opens the editor here; keyboard selection waits for Enter,
            ' which DBtrVw_KeyDown handles.
            If e.Action = TreeViewAction.ByMouse Then
                SendKeys.Send("{ENTER}")
                StartNodeEdit(e.Node)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DBtrVw_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles DBtrVw.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Try
                ' With no selected node, StartNodeEdit throws inside its own Try and returns
                ' False.
                StartNodeEdit(DBtrVw.SelectedNode)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor only for leaves; returns True when it is shown, False on an exception, and
    ''' the default False for nodes that have children.
    ''' </summary>
    Private Function StartNodeEdit(ByVal eNode As System.Windows.Forms.TreeNode) As Boolean
        Dim w As Integer
        Dim h As Integer = 50
        Try
            ' GetNodeCount(True) counts all descendants, so only value leaves are editable, never
            ' table or root nodes.
            If eNode.GetNodeCount(True) = 0 Then
                currNodeTag = eNode.Tag
                TextBoxLabel.Visible = True
                w = eNode.Bounds.Width + 10
                With TreeTextBox
                    ' There are three placements: to the right of the node when a box as wide as
                    ' the node fits; at the node's left, with width cut to the remaining space,
                    ' when the node's right edge plus 10 passes the control edge; otherwise
                    ' right-aligned to the control edge, since Left then equals Me.Width - w.
                    If Not eNode.Bounds.Left + eNode.Bounds.Width * 2 + 10 > Me.Width Then
                        .Left = eNode.Bounds.Left + eNode.Bounds.Width
                    Else
                        If eNode.Bounds.Left + eNode.Bounds.Width + 10 > Me.Width Then
                            .Left = eNode.Bounds.Left
                            w = Me.Width - .Left
                        Else
                            .Left = eNode.Bounds.Left + (Me.Width - w - eNode.Bounds.Left)
                        End If
                    End If
                    ' Minimum width of 100, applied after the left position is chosen.
                    If w < 100 Then w = 100
                    ' Height grows with line count, taken as line feeds plus one: lines times
                    ' (node height + 2), at least 50; for example, node height 16 and 4 line feeds
                    ' give 5 × 18 = 90.
                    If InStr(eNode.Text, ChrW(10)) > 0 Then
                        Dim tmpIndx As Integer = 1
                        Dim tmpStr As String = eNode.Text
                        While InStr(tmpStr, ChrW(10)) > 0
                            tmpStr = Mid(tmpStr, InStr(tmpStr, ChrW(10)) + 1)
                            tmpIndx += 1
                        End While
                        h = (eNode.Bounds.Height + 2) * tmpIndx
                        If h < 50 Then h = 50
                    End If
                    ' The label sits just under the node, and the box sits one node height lower,
                    ' beneath the label.
                    .Top = eNode.Bounds.Bottom + eNode.Bounds.Height - 3
                    TextBoxLabel.Top = eNode.Bounds.Bottom - 4
                    ' If the box would pass the bottom edge, box and label move up by h when there
                    ' is room above; otherwise h shrinks to the space left below and both rise 5
                    ' pixels.
                    If eNode.Bounds.Bottom + h - 4 > Me.Height Then
                        If h < eNode.Bounds.Bottom Then
                            .Top -= h
                            TextBoxLabel.Top -= h
                        Else
                            h = Me.Height - eNode.Bounds.Bottom - 5
                            .Top -= 5
                            TextBoxLabel.Top -= 5
                        End If
                    End If
                    .Width = w
                    .Height = h
                    .Text = eNode.Text
                    TextBoxLabel.Left = .Left
                    TextBoxLabel.Height = eNode.Bounds.Height + 2
                    TextBoxLabel.Width = .Width
                    ' The label shows the Tag's text after ^D!, which is the column name or the
                    ' prolog label.
                    TextBoxLabel.Text = Mid(eNode.Tag, InStr(eNode.Tag, "^D!") + 3)
                    .Visible = True
                    .Show()
                    ' Focus moves to the box so typing edits the value; TextBox.Modified later
                    ' tells DBtrVw_Click whether to commit.
                    .Focus()
                End With
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub DBtrVw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles DBtrVw.MouseDown
        MsBtnClckd = e.Button
    End Sub

    Private Sub DBtrVw_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles DBtrVw.Click
        Try
            ' A left click on the node last opened, with the box hidden, reopens the editor. Any
            ' other click, or an exception, falls through to commit.
            If CType((MsBtnClckd = System.Windows.Forms.MouseButtons.Left) And (currNodeTag = DBtrVw.SelectedNode.Tag) And Not TreeTextBox.Visible, Boolean) Then
                If StartNodeEdit(DBtrVw.SelectedNode) Then Exit Sub
            End If
        Catch ex As Exception
        End Try
        ' Any click that does not reopen the editor hides it; only changed text is written back.
        With TreeTextBox
            TextBoxLabel.Visible = False
            .Visible = False
            If .Modified Then
                Try
                    ' The selected node's Tag is split at ^A!, ^B!, ^C! and ^D!; for example,
                    ' Orders^A!Orders^B!2^C!1^D!Qty gives table Orders, row 2 and column 1.
                    Dim tmpVw As Object = CType(sender, System.Windows.Forms.TreeView)
                    Dim MarkOne As Integer = InStr(tmpVw.SelectedNode.Tag, "^A!")
                    Dim MarkTwo As Integer = InStr(tmpVw.SelectedNode.Tag, "^B!")
                    Dim MarkThree As Integer = InStr(tmpVw.SelectedNode.Tag, "^C!")
                    Dim MarkFour As Integer = InStr(tmpVw.SelectedNode.Tag, "^D!")
                    Dim TblName As String = Mid(tmpVw.SelectedNode.Tag, MarkOne + 3, MarkTwo - MarkOne - 3)
                    Dim RowNdx As Integer = CInt(Mid(tmpVw.SelectedNode.Tag, MarkTwo + 3, MarkThree - MarkTwo - 3))
                    Dim Col As Integer = CInt(Mid(tmpVw.SelectedNode.Tag, MarkThree + 3, MarkFour - MarkThree - 3))
                    ' The table name set in LoadTree routes the edit to TopStringsEdit; TopStrings
                    ' keeps its text and still supplies the name.
                    If TblName = "!TopStrings!" Then
                        Dim TopMarkOne As Integer = InStr(TopStrings(RowNdx), "^1^")
                        Dim TopMarkTwo As Integer = InStr(TopStrings(RowNdx), "^2^")
                        Dim TopMarkThree As Integer = InStr(TopStrings(RowNdx), "^3^")
                        ' Leading line feeds and carriage returns are stripped from the box, as at
                        ' load.
                        While InStr(.Text, ChrW(10)) = 1 Or InStr(.Text, ChrW(13)) = 1
                            Try
                                .Text = Mid(.Text, 2)
                            Catch ex As Exception
                            End Try
                        End While
                        DBtrVw.SelectedNode.Text = .Text
                        If Mid(tmpVw.SelectedNode.Tag, 1, MarkOne - 1) = "DTD Reference" Then
                            ' The reference and the declaration each rebuild column 0 from the
                            ' stored other half, so editing both keeps both; here the brackets are
                            ' dropped when the subset is empty.
                            TopStringsEdit(RowNdx, 0) = "<!DOCTYPE " & Mid(TopStrings(RowNdx), TopMarkOne + 3, TopMarkTwo - TopMarkOne - 3) & " " & .Text & IIf(TopStringsEdit(RowNdx, 2) <> "", " [" & TopStringsEdit(RowNdx, 2) & "]", "") & ">"
                            TopStringsEdit(RowNdx, 1) = .Text
                        ElseIf Mid(tmpVw.SelectedNode.Tag, 1, MarkOne - 1) = "DTD Declaration" Then
                            TopStringsEdit(RowNdx, 0) = "<!DOCTYPE " & Mid(TopStrings(RowNdx), TopMarkOne + 3, TopMarkTwo - TopMarkOne - 3) & " " & TopStringsEdit(RowNdx, 1) & IIf(.Text <> "", " [" & .Text & "]", "") & ">"
                            TopStringsEdit(RowNdx, 2) = .Text
                        ElseIf Mid(tmpVw.SelectedNode.Tag, 1, MarkOne - 1) = "Comment" Then
                            TopStringsEdit(RowNdx, 0) = "<!--" & Mid(TopStrings(RowNdx), TopMarkOne + 3, TopMarkTwo - TopMarkOne - 3) & " " & .Text & "-->"
                        ElseIf Mid(tmpVw.SelectedNode.Tag, 1, MarkOne - 1) = "CDATA" Then
                            TopStringsEdit(RowNdx, 0) = "<![" & Mid(TopStrings(RowNdx), TopMarkOne + 3, TopMarkTwo - TopMarkOne - 3) & " [" & .Text & "]]>"
                        Else
                            TopStringsEdit(RowNdx, 0) = "<?" & Mid(TopStrings(RowNdx), TopMarkOne + 3, TopMarkTwo - TopMarkOne - 3) & " " & .Text & "?>"
                        End If
                    Else
                        ' The field takes the text first, so text its column cannot hold leaves
                        ' the node as it was.
                        DBDataSet.Tables(TblName).Rows(RowNdx).Item(Col) = .Text
                        DBtrVw.SelectedNode.Text = .Text
                        ' AcceptChanges marks every pending change in the whole DataSet as
                        ' unchanged, so row states no longer show this edit.
                        DBDataSet.AcceptChanges()
                    End If
                    Modified = True
                Catch ex As Exception
                    ' Failures, such as a value the column rejects or a malformed Tag, are
                    ' reported, and Modified is not set.
                    MessageBox.Show(ex.Message, "XML Tree Edit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' Reset even after an error so the same text is not committed again on the next
                ' click.
                .Modified = False
            End If
        End With
    End Sub

    Private Sub TreeTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeTextBox.KeyDown
        ' Escape hides the editor without writing anything back.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            TreeTextBox.Visible = False
            TextBoxLabel.Visible = False
        End If
    End Sub

End Class
End Namespace
