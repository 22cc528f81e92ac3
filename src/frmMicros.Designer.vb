Namespace XMLConverter
Partial Class frmMicros
#Region "Windows Form Designer generated code "
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Friend WithEvents lstMicros As System.Windows.Forms.CheckedListBox
	Friend WithEvents btnRemove As XMLConverter.XPButton
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txbxName As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents txbxCommand As System.Windows.Forms.TextBox
	Friend WithEvents btnBrowse As XMLConverter.XPButton
	Friend WithEvents btnAdd As XMLConverter.XPButton
	Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
	Friend WithEvents btnOK As XMLConverter.XPButton
	Public WithEvents btnCancel As XMLConverter.XPButton
	Friend WithEvents btnHelp As XMLConverter.XPButton
	Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.lstMicros = New System.Windows.Forms.CheckedListBox
		Me.btnRemove = New XMLConverter.XPButton
		Me.Label2 = New System.Windows.Forms.Label
		Me.txbxName = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.txbxCommand = New System.Windows.Forms.TextBox
		Me.btnBrowse = New XMLConverter.XPButton
		Me.btnAdd = New XMLConverter.XPButton
		Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
		Me.btnOK = New XMLConverter.XPButton
		Me.btnCancel = New XMLConverter.XPButton
		Me.btnHelp = New XMLConverter.XPButton
		Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(4, 4)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(250, 16)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Programs run on each new XML (tick the active one)"
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(256, 11)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(116, 2)
		Me.ProgressBar1.TabIndex = 1
		'
		'lstMicros
		'
		Me.lstMicros.CheckOnClick = True
		Me.lstMicros.HorizontalScrollbar = True
		Me.lstMicros.Location = New System.Drawing.Point(8, 24)
		Me.lstMicros.Name = "lstMicros"
		Me.lstMicros.Size = New System.Drawing.Size(276, 94)
		Me.lstMicros.TabIndex = 2
		'
		'btnRemove
		'
		Me.btnRemove.Location = New System.Drawing.Point(292, 24)
		Me.btnRemove.Name = "btnRemove"
		Me.btnRemove.Size = New System.Drawing.Size(80, 24)
		Me.btnRemove.TabIndex = 3
		Me.btnRemove.Text = "Remove"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 128)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(84, 16)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Name:"
		'
		'txbxName
		'
		Me.txbxName.Location = New System.Drawing.Point(96, 126)
		Me.txbxName.Name = "txbxName"
		Me.txbxName.Size = New System.Drawing.Size(188, 20)
		Me.txbxName.TabIndex = 5
		Me.txbxName.Text = ""
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(8, 156)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(84, 16)
		Me.Label3.TabIndex = 6
		Me.Label3.Text = "Command line:"
		'
		'txbxCommand
		'
		Me.txbxCommand.Location = New System.Drawing.Point(96, 154)
		Me.txbxCommand.Name = "txbxCommand"
		Me.txbxCommand.Size = New System.Drawing.Size(188, 20)
		Me.txbxCommand.TabIndex = 7
		Me.txbxCommand.Text = ""
		'
		'btnBrowse
		'
		Me.btnBrowse.Location = New System.Drawing.Point(292, 152)
		Me.btnBrowse.Name = "btnBrowse"
		Me.btnBrowse.Size = New System.Drawing.Size(80, 24)
		Me.btnBrowse.TabIndex = 8
		Me.btnBrowse.Text = "Browse..."
		'
		'btnAdd
		'
		Me.btnAdd.Location = New System.Drawing.Point(292, 182)
		Me.btnAdd.Name = "btnAdd"
		Me.btnAdd.Size = New System.Drawing.Size(80, 24)
		Me.btnAdd.TabIndex = 9
		Me.btnAdd.Text = "Add"
		'
		'ProgressBar2
		'
		Me.ProgressBar2.Location = New System.Drawing.Point(4, 214)
		Me.ProgressBar2.Name = "ProgressBar2"
		Me.ProgressBar2.Size = New System.Drawing.Size(368, 2)
		Me.ProgressBar2.TabIndex = 10
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(104, 222)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(80, 24)
		Me.btnOK.TabIndex = 11
		Me.btnOK.Text = "OK"
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(198, 222)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(80, 24)
		Me.btnCancel.TabIndex = 12
		Me.btnCancel.Text = "Cancel"
		'
		'btnHelp
		'
		Me.btnHelp.Location = New System.Drawing.Point(292, 222)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.Size = New System.Drawing.Size(80, 24)
		Me.btnHelp.TabIndex = 13
		Me.btnHelp.Text = "Help"
		'
		'frmMicros
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(378, 252)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.ProgressBar1, Me.lstMicros, Me.btnRemove, Me.Label2, Me.txbxName, Me.Label3, Me.txbxCommand, Me.btnBrowse, Me.btnAdd, Me.ProgressBar2, Me.btnOK, Me.btnCancel, Me.btnHelp})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMicros"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Micros"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
End Namespace
