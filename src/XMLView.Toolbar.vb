' Handles the editor's toolbar buttons and its Edit menu, which all act on rchTextBox. Edits
' rebuild the box's Text from Mid slices around the caret, then set the caret or selection again,
' because assigning Text moves it. Mid, InStr and InStrRev count from 1 while SelectionStart
' counts from 0, so SelectionStart is also the number of characters before the caret. Most buttons
' act only while their Tag is "1", and every hover image swap checks the same Tag. Find and
' replace share the fields FindString, FindLast, FindMode, FindUp, FindCase, FindFound and F3pres:
' FindClick sets FindLast from the caret and opens frmFind, and MenuEditFindNext runs one search
' step and then resets FindMode to 0.
#Region "Imported Namespaces"

Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

#End Region

Namespace XMLConverter
Partial Public Class XMLView
    Inherits System.Windows.Forms.UserControl

    'undo and redo

    'gif files

#Region "Toolbar"

    ''' <summary>
    ''' Places and sizes lstbxHints just under the caret and then calls TagHints. Nothing happens on
    ''' an empty box or while the button's Tag is not "1".
    ''' </summary>
    Private Sub btnListMbrs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnListMbrs.Click
        Dim olbx As ListBox
        Dim caretPos As Point
        Dim lstWidth, lstMinHeight As Integer
        If rchTextBox.Text.Length > 0 And btnListMbrs.Tag = "1" Then
            olbx = lstbxHints
            ' GetPositionFromCharIndex gives the caret's position inside the box, so the list's
            ' left edge lines up with the caret's column.
            caretPos = rchTextBox.GetPositionFromCharIndex(rchTextBox.SelectionStart)
            olbx.Left = caretPos.X
            olbx.Top = caretPos.Y + rchTextBox.Font.Height + 25
            ' The width is the room from the caret to the box's right edge, less the vertical
            ' scroll bar and one pixel. For example, a box 500 wide with the caret at X 100 and a
            ' 17-pixel bar gives 500 - 100 - 17 - 1 = 382.
            lstWidth = rchTextBox.Width - olbx.Left - _
                  SystemInformation.VerticalScrollBarWidth - 1
            lstMinHeight = 60
            If lstWidth < 40 Then
                'list would be too narrow - do not show it
                olbx.Visible = False
            Else
                ' Wide boxes are capped at 600 pixels.
                If lstWidth > 600 Then lstWidth = 600
                ' If fewer than 60 pixels remain between the list's top and the horizontal scroll
                ' bar, the list moves up by 62, which is its height plus two. For example, with a
                ' height of 300, a top of 280 and a 17-pixel bar, only 3 pixels remain, so the top
                ' becomes 218.
                If rchTextBox.Height - olbx.Top - _
                               SystemInformation.HorizontalScrollBarHeight < _
                               lstMinHeight Then
                    olbx.Top -= (lstMinHeight + 2)
                End If
                olbx.Width = lstWidth
                ' The height is always the 60-pixel minimum, however much space is free.
                olbx.Height = lstMinHeight
                TagHints()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A button whose Tag is not "1" keeps its current image, because both enter and leave check
    ''' the Tag. Leaving puts back the image that entering replaced.
    ''' </summary>
    Private Sub btnListMbrs_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnListMbrs.MouseEnter
        If btnListMbrs.Tag = "1" Then btnListMbrs.Image = StringImage(gif11)
    End Sub

    Private Sub btnListMbrs_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnListMbrs.MouseLeave
        If btnListMbrs.Tag = "1" Then btnListMbrs.Image = StringImage(gif1)
    End Sub

    Private Sub lstbxHints_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstbxHints.KeyDown
        With lstbxHints
            ' Enter and a double-click both insert the selected hint. Escape hides the list
            ' without inserting anything. Other keys are left to the ListBox.
            If e.KeyCode = Keys.Enter Then
                InsertHint2Text()
            ElseIf e.KeyCode = Keys.Escape Then
                .Visible = False
            End If
        End With
    End Sub

    Private Sub lstbxHints_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstbxHints.DoubleClick
        InsertHint2Text()
    End Sub

    'used in lstbxHints_KeyDown and lstbxHints_DoubleClick
    Private Sub InsertHint2Text()
        Dim ils As Integer
        ' With no item selected, nothing is inserted and the list stays visible.
        If lstbxHints.SelectedItem Is Nothing Then Exit Sub
        With rchTextBox
            ils = .SelectionStart
            ' Splices the hint in at the caret. The first ils characters are the text before the
            ' caret, and Mid from ils + 1 is the rest. A literal backslash-n in a hint becomes a
            ' real line feed.
            .Text = Mid(.Text, 1, ils) & _
                    Replace(lstbxHints.SelectedItem.ToString, "\n", vbLf) & _
                    Mid(.Text, ils + 1)
            .Refresh()
            ' The caret is left after the inserted item.
            .Select(ils, 0)
            ' The length is taken after the "\n" replacement, so each line feed counts as one
            ' character. For example, in "ab" with the caret at 1, the hint "x\ny" makes "ax", a
            ' line feed, then "yb", and leaves the caret at 4.
            .SelectionStart = ils + Len(Replace(lstbxHints.SelectedItem.ToString, "\n", vbLf))
        End With
        lstbxHints.Visible = False
    End Sub

    Private Sub btnComplTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnComplTag.Click
        Dim ics, ils, ile As Integer
        Dim closeTag As String

        ' Unlike the other buttons, only an empty Tag blocks this one.
        If sender.Tag = "" Then Exit Sub

        Try
            If rchTextBox.Text.Length > 0 Then
                With rchTextBox
                    ils = .SelectionStart
                    ' ics is the 1-based position of the last "<" before the caret. A value of 0
                    ' means there is none.
                    ics = InStrRev(Mid(.Text, 1, ils), "<")
                    ' The caret must be at least three characters past the "<". With "<ab>" and
                    ' the caret just after it, ils is 4 and ics is 1, so the test passes. "<a>"
                    ' gives 2 and is skipped.
                    If ics > 0 And ils - ics > 2 Then
                        ' The name is cut at the first space between the "<" and the caret. If
                        ' there is no space, it is cut at the first ">".
                        ile = InStr(Mid(.Text, ics, ils - ics + 1), " ")
                        If ile = 0 Then _
                            ile = InStr(Mid(.Text, ics, ils - ics + 1), ">")
                        If ile > 0 Then
                            ' For "<ab>", ile is 4, and Mid(.Text, 2, 3) is "ab>". Removing the
                            ' ">" leaves "ab", so the inserted text is "</ab>" followed by a line
                            ' feed.
                            closeTag = "</" & _
                                  Replace(Mid(.Text, ics + 1, ile - 1), ">", "") & _
                                  ">" & vbLf
                            .Text = Mid(.Text, 1, ils) & _
                                    closeTag & _
                                    Mid(.Text, ils + 1)
                            .Refresh()
                            ' The caret stays where it was, just before the inserted closing tag.
                            .Select(ils, 0)
                            .SelectionStart = ils
                            .Focus()
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnComplTag_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnComplTag.MouseEnter
        If btnComplTag.Tag = "1" Then btnComplTag.Image = StringImage(gif21)
    End Sub

    Private Sub btnComplTag_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnComplTag.MouseLeave
        If btnComplTag.Tag = "1" Then btnComplTag.Image = StringImage(gif2)
    End Sub

    Private Sub btnDecrIntd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDecrIntd.Click
        Dim ils, SelStart, SelEnd As Integer
        Dim indentRemoved As Boolean
        Dim lenBefore As Integer
        Dim runText As String
        Try
            If rchTextBox.Text.Length > 0 And btnDecrIntd.Tag = "1" Then
                With rchTextBox
                    SelStart = .SelectionStart
                    SelEnd = .SelectionStart + .SelectionLength
                    ' The 1-based position of the last line feed before the caret equals the
                    ' 0-based index of the current line's first character, so ils is the number of
                    ' characters before that line. For example, in "ab" + line feed + "cd" with
                    ' the caret at 4, ils is 3.
                    ils = InStrRev(Mid(.Text, 1, .SelectionStart), vbLf)
                    ' With no line feed before the caret, the caret is either on the first display
                    ' line, giving 0, or on a wrapped part of the first text line, giving -1. The
                    ' no-selection branch does nothing for -1.
                    If ils = 0 Then
                        If .GetLineFromCharIndex(.SelectionStart) = 0 Then
                            ils = 0
                        Else
                            ils = -1
                        End If
                    End If
                    If .SelectionLength > 0 Then
                        ' The run goes from the start of the selection's first line to the
                        ' selection end, so the part of that line before the selection is
                        ' included.
                        runText = Mid(.Text, ils + 1, _
                                     .SelectionLength + .SelectionStart - ils)
                        indentRemoved = False
                        If Mid(runText, 1, 4) = "    " Then
                            runText = Mid(runText, 5)
                            indentRemoved = True
                        End If
                        lenBefore = runText.Length
                        ' Removes one four-space indent after every line feed in the run, which
                        ' unindents each following line by one level.
                        runText = Replace(runText, vbLf & "    ", vbLf)
                        ' indentRemoved records whether any four-space indent was removed, at the start
                        ' or after a line feed; with none, nothing is rewritten.
                        If Not indentRemoved Then indentRemoved = runText.Length < lenBefore
                        If indentRemoved Then
                            ' The text before the first line and the text after the selection stay
                            ' as they were. Only the run is replaced.
                            .Text = Mid(.Text, 1, ils) & _
                                    runText & _
                                    Mid(.Text, SelEnd + 1)
                            .Refresh()
                            ' The selection start moves back four characters, but never before the
                            ' start of its line.
                            .SelectionStart = IIf(SelStart - 4 < ils, ils, SelStart - 4)
                            ' The length keeps the selection ending where the run now ends. For
                            ' example, with "    abcd", SelStart 6 and SelectionLength 2, the run
                            ' becomes "abcd", the start becomes 2, and the length is 4 - 6 + 0 + 4
                            ' = 2, which selects "cd" again.
                            .SelectionLength = runText.Length - _
                                    SelStart + ils + _
                                    IIf(SelStart - 4 < ils, _
                                        IIf(0 - (ils - SelStart) < 5, _
                                            0 - (ils - SelStart), _
                                            0), _
                                        4)
                            .Focus()
                        End If
                    Else
                        If ils >= 0 Then
                            ' Without a selection, only the caret's own line loses four leading
                            ' spaces. A line starting with fewer spaces is left unchanged.
                            If Mid(.Text, ils + 1, 4) = "    " Then
                                .Text = Mid(.Text, 1, ils) & _
                                        Mid(.Text, ils + 5)
                                .Refresh()
                                .SelectionStart = IIf(SelStart - 4 < ils, _
                                                      ils, _
                                                      SelStart - 4)
                                .Focus()
                            End If
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnDecrIntd_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDecrIntd.MouseEnter
        If btnDecrIntd.Tag = "1" Then btnDecrIntd.Image = StringImage(gif31)
    End Sub

    Private Sub btnDecrIntd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDecrIntd.MouseLeave
        If btnDecrIntd.Tag = "1" Then btnDecrIntd.Image = StringImage(gif3)
    End Sub

    Private Sub btnIncrIntd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIncrIntd.Click
        Dim ils, sls, iss, SelEnd, i As Integer
        Dim intdstr, intdstro As String
        Try
            If rchTextBox.Text.Length > 0 And btnIncrIntd.Tag = "1" Then
                With rchTextBox
                    iss = .SelectionStart
                    sls = .SelectionLength
                    SelEnd = .SelectionStart + .SelectionLength
                    ' Finds the start of the caret's line in the same way as btnDecrIntd_Click: 0
                    ' on the first line and -1 on a wrapped part of it.
                    ils = InStrRev(Mid(.Text, 1, .SelectionStart), vbLf)
                    If ils = 0 Then
                        If .GetLineFromCharIndex(.SelectionStart) = 0 Then
                            ils = 0
                        Else
                            ils = -1
                        End If
                    End If
                    If .SelectionLength > 0 Then
                        ' The run taken ends one character before the selection end, and
                        ' Mid(.Text, SelEnd) below keeps that character, so a selection ending in a
                        ' line feed does not indent the next line.
                        intdstro = "    " & Mid(.Text, ils + 1, _
                                                .SelectionLength + .SelectionStart - ils - 1)
                        ' The leading "    " indents the first line, and each line feed in the run
                        ' gains four spaces after it, which indents each following line.
                        intdstro = Replace(intdstro, vbLf, vbLf & "    ")
                        intdstr = intdstro
                        ' Counts the line feeds in the indented run. i starts at 0 as a local
                        ' default and ends as the number of lines after the first, which the
                        ' selection length needs.
                        Do
                            If InStr(intdstr, vbLf) > 0 Then
                                intdstr = Mid(intdstr, InStr(intdstr, vbLf) + 1)
                                i += 1
                            Else
                                Exit Do
                            End If
                        Loop

                        .Text = Mid(.Text, 1, ils) & _
                                intdstro & _
                                Mid(.Text, SelEnd)

                        .Refresh()
                        ' If the selection began at the start of its line, the start stays and the
                        ' new indent joins the selection. Otherwise it shifts right by four. For
                        ' example, selecting all of "ab" + line feed + "cd" gives i = 1, a start
                        ' of 0 and a length of 5 + 4 + 4 = 13, which is the whole new text.
                        .SelectionStart = iss + IIf(iss = ils, 0, 4)
                        .SelectionLength = sls + 4 * i + IIf(iss = ils, 4, 0)
                        .Focus()
                    Else
                        If ils >= 0 Then
                            ' Without a selection, four spaces go at the start of the caret's
                            ' line, and the caret moves four to the right whatever its column.
                            .Text = Mid(.Text, 1, ils) & _
                                    "    " & _
                                    Mid(.Text, ils + 1)
                            .Refresh()
                            .SelectionStart = iss + 4
                            .Focus()
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnIncrIntd_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIncrIntd.MouseEnter
        If btnIncrIntd.Tag = "1" Then btnIncrIntd.Image = StringImage(gif41)
    End Sub

    Private Sub btnIncrIntd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIncrIntd.MouseLeave
        If btnIncrIntd.Tag = "1" Then btnIncrIntd.Image = StringImage(gif4)
    End Sub

    Private Sub btnCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCut.Click
        ' Acts on the text box itself: Mono's SendKeys reaches no control without an active window.
        If sender.Tag = "1" Then rchTextBox.Cut()
    End Sub

    Private Sub btnCut_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCut.MouseEnter
        If btnCut.Tag = "1" Then btnCut.Image = StringImage(gifCut1)
    End Sub

    Private Sub btnCut_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCut.MouseLeave
        If btnCut.Tag = "1" Then btnCut.Image = StringImage(gifCut)
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        If sender.Tag = "1" Then rchTextBox.Copy()
    End Sub

    Private Sub btnCopy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.MouseEnter
        If btnCopy.Tag = "1" Then btnCopy.Image = StringImage(gifCopy1)
    End Sub

    Private Sub btnCopy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.MouseLeave
        If btnCopy.Tag = "1" Then btnCopy.Image = StringImage(gifCopy)
    End Sub

    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        ' Pasted as plain text: Mono's rich paste adds a line break.
        If sender.Tag = "1" Then rchTextBox.Paste(DataFormats.GetFormat(DataFormats.Text))
    End Sub

    Private Sub btnPaste_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.MouseEnter
        If btnPaste.Tag = "1" Then btnPaste.Image = StringImage(gifPaste1)
    End Sub

    Private Sub btnPaste_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.MouseLeave
        If btnPaste.Tag = "1" Then btnPaste.Image = StringImage(gifPaste)
    End Sub

    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        If sender.Tag = "1" Then btnUndoClick()
    End Sub

    ''' <summary>
    ''' Puts back the saved text strUndo and caret startUndo. Clearing the Tag shows the disabled
    ''' image, and both the button and MenuEditUndo refuse to act until the Tag is "1" again, so
    ''' each saved state can be restored only once.
    ''' </summary>
    Private Sub btnUndoClick()
        With rchTextBox
            .Text = strUndo
            .SelectionStart = startUndo
        End With
        btnUndo.Image = StringImage(gifUndo0)
        btnUndo.Tag = ""

    End Sub

    Private Sub btnUndo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.MouseEnter
        If btnUndo.Tag = "1" Then btnUndo.Image = StringImage(gifUndo1)
    End Sub

    Private Sub btnUndo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.MouseLeave
        If btnUndo.Tag = "1" Then btnUndo.Image = StringImage(gifUndo)
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        If sender.Tag = "1" Then FindClick("Find")
    End Sub

    Private Sub btnFind_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.MouseEnter
        If btnFind.Tag = "1" Then btnFind.Image = StringImage(gifFind1)
    End Sub

    Private Sub btnFind_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.MouseLeave
        If btnFind.Tag = "1" Then btnFind.Image = StringImage(gifFind)
    End Sub

    Private Sub btnReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        If sender.Tag = "1" Then FindClick("Replace")
    End Sub

    Private Sub btnReplace_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplace.MouseEnter
        If btnReplace.Tag = "1" Then btnReplace.Image = StringImage(gifReplace1)
    End Sub

    Private Sub btnReplace_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplace.MouseLeave
        If btnReplace.Tag = "1" Then btnReplace.Image = StringImage(gifReplace)
    End Sub

    Private Sub btnFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.Click
        If sender.Tag = "1" Then FontClick()
    End Sub

    Private Sub btnFont_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.MouseEnter
        If btnFont.Tag = "1" Then btnFont.Image = StringImage(gifFont1)
    End Sub

    Private Sub btnFont_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.MouseLeave
        If btnFont.Tag = "1" Then btnFont.Image = StringImage(gifFont)
    End Sub

#End Region

#Region "Edit"

    Private Sub MenuEditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditUndo.Click
        ' The same Tag check as the toolbar button: the shortcut reaches this item even while it
        ' shows disabled.
        If btnUndo.Tag = "1" Then btnUndoClick()
    End Sub

    ''' <summary>
    ''' These menu items act without the Tag check that their toolbar buttons use.
    ''' </summary>
    Private Sub MenuEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditCut.Click
        rchTextBox.Cut()
    End Sub

    Private Sub MenuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditCopy.Click
        rchTextBox.Copy()
    End Sub

    Private Sub MenuEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditPaste.Click
        rchTextBox.Paste(DataFormats.GetFormat(DataFormats.Text))
    End Sub

    Private Sub MenuEditFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditFind.Click
        FindClick("Find")
    End Sub

    Private Sub MenuEditReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditReplace.Click
        FindClick("Replace")
    End Sub

    Private Sub FindClick(ByVal title As String)
        ' Show opens the form without waiting for it, so FindLast is set from the caret right
        ' after the form appears.
        Dim fndForm As New frmFind
        fndForm.Text = title
        fndForm.Show()
        FindLast = rchTextBox.SelectionStart
    End Sub

    Private Sub MenuEditFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditFindNext.Click
        Dim fndi As Long, fndLen As Integer
        If FindString = String.Empty Then Exit Sub
        ' Replace-all searches from one end of the text: the end when searching up, the start when
        ' searching down.
        If FindMode = 2 Then FindLast = IIf(FindUp, rchTextBox.Text.Length, 0)
        If FindUp Then
            ' An upward search with nothing before FindLast finds no match.
            If FindLast <= 0 Then
                fndi = 0
            Else
                ' InStrRev with a Start value looks only at the first FindLast characters, so a
                ' match must end at or before FindLast. When case does not matter, both strings
                ' are lowercased.
                fndi = InStrRev(IIf(FindCase, rchTextBox.Text, LCase(rchTextBox.Text)), _
                                IIf(FindCase, FindString, LCase(FindString)), _
                                FindLast)
            End If
        Else
            ' FindLast + 1 turns the 0-based caret into InStr's 1-based start position, so the
            ' search begins at the caret.
            fndi = InStr(FindLast + 1, _
                         IIf(FindCase, rchTextBox.Text, LCase(rchTextBox.Text)), _
                         IIf(FindCase, FindString, LCase(FindString)))
        End If
        If fndi > 0 Then
            If FindMode = 1 Then
                ' VB's Replace with a start position returns only the text from that position, so
                ' the prefix is added back, and a count of 1 replaces only the match at fndi. The
                ' text being replaced is the one actually found, so a match found without regard
                ' to case is still replaced. For example, with "a foo b" and fndi 3, the result is
                ' "a " & "bar b".
                rchTextBox.Text = Mid(rchTextBox.Text, 1, fndi - 1) & _
                                  Replace(rchTextBox.Text, _
                                          Mid(rchTextBox.Text, fndi, Len(FindString)), _
                                          FindReplaceString, _
                                          fndi, 1)
            ElseIf FindMode = 2 Then
                ' Every occurrence is changed, ignoring case unless FindCase is on.
                rchTextBox.Text = Replace(rchTextBox.Text, _
                                          FindString, _
                                          FindReplaceString, , -1, _
                                          IIf(FindCase, CompareMethod.Binary, CompareMethod.Text))
            End If
            ' fndi is 1-based while Select takes a 0-based start. After a replace the selection
            ' covers the replacement text.
            fndLen = Len(IIf(FindMode = 0, FindString, FindReplaceString))
            rchTextBox.Select(fndi - 1, fndLen)
            ' After a downward match, the next search starts past the selection. After an upward
            ' match, it must end at or before the selection's start.
            FindLast = rchTextBox.SelectionStart + IIf(FindUp, 0, fndLen)
            FindFound = True
        Else
            ' FindFound tells "never found" apart from "reached the end after earlier matches".
            If Not FindFound Then
                MessageBox.Show("The specified text was not found", _
                                "Find", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
            Else
                MessageBox.Show("The document has been searched up to " & IIf(FindUp, "top", "bottom"), _
                                "Find", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                ' The next search wraps around and starts from the far end.
                FindLast = IIf(FindUp, rchTextBox.Text.Length, 0)
            End If
        End If
        ' When F3pres is set, the dialog opens again with the title that matches the mode just
        ' used.
        If F3pres Then
            Dim fndForm As New frmFind
            fndForm.Text = IIf(FindMode = 0, "Find", "Replace")
            fndForm.Show()
        End If
        ' Both fields are reset, so a replace mode and the F3 reopen apply to one call only.
        F3pres = False
        FindMode = 0
    End Sub

    Private Sub MenuEditFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditFont.Click
        FontClick()
    End Sub

    Private Sub FontClick()
        Try
            ' The dialog opens with the current edit font. A non-numeric EditSize makes CInt
            ' throw, and the Catch ends the call before the dialog appears.
            dlgFont.Font = New System.Drawing.Font(EditFont, _
                                                   CInt(EditSize), _
                                                   FontValue(EditStyle))
            dlgFont.ShowDialog()
            ' The settings are saved back as strings. The style becomes its enum name, such as
            ' "Bold, Italic", and the size is rounded to a whole number, so 9.75 becomes "10".
            EditFont = dlgFont.Font.Name
            EditStyle = dlgFont.Font.Style.ToString
            EditSize = CStr(CInt(dlgFont.Font.Size))
            rchTextBox.Font = dlgFont.Font
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuEditSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditSelectAll.Click
        SendKeys.Send("^A")
        ' SelectAll acts on rchTextBox directly, whichever control receives the sent keystroke.
        rchTextBox.SelectAll()
    End Sub

    Private Sub MenuEditValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditValidate.Click
        ValidateXML(True)
    End Sub

#End Region

End Class
End Namespace
