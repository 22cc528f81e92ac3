Namespace XMLConverter
Partial Class frmFront
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As XMLConverter.XPButton
    Friend WithEvents PictureBoxDemo As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxReg As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lnkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New XMLConverter.XPButton
        Me.PictureBoxDemo = New System.Windows.Forms.PictureBox
        Me.PictureBoxReg = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lnkLabel = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PictureBoxDemo, PictureBoxReg: blank placeholder pictures
        '
        Me.PictureBoxDemo.Image = New System.Drawing.Bitmap(400, 200)
        Me.PictureBoxDemo.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxDemo.Name = "PictureBoxDemo"
        Me.PictureBoxDemo.Size = New System.Drawing.Size(400, 200)
        Me.PictureBoxReg.Image = New System.Drawing.Bitmap(400, 200)
        Me.PictureBoxReg.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxReg.Name = "PictureBoxReg"
        Me.PictureBoxReg.Size = New System.Drawing.Size(400, 200)
        '
        'Labels
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 20)
        Me.Label1.Text = "XML Converter"
        Me.Label2.Location = New System.Drawing.Point(16, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(368, 20)
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(368, 20)
        Me.Label4.Location = New System.Drawing.Point(16, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(368, 20)
        Me.Label5.Location = New System.Drawing.Point(16, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(368, 20)
        Me.Label6.Location = New System.Drawing.Point(16, 156)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(368, 20)
        Me.Label6.Text = "Registered version"
        '
        'lnkLabel
        '
        Me.lnkLabel.Location = New System.Drawing.Point(16, 208)
        Me.lnkLabel.Name = "lnkLabel"
        Me.lnkLabel.Size = New System.Drawing.Size(260, 20)
        Me.lnkLabel.Text = "Buy XML Converter"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(309, 206)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 24)
        Me.Button1.Text = "OK"
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'frmFront
        '
        Me.ClientSize = New System.Drawing.Size(400, 240)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button1, Me.lnkLabel, Me.Label6, Me.Label5, Me.Label4, Me.Label3, Me.Label2, Me.Label1, Me.PictureBoxReg, Me.PictureBoxDemo})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "frmFront"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XML Converter"
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
