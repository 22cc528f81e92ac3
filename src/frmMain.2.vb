Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.STAThread()> _
    Public Shared Sub Main(ByVal args() As String)
        Dim licForm As New formMain
        Dim mainForm As frmMain
        With licForm
            .appName = "XML Converter"
            .formWidth = 3.63 * Month(Now) / Month(Now)
            .formNumber = "48572"
            .SysODBC = ""
            .SysOLEDB = CInt(30 * Year(Now) / Year(Now))
            .formHeight = ""
            .formDeepness = CInt(200 * Month(Now) / Month(Now))
            .formBackground = 1024
            .formOpen = ""
            .formFront = ""
            .ShowForm(args)
            If .formClose Then
            Else
                bConsoleApp = .formSize
                bConsoleAppExprd = .formSizeExprd
                licForm = Nothing
                mainForm = New frmMain
                mainForm.Text = "XML Converter" + IIf(bConsoleApp, " - " + IIf(bConsoleAppExprd, "Demo", "Evaluation") + " version", "")
                mainForm.ShowDialog()
                mainForm.Dispose()
            End If
        End With
    End Sub

    Private Dragging As Boolean = False
    Private SheetsCount As Integer = 0


    Private allChecked As Boolean = False
    Private allViewChecked As Boolean = False
    Private allSynonymChecked As Boolean = False

    Private arrColSort(256) As Boolean

    Private mnutvwData As New ContextMenu


    Private ds As New DataSet
    Private tblNames(0) As String
    Private ToggleSourceTarget As Integer = 0

    Dim XMLVw As New XMLView
End Class
End Namespace
