' Dialog asking for the name of a new view, with the label naming the database type from
' GlobModl.dbType. OK stores the text box contents in NewViewName and sets frmReturn True before
' closing. Cancel closes with frmReturn False and NewViewName left as it was.
Option Strict Off
Option Explicit On 

Namespace XMLConverter
Public Class frmNewView

    Public frmReturn As Boolean = False
    Public NewViewName As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmNewView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any dbType other than Oracle or MySQL is labelled MS SQL Server.
        Label1.Text = "Insert a Name for New " & IIf(GlobModl.dbType = DatabaseType.Oracle, "Oracle", IIf(GlobModl.dbType = DatabaseType.MySQL, "MySQL", "MS SQL Server")) & " View:"
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The name is taken exactly as typed, with no trimming and no check for an empty value.
        NewViewName = Me.TextBox1.Text
        frmReturn = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        frmReturn = False
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' AppPath is joined directly to the file name, so it must end with a path separator for
        ' the help URL to resolve.
        Process.Start("file:///" & AppPath & "XMLConverterDoc.htm#10")
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub
End Class
End Namespace
