' Shows an expired-evaluation notice built from curAppName, with links to a purchase page, a home
' page and a feedback mail, plus a button that opens frmSecureCode. The caller must set
' curAppName, frmNumber and frmHeight before showing the form, because Load reads them. Each link
' opens through the shell and closes this form only if the launch succeeds.
Namespace XMLConverter
Partial Public Class frmRegister
    Inherits System.Windows.Forms.Form
    Public curAppName As String
    Public frmNumber As String
    ''' <summary>
    ''' A value of 1024 gives a form height of 156; any other value, including the default 0, gives
    ''' 184.
    ''' </summary>
    Public frmHeight As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmRegister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Built in Load rather than in the constructor, so fields set after New are already in
        ' place.
        Label1.Text = "Sorry, your evaluation version of DrareRen " & curAppName & " is expired. Please note that " & _
                        curAppName & " is shareware. This software has become a Demo. You can either register it or browse the Demo version. If you like to use " & _
                        curAppName & " please buy retail version."

        ' The interval is in milliseconds, so 90000 is 90 seconds.
        Timer1.Interval = 90000
        Timer1.Enabled = True
        ' IIf returns Object, hence the CInt.
        Me.Height = CInt(IIf(frmHeight = 1024, 156, 184))
    End Sub

    Private Sub lnkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.regsoft.net/purchase.php3?productid=" & frmNumber)
            ' Reached only if Start does not throw, so on failure the form stays open and the
            ' warning is shown instead.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.drareren.com")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start("mailto:obdaren@drareren.com?subject=" & curAppName & " feedback&body=Hello Obdaren,")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnSecureCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSecureCode.Click
        ' ShowDialog blocks until the child closes, and a form shown modally is not disposed on
        ' close, so Dispose is called explicitly.
        With New frmSecureCode
            .curAppName = curAppName
            .frmNumber = frmNumber
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
End Namespace
