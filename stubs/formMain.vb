' Stand-in for the licence component that Sub Main asks before the main window opens (a licence
' server that cannot be had here). It always refuses registration, so the program always runs
' unregistered (formSize True). It keeps a 30-day trial counted from the first run it records in
' its own settings: an evaluation until then (formSizeExprd False), expired after (True). Only a
' missing record (a first run) records today; a record that is not a date, or lies after today,
' counts as expired and is not recorded again. Sub Main's values are kept as they are given;
' nothing here reads a key or lets a run pass the trial.
Namespace XMLConverter
    Public Class formMain
        Private Const TrialDays As Integer = 30
        Private Const SettingsApp As String = "formMain"

        Public appName As String
        Public formWidth As Object
        Public formNumber As String
        Public SysODBC As String
        Public SysOLEDB As Object
        Public formHeight As String
        Public formDeepness As Object
        Public formBackground As Object
        Public formOpen As String
        Public formFront As String

        Private closed As Boolean = False
        Private unregistered As Boolean = True
        Private expired As Boolean = False

        ''' <summary>True when the program must not start.</summary>
        Public ReadOnly Property formClose() As Boolean
            Get
                Return closed
            End Get
        End Property

        ''' <summary>True while the program is not registered: always, as registration is refused.</summary>
        Public ReadOnly Property formSize() As Boolean
            Get
                Return unregistered
            End Get
        End Property

        ''' <summary>True once the trial days after the first recorded run are over.</summary>
        Public ReadOnly Property formSizeExprd() As Boolean
            Get
                Return expired
            End Get
        End Property

        Public Sub ShowForm(ByVal args() As String)
            Dim section As String = If(appName, "Application")
            Dim firstRun As String = GetSetting(SettingsApp, section, "FirstRun", "")
            Dim started As Date
            If firstRun = "" Then
                started = Date.Today
                SaveSetting(SettingsApp, section, "FirstRun", started.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
            ElseIf Not Date.TryParseExact(firstRun, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, started) OrElse started > Date.Today Then
                started = Date.MinValue
            End If
            unregistered = True
            expired = Date.Today.Subtract(started).TotalDays > TrialDays
            closed = False
        End Sub
    End Class
End Namespace
