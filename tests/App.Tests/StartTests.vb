Namespace XMLConverter.Tests
Public Class StartTests
    <Fact>
    Public Sub SubMainOpensTheEvaluationMainWindowAfterTheSplash()
        Dim title As String = Nothing, menus As String = Nothing, splash As Boolean
        Ui.OnDialog("frmFront", Sub(f)
                                    splash = CType(Ui.Field(f, "lnkLabel"), Control).Visible
                                    Ui.Press("OK")(f)
                                End Sub)
        Ui.OnDialog("frmMain", Sub(f)
                                   title = f.Text
                                   menus = String.Join(",", f.Menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text.Replace("&", "")))
                                   f.Close()
                               End Sub)
        Ui.Run(Sub() XMLConverter.frmMain.Main(New String() {}))
        Assert.True(splash)
        Assert.Equal("XML Converter - Evaluation version", title)
        Assert.Equal("File,Edit XML Script,Convert,Database,Tools,Help", menus)
    End Sub
End Class
End Namespace
