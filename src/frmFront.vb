' Shows a startup window whose layout depends on GlobModl.bConsoleApp and the registration titles
' in GlobModl. The load handler sets visibility, text and sizes, then starts a timer. The window
' closes on a timer tick, the Enter key, a button click or a successful link click.
Namespace XMLConverter
    Public Class frmFront

#Region " Windows Form Designer generated code "

        Public Sub New()
            '
            ' Required for Windows Form Designer support
            '
            InitializeComponent()
        End Sub

#End Region

        Private Sub frmFront_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' The heading is enlarged and shifted only when bConsoleApp is false and bRegTitle is
            ' set. For example, a label 20 pixels high becomes 54 pixels high.
            If GlobModl.bConsoleApp = False And GlobModl.bRegTitle Then
                Label3.Text = "Professional Edition"
                Label3.Height *= 2.7
                Label3.Top = 10
                Label3.Left += 40
                Label3.Width -= 40
                Label3.Refresh()
            End If

            ' When bConsoleApp is true, the demo picture, link and button are shown and the six
            ' labels are hidden; otherwise it is the reverse.
            PictureBoxDemo.Visible = GlobModl.bConsoleApp
            PictureBoxReg.Visible = Not GlobModl.bConsoleApp
            Label1.Visible = Not GlobModl.bConsoleApp
            Label2.Visible = Not GlobModl.bConsoleApp
            Label3.Visible = Not GlobModl.bConsoleApp
            Label4.Visible = Not GlobModl.bConsoleApp
            Label5.Visible = Not GlobModl.bConsoleApp
            Label6.Visible = Not GlobModl.bConsoleApp
            lnkLabel.Visible = GlobModl.bConsoleApp
            Label2.Text = GlobModl.RegTitle1
            Label4.Text = GlobModl.RegTitle2
            If GlobModl.RegTitle4 <> String.Empty Then
                Label5.Height *= 3
            End If
            Label5.Text = GlobModl.RegTitle3 & ChrW(10) & GlobModl.RegTitle4
            Button1.Visible = GlobModl.bConsoleApp
            Button1.Select()
            ' The timer closes the window after 90000 ms (90 seconds) in console mode and after
            ' 5000 ms (5 seconds) otherwise.
            Timer1.Interval = CInt(IIf(GlobModl.bConsoleApp, 90000, 5000))
            Timer1.Enabled = True
        End Sub

        Private Sub Timer1_Tick(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
            Me.Close()
        End Sub

        Private Sub frmFront_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
            If e.KeyCode = Keys.Enter Then
                Me.Close()
            End If
        End Sub

        Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
            Me.Close()
        End Sub

        Private Sub lnkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked
            ' If starting the process throws, the window stays open and a warning message is
            ' shown.
            Try
                Process.Start("http://www.regsoft.net/purchase.php3?productid=PRODUCT_ID")
                Me.Close()
            Catch ex As Exception
                MessageBox.Show("Internet connection problem!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Sub

        Private Sub PictureBoxReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxReg.Click

        End Sub
    End Class
End Namespace
