Namespace XMLConverter
''' <summary>
''' Find and Replace dialog of the XML editor, shown modeless by XMLView. Its title, "Find" or
''' "Replace", picks the controls shown. A search sets the Find globals, closes the dialog and runs
''' Find Next (F3) with F3pres set, and Find Next opens the dialog again after the search.
''' </summary>
Public Class frmFind

    ' The history lists are kept in one string each (FindList, FindReplaceList), items parted by tabs
    ' and newest first, at most this many.
    Private Const ListMax As Integer = 10

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmFind_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = FindTop
        Me.Left = FindLeft
        FillList(cmbFind, FindList)
        FillList(cmbReplace, FindReplaceList)
        cmbFind.Text = FindString
        cmbReplace.Text = FindReplaceString
        chkCase.Checked = FindCase
        optUp.Checked = FindUp
        optDown.Checked = Not FindUp
        ' Find shows only the search text; Cancel then moves up next to Find Next.
        If Me.Text <> "Replace" Then
            lblReplace.Visible = False
            cmbReplace.Visible = False
            btnReplace.Visible = False
            btnReplaceAll.Visible = False
            btnCancel.Top = btnReplace.Top
        End If
        cmbFind_TextChanged(cmbFind, EventArgs.Empty)
    End Sub

    Private Sub FillList(ByVal cmb As ComboBox, ByVal lst As String)
        Dim itm As String
        For Each itm In Split(lst, vbTab)
            If itm <> "" Then cmb.Items.Add(itm)
        Next
    End Sub

    ' Puts txt first in the list string, without a second copy of it, and keeps at most ListMax items.
    Private Function AddToList(ByVal lst As String, ByVal txt As String) As String
        Dim itm As String, n As Integer
        AddToList = txt
        n = 1
        For Each itm In Split(lst, vbTab)
            If itm <> "" And itm <> txt And n < ListMax Then
                AddToList &= vbTab & itm
                n += 1
            End If
        Next
    End Function

    Private Sub cmbFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFind.TextChanged
        ' A new search text starts afresh: "not found" rather than "searched up to the end".
        If cmbFind.Text <> FindString Then FindFound = False
        btnFindNext.Enabled = cmbFind.Text <> ""
        btnReplace.Enabled = cmbFind.Text <> ""
        btnReplaceAll.Enabled = cmbFind.Text <> ""
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        StartSearch(0)
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        StartSearch(1)
    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
        StartSearch(2)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ' Mode 0 finds, 1 replaces the next match, 2 replaces all matches.
    Private Sub StartSearch(ByVal mode As Integer)
        FindString = cmbFind.Text
        FindCase = chkCase.Checked
        FindUp = optUp.Checked
        FindMode = mode
        FindList = AddToList(FindList, FindString)
        If mode > 0 Then
            FindReplaceString = cmbReplace.Text
            FindReplaceList = AddToList(FindReplaceList, FindReplaceString)
        End If
        F3pres = True
        Me.Close()
        PressF3()
    End Sub

    ' Runs Find Next as F3 does: the Find Next item (shortcut F3) of the menu of the open window
    ' that holds it.
    Private Sub PressF3()
        Dim frm As Form
        For Each frm In Application.OpenForms
            If Not frm.Menu Is Nothing Then
                If ClickShortcut(frm.Menu.MenuItems, Shortcut.F3) Then Exit Sub
            End If
        Next
        F3pres = False
    End Sub

    Private Function ClickShortcut(ByVal items As Menu.MenuItemCollection, ByVal key As Shortcut) As Boolean
        Dim itm As MenuItem
        For Each itm In items
            If itm.Shortcut = key Then
                itm.PerformClick()
                Return True
            End If
            If ClickShortcut(itm.MenuItems, key) Then Return True
        Next
        Return False
    End Function

    Private Sub frmFind_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The next Find or Replace opens where this one was left.
        FindTop = Me.Top
        FindLeft = Me.Left
    End Sub
End Class
End Namespace
