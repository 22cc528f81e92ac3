Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Namespace XMLConverter.Tests
''' <summary>
''' Runs the program's forms on one UI thread, as the program does, and answers the dialogs they
''' open: a test queues what to do with each dialog it expects (by title), and any other dialog
''' is closed and recorded in Dialogs so that the test can see it.
''' </summary>
Public Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly expected As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private ReadOnly handled As New HashSet(Of Form)
    ''' <summary>Title and text of each dialog that no test asked for, closed by the driver.</summary>
    Public ReadOnly Dialogs As New List(Of String)
    Private uiThread As Thread
    Private ticker As System.Windows.Forms.Timer
    Private seenAt As New Dictionary(Of Form, Date)
    Private dialogFailure As Exception

    ''' <summary>The folder of XMLConverter.exe (its CodeBase: xunit runs a shadow copy), where the program keeps its own files.</summary>
    Public ReadOnly Property ExeDir() As String
        Get
            Return Path.GetDirectoryName(New Uri(GetType(XMLConverter.frmMain).Assembly.CodeBase).LocalPath) & Path.DirectorySeparatorChar
        End Get
    End Property

    ''' <summary>Runs body on the UI thread and waits for it, then checks every expected dialog came.</summary>
    Public Sub Run(ByVal body As Action)
        If uiThread Is Nothing Then
            XMLConverter.GlobModl.AppPath = ExeDir
            uiThread = New Thread(AddressOf Loop_)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(20)) Then Throw New TimeoutException("UI work did not finish")
        Dim left As Integer
        SyncLock expected
            left = expected.Count
            expected.Clear()
        End SyncLock
        If failure Is Nothing Then failure = dialogFailure
        dialogFailure = Nothing
        If failure IsNot Nothing Then Throw New Exception("UI work failed: " & failure.Message, failure)
        If left > 0 Then Throw New Exception(left & " expected dialog(s) never opened; seen: " & String.Join(" | ", Dialogs))
    End Sub

    ''' <summary>When a modal form named title, or whose title starts with it, opens, act on it once.</summary>
    Public Sub OnDialog(ByVal title As String, ByVal act As Action(Of Form))
        SyncLock expected
            expected.Add(New KeyValuePair(Of String, Action(Of Form))(title, act))
        End SyncLock
    End Sub

    ''' <summary>Opens the main window as Sub Main does after the licence check, and closes the splash.</summary>
    Public Function OpenMain() As XMLConverter.frmMain
        OnDialog("frmFront", Press("OK"))
        Dim main As New XMLConverter.frmMain
        main.Show()
        WaitFor(Function() main.Visible)
        Return main
    End Function

    ''' <summary>Pumps messages until cond holds or the time runs out.</summary>
    Public Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do Until cond()
            If Date.Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    Private Sub Loop_()
        ticker = New System.Windows.Forms.Timer
        ticker.Interval = 100
        AddHandler ticker.Tick, AddressOf Tick
        ticker.Start()
        Do
            Dim job As Action = Nothing
            If work.TryTake(job, 20) Then
                job()
            Else
                Application.DoEvents()
            End If
        Loop
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim forms As New List(Of Form)
        For Each f As Form In Application.OpenForms
            forms.Add(f)
        Next
        ' Only the newest modal form takes input, as with a user.
        forms.RemoveAll(Function(x) x.IsDisposed OrElse Not x.Visible OrElse Not x.Modal)
        For Each f As Form In forms.Skip(forms.Count - 1)
            If handled.Contains(f) Then Continue For
            Dim act As Action(Of Form) = Nothing
            SyncLock expected
                For i As Integer = 0 To expected.Count - 1
                    If f.Name = expected(i).Key OrElse f.Text.StartsWith(expected(i).Key) Then
                        act = expected(i).Value
                        expected.RemoveAt(i)
                        Exit For
                    End If
                Next
            End SyncLock
            If act IsNot Nothing Then
                handled.Add(f)
                ' A dialog shown again (a file dialog keeps its form) is a new opening.
                AddHandler f.VisibleChanged, Sub() handled.Remove(f)
                Try
                    act(f)
                Catch ex As Exception
                    dialogFailure = ex
                    f.Close()
                End Try
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                If Not seenAt.ContainsKey(f) Then seenAt(f) = Date.Now
                If Date.Now.Subtract(seenAt(f)).TotalSeconds > 1 Then
                    handled.Add(f)
                    Dialogs.Add(f.Text & ": " & MessageText(f))
                    f.Close()
                End If
            End If
        Next
    End Sub

    ''' <summary>The text of a message box.</summary>
    Public Function MessageText(ByVal f As Form) As String
        Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(fld Is Nothing, f.Text, CStr(fld.GetValue(f)))
    End Function

    ''' <summary>Answers a file dialog with a path, as a user types it and presses Open or Save.</summary>
    Public Function ChooseFile(ByVal fileName As String) As Action(Of Form)
        Return Sub(f As Form)
                   Dim owner As Object = FindFileDialog(f)
                   Dim box As ComboBox = Field(owner, "fileNameComboBox")
                   box.Text = fileName
                   CType(Field(owner, "openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    Private Function FindFileDialog(ByVal f As Form) As Object
        For Each fld As FieldInfo In f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public)
            Dim v As Object = fld.GetValue(f)
            If TypeOf v Is FileDialog Then Return v
        Next
        Throw New InvalidOperationException("no file dialog behind " & f.Text)
    End Function

    ''' <summary>Clicks the button with that text on a dialog.</summary>
    Public Function Press(ByVal buttonText As String) As Action(Of Form)
        Return Sub(f As Form) FindButton(f, buttonText).PerformClick()
    End Function

    Public Function FindButton(ByVal parent As Control, ByVal buttonText As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = buttonText Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, buttonText)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>A private or friend field of the program's object.</summary>
    Public Function Field(ByVal obj As Object, ByVal name As String) As Object
        Dim t As Type = obj.GetType()
        Do While t IsNot Nothing
            Dim fld As FieldInfo = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If fld IsNot Nothing Then Return fld.GetValue(obj)
            Dim prop As PropertyInfo = t.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If prop IsNot Nothing Then Return prop.GetValue(obj, Nothing)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(obj.GetType().Name, name)
    End Function

    ''' <summary>Calls a private method of the program's object.</summary>
    Public Function Invoke(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim m As MethodInfo = obj.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Try
            Return m.Invoke(obj, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function
End Module
End Namespace
