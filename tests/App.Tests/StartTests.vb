Namespace XMLConverter.Tests
''' <summary>
''' Each test runs its body through Ui.Run on the shared UI thread, and Ui.Run fails if a dialog
''' queued with OnDialog never opened.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' Main does not return until the splash and the main window have closed, so both answers are
    ''' queued before it is called.
    ''' </summary>
    <Fact>
    Public Sub SubMainOpensTheEvaluationMainWindowAfterTheSplash()
        Dim title As String = Nothing, menus As String = Nothing, splash As Boolean
        Ui.OnDialog("frmFront", Sub(f)
                                    ' The link's visibility is read before OK is pressed, because
                                    ' pressing OK closes the splash.
                                    splash = CType(Ui.Field(f, "lnkLabel"), Control).Visible
                                    Ui.Press("OK")(f)
                                End Sub)
        Ui.OnDialog("frmMain", Sub(f)
                                   title = f.Text
                                   ' Menu captions lose their access-key ampersands, so "&File"
                                   ' compares as "File".
                                   menus = String.Join(",", f.Menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text.Replace("&", "")))
                                   ' Closing the window lets Main return, which ends the body that
                                   ' Ui.Run waits on.
                                   f.Close()
                               End Sub)
        Ui.Run(Sub() XMLConverter.frmMain.Main(New String() {}))
        Assert.True(splash)
        Assert.Equal("XML Converter - Evaluation version", title)
        Assert.Equal("File,Edit XML Script,Convert,Database,Tools,Help", menus)
    End Sub

    <Fact>
    Public Sub AFirstRunRecordThatIsNoDateOrLiesAheadGivesTheExpiredStart()
        ' The user's real FirstRun value is kept so that the Finally block can put it back. An
        ' empty value means there was none, and the entry is deleted instead.
        Dim recorded As String = GetSetting("formMain", "XML Converter", "FirstRun", "")
        Try
            ' One record does not parse as a date and one lies in the future. Both must give the
            ' Demo title.
            For Each firstRun As String In New String() {"not a date", "2099-01-01"}
                SaveSetting("formMain", "XML Converter", "FirstRun", firstRun)
                Dim title As String = Nothing
                Ui.OnDialog("frmFront", Ui.Press("OK"))
                Ui.OnDialog("frmMain", Sub(f)
                                           title = f.Text
                                           f.Close()
                                       End Sub)
                Ui.Run(Sub() XMLConverter.frmMain.Main(New String() {}))
                Assert.Equal("XML Converter - Demo version", title)
                ' The bad record is left as it was, not replaced with a fresh date.
                Assert.Equal(firstRun, GetSetting("formMain", "XML Converter", "FirstRun", ""))
            Next
        Finally
            If recorded = "" Then DeleteSetting("formMain", "XML Converter", "FirstRun") Else SaveSetting("formMain", "XML Converter", "FirstRun", recorded)
            ' The flag lives in the program's shared module. Tests run one at a time in one
            ' process, so clearing it keeps later tests from starting as expired.
            XMLConverter.GlobModl.bConsoleAppExprd = False
        End Try
    End Sub

    <Fact>
    Public Sub OnAFreshStartAClickOnTheDataPaneDoesNothingAndViewAsksForOutput()
        ' Ui adds every message box that no test asked for, so the list is emptied first to hold
        ' only this test's boxes.
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   ' A click goes to the visible control under the mouse.
                   Dim page As Control = main.DataGrid1.Parent
                   ' Invisible children are skipped, so the click goes to what a user would hit at
                   ' the centre. If nothing is there, no click is made.
                   Dim hit As Control = page.GetChildAtPoint(New Point(page.Width \ 2, page.Height \ 2), GetChildAtPointSkip.Invisible)
                   If hit IsNot Nothing Then Ui.Invoke(hit, "OnClick", EventArgs.Empty)
                   main.tlBtnIE.PerformClick()
                   main.Close()
               End Sub)
        ' Exactly one box is expected: the click on the data pane raised none.
        Assert.Equal({"XML Converter: Please create some output before!"}, Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub PaneButtonsHideAndRestoreAndTheSplitterResizes()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   ' The starting width is compared after the restore, so hiding the pane must not
                   ' change its width.
                   Dim width As Integer = main.pnlLeft.Width
                   main.btnLeft.PerformClick()
                   Assert.False(main.pnlLeft.Visible)
                   ' The shared restore button names the hidden pane: "Source" while the left one
                   ' is hidden, "Target" while the right one is.
                   Assert.Equal("Source", main.btnSourceTarget.Text)
                   Assert.True(main.pnlRight.Width > width)
                   main.btnSourceTarget.PerformClick()
                   Assert.True(main.pnlLeft.Visible)
                   Assert.Equal(width, main.pnlLeft.Width)
                   main.btnRght.PerformClick()
                   Assert.False(main.pnlRight.Visible)
                   Assert.Equal("Target", main.btnSourceTarget.Text)
                   main.btnSourceTarget.PerformClick()
                   Assert.True(main.pnlRight.Visible)
                   ' The same arguments, at X = -50 from the splitter, go to down, move and up, as
                   ' one drag.
                   Dim drag As New MouseEventArgs(MouseButtons.Left, 1, -50, 5, 0)
                   Ui.Invoke(main, "spltrCenter_MouseDown", main.spltrCenter, drag)
                   Ui.Invoke(main, "spltrCenter_MouseMove", main.spltrCenter, drag)
                   Ui.Invoke(main, "spltrCenter_MouseUp", main.spltrCenter, drag)
                   ' The left pane ends one pixel short of the splitter. It is now narrower than
                   ' at the start, so the negative X moved the splitter left.
                   Assert.Equal(main.spltrCenter.Left - 1, main.pnlLeft.Width)
                   Assert.True(main.pnlLeft.Width < width)
                   main.Close()
               End Sub)
    End Sub
End Class
End Namespace
