Imports Microsoft.Win32

Namespace XMLConverter.Tests
Public Class MicrosTests
    ' The TextPipe stand-in, copied beside the converter; it appends each call to textpipe.log.
    Private ReadOnly tpDir As String = Ui.ExeDir & "textpipe" & Path.DirectorySeparatorChar
    ''' <summary>
    ''' RunTextPipe deletes this file before each run and waits for it to appear, so the lines read
    ''' afterwards come from that run alone.
    ''' </summary>
    Private ReadOnly tpLog As String = tpDir & "textpipe.log"

    ' A folder of the test's own: a file dialog in a folder of images (as /tmp may be) makes
    ' thumbnails on a thread of its own, which can deadlock with Open pressed at once.
    Private Shared Function NewDir() As String
        ' GetRandomFileName gives a fresh name on every call, so each test starts in an empty
        ' folder; FullName is the absolute path.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    <Fact>
    Public Sub ActiveMicroRunsOnTheCreatedXml()
        Dim dir As String = NewDir()
        Dim mdb As String = Path.Combine(dir, "shop.mdb")
        Dim copies As String = Directory.CreateDirectory(Path.Combine(dir, "copies")).FullName
        Dim other As String = Directory.CreateDirectory(Path.Combine(dir, "other")).FullName
        ' A Jet database with one table, made through the program's own OleDb.
        File.WriteAllBytes(mdb, New Byte() {})
        Dim asm = GetType(XMLConverter.frmMain).Assembly
        ' The connection and command types are looked up in the program's assembly and held as
        ' Object, so Open, ExecuteNonQuery and Close bind late at run time.
        Dim cn As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mdb)
        cn.Open()
        For Each q As String In {"create table Items (Id integer, Name text(50))", "insert into Items values (1, 'Pen')"}
            Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), q, cn).ExecuteNonQuery()
        Next
        cn.Close()
        ' Clearing first means the Assert.Empty after the run sees only messages from this run.
        Ui.Dialogs.Clear()
        ' Each handler answers the dialog with that title: Browse in the micro form asks for the
        ' program, and File > Open File asks for the source.
        Ui.OnDialog("Select Program", Ui.ChooseFile("/bin/cp"))
        Ui.OnDialog("Select Data Source", Ui.ChooseFile(mdb))
        Try
            Ui.Run(Sub()
                       Dim main = Ui.OpenMain()
                       main.MenuItem20.PerformClick()
                       Dim f = CType(Application.OpenForms("frmMicros"), XMLConverter.frmMicros)
                       f.txbxName.Text = "Other"
                       f.txbxCommand.Text = "/bin/cp -t " & other
                       f.btnAdd.PerformClick()
                       f.txbxName.Text = "Copy it"
                       ' Browse puts the chosen program into the command box, and the next line
                       ' appends the target, giving /bin/cp -t followed by the copies folder.
                       f.btnBrowse.PerformClick()
                       f.txbxCommand.Text &= " -t " & copies
                       f.btnAdd.PerformClick()
                       f.lstMicros.SetItemChecked(0, True)
                       f.lstMicros.SetItemChecked(1, True)
                       f.btnOK.PerformClick()
                       main.MenuItem7.PerformClick()
                       ' Node 0 is the opened database and its child 0 holds the database
                       ' properties, so child 1 is the Items table that gets converted.
                       main.tvwData.Nodes(0).Nodes(1).Checked = True
                       ' Create XML writes Temp.xml beside the converter, and the final asserts
                       ' compare that file with the copy the command made.
                       main.MenuItem11.PerformClick()
                       main.Close()
                   End Sub)
        Finally
            ' The micros persist as VB settings under XMLConverter/Micros and are removed so later
            ' runs start without them; the check comes first because DeleteSetting raises an error
            ' for a missing section.
            If GetAllSettings("XMLConverter", "Micros") IsNot Nothing Then DeleteSetting("XMLConverter", "Micros")
        End Try
        Assert.Empty(Ui.Dialogs)
        Assert.Contains("<Name>Pen</Name>", File.ReadAllText(Path.Combine(copies, "Temp.xml")))
        Assert.Equal(File.ReadAllText(Ui.ExeDir & "Temp.xml"), File.ReadAllText(Path.Combine(copies, "Temp.xml")))
        Assert.Empty(Directory.GetFiles(other))
    End Sub

    ' Points HKLM\SOFTWARE\Crystal Software\TextPipe rootDir at the stand-in, opens Tools > TextPipe,
    ' lets act pick files and press Run, and returns the call the stand-in recorded.
    Private Function RunTextPipe(ByVal act As Action(Of XMLConverter.frmTextPipe)) As String()
        ' Any earlier log is removed so the wait below cannot be satisfied by an old file.
        If File.Exists(tpLog) Then File.Delete(tpLog)
        ' CreateSubKey opens the key for writing and creates it if absent, which needs write
        ' access to HKEY_LOCAL_MACHINE.
        Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Crystal Software\TextPipe")
        ' The previous value is kept so the Finally block can put it back, or delete the value
        ' when there was none.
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
                       ' The log appears only after the run starts, so the form stays open until
                       ' the file exists or the limit of 10 passes.
                       Ui.WaitFor(Function() File.Exists(tpLog), 10)
                       f.Close()
                       main.Close()
                   End Sub)
        Finally
            If old Is Nothing Then key.DeleteValue("rootDir") Else key.SetValue("rootDir", old)
            key.Close()
        End Try
        Assert.Empty(Ui.Dialogs)
        ' Each line of the log is one argument of the recorded call.
        Return File.ReadAllLines(tpLog)
    End Function

    <Fact>
    Public Sub TextPipeRunsOnTheChosenFilterAndXmlFile()
        Dim dir As String = NewDir()
        ' The space in the filter's name checks that the path reaches the program as one argument.
        Dim filter As String = Path.Combine(dir, "my filter.fll"), xml As String = Path.Combine(dir, "data.xml")
        File.WriteAllText(filter, "")
        File.WriteAllText(xml, "<a/>")
        Ui.OnDialog("Select Filter", Ui.ChooseFile(filter))
        Ui.OnDialog("Select XML", Ui.ChooseFile(xml))
        Dim rec = RunTextPipe(Sub(f)
                                  f.btnFilter.PerformClick()
                                  f.Button1.PerformClick()
                              End Sub)
        ' The expected order is the program, /f= with the filter, the XML file, /G and /Q; the
        ' last element is an empty line in the log.
        Assert.Equal(New String() {tpDir & "textpipe.exe", "/f=" & filter, xml, "/G", "/Q", ""}, rec)
    End Sub

    <Fact>
    Public Sub TextPipeWithoutFilterGetsOnlyTheXmlFile()
        Dim xml As String = Path.Combine(NewDir(), "data.xml")
        File.WriteAllText(xml, "<a/>")
        ' The XML file is also chosen as filter, so a filter that reached the call would show up
        ' as /f= with that path.
        Ui.OnDialog("Select Filter", Ui.ChooseFile(xml))
        Ui.OnDialog("Select XML", Ui.ChooseFile(xml))
        Dim rec = RunTextPipe(Sub(f)
                                  f.btnFilter.PerformClick()
                                  f.Button1.PerformClick()
                                  ' The box is ticked after both files are picked, and the
                                  ' expected call then carries no /f=, /G or /Q.
                                  f.chbxFilter.Checked = True
                              End Sub)
        Assert.Equal(New String() {tpDir & "textpipe.exe", xml, ""}, rec)
    End Sub
End Class
End Namespace
