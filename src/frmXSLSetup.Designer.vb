Namespace XMLConverter
Partial Class frmXSLSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlOddFClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxOddBClr As System.Windows.Forms.TextBox
    Friend WithEvents ButtonO3 As XMLConverter.XPButton
    Friend WithEvents pnlOddBClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleBClr As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As XMLConverter.XPButton
    Friend WithEvents txtbxTitleSize As System.Windows.Forms.TextBox
    Friend WithEvents txtbxOddStyle As System.Windows.Forms.TextBox
    Friend WithEvents txtbxOddSize As System.Windows.Forms.TextBox
    Friend WithEvents txtbxTitleStyle As System.Windows.Forms.TextBox
    Friend WithEvents ButtonO2 As XMLConverter.XPButton
    Friend WithEvents txtbxOddFClr As System.Windows.Forms.TextBox
    Friend WithEvents txtbxTitleFClr As System.Windows.Forms.TextBox
    Friend WithEvents ButtonO1 As XMLConverter.XPButton
    Friend WithEvents txtbxTitleFont As System.Windows.Forms.TextBox
    Friend WithEvents txtbxOddFont As System.Windows.Forms.TextBox
    Friend WithEvents pnlEvenBClr As System.Windows.Forms.Panel
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents ButtonE3 As XMLConverter.XPButton
    Friend WithEvents txtbxEvenBClr As System.Windows.Forms.TextBox
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents pnlEvenFClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxEvenStyle As System.Windows.Forms.TextBox
    Friend WithEvents txtbxEvenSize As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ButtonE2 As XMLConverter.XPButton
    Friend WithEvents txtbxEvenFClr As System.Windows.Forms.TextBox
    Friend WithEvents ButtonE1 As XMLConverter.XPButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtbxEvenFont As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar6 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pnlTitleBClr As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pnlTitleFClr As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Button1 As XMLConverter.XPButton
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents pnlBorderClr As System.Windows.Forms.Panel
    Friend WithEvents ButtonT2 As XMLConverter.XPButton
    Friend WithEvents txtbxBorderClr As System.Windows.Forms.TextBox
    Friend WithEvents pnlBgClr As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As XMLConverter.XPButton
    Friend WithEvents ProgressBar5 As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonT1 As XMLConverter.XPButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnCancel As XMLConverter.XPButton
    Friend WithEvents txtbxBgClr As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlBorderClrDrk As System.Windows.Forms.Panel
    Friend WithEvents btnOk As XMLConverter.XPButton
    Friend WithEvents ButtonT4 As XMLConverter.XPButton
    Friend WithEvents ProgressBar3 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtbxBorderClrDrk As System.Windows.Forms.TextBox
    Friend WithEvents pnlBorderClrLgt As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ButtonT3 As XMLConverter.XPButton
    Friend WithEvents txtbxBorderClrLgt As System.Windows.Forms.TextBox
    Friend WithEvents txtbxBorder As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtbxCellP As System.Windows.Forms.TextBox
    Friend WithEvents txtbxCellS As System.Windows.Forms.TextBox
    Friend WithEvents btnView As XMLConverter.XPButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chbx As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As XMLConverter.XPButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar3 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar4 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar5 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar6 = New System.Windows.Forms.ProgressBar
        Me.txtbxTitleFont = New System.Windows.Forms.TextBox
        Me.txtbxTitleFClr = New System.Windows.Forms.TextBox
        Me.txtbxTitleBClr = New System.Windows.Forms.TextBox
        Me.txtbxTitleStyle = New System.Windows.Forms.TextBox
        Me.txtbxTitleSize = New System.Windows.Forms.TextBox
        Me.txtbxOddFont = New System.Windows.Forms.TextBox
        Me.txtbxOddFClr = New System.Windows.Forms.TextBox
        Me.txtbxOddBClr = New System.Windows.Forms.TextBox
        Me.txtbxOddStyle = New System.Windows.Forms.TextBox
        Me.txtbxOddSize = New System.Windows.Forms.TextBox
        Me.txtbxEvenFont = New System.Windows.Forms.TextBox
        Me.txtbxEvenFClr = New System.Windows.Forms.TextBox
        Me.txtbxEvenBClr = New System.Windows.Forms.TextBox
        Me.txtbxEvenStyle = New System.Windows.Forms.TextBox
        Me.txtbxEvenSize = New System.Windows.Forms.TextBox
        Me.txtbxBgClr = New System.Windows.Forms.TextBox
        Me.txtbxBorderClr = New System.Windows.Forms.TextBox
        Me.txtbxBorderClrLgt = New System.Windows.Forms.TextBox
        Me.txtbxBorderClrDrk = New System.Windows.Forms.TextBox
        Me.txtbxBorder = New System.Windows.Forms.TextBox
        Me.txtbxCellP = New System.Windows.Forms.TextBox
        Me.txtbxCellS = New System.Windows.Forms.TextBox
        Me.pnlTitleFClr = New System.Windows.Forms.Panel
        Me.pnlTitleBClr = New System.Windows.Forms.Panel
        Me.pnlOddFClr = New System.Windows.Forms.Panel
        Me.pnlOddBClr = New System.Windows.Forms.Panel
        Me.pnlEvenFClr = New System.Windows.Forms.Panel
        Me.pnlEvenBClr = New System.Windows.Forms.Panel
        Me.pnlBgClr = New System.Windows.Forms.Panel
        Me.pnlBorderClr = New System.Windows.Forms.Panel
        Me.pnlBorderClrLgt = New System.Windows.Forms.Panel
        Me.pnlBorderClrDrk = New System.Windows.Forms.Panel
        Me.Button1 = New XMLConverter.XPButton
        Me.Button2 = New XMLConverter.XPButton
        Me.Button3 = New XMLConverter.XPButton
        Me.ButtonO1 = New XMLConverter.XPButton
        Me.ButtonO2 = New XMLConverter.XPButton
        Me.ButtonO3 = New XMLConverter.XPButton
        Me.ButtonE1 = New XMLConverter.XPButton
        Me.ButtonE2 = New XMLConverter.XPButton
        Me.ButtonE3 = New XMLConverter.XPButton
        Me.ButtonT1 = New XMLConverter.XPButton
        Me.ButtonT2 = New XMLConverter.XPButton
        Me.ButtonT3 = New XMLConverter.XPButton
        Me.ButtonT4 = New XMLConverter.XPButton
        Me.btnOk = New XMLConverter.XPButton
        Me.btnCancel = New XMLConverter.XPButton
        Me.btnHelp = New XMLConverter.XPButton
        Me.btnView = New XMLConverter.XPButton
        Me.chbx = New System.Windows.Forms.CheckBox
        Me.dlgColor = New System.Windows.Forms.ColorDialog
        Me.dlgFont = New System.Windows.Forms.FontDialog
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button1, Me.Button2, Me.Button3, Me.ButtonO1, Me.ButtonO2, Me.ButtonO3, Me.ButtonE1, Me.ButtonE2, Me.ButtonE3, Me.ButtonT1, Me.ButtonT2, Me.ButtonT3, Me.ButtonT4, Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.Label6, Me.Label7, Me.Label8, Me.Label9, Me.Label10, Me.Label11, Me.Label12, Me.Label13, Me.Label14, Me.Label15, Me.Label16, Me.Label17, Me.Label18, Me.Label19, Me.Label20, Me.Label21, Me.Label22, Me.Label23, Me.Label24, Me.Label25, Me.Label26, Me.ProgressBar1, Me.ProgressBar2, Me.ProgressBar3, Me.ProgressBar4, Me.ProgressBar5, Me.ProgressBar6, Me.txtbxTitleFont, Me.txtbxTitleFClr, Me.txtbxTitleBClr, Me.txtbxTitleStyle, Me.txtbxTitleSize, Me.txtbxOddFont, Me.txtbxOddFClr, Me.txtbxOddBClr, Me.txtbxOddStyle, Me.txtbxOddSize, Me.txtbxEvenFont, Me.txtbxEvenFClr, Me.txtbxEvenBClr, Me.txtbxEvenStyle, Me.txtbxEvenSize, Me.txtbxBgClr, Me.txtbxBorderClr, Me.txtbxBorderClrLgt, Me.txtbxBorderClrDrk, Me.txtbxBorder, Me.txtbxCellP, Me.txtbxCellS, Me.pnlTitleFClr, Me.pnlTitleBClr, Me.pnlOddFClr, Me.pnlOddBClr, Me.pnlEvenFClr, Me.pnlEvenBClr, Me.pnlBgClr, Me.pnlBorderClr, Me.pnlBorderClrLgt, Me.pnlBorderClrDrk, Me.chbx, Me.btnOk, Me.btnCancel, Me.btnHelp, Me.btnView})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(564, 386)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Title row"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(98, 10)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(176, 2)
        Me.ProgressBar1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Font:"
        '
        'txtbxTitleFont
        '
        Me.txtbxTitleFont.Location = New System.Drawing.Point(98, 24)
        Me.txtbxTitleFont.Name = "txtbxTitleFont"
        Me.txtbxTitleFont.Size = New System.Drawing.Size(118, 20)
        Me.txtbxTitleFont.TabIndex = 4
        Me.txtbxTitleFont.Text = ""
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Window
        Me.Button1.ButtonTipText = "Choose a font"
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button1.Image = Nothing
        Me.Button1.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.Button1.Location = New System.Drawing.Point(240, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(32, 24)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "..."
        Me.Button1.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Fore colour:"
        '
        'txtbxTitleFClr
        '
        Me.txtbxTitleFClr.Location = New System.Drawing.Point(98, 48)
        Me.txtbxTitleFClr.Name = "txtbxTitleFClr"
        Me.txtbxTitleFClr.Size = New System.Drawing.Size(118, 20)
        Me.txtbxTitleFClr.TabIndex = 7
        Me.txtbxTitleFClr.Text = ""
        '
        'pnlTitleFClr
        '
        Me.pnlTitleFClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTitleFClr.Location = New System.Drawing.Point(220, 50)
        Me.pnlTitleFClr.Name = "pnlTitleFClr"
        Me.pnlTitleFClr.Size = New System.Drawing.Size(16, 16)
        Me.pnlTitleFClr.TabIndex = 8
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Window
        Me.Button2.ButtonTipText = "Choose a colour"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button2.Image = Nothing
        Me.Button2.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.Button2.Location = New System.Drawing.Point(240, 48)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(32, 24)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "..."
        Me.Button2.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Back colour:"
        '
        'txtbxTitleBClr
        '
        Me.txtbxTitleBClr.Location = New System.Drawing.Point(98, 72)
        Me.txtbxTitleBClr.Name = "txtbxTitleBClr"
        Me.txtbxTitleBClr.Size = New System.Drawing.Size(118, 20)
        Me.txtbxTitleBClr.TabIndex = 11
        Me.txtbxTitleBClr.Text = ""
        '
        'pnlTitleBClr
        '
        Me.pnlTitleBClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTitleBClr.Location = New System.Drawing.Point(220, 74)
        Me.pnlTitleBClr.Name = "pnlTitleBClr"
        Me.pnlTitleBClr.Size = New System.Drawing.Size(16, 16)
        Me.pnlTitleBClr.TabIndex = 12
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Window
        Me.Button3.ButtonTipText = "Choose a colour"
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button3.Image = Nothing
        Me.Button3.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.Button3.Location = New System.Drawing.Point(240, 72)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 24)
        Me.Button3.TabIndex = 13
        Me.Button3.Text = "..."
        Me.Button3.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Font style:"
        '
        'txtbxTitleStyle
        '
        Me.txtbxTitleStyle.Location = New System.Drawing.Point(98, 96)
        Me.txtbxTitleStyle.Name = "txtbxTitleStyle"
        Me.txtbxTitleStyle.Size = New System.Drawing.Size(118, 20)
        Me.txtbxTitleStyle.TabIndex = 15
        Me.txtbxTitleStyle.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Font size (pt):"
        '
        'txtbxTitleSize
        '
        Me.txtbxTitleSize.Location = New System.Drawing.Point(98, 120)
        Me.txtbxTitleSize.Name = "txtbxTitleSize"
        Me.txtbxTitleSize.Size = New System.Drawing.Size(118, 20)
        Me.txtbxTitleSize.TabIndex = 17
        Me.txtbxTitleSize.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 148)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 16)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Odd rows"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(98, 154)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(176, 2)
        Me.ProgressBar2.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 171)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 16)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Font:"
        '
        'txtbxOddFont
        '
        Me.txtbxOddFont.Location = New System.Drawing.Point(98, 168)
        Me.txtbxOddFont.Name = "txtbxOddFont"
        Me.txtbxOddFont.Size = New System.Drawing.Size(118, 20)
        Me.txtbxOddFont.TabIndex = 21
        Me.txtbxOddFont.Text = ""
        '
        'ButtonO1
        '
        Me.ButtonO1.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonO1.ButtonTipText = "Choose a font"
        Me.ButtonO1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonO1.Image = Nothing
        Me.ButtonO1.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonO1.Location = New System.Drawing.Point(240, 168)
        Me.ButtonO1.Name = "ButtonO1"
        Me.ButtonO1.Size = New System.Drawing.Size(32, 24)
        Me.ButtonO1.TabIndex = 22
        Me.ButtonO1.Text = "..."
        Me.ButtonO1.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 195)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Fore colour:"
        '
        'txtbxOddFClr
        '
        Me.txtbxOddFClr.Location = New System.Drawing.Point(98, 192)
        Me.txtbxOddFClr.Name = "txtbxOddFClr"
        Me.txtbxOddFClr.Size = New System.Drawing.Size(118, 20)
        Me.txtbxOddFClr.TabIndex = 24
        Me.txtbxOddFClr.Text = ""
        '
        'pnlOddFClr
        '
        Me.pnlOddFClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOddFClr.Location = New System.Drawing.Point(220, 194)
        Me.pnlOddFClr.Name = "pnlOddFClr"
        Me.pnlOddFClr.Size = New System.Drawing.Size(16, 16)
        Me.pnlOddFClr.TabIndex = 25
        '
        'ButtonO2
        '
        Me.ButtonO2.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonO2.ButtonTipText = "Choose a colour"
        Me.ButtonO2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonO2.Image = Nothing
        Me.ButtonO2.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonO2.Location = New System.Drawing.Point(240, 192)
        Me.ButtonO2.Name = "ButtonO2"
        Me.ButtonO2.Size = New System.Drawing.Size(32, 24)
        Me.ButtonO2.TabIndex = 26
        Me.ButtonO2.Text = "..."
        Me.ButtonO2.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 219)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 16)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Back colour:"
        '
        'txtbxOddBClr
        '
        Me.txtbxOddBClr.Location = New System.Drawing.Point(98, 216)
        Me.txtbxOddBClr.Name = "txtbxOddBClr"
        Me.txtbxOddBClr.Size = New System.Drawing.Size(118, 20)
        Me.txtbxOddBClr.TabIndex = 28
        Me.txtbxOddBClr.Text = ""
        '
        'pnlOddBClr
        '
        Me.pnlOddBClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOddBClr.Location = New System.Drawing.Point(220, 218)
        Me.pnlOddBClr.Name = "pnlOddBClr"
        Me.pnlOddBClr.Size = New System.Drawing.Size(16, 16)
        Me.pnlOddBClr.TabIndex = 29
        '
        'ButtonO3
        '
        Me.ButtonO3.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonO3.ButtonTipText = "Choose a colour"
        Me.ButtonO3.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonO3.Image = Nothing
        Me.ButtonO3.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonO3.Location = New System.Drawing.Point(240, 216)
        Me.ButtonO3.Name = "ButtonO3"
        Me.ButtonO3.Size = New System.Drawing.Size(32, 24)
        Me.ButtonO3.TabIndex = 30
        Me.ButtonO3.Text = "..."
        Me.ButtonO3.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 243)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Font style:"
        '
        'txtbxOddStyle
        '
        Me.txtbxOddStyle.Location = New System.Drawing.Point(98, 240)
        Me.txtbxOddStyle.Name = "txtbxOddStyle"
        Me.txtbxOddStyle.Size = New System.Drawing.Size(118, 20)
        Me.txtbxOddStyle.TabIndex = 32
        Me.txtbxOddStyle.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 267)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 16)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "Font size (pt):"
        '
        'txtbxOddSize
        '
        Me.txtbxOddSize.Location = New System.Drawing.Point(98, 264)
        Me.txtbxOddSize.Name = "txtbxOddSize"
        Me.txtbxOddSize.Size = New System.Drawing.Size(118, 20)
        Me.txtbxOddSize.TabIndex = 34
        Me.txtbxOddSize.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(288, 4)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 16)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "Even rows"
        '
        'ProgressBar3
        '
        Me.ProgressBar3.Location = New System.Drawing.Point(378, 10)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(176, 2)
        Me.ProgressBar3.TabIndex = 36
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(288, 27)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 16)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "Font:"
        '
        'txtbxEvenFont
        '
        Me.txtbxEvenFont.Location = New System.Drawing.Point(378, 24)
        Me.txtbxEvenFont.Name = "txtbxEvenFont"
        Me.txtbxEvenFont.Size = New System.Drawing.Size(118, 20)
        Me.txtbxEvenFont.TabIndex = 38
        Me.txtbxEvenFont.Text = ""
        '
        'ButtonE1
        '
        Me.ButtonE1.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonE1.ButtonTipText = "Choose a font"
        Me.ButtonE1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonE1.Image = Nothing
        Me.ButtonE1.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonE1.Location = New System.Drawing.Point(520, 24)
        Me.ButtonE1.Name = "ButtonE1"
        Me.ButtonE1.Size = New System.Drawing.Size(32, 24)
        Me.ButtonE1.TabIndex = 39
        Me.ButtonE1.Text = "..."
        Me.ButtonE1.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(288, 51)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 16)
        Me.Label15.TabIndex = 40
        Me.Label15.Text = "Fore colour:"
        '
        'txtbxEvenFClr
        '
        Me.txtbxEvenFClr.Location = New System.Drawing.Point(378, 48)
        Me.txtbxEvenFClr.Name = "txtbxEvenFClr"
        Me.txtbxEvenFClr.Size = New System.Drawing.Size(118, 20)
        Me.txtbxEvenFClr.TabIndex = 41
        Me.txtbxEvenFClr.Text = ""
        '
        'pnlEvenFClr
        '
        Me.pnlEvenFClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEvenFClr.Location = New System.Drawing.Point(500, 50)
        Me.pnlEvenFClr.Name = "pnlEvenFClr"
        Me.pnlEvenFClr.Size = New System.Drawing.Size(16, 16)
        Me.pnlEvenFClr.TabIndex = 42
        '
        'ButtonE2
        '
        Me.ButtonE2.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonE2.ButtonTipText = "Choose a colour"
        Me.ButtonE2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonE2.Image = Nothing
        Me.ButtonE2.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonE2.Location = New System.Drawing.Point(520, 48)
        Me.ButtonE2.Name = "ButtonE2"
        Me.ButtonE2.Size = New System.Drawing.Size(32, 24)
        Me.ButtonE2.TabIndex = 43
        Me.ButtonE2.Text = "..."
        Me.ButtonE2.Visible = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(288, 75)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 16)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "Back colour:"
        '
        'txtbxEvenBClr
        '
        Me.txtbxEvenBClr.Location = New System.Drawing.Point(378, 72)
        Me.txtbxEvenBClr.Name = "txtbxEvenBClr"
        Me.txtbxEvenBClr.Size = New System.Drawing.Size(118, 20)
        Me.txtbxEvenBClr.TabIndex = 45
        Me.txtbxEvenBClr.Text = ""
        '
        'pnlEvenBClr
        '
        Me.pnlEvenBClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEvenBClr.Location = New System.Drawing.Point(500, 74)
        Me.pnlEvenBClr.Name = "pnlEvenBClr"
        Me.pnlEvenBClr.Size = New System.Drawing.Size(16, 16)
        Me.pnlEvenBClr.TabIndex = 46
        '
        'ButtonE3
        '
        Me.ButtonE3.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonE3.ButtonTipText = "Choose a colour"
        Me.ButtonE3.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonE3.Image = Nothing
        Me.ButtonE3.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonE3.Location = New System.Drawing.Point(520, 72)
        Me.ButtonE3.Name = "ButtonE3"
        Me.ButtonE3.Size = New System.Drawing.Size(32, 24)
        Me.ButtonE3.TabIndex = 47
        Me.ButtonE3.Text = "..."
        Me.ButtonE3.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(288, 99)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 16)
        Me.Label17.TabIndex = 48
        Me.Label17.Text = "Font style:"
        '
        'txtbxEvenStyle
        '
        Me.txtbxEvenStyle.Location = New System.Drawing.Point(378, 96)
        Me.txtbxEvenStyle.Name = "txtbxEvenStyle"
        Me.txtbxEvenStyle.Size = New System.Drawing.Size(118, 20)
        Me.txtbxEvenStyle.TabIndex = 49
        Me.txtbxEvenStyle.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(288, 123)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 16)
        Me.Label18.TabIndex = 50
        Me.Label18.Text = "Font size (pt):"
        '
        'txtbxEvenSize
        '
        Me.txtbxEvenSize.Location = New System.Drawing.Point(378, 120)
        Me.txtbxEvenSize.Name = "txtbxEvenSize"
        Me.txtbxEvenSize.Size = New System.Drawing.Size(118, 20)
        Me.txtbxEvenSize.TabIndex = 51
        Me.txtbxEvenSize.Text = ""
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(288, 148)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 16)
        Me.Label19.TabIndex = 52
        Me.Label19.Text = "Table"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.Location = New System.Drawing.Point(378, 154)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(176, 2)
        Me.ProgressBar4.TabIndex = 53
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(288, 171)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 16)
        Me.Label20.TabIndex = 54
        Me.Label20.Text = "Background:"
        '
        'txtbxBgClr
        '
        Me.txtbxBgClr.Location = New System.Drawing.Point(378, 168)
        Me.txtbxBgClr.Name = "txtbxBgClr"
        Me.txtbxBgClr.Size = New System.Drawing.Size(118, 20)
        Me.txtbxBgClr.TabIndex = 55
        Me.txtbxBgClr.Text = ""
        '
        'pnlBgClr
        '
        Me.pnlBgClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBgClr.Location = New System.Drawing.Point(500, 170)
        Me.pnlBgClr.Name = "pnlBgClr"
        Me.pnlBgClr.Size = New System.Drawing.Size(16, 16)
        Me.pnlBgClr.TabIndex = 56
        '
        'ButtonT1
        '
        Me.ButtonT1.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonT1.ButtonTipText = "Choose a colour"
        Me.ButtonT1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonT1.Image = Nothing
        Me.ButtonT1.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonT1.Location = New System.Drawing.Point(520, 168)
        Me.ButtonT1.Name = "ButtonT1"
        Me.ButtonT1.Size = New System.Drawing.Size(32, 24)
        Me.ButtonT1.TabIndex = 57
        Me.ButtonT1.Text = "..."
        Me.ButtonT1.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(288, 195)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(88, 16)
        Me.Label21.TabIndex = 58
        Me.Label21.Text = "Border colour:"
        '
        'txtbxBorderClr
        '
        Me.txtbxBorderClr.Location = New System.Drawing.Point(378, 192)
        Me.txtbxBorderClr.Name = "txtbxBorderClr"
        Me.txtbxBorderClr.Size = New System.Drawing.Size(118, 20)
        Me.txtbxBorderClr.TabIndex = 59
        Me.txtbxBorderClr.Text = ""
        '
        'pnlBorderClr
        '
        Me.pnlBorderClr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBorderClr.Location = New System.Drawing.Point(500, 194)
        Me.pnlBorderClr.Name = "pnlBorderClr"
        Me.pnlBorderClr.Size = New System.Drawing.Size(16, 16)
        Me.pnlBorderClr.TabIndex = 60
        '
        'ButtonT2
        '
        Me.ButtonT2.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonT2.ButtonTipText = "Choose a colour"
        Me.ButtonT2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonT2.Image = Nothing
        Me.ButtonT2.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonT2.Location = New System.Drawing.Point(520, 192)
        Me.ButtonT2.Name = "ButtonT2"
        Me.ButtonT2.Size = New System.Drawing.Size(32, 24)
        Me.ButtonT2.TabIndex = 61
        Me.ButtonT2.Text = "..."
        Me.ButtonT2.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(288, 219)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(88, 16)
        Me.Label22.TabIndex = 62
        Me.Label22.Text = "Border light:"
        '
        'txtbxBorderClrLgt
        '
        Me.txtbxBorderClrLgt.Location = New System.Drawing.Point(378, 216)
        Me.txtbxBorderClrLgt.Name = "txtbxBorderClrLgt"
        Me.txtbxBorderClrLgt.Size = New System.Drawing.Size(118, 20)
        Me.txtbxBorderClrLgt.TabIndex = 63
        Me.txtbxBorderClrLgt.Text = ""
        '
        'pnlBorderClrLgt
        '
        Me.pnlBorderClrLgt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBorderClrLgt.Location = New System.Drawing.Point(500, 218)
        Me.pnlBorderClrLgt.Name = "pnlBorderClrLgt"
        Me.pnlBorderClrLgt.Size = New System.Drawing.Size(16, 16)
        Me.pnlBorderClrLgt.TabIndex = 64
        '
        'ButtonT3
        '
        Me.ButtonT3.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonT3.ButtonTipText = "Choose a colour"
        Me.ButtonT3.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonT3.Image = Nothing
        Me.ButtonT3.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonT3.Location = New System.Drawing.Point(520, 216)
        Me.ButtonT3.Name = "ButtonT3"
        Me.ButtonT3.Size = New System.Drawing.Size(32, 24)
        Me.ButtonT3.TabIndex = 65
        Me.ButtonT3.Text = "..."
        Me.ButtonT3.Visible = False
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(288, 243)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(88, 16)
        Me.Label23.TabIndex = 66
        Me.Label23.Text = "Border dark:"
        '
        'txtbxBorderClrDrk
        '
        Me.txtbxBorderClrDrk.Location = New System.Drawing.Point(378, 240)
        Me.txtbxBorderClrDrk.Name = "txtbxBorderClrDrk"
        Me.txtbxBorderClrDrk.Size = New System.Drawing.Size(118, 20)
        Me.txtbxBorderClrDrk.TabIndex = 67
        Me.txtbxBorderClrDrk.Text = ""
        '
        'pnlBorderClrDrk
        '
        Me.pnlBorderClrDrk.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBorderClrDrk.Location = New System.Drawing.Point(500, 242)
        Me.pnlBorderClrDrk.Name = "pnlBorderClrDrk"
        Me.pnlBorderClrDrk.Size = New System.Drawing.Size(16, 16)
        Me.pnlBorderClrDrk.TabIndex = 68
        '
        'ButtonT4
        '
        Me.ButtonT4.BackColor = System.Drawing.SystemColors.Window
        Me.ButtonT4.ButtonTipText = "Choose a colour"
        Me.ButtonT4.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonT4.Image = Nothing
        Me.ButtonT4.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.ButtonT4.Location = New System.Drawing.Point(520, 240)
        Me.ButtonT4.Name = "ButtonT4"
        Me.ButtonT4.Size = New System.Drawing.Size(32, 24)
        Me.ButtonT4.TabIndex = 69
        Me.ButtonT4.Text = "..."
        Me.ButtonT4.Visible = False
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(288, 267)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(88, 16)
        Me.Label24.TabIndex = 70
        Me.Label24.Text = "Border width:"
        '
        'txtbxBorder
        '
        Me.txtbxBorder.Location = New System.Drawing.Point(378, 264)
        Me.txtbxBorder.Name = "txtbxBorder"
        Me.txtbxBorder.Size = New System.Drawing.Size(118, 20)
        Me.txtbxBorder.TabIndex = 71
        Me.txtbxBorder.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(288, 291)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(88, 16)
        Me.Label25.TabIndex = 72
        Me.Label25.Text = "Cell padding:"
        '
        'txtbxCellP
        '
        Me.txtbxCellP.Location = New System.Drawing.Point(378, 288)
        Me.txtbxCellP.Name = "txtbxCellP"
        Me.txtbxCellP.Size = New System.Drawing.Size(118, 20)
        Me.txtbxCellP.TabIndex = 73
        Me.txtbxCellP.Text = ""
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(288, 315)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 16)
        Me.Label26.TabIndex = 74
        Me.Label26.Text = "Cell spacing:"
        '
        'txtbxCellS
        '
        Me.txtbxCellS.Location = New System.Drawing.Point(378, 312)
        Me.txtbxCellS.Name = "txtbxCellS"
        Me.txtbxCellS.Size = New System.Drawing.Size(118, 20)
        Me.txtbxCellS.TabIndex = 75
        Me.txtbxCellS.Text = ""
        '
        'ProgressBar6
        '
        Me.ProgressBar6.Location = New System.Drawing.Point(278, 12)
        Me.ProgressBar6.Name = "ProgressBar6"
        Me.ProgressBar6.Size = New System.Drawing.Size(2, 322)
        Me.ProgressBar6.TabIndex = 76
        '
        'chbx
        '
        Me.chbx.Location = New System.Drawing.Point(8, 296)
        Me.chbx.Name = "chbx"
        Me.chbx.Size = New System.Drawing.Size(262, 32)
        Me.chbx.TabIndex = 77
        Me.chbx.Text = "Turn character codes such as _x0020_ in values back into the characters"
        '
        'ProgressBar5
        '
        Me.ProgressBar5.Location = New System.Drawing.Point(8, 342)
        Me.ProgressBar5.Name = "ProgressBar5"
        Me.ProgressBar5.Size = New System.Drawing.Size(544, 2)
        Me.ProgressBar5.TabIndex = 78
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(90, 352)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 79
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(190, 352)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 80
        Me.btnCancel.Text = "Cancel"
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(290, 352)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 24)
        Me.btnHelp.TabIndex = 81
        Me.btnHelp.Text = "Help"
        '
        'btnView
        '
        Me.btnView.BackColor = System.Drawing.SystemColors.Window
        Me.btnView.ButtonTipText = ""
        Me.btnView.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnView.Image = Nothing
        Me.btnView.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnView.Location = New System.Drawing.Point(390, 352)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(80, 24)
        Me.btnView.TabIndex = 82
        Me.btnView.Text = "View sample"
        '
        'dlgFont
        '
        Me.dlgFont.ShowColor = False
        '
        'frmXSLSetup
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(564, 386)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXSLSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XSL Setup"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
