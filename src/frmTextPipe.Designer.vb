Namespace XMLConverter
Partial Class frmTextPipe
#Region "Windows Form Designer generated code "
    Friend WithEvents btnRun As XMLConverter.XPButton
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnFilter As XMLConverter.XPButton
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
	Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As XMLConverter.XPButton
	Friend WithEvents txbxFilter As System.Windows.Forms.TextBox
	Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
	Friend WithEvents chbxFilter As System.Windows.Forms.CheckBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnCancel As XMLConverter.XPButton
	Friend WithEvents txbxXML As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As XMLConverter.XPButton
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
#End Region
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.ProgressBar4 = New System.Windows.Forms.ProgressBar
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.txbxFilter = New System.Windows.Forms.TextBox
		Me.btnFilter = New XMLConverter.XPButton
		Me.chbxFilter = New System.Windows.Forms.CheckBox
		Me.Label2 = New System.Windows.Forms.Label
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.txbxXML = New System.Windows.Forms.TextBox
		Me.Button1 = New XMLConverter.XPButton
		Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
		Me.btnRun = New XMLConverter.XPButton
		Me.btnCancel = New XMLConverter.XPButton
		Me.btnHelp = New XMLConverter.XPButton
		Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(4, 4)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(120, 16)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "TextPipe filter"
		'
		'ProgressBar4
		'
		Me.ProgressBar4.Location = New System.Drawing.Point(126, 11)
		Me.ProgressBar4.Name = "ProgressBar4"
		Me.ProgressBar4.Size = New System.Drawing.Size(246, 2)
		Me.ProgressBar4.TabIndex = 1
		'
		'Panel1
		'
		Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.txbxFilter, Me.btnFilter, Me.chbxFilter})
		Me.Panel1.Location = New System.Drawing.Point(4, 22)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(368, 50)
		Me.Panel1.TabIndex = 2
		'
		'txbxFilter
		'
		Me.txbxFilter.Location = New System.Drawing.Point(4, 2)
		Me.txbxFilter.Name = "txbxFilter"
		Me.txbxFilter.ReadOnly = True
		Me.txbxFilter.Size = New System.Drawing.Size(272, 20)
		Me.txbxFilter.TabIndex = 0
		Me.txbxFilter.Text = ""
		'
		'btnFilter
		'
		Me.btnFilter.Location = New System.Drawing.Point(284, 0)
		Me.btnFilter.Name = "btnFilter"
		Me.btnFilter.Size = New System.Drawing.Size(80, 24)
		Me.btnFilter.TabIndex = 1
		Me.btnFilter.Text = "Browse..."
		'
		'chbxFilter
		'
		Me.chbxFilter.Location = New System.Drawing.Point(4, 28)
		Me.chbxFilter.Name = "chbxFilter"
		Me.chbxFilter.Size = New System.Drawing.Size(272, 18)
		Me.chbxFilter.TabIndex = 2
		Me.chbxFilter.Text = "Run without a filter"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(4, 80)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(120, 16)
		Me.Label2.TabIndex = 3
		Me.Label2.Text = "XML file"
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(126, 87)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(246, 2)
		Me.ProgressBar1.TabIndex = 4
		'
		'txbxXML
		'
		Me.txbxXML.Location = New System.Drawing.Point(8, 100)
		Me.txbxXML.Name = "txbxXML"
		Me.txbxXML.ReadOnly = True
		Me.txbxXML.Size = New System.Drawing.Size(272, 20)
		Me.txbxXML.TabIndex = 5
		Me.txbxXML.Text = ""
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(288, 98)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(80, 24)
		Me.Button1.TabIndex = 6
		Me.Button1.Text = "Browse..."
		'
		'ProgressBar2
		'
		Me.ProgressBar2.Location = New System.Drawing.Point(4, 132)
		Me.ProgressBar2.Name = "ProgressBar2"
		Me.ProgressBar2.Size = New System.Drawing.Size(368, 2)
		Me.ProgressBar2.TabIndex = 7
		'
		'btnRun
		'
		Me.btnRun.Location = New System.Drawing.Point(104, 142)
		Me.btnRun.Name = "btnRun"
		Me.btnRun.Size = New System.Drawing.Size(80, 24)
		Me.btnRun.TabIndex = 8
		Me.btnRun.Text = "Run"
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(198, 142)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(80, 24)
		Me.btnCancel.TabIndex = 9
		Me.btnCancel.Text = "Cancel"
		'
		'btnHelp
		'
		Me.btnHelp.Location = New System.Drawing.Point(292, 142)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.Size = New System.Drawing.Size(80, 24)
		Me.btnHelp.TabIndex = 10
		Me.btnHelp.Text = "Help"
		'
		'frmTextPipe
		'
		Me.AcceptButton = Me.btnRun
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(378, 174)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.ProgressBar4, Me.Panel1, Me.Label2, Me.ProgressBar1, Me.txbxXML, Me.Button1, Me.ProgressBar2, Me.btnRun, Me.btnCancel, Me.btnHelp})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmTextPipe"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "TextPipe"
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
End Class
End Namespace
