' Dialog for typing the SQL script that creates a new table, prefilled from the shared SQLScript
' value. OK copies the edited text into NewTableScript and back into SQLScript and sets frmReturn
' True. Cancel closes with frmReturn False and neither script changed, so the caller checks
' frmReturn after the form closes.
Option Strict Off
Option Explicit On 

Namespace XMLConverter
Public Class frmNewTable

    Public frmReturn As Boolean = False
    Public NewTableScript As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmNewTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any dbType other than Oracle or MySQL is labelled MS SQL Server.
        Me.Label1.Text = "Insert SQL Script to create a New " & IIf(GlobModl.dbType = DatabaseType.Oracle, "Oracle", IIf(GlobModl.dbType = DatabaseType.MySQL, "MySQL", "MS SQL Server")) & " Table:"
        rtxBox.Text = SQLScript
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        NewTableScript = rtxBox.Text
        ' Writing the text back means the next time this dialog opens it shows the last accepted
        ' script.
        SQLScript = rtxBox.Text
        frmReturn = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        frmReturn = False
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Process.Start("file:///" & AppPath & "XMLConverterDoc.htm#10")
    End Sub

    Private Sub rtxBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtxBox.KeyDown
        ' Enter accepts the script and Escape cancels, both routed through the buttons' own click
        ' handlers.
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub
End Class
End Namespace
