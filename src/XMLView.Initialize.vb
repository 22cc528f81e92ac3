Imports System.ComponentModel, System.Data, System.IO, System.Resources, SHDocVw, System.Windows.Forms, System.Xml

Imports System.Configuration, System.Security, System.Security.Permissions, System.Text

Namespace XMLConverter
Partial Public Class XMLView

    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Blank placeholder art for every toolbar image: a 1x1 GIF without a colour table, so all of
    ''' its bytes are below 128 and survive StringImage's trip through Encoding.Default.
    ''' </summary>
    Private Shared ReadOnly BlankGif As String = "GIF89a" & ChrW(1) & ChrW(0) & ChrW(1) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0) & _
        "," & New String(ChrW(0), 4) & ChrW(1) & ChrW(0) & ChrW(1) & ChrW(0) & ChrW(0) & ChrW(2) & ChrW(2) & ChrW(68) & ChrW(1) & ChrW(0) & ";"

    Public Sub New()
        MyBase.New()
        ' These fields must be filled before InitializeComponent, which passes several of them to
        ' StringImage for the toolbar images; moving this below it hands StringImage unset fields.
        gif = BlankGif : gifE = BlankGif : gif1625 = BlankGif : gif1622 = BlankGif : gif776 = BlankGif
        gif0 = BlankGif : gif1 = BlankGif : gif11 = BlankGif : gif10 = BlankGif : gif2 = BlankGif : gif20 = BlankGif : gif21 = BlankGif
        gif3 = BlankGif : gif30 = BlankGif : gif31 = BlankGif : gif4 = BlankGif : gif40 = BlankGif : gif41 = BlankGif
        gifCut = BlankGif : gifCut0 = BlankGif : gifCut1 = BlankGif : gifCopy = BlankGif : gifCopy0 = BlankGif : gifCopy1 = BlankGif
        gifPaste = BlankGif : gifPaste0 = BlankGif : gifPaste1 = BlankGif : gifUndo = BlankGif : gifUndo0 = BlankGif : gifUndo1 = BlankGif
        gifFind = BlankGif : gifFind0 = BlankGif : gifFind1 = BlankGif : gifReplace = BlankGif : gifReplace0 = BlankGif : gifReplace1 = BlankGif
        gifFont = BlankGif : gifFont0 = BlankGif : gifFont1 = BlankGif
        InitializeComponent()
        Me.XMLTrVw = New XMLConverter.DBTreeView
        ' Both are built after InitializeComponent, since the next steps read MenuItemEdit and
        ' rchTextBox, which it creates.
        Me.menuEdit = New System.Windows.Forms.ContextMenu
        ' The script box's context menu holds the Edit menu's items.
        Me.menuEdit.MergeMenu(Me.MenuItemEdit)
        Me.rchTextBox.ContextMenu = Me.menuEdit
        ' The width saved by XMLView_Disposed is read back here; with nothing stored, the default
        ' "0" gives 0, and Me_Resize then draws the tree at zero width. Stored text that is not
        ' numeric makes CInt throw.
        pnlLWidth = CInt(GetSetting("XMLView", "Positions", "pnlLWidth", "0"))
        ' The handlers are attached in code after pnlLWidth is set, so no resize during
        ' InitializeComponent reaches Me_Resize and the first layout uses the stored width.
        AddHandler Me.Resize, AddressOf Me_Resize
        AddHandler Me.Disposed, AddressOf XMLView_Disposed
    End Sub

    Private Sub XMLView_Disposed(ByVal sender As System.Object, _
    ByVal e As System.EventArgs)
        ' Stores the left panel width as text under the XMLView/Positions settings key, so a later
        ' session can restore it.
        SaveSetting("XMLView", "Positions", "pnlLWidth", CStr(pnlLWidth))
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not from the finalizer.
        If disposing Then
            ' components stays Nothing unless something assigns it, so it is checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs on both paths, whether called explicitly or from the finalizer.
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(XMLView))
        Me.BtnTips = New System.Windows.Forms.ToolTip
        Me.tvSchema = New System.Windows.Forms.TreeView
        Me.TabXML = New System.Windows.Forms.TabControl
        Me.Tab1 = New System.Windows.Forms.TabPage
        Me.Tab2 = New System.Windows.Forms.TabPage
        Me.Tab3 = New System.Windows.Forms.TabPage
        Me.Tab4 = New System.Windows.Forms.TabPage
        Me.pnlTabXML = New System.Windows.Forms.Panel
        Me.btnValidate = New XMLConverter.XPButton
        Me.btnListMbrs = New System.Windows.Forms.PictureBox
        Me.btnComplTag = New System.Windows.Forms.PictureBox
        Me.btnDecrIntd = New System.Windows.Forms.PictureBox
        Me.btnIncrIntd = New System.Windows.Forms.PictureBox
        Me.btnCut = New System.Windows.Forms.PictureBox
        Me.btnCopy = New System.Windows.Forms.PictureBox
        Me.btnPaste = New System.Windows.Forms.PictureBox
        Me.btnUndo = New System.Windows.Forms.PictureBox
        Me.btnFind = New System.Windows.Forms.PictureBox
        Me.btnReplace = New System.Windows.Forms.PictureBox
        Me.btnFont = New System.Windows.Forms.PictureBox
        Me.lblColNumber = New System.Windows.Forms.Label
        Me.lblLineNumber = New System.Windows.Forms.Label
        Me.lblAscii = New System.Windows.Forms.Label
        Me.rchTextBox = New XMLConverter.RSRichTextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DGXML = New System.Windows.Forms.DataGrid
        Me.spltrCenter = New System.Windows.Forms.PictureBox
        Me.lstbxHints = New System.Windows.Forms.ListBox
        Me.Seprtr1 = New System.Windows.Forms.ProgressBar
        Me.Seprtr2 = New System.Windows.Forms.ProgressBar
        Me.Seprtr3 = New System.Windows.Forms.ProgressBar
        Me.MenuItemEdit = New System.Windows.Forms.MenuItem
        Me.MenuEditUndo = New System.Windows.Forms.MenuItem
        Me.MenuEdit_1 = New System.Windows.Forms.MenuItem
        Me.MenuEditCut = New System.Windows.Forms.MenuItem
        Me.MenuEditCopy = New System.Windows.Forms.MenuItem
        Me.MenuEditPaste = New System.Windows.Forms.MenuItem
        Me.MenuEdit_2 = New System.Windows.Forms.MenuItem
        Me.MenuEditFind = New System.Windows.Forms.MenuItem
        Me.MenuEditFindNext = New System.Windows.Forms.MenuItem
        Me.MenuEditReplace = New System.Windows.Forms.MenuItem
        Me.MenuEdit_3 = New System.Windows.Forms.MenuItem
        Me.MenuEditFont = New System.Windows.Forms.MenuItem
        Me.MenuEdit_4 = New System.Windows.Forms.MenuItem
        Me.MenuEditSelectAll = New System.Windows.Forms.MenuItem
        Me.MenuEdit_5 = New System.Windows.Forms.MenuItem
        Me.MenuEditValidate = New System.Windows.Forms.MenuItem
        Me.dlgFont = New System.Windows.Forms.FontDialog
        Me.IEXMLBrowser = New AxSHDocVw.AxWebBrowser
        Me.TabXML.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.Tab2.SuspendLayout()
        Me.Tab3.SuspendLayout()
        Me.Tab4.SuspendLayout()
        Me.pnlTabXML.SuspendLayout()
        CType(Me.DGXML, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IEXMLBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tvSchema
        '
        Me.tvSchema.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvSchema.ImageIndex = -1
        Me.tvSchema.Name = "tvSchema"
        Me.tvSchema.SelectedImageIndex = -1
        Me.tvSchema.Size = New System.Drawing.Size(208, 340)
        Me.tvSchema.TabIndex = 0
        '
        'TabXML
        '
        Me.TabXML.Controls.AddRange(New System.Windows.Forms.Control() {Me.Tab1, Me.Tab2, Me.Tab3, Me.Tab4})
        Me.TabXML.Dock = System.Windows.Forms.DockStyle.Right
        Me.TabXML.Location = New System.Drawing.Point(216, 0)
        Me.TabXML.Name = "TabXML"
        Me.TabXML.SelectedIndex = 0
        Me.TabXML.Size = New System.Drawing.Size(312, 340)
        Me.TabXML.ItemSize = New System.Drawing.Size(20, 13)
        Me.TabXML.Padding = New System.Drawing.Point(20, 2)
        Me.TabXML.TabIndex = 4
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.IEXMLBrowser)
        Me.Tab1.Location = New System.Drawing.Point(4, 22)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Size = New System.Drawing.Size(304, 314)
        Me.Tab1.TabIndex = 0
        Me.Tab1.Text = "View"
        '
        'Tab2
        '
        Me.Tab2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Seprtr1, Me.Seprtr2, Me.Seprtr3, Me.btnFont, Me.btnReplace, Me.btnFind, Me.btnIncrIntd, Me.btnDecrIntd, Me.btnComplTag, Me.btnListMbrs, Me.btnUndo, Me.btnPaste, Me.btnCopy, Me.btnCut, Me.lstbxHints, Me.pnlTabXML, Me.rchTextBox})
        Me.Tab2.Location = New System.Drawing.Point(4, 22)
        Me.Tab2.Name = "Tab2"
        Me.Tab2.Size = New System.Drawing.Size(304, 314)
        Me.Tab2.TabIndex = 1
        Me.Tab2.Text = "Script"
        '
        'Tab3
        '
        Me.Tab3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.Tab3.Location = New System.Drawing.Point(4, 22)
        Me.Tab3.Name = "Tab3"
        Me.Tab3.Size = New System.Drawing.Size(304, 314)
        Me.Tab3.TabIndex = 2
        Me.Tab3.Text = "Tree"
        '
        'Tab4
        '
        Me.Tab4.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGXML})
        Me.Tab4.Location = New System.Drawing.Point(4, 22)
        Me.Tab4.Name = "Tab4"
        Me.Tab4.Size = New System.Drawing.Size(304, 314)
        Me.Tab4.TabIndex = 3
        Me.Tab4.Text = "Grid"
        '
        'pnlTabXML
        '
        Me.pnlTabXML.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTabXML.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnValidate, Me.lblAscii, Me.lblColNumber, Me.lblLineNumber})
        Me.pnlTabXML.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTabXML.Location = New System.Drawing.Point(0, 294)
        Me.pnlTabXML.Name = "pnlTabXML"
        Me.pnlTabXML.Size = New System.Drawing.Size(304, 24)
        Me.pnlTabXML.TabIndex = 5
        '
        'BtnTips
        '
        Me.BtnTips.InitialDelay = 0
        '
        'btnValidate
        '
        Me.btnValidate.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnValidate.Location = New System.Drawing.Point(228, 0)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(80, 20)
        Me.btnValidate.TabIndex = 7
        Me.btnValidate.Image = StringImage(gif0)
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.Enabled = False
        Me.BtnTips.SetToolTip(Me.btnValidate, "Validate XML")
        '
        'btnListMbrs
        '
        Me.btnListMbrs.Location = New System.Drawing.Point(108, 0)
        Me.btnListMbrs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnListMbrs.Name = "btnListMbrs"
        Me.btnListMbrs.Size = New System.Drawing.Size(25, 25)
        Me.btnListMbrs.TabIndex = 6
        Me.btnListMbrs.Image = StringImage(gif10)
        Me.BtnTips.SetToolTip(Me.btnListMbrs, "List Members")
        '
        'btnComplTag
        '
        Me.btnComplTag.Location = New System.Drawing.Point(133, 0)
        Me.btnComplTag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnComplTag.Name = "btnComplTag"
        Me.btnComplTag.Size = New System.Drawing.Size(25, 25)
        Me.btnComplTag.TabIndex = 5
        Me.btnComplTag.Image = StringImage(gif20)
        Me.BtnTips.SetToolTip(Me.btnComplTag, "Complete Tag")
        '
        'btnDecrIntd
        '
        Me.btnDecrIntd.Location = New System.Drawing.Point(158, 0)
        Me.btnDecrIntd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnDecrIntd.Name = "btnDecrIntd"
        Me.btnDecrIntd.Size = New System.Drawing.Size(25, 25)
        Me.btnDecrIntd.TabIndex = 4
        Me.btnDecrIntd.Image = StringImage(gif30)
        Me.BtnTips.SetToolTip(Me.btnDecrIntd, "Decrease Line Indent")
        '
        'btnIncrIntd
        '
        Me.btnIncrIntd.Location = New System.Drawing.Point(183, 0)
        Me.btnIncrIntd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnIncrIntd.Name = "btnIncrIntd"
        Me.btnIncrIntd.Size = New System.Drawing.Size(25, 25)
        Me.btnIncrIntd.TabIndex = 3
        Me.btnIncrIntd.Image = StringImage(gif40)
        Me.BtnTips.SetToolTip(Me.btnIncrIntd, "Increase Line Indent")
        '
        'btnCut
        '
        Me.btnCut.Location = New System.Drawing.Point(0, 0)
        Me.btnCut.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnCut.ForeColor = System.Drawing.SystemColors.Control
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(26, 25)
        Me.btnCut.TabIndex = 6
        Me.btnCut.Image = StringImage(gifCut0)
        Me.BtnTips.SetToolTip(Me.btnCut, "Cut")
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(26, 0)
        Me.btnCopy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(26, 25)
        Me.btnCopy.TabIndex = 6
        Me.btnCopy.Image = StringImage(gifCopy0)
        Me.BtnTips.SetToolTip(Me.btnCopy, "Copy")
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(52, 0)
        Me.btnPaste.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(26, 25)
        Me.btnPaste.TabIndex = 6
        Me.btnPaste.Image = StringImage(gifPaste0)
        Me.BtnTips.SetToolTip(Me.btnPaste, "Paste")
        '
        'btnUndo
        '
        Me.btnUndo.Location = New System.Drawing.Point(78, 0)
        Me.btnUndo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(26, 25)
        Me.btnUndo.TabIndex = 6
        Me.btnUndo.Image = StringImage(gifUndo0)
        Me.BtnTips.SetToolTip(Me.btnUndo, "Undo")
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(212, 0)
        Me.btnFind.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(26, 25)
        Me.btnFind.TabIndex = 6
        Me.btnFind.Image = StringImage(gifFind0)
        Me.BtnTips.SetToolTip(Me.btnFind, "Find")
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(237, 0)
        Me.btnReplace.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(26, 25)
        Me.btnReplace.TabIndex = 6
        Me.btnReplace.Image = StringImage(gifReplace0)
        Me.BtnTips.SetToolTip(Me.btnReplace, "Replace")
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(265, 0)
        Me.btnFont.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(26, 25)
        Me.btnFont.TabIndex = 6
        Me.btnFont.Image = StringImage(gifFont0)
        Me.BtnTips.SetToolTip(Me.btnFont, "Font")
        '
        'Seprtr1
        '
        Me.Seprtr1.Location = New System.Drawing.Point(105, 1)
        Me.Seprtr1.Name = "Seprtr1"
        Me.Seprtr1.Size = New System.Drawing.Size(2, 23)
        '
        'Seprtr2
        '
        Me.Seprtr2.Location = New System.Drawing.Point(210, 1)
        Me.Seprtr2.Name = "Seprtr2"
        Me.Seprtr2.Size = New System.Drawing.Size(2, 23)
        '
        'Seprtr3
        '
        Me.Seprtr3.Location = New System.Drawing.Point(263, 1)
        Me.Seprtr3.Name = "Seprtr3"
        Me.Seprtr3.Size = New System.Drawing.Size(2, 23)
        '
        'lblColNumber
        '
        Me.lblColNumber.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblColNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColNumber.Location = New System.Drawing.Point(60, 0)
        Me.lblColNumber.Name = "lblColNumber"
        Me.lblColNumber.Size = New System.Drawing.Size(60, 16)
        Me.lblColNumber.TabIndex = 6
        Me.lblColNumber.Text = "Col"
        Me.lblColNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLineNumber
        '
        Me.lblLineNumber.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLineNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineNumber.Name = "lblLineNumber"
        Me.lblLineNumber.Size = New System.Drawing.Size(60, 16)
        Me.lblLineNumber.TabIndex = 5
        Me.lblLineNumber.Text = "Ln"
        Me.lblLineNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAscii
        '
        Me.lblAscii.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAscii.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAscii.Location = New System.Drawing.Point(120, 0)
        Me.lblAscii.Name = "lblAscii"
        Me.lblAscii.Size = New System.Drawing.Size(60, 16)
        Me.lblAscii.TabIndex = 7
        Me.lblAscii.Text = "ASCII"
        Me.lblAscii.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rchTextBox
        '
        Me.rchTextBox.HideSelection = False
        Me.rchTextBox.Name = "rchTextBox"
        Me.rchTextBox.Size = New System.Drawing.Size(304, 295)
        Me.rchTextBox.TabIndex = 2
        Me.rchTextBox.Text = ""
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(304, 314)
        Me.Panel1.TabIndex = 4
        '
        'DGXML
        '
        Me.DGXML.DataMember = ""
        Me.DGXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGXML.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGXML.Name = "DGXML"
        Me.DGXML.Size = New System.Drawing.Size(304, 314)
        Me.DGXML.TabIndex = 0
        Me.DGXML.Visible = False
        '
        'spltrCenter
        '
        Me.spltrCenter.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.spltrCenter.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spltrCenter.Cursor = System.Windows.Forms.Cursors.VSplit
        Me.spltrCenter.Location = New System.Drawing.Point(210, 0)
        Me.spltrCenter.Name = "spltrCenter"
        Me.spltrCenter.Size = New System.Drawing.Size(2, 200)
        Me.spltrCenter.TabIndex = 5
        Me.spltrCenter.TabStop = False
        Me.spltrCenter.Height = Me.Height
        '
        'lstbxHints
        '
        Me.lstbxHints.Location = New System.Drawing.Point(10, 10)
        Me.lstbxHints.Name = "lstbxHints"
        Me.lstbxHints.Size = New System.Drawing.Size(180, 80)
        Me.lstbxHints.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lstbxHints.Visible = False
        '
        'MenuItemEdit
        '
        Me.MenuItemEdit.Index = 1
        Me.MenuItemEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEditUndo, Me.MenuEdit_1, Me.MenuEditCut, Me.MenuEditCopy, Me.MenuEditPaste, Me.MenuEdit_2, Me.MenuEditFind, Me.MenuEditFindNext, Me.MenuEditReplace, Me.MenuEdit_3, Me.MenuEditFont, Me.MenuEdit_4, Me.MenuEditSelectAll, Me.MenuEdit_5, Me.MenuEditValidate})
        Me.MenuItemEdit.Text = "Edit XML Script"
        '
        'MenuEditUndo
        '
        Me.MenuEditUndo.Index = 0
        Me.MenuEditUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.MenuEditUndo.Text = "Undo"
        '
        'MenuEdit_1
        '
        Me.MenuEdit_1.Index = 1
        Me.MenuEdit_1.Text = "-"
        '
        'MenuEditCut
        '
        Me.MenuEditCut.Index = 2
        Me.MenuEditCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.MenuEditCut.Text = "Cut"
        '
        'MenuEditCopy
        '
        Me.MenuEditCopy.Index = 3
        Me.MenuEditCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.MenuEditCopy.Text = "Copy"
        '
        'MenuEditPaste
        '
        Me.MenuEditPaste.Index = 4
        Me.MenuEditPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.MenuEditPaste.Text = "Paste"
        '
        'MenuEdit_2
        '
        Me.MenuEdit_2.Index = 5
        Me.MenuEdit_2.Text = "-"
        '
        'MenuEditFind
        '
        Me.MenuEditFind.Index = 6
        Me.MenuEditFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.MenuEditFind.Text = "Find"
        '
        'MenuEditFindNext
        '
        Me.MenuEditFindNext.Index = 7
        Me.MenuEditFindNext.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.MenuEditFindNext.Text = "Find Next"
        '
        'MenuEditReplace
        '
        Me.MenuEditReplace.Index = 8
        Me.MenuEditReplace.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.MenuEditReplace.Text = "Replace"
        '
        'MenuEdit_3
        '
        Me.MenuEdit_3.Index = 9
        Me.MenuEdit_3.Text = "-"
        '
        'MenuEditFont
        '
        Me.MenuEditFont.Index = 10
        Me.MenuEditFont.Text = "Font"
        '
        'MenuEdit_4
        '
        Me.MenuEdit_4.Index = 11
        Me.MenuEdit_4.Text = "-"
        '
        'MenuEditSelectAll
        '
        Me.MenuEditSelectAll.Index = 12
        Me.MenuEditSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.MenuEditSelectAll.Text = "Select All"
        '
        'MenuEdit_5
        '
        Me.MenuEdit_5.Index = 13
        Me.MenuEdit_5.Text = "-"
        '
        'MenuEditValidate
        '
        Me.MenuEditValidate.Index = 14
        Me.MenuEditValidate.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.MenuEditValidate.Text = "Validate XML"
        '
        'IEXMLBrowser
        '
        Me.IEXMLBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IEXMLBrowser.Enabled = True
        Me.ClientSize = New System.Drawing.Size(528, 340)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.spltrCenter, Me.TabXML, Me.tvSchema})
        Me.Name = "XMLView"
        Me.TabXML.ResumeLayout(False)
        Me.Tab1.ResumeLayout(False)
        Me.Tab2.ResumeLayout(False)
        Me.Tab3.ResumeLayout(False)
        Me.Tab4.ResumeLayout(False)
        Me.pnlTabXML.ResumeLayout(False)
        CType(Me.DGXML, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IEXMLBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
End Namespace
