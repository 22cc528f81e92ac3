Imports Microsoft.Win32

Namespace XMLConverter.Tests
Public Class MicrosTests
    ' The TextPipe stand-in, copied to the test folder; it appends each call to textpipe.log.
    Private ReadOnly tpDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "textpipe") & Path.DirectorySeparatorChar
    Private ReadOnly tpLog As String = tpDir & "textpipe.log"

    ' Points HKLM\SOFTWARE\Crystal Software\TextPipe rootDir at the stand-in, opens Tools > TextPipe,
    ' lets act pick files and press Run, and returns the call the stand-in recorded.
    Private Function RunTextPipe(ByVal act As Action(Of XMLConverter.frmTextPipe)) As String()
        If File.Exists(tpLog) Then File.Delete(tpLog)
        Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Crystal Software\TextPipe")
        Dim old As Object = key.GetValue("rootDir")
        key.SetValue("rootDir", tpDir)
        Ui.Dialogs.Clear()
        Try
            Ui.Run(Sub()
                       Dim main = Ui.OpenMain()
                       main.MenuItem38.PerformClick()
                       Dim f = CType(Application.OpenForms("frmTextPipe"), XMLConverter.frmTextPipe)
                       act(f)
                       f.btnRun.PerformClick()
                       Ui.WaitFor(Function() File.Exists(tpLog), 10)
                       f.Close()
                       main.Close()
                   End Sub)
        Finally
            If old Is Nothing Then key.DeleteValue("rootDir") Else key.SetValue("rootDir", old)
            key.Close()
        End Try
        Assert.Empty(Ui.Dialogs)
        Return File.ReadAllLines(tpLog)
    End Function

    <Fact>
    Public Sub TextPipeRunsOnTheChosenFilterAndXmlFile()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim filter As String = Path.Combine(dir, "my filter.fll"), xml As String = Path.Combine(dir, "data.xml")
        File.WriteAllText(filter, "")
        File.WriteAllText(xml, "<a/>")
        Ui.OnDialog("Select Filter", Ui.ChooseFile(filter))
        Ui.OnDialog("Select XML", Ui.ChooseFile(xml))
        Dim rec = RunTextPipe(Sub(f)
                                  f.btnFilter.PerformClick()
                                  f.Button1.PerformClick()
                              End Sub)
        Assert.Equal(New String() {tpDir & "textpipe.exe", "/f=" & filter, xml, "/G", "/Q", ""}, rec)
    End Sub

    <Fact>
    Public Sub TextPipeWithoutFilterGetsOnlyTheXmlFile()
        Dim xml As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xml")
        File.WriteAllText(xml, "<a/>")
        Ui.OnDialog("Select Filter", Ui.ChooseFile(xml))
        Ui.OnDialog("Select XML", Ui.ChooseFile(xml))
        Dim rec = RunTextPipe(Sub(f)
                                  f.btnFilter.PerformClick()
                                  f.Button1.PerformClick()
                                  f.chbxFilter.Checked = True
                              End Sub)
        Assert.Equal(New String() {tpDir & "textpipe.exe", xml, ""}, rec)
    End Sub
End Class
End Namespace
