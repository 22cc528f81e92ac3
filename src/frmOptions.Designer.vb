Namespace XMLConverter
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar6 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rbWrit3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbWrit2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbWrit1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbMapp3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbMapp2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rbMapp1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbMapp4 As System.Windows.Forms.RadioButton
    Friend WithEvents ProgressBar3 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chbAllowXSL As System.Windows.Forms.CheckBox
    Friend WithEvents chbAllowHdr As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rbWrit4 As System.Windows.Forms.RadioButton
    Friend WithEvents btnXSL As XMLConverter.XPButton
    Friend WithEvents btnOk As XMLConverter.XPButton
    Friend WithEvents lblWordWdth As System.Windows.Forms.Label
    Friend WithEvents lnkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents txbxWordWdth As System.Windows.Forms.TextBox
    Friend WithEvents rbWrit5 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar5 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnHelp As XMLConverter.XPButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Public WithEvents btnCancel As XMLConverter.XPButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbFastXls2 As System.Windows.Forms.RadioButton
    Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
    Friend WithEvents rbFastXls1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chbTransX As System.Windows.Forms.CheckBox
    Friend WithEvents chbEncodeLow As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents rbUTF2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbUTF1 As System.Windows.Forms.RadioButton
    Friend WithEvents ProgressBar7 As System.Windows.Forms.ProgressBar
    Friend WithEvents chbEmptyTags As System.Windows.Forms.CheckBox
    Friend WithEvents chbScenario As System.Windows.Forms.CheckBox
    Friend WithEvents txbxDelimit As System.Windows.Forms.TextBox
    Friend WithEvents chbDelimit As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar8 As System.Windows.Forms.ProgressBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lnkLabel = New System.Windows.Forms.LinkLabel
        Me.Label6 = New System.Windows.Forms.Label
        Me.ProgressBar8 = New System.Windows.Forms.ProgressBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.chbDelimit = New System.Windows.Forms.CheckBox
        Me.chbScenario = New System.Windows.Forms.CheckBox
        Me.chbEmptyTags = New System.Windows.Forms.CheckBox
        Me.ProgressBar7 = New System.Windows.Forms.ProgressBar
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.rbUTF2 = New System.Windows.Forms.RadioButton
        Me.rbUTF1 = New System.Windows.Forms.RadioButton
        Me.ProgressBar6 = New System.Windows.Forms.ProgressBar
        Me.Label4 = New System.Windows.Forms.Label
        Me.txbxDelimit = New System.Windows.Forms.TextBox
        Me.chbEncodeLow = New System.Windows.Forms.CheckBox
        Me.chbTransX = New System.Windows.Forms.CheckBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rbFastXls2 = New System.Windows.Forms.RadioButton
        Me.rbFastXls1 = New System.Windows.Forms.RadioButton
        Me.ProgressBar5 = New System.Windows.Forms.ProgressBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.txbxWordWdth = New System.Windows.Forms.TextBox
        Me.lblWordWdth = New System.Windows.Forms.Label
        Me.btnXSL = New XMLConverter.XPButton
        Me.chbAllowHdr = New System.Windows.Forms.CheckBox
        Me.btnHelp = New XMLConverter.XPButton
        Me.btnCancel = New XMLConverter.XPButton
        Me.btnOk = New XMLConverter.XPButton
        Me.ProgressBar4 = New System.Windows.Forms.ProgressBar
        Me.chbAllowXSL = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rbMapp4 = New System.Windows.Forms.RadioButton
        Me.rbMapp3 = New System.Windows.Forms.RadioButton
        Me.rbMapp2 = New System.Windows.Forms.RadioButton
        Me.rbMapp1 = New System.Windows.Forms.RadioButton
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rbWrit5 = New System.Windows.Forms.RadioButton
        Me.rbWrit4 = New System.Windows.Forms.RadioButton
        Me.rbWrit3 = New System.Windows.Forms.RadioButton
        Me.rbWrit2 = New System.Windows.Forms.RadioButton
        Me.rbWrit1 = New System.Windows.Forms.RadioButton
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgressBar3 = New System.Windows.Forms.ProgressBar
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lnkLabel, Me.Label6, Me.ProgressBar8, Me.Label5, Me.chbDelimit, Me.chbScenario, Me.chbEmptyTags, Me.ProgressBar7, Me.Panel5, Me.ProgressBar6, Me.Label4, Me.txbxDelimit, Me.chbEncodeLow, Me.chbTransX, Me.Panel4, Me.ProgressBar5, Me.Label3, Me.txbxWordWdth, Me.lblWordWdth, Me.btnXSL, Me.chbAllowHdr, Me.btnHelp, Me.btnCancel, Me.btnOk, Me.ProgressBar4, Me.chbAllowXSL, Me.Panel3, Me.ProgressBar2, Me.Label2, Me.Panel2, Me.ProgressBar1, Me.Label1})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(538, 355)
        Me.Panel1.TabIndex = 2
        '
        'lnkLabel
        '
        Me.lnkLabel.BackColor = System.Drawing.Color.LightSalmon
        Me.lnkLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lnkLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkLabel.LinkArea = New System.Windows.Forms.LinkArea(0, 60)
        Me.lnkLabel.Location = New System.Drawing.Point(97, 334)
        Me.lnkLabel.Name = "lnkLabel"
        Me.lnkLabel.Size = New System.Drawing.Size(355, 15)
        Me.lnkLabel.TabIndex = 30
        Me.lnkLabel.TabStop = True
        Me.lnkLabel.Text = " Learn more about XML Converter with command-line interface "
        Me.lnkLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Brown
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(0, 306)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(534, 45)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "If you would like to use software with no user interface, allowing you to convert" & _
            " Data Source to XML in batch mode we can offer to you our XML Converter with com" & _
            "mand-line interface.                                              Learn m" & _
            "ore about XML Converter with command-line interface "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar8
        '
        Me.ProgressBar8.Location = New System.Drawing.Point(7, 302)
        Me.ProgressBar8.Name = "ProgressBar8"
        Me.ProgressBar8.Size = New System.Drawing.Size(520, 2)
        Me.ProgressBar8.TabIndex = 28
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Location = New System.Drawing.Point(125, 230)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(145, 27)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Symbol(s)-delimiter (for Tab-delimited just insert ""Tab""):"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'chbDelimit
        '
        Me.chbDelimit.Location = New System.Drawing.Point(9, 236)
        Me.chbDelimit.Name = "chbDelimit"
        Me.chbDelimit.Size = New System.Drawing.Size(108, 14)
        Me.chbDelimit.TabIndex = 7
        Me.chbDelimit.Text = "Delimited source"
        '
        'chbScenario
        '
        Me.chbScenario.Location = New System.Drawing.Point(9, 112)
        Me.chbScenario.Name = "chbScenario"
        Me.chbScenario.Size = New System.Drawing.Size(255, 18)
        Me.chbScenario.TabIndex = 2
        Me.chbScenario.Text = "Use predefined XML transformation scenario"
        '
        'chbEmptyTags
        '
        Me.chbEmptyTags.Location = New System.Drawing.Point(319, 239)
        Me.chbEmptyTags.Name = "chbEmptyTags"
        Me.chbEmptyTags.Size = New System.Drawing.Size(183, 18)
        Me.chbEmptyTags.TabIndex = 13
        Me.chbEmptyTags.Text = "Include tags with empty values"
        '
        'ProgressBar7
        '
        Me.ProgressBar7.Location = New System.Drawing.Point(312, 12)
        Me.ProgressBar7.Name = "ProgressBar7"
        Me.ProgressBar7.Size = New System.Drawing.Size(2, 244)
        Me.ProgressBar7.TabIndex = 23
        '
        'Panel5
        '
        Me.Panel5.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbUTF2, Me.rbUTF1})
        Me.Panel5.Location = New System.Drawing.Point(310, 166)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(202, 45)
        Me.Panel5.TabIndex = 11
        '
        'rbUTF2
        '
        Me.rbUTF2.Location = New System.Drawing.Point(9, 20)
        Me.rbUTF2.Name = "rbUTF2"
        Me.rbUTF2.Size = New System.Drawing.Size(223, 28)
        Me.rbUTF2.TabIndex = 15
        Me.rbUTF2.Text = "UTF8-encoded characters as HTML codes"
        '
        'rbUTF1
        '
        Me.rbUTF1.Location = New System.Drawing.Point(9, 1)
        Me.rbUTF1.Name = "rbUTF1"
        Me.rbUTF1.Size = New System.Drawing.Size(207, 17)
        Me.rbUTF1.TabIndex = 14
        Me.rbUTF1.Text = "UTF8-encoded characters as literals"
        '
        'ProgressBar6
        '
        Me.ProgressBar6.Location = New System.Drawing.Point(446, 156)
        Me.ProgressBar6.Name = "ProgressBar6"
        Me.ProgressBar6.Size = New System.Drawing.Size(82, 2)
        Me.ProgressBar6.TabIndex = 22
        '
        'Label4
        '
        Me.Label4.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label4.Location = New System.Drawing.Point(318, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 16)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Unicode UTF-8 encoding"
        '
        'txbxDelimit
        '
        Me.txbxDelimit.Location = New System.Drawing.Point(272, 234)
        Me.txbxDelimit.Name = "txbxDelimit"
        Me.txbxDelimit.Size = New System.Drawing.Size(32, 20)
        Me.txbxDelimit.TabIndex = 8
        Me.txbxDelimit.Text = ""
        '
        'chbEncodeLow
        '
        Me.chbEncodeLow.Location = New System.Drawing.Point(319, 210)
        Me.chbEncodeLow.Name = "chbEncodeLow"
        Me.chbEncodeLow.Size = New System.Drawing.Size(185, 29)
        Me.chbEncodeLow.TabIndex = 12
        Me.chbEncodeLow.Text = "Encode special Low ASCII chars with HTML encoding"
        '
        'chbTransX
        '
        Me.chbTransX.Location = New System.Drawing.Point(160, 86)
        Me.chbTransX.Name = "chbTransX"
        Me.chbTransX.Size = New System.Drawing.Size(160, 18)
        Me.chbTransX.TabIndex = 1
        Me.chbTransX.Text = "Use TransX table settings"
        '
        'Panel4
        '
        Me.Panel4.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbFastXls2, Me.rbFastXls1})
        Me.Panel4.Location = New System.Drawing.Point(310, 107)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(184, 38)
        Me.Panel4.TabIndex = 10
        '
        'rbFastXls2
        '
        Me.rbFastXls2.Location = New System.Drawing.Point(9, 20)
        Me.rbFastXls2.Name = "rbFastXls2"
        Me.rbFastXls2.Size = New System.Drawing.Size(166, 17)
        Me.rbFastXls2.TabIndex = 15
        Me.rbFastXls2.Text = "Detailed converting mode"
        '
        'rbFastXls1
        '
        Me.rbFastXls1.Location = New System.Drawing.Point(9, 1)
        Me.rbFastXls1.Name = "rbFastXls1"
        Me.rbFastXls1.Size = New System.Drawing.Size(166, 17)
        Me.rbFastXls1.TabIndex = 14
        Me.rbFastXls1.Text = "Fast converting mode"
        '
        'ProgressBar5
        '
        Me.ProgressBar5.Location = New System.Drawing.Point(504, 99)
        Me.ProgressBar5.Name = "ProgressBar5"
        Me.ProgressBar5.Size = New System.Drawing.Size(24, 2)
        Me.ProgressBar5.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label3.Location = New System.Drawing.Point(318, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(195, 16)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Converting mode for Excel workbooks"
        '
        'txbxWordWdth
        '
        Me.txbxWordWdth.Location = New System.Drawing.Point(272, 200)
        Me.txbxWordWdth.Name = "txbxWordWdth"
        Me.txbxWordWdth.Size = New System.Drawing.Size(32, 20)
        Me.txbxWordWdth.TabIndex = 6
        Me.txbxWordWdth.Text = ""
        '
        'lblWordWdth
        '
        Me.lblWordWdth.Location = New System.Drawing.Point(8, 195)
        Me.lblWordWdth.Name = "lblWordWdth"
        Me.lblWordWdth.Size = New System.Drawing.Size(276, 27)
        Me.lblWordWdth.TabIndex = 15
        Me.lblWordWdth.Text = "Width  of  Word  document  or  text  file  in  characters for not delimited data " & _
            "source (txt,doc,csv...):"
        '
        'btnXSL
        '
        Me.btnXSL.BackColor = System.Drawing.SystemColors.Window
        Me.btnXSL.ButtonTipText = ""
        Me.btnXSL.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnXSL.Image = Nothing
        Me.btnXSL.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnXSL.Location = New System.Drawing.Point(237, 132)
        Me.btnXSL.Name = "btnXSL"
        Me.btnXSL.Size = New System.Drawing.Size(66, 24)
        Me.btnXSL.TabIndex = 4
        Me.btnXSL.Text = "XSL Setup"
        '
        'chbAllowHdr
        '
        Me.chbAllowHdr.Location = New System.Drawing.Point(9, 162)
        Me.chbAllowHdr.Name = "chbAllowHdr"
        Me.chbAllowHdr.Size = New System.Drawing.Size(298, 32)
        Me.chbAllowHdr.TabIndex = 5
        Me.chbAllowHdr.Text = "With Excel workbooks or delimited source(txt,csv...), is the first row considered " & _
            "to be the header row for XML?"
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(347, 271)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 24)
        Me.btnHelp.TabIndex = 16
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(227, 271)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = XMLConverter.XPButton.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(107, 271)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 14
        Me.btnOk.Text = "OK"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.Location = New System.Drawing.Point(8, 262)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(520, 2)
        Me.ProgressBar4.TabIndex = 8
        '
        'chbAllowXSL
        '
        Me.chbAllowXSL.Location = New System.Drawing.Point(9, 129)
        Me.chbAllowXSL.Name = "chbAllowXSL"
        Me.chbAllowXSL.Size = New System.Drawing.Size(241, 32)
        Me.chbAllowXSL.TabIndex = 3
        Me.chbAllowXSL.Text = "Would you like to accompany your XML document with a template XSL style-sheet?"
        '
        'Panel3
        '
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbMapp4, Me.rbMapp3, Me.rbMapp2, Me.rbMapp1})
        Me.Panel3.Location = New System.Drawing.Point(310, 13)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(184, 72)
        Me.Panel3.TabIndex = 9
        '
        'rbMapp4
        '
        Me.rbMapp4.Location = New System.Drawing.Point(9, 56)
        Me.rbMapp4.Name = "rbMapp4"
        Me.rbMapp4.Size = New System.Drawing.Size(166, 17)
        Me.rbMapp4.TabIndex = 9
        Me.rbMapp4.Text = "Hidden"
        '
        'rbMapp3
        '
        Me.rbMapp3.Location = New System.Drawing.Point(9, 37)
        Me.rbMapp3.Name = "rbMapp3"
        Me.rbMapp3.Size = New System.Drawing.Size(166, 17)
        Me.rbMapp3.TabIndex = 8
        Me.rbMapp3.Text = "Map out as Row Content"
        '
        'rbMapp2
        '
        Me.rbMapp2.Location = New System.Drawing.Point(9, 18)
        Me.rbMapp2.Name = "rbMapp2"
        Me.rbMapp2.Size = New System.Drawing.Size(166, 17)
        Me.rbMapp2.TabIndex = 7
        Me.rbMapp2.Text = "Map out as Attribute"
        '
        'rbMapp1
        '
        Me.rbMapp1.Location = New System.Drawing.Point(9, -1)
        Me.rbMapp1.Name = "rbMapp1"
        Me.rbMapp1.Size = New System.Drawing.Size(166, 17)
        Me.rbMapp1.TabIndex = 6
        Me.rbMapp1.Text = "Map out as Element"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(430, 6)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(98, 2)
        Me.ProgressBar2.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label2.Location = New System.Drawing.Point(318, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "XML mapping method"
        '
        'Panel2
        '
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbWrit5, Me.rbWrit4, Me.rbWrit3, Me.rbWrit2, Me.rbWrit1})
        Me.Panel2.Location = New System.Drawing.Point(2, 14)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(158, 90)
        Me.Panel2.TabIndex = 0
        '
        'rbWrit5
        '
        Me.rbWrit5.Location = New System.Drawing.Point(9, 71)
        Me.rbWrit5.Name = "rbWrit5"
        Me.rbWrit5.Size = New System.Drawing.Size(166, 17)
        Me.rbWrit5.TabIndex = 4
        Me.rbWrit5.Text = "XML with TransX Schema"
        '
        'rbWrit4
        '
        Me.rbWrit4.Location = New System.Drawing.Point(9, 54)
        Me.rbWrit4.Name = "rbWrit4"
        Me.rbWrit4.Size = New System.Drawing.Size(166, 17)
        Me.rbWrit4.TabIndex = 3
        Me.rbWrit4.Text = "XML with DTD"
        '
        'rbWrit3
        '
        Me.rbWrit3.Location = New System.Drawing.Point(9, 36)
        Me.rbWrit3.Name = "rbWrit3"
        Me.rbWrit3.Size = New System.Drawing.Size(166, 17)
        Me.rbWrit3.TabIndex = 2
        Me.rbWrit3.Text = "XML in DiffGram format"
        '
        'rbWrit2
        '
        Me.rbWrit2.Location = New System.Drawing.Point(9, 18)
        Me.rbWrit2.Name = "rbWrit2"
        Me.rbWrit2.Size = New System.Drawing.Size(166, 17)
        Me.rbWrit2.TabIndex = 1
        Me.rbWrit2.Text = "XML with Schema"
        '
        'rbWrit1
        '
        Me.rbWrit1.Location = New System.Drawing.Point(9, -1)
        Me.rbWrit1.Name = "rbWrit1"
        Me.rbWrit1.Size = New System.Drawing.Size(166, 17)
        Me.rbWrit1.TabIndex = 0
        Me.rbWrit1.Text = "XML without Schema"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(115, 6)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(193, 2)
        Me.ProgressBar1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label1.Location = New System.Drawing.Point(11, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "XML writing method"
        '
        'ProgressBar3
        '
        Me.ProgressBar3.Location = New System.Drawing.Point(8, 112)
        Me.ProgressBar3.Name = "ProgressBar3"
        Me.ProgressBar3.Size = New System.Drawing.Size(302, 2)
        Me.ProgressBar3.TabIndex = 6
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(538, 355)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ProgressBar3, Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
