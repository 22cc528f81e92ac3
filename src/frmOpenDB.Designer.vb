Namespace XMLConverter
Partial Class frmOpenDB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblMySQL As System.Windows.Forms.Button
    Friend WithEvents rbMySQL As System.Windows.Forms.RadioButton
    Friend WithEvents txbxInitCtlg As System.Windows.Forms.TextBox
    Friend WithEvents chbSaveInfo As System.Windows.Forms.CheckBox
    Friend WithEvents txbxConnStr As System.Windows.Forms.TextBox
    Friend WithEvents txbxPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As XMLConverter.XPButton
    Friend WithEvents txbxUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbOracle As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSQLServer As System.Windows.Forms.RadioButton
    Friend WithEvents btnHelp As XMLConverter.XPButton
    Public WithEvents btnCancel As XMLConverter.XPButton
    Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOpenDB))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbMySQL = New System.Windows.Forms.RadioButton
        Me.rbSQLServer = New System.Windows.Forms.RadioButton
        Me.rbOracle = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txbxUserName = New System.Windows.Forms.TextBox
        Me.txbxPassword = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txbxConnStr = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnHelp = New XMLConverter.XPButton
        Me.btnCancel = New XMLConverter.XPButton
        Me.btnOk = New XMLConverter.XPButton
        Me.ProgressBar4 = New System.Windows.Forms.ProgressBar
        Me.chbSaveInfo = New System.Windows.Forms.CheckBox
        Me.txbxInitCtlg = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblMySQL = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbMySQL, Me.rbSQLServer, Me.rbOracle})
        Me.GroupBox1.Location = New System.Drawing.Point(24, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(232, 76)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Database Type"
        '
        'rbMySQL
        '
        Me.rbMySQL.Location = New System.Drawing.Point(8, 55)
        Me.rbMySQL.Name = "rbMySQL"
        Me.rbMySQL.Size = New System.Drawing.Size(176, 16)
        Me.rbMySQL.TabIndex = 2
        Me.rbMySQL.Text = "MySQL"
        '
        'rbSQLServer
        '
        Me.rbSQLServer.Location = New System.Drawing.Point(8, 35)
        Me.rbSQLServer.Name = "rbSQLServer"
        Me.rbSQLServer.Size = New System.Drawing.Size(176, 16)
        Me.rbSQLServer.TabIndex = 1
        Me.rbSQLServer.Text = "MS SQL Server"
        '
        'rbOracle
        '
        Me.rbOracle.Location = New System.Drawing.Point(8, 15)
        Me.rbOracle.Name = "rbOracle"
        Me.rbOracle.Size = New System.Drawing.Size(176, 16)
        Me.rbOracle.TabIndex = 0
        Me.rbOracle.Text = "Oracle"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(0, 239)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "In order to connect you must specify the Database type, User name, Password and D" & _
        "atabase host string."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "User Name:"
        '
        'txbxUserName
        '
        Me.txbxUserName.Location = New System.Drawing.Point(85, 81)
        Me.txbxUserName.Name = "txbxUserName"
        Me.txbxUserName.Size = New System.Drawing.Size(179, 20)
        Me.txbxUserName.TabIndex = 1
        Me.txbxUserName.Text = ""
        '
        'txbxPassword
        '
        Me.txbxPassword.Location = New System.Drawing.Point(85, 105)
        Me.txbxPassword.Name = "txbxPassword"
        Me.txbxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txbxPassword.Size = New System.Drawing.Size(179, 20)
        Me.txbxPassword.TabIndex = 2
        Me.txbxPassword.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Password:"
        '
        'txbxConnStr
        '
        Me.txbxConnStr.Location = New System.Drawing.Point(85, 129)
        Me.txbxConnStr.Name = "txbxConnStr"
        Me.txbxConnStr.Size = New System.Drawing.Size(179, 20)
        Me.txbxConnStr.TabIndex = 3
        Me.txbxConnStr.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 131)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Database:"
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(192, 208)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 24)
        Me.btnHelp.TabIndex = 8
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(101, 208)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(8, 208)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "OK"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.Location = New System.Drawing.Point(5, 200)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(270, 2)
        Me.ProgressBar4.TabIndex = 16
        '
        'chbSaveInfo
        '
        Me.chbSaveInfo.Location = New System.Drawing.Point(85, 180)
        Me.chbSaveInfo.Name = "chbSaveInfo"
        Me.chbSaveInfo.Size = New System.Drawing.Size(128, 16)
        Me.chbSaveInfo.TabIndex = 5
        Me.chbSaveInfo.Text = "Save connection info"
        '
        'txbxInitCtlg
        '
        Me.txbxInitCtlg.Location = New System.Drawing.Point(85, 153)
        Me.txbxInitCtlg.Name = "txbxInitCtlg"
        Me.txbxInitCtlg.Size = New System.Drawing.Size(179, 20)
        Me.txbxInitCtlg.TabIndex = 4
        Me.txbxInitCtlg.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 16)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Initial Catalog:"
        '
        'lblMySQL
        '
        Me.lblMySQL.BackColor = System.Drawing.SystemColors.Window
        Me.lblMySQL.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMySQL.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblMySQL.Location = New System.Drawing.Point(230, 185)
        Me.lblMySQL.Name = "lblMySQL"
        Me.lblMySQL.Size = New System.Drawing.Size(25, 8)
        Me.lblMySQL.TabIndex = 20
        Me.lblMySQL.Visible = False
        '
        'frmOpenDB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(280, 271)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMySQL, Me.txbxInitCtlg, Me.Label5, Me.chbSaveInfo, Me.btnHelp, Me.btnCancel, Me.btnOk, Me.ProgressBar4, Me.txbxConnStr, Me.Label4, Me.txbxPassword, Me.Label3, Me.txbxUserName, Me.Label2, Me.Label1, Me.GroupBox1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpenDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect to  Database"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
