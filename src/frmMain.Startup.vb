Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuItemDatabase = New System.Windows.Forms.MenuItem
        Me.mnuCreateTable = New System.Windows.Forms.MenuItem
        Me.mnuDeleteTable = New System.Windows.Forms.MenuItem
        Me.MenuItem36 = New System.Windows.Forms.MenuItem
        Me.mnuCreateView = New System.Windows.Forms.MenuItem
        Me.mnuDeleteView = New System.Windows.Forms.MenuItem
        Me.MenuItem37 = New System.Windows.Forms.MenuItem
        Me.mnuCreateProc = New System.Windows.Forms.MenuItem
        Me.mnuDeleteProc = New System.Windows.Forms.MenuItem
        Me.MenuItem39 = New System.Windows.Forms.MenuItem
        Me.mnuCreateFunction = New System.Windows.Forms.MenuItem
        Me.mnuDeleteFunction = New System.Windows.Forms.MenuItem
        Me.MenuItem40 = New System.Windows.Forms.MenuItem
        Me.mnuCreatePackage = New System.Windows.Forms.MenuItem
        Me.mnuDeletePackage = New System.Windows.Forms.MenuItem
        Me.MenuItem43 = New System.Windows.Forms.MenuItem
        Me.mnuCreateTrigger = New System.Windows.Forms.MenuItem
        Me.mnuDeleteTrigger = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuItem38 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem46 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnutvwData = New System.Windows.Forms.ContextMenu
        Me.XMLVw = New XMLView
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.tlBtnFileOpen = New XPButton
        Me.tlBtnDBOpen = New XPButton
        Me.tlBtnSave = New XPButton
        Me.tlBtnDTD = New XPButton
        Me.tlBtnXSD = New XPButton
        Me.tlBtnXML = New XPButton
        Me.tlBtnIE = New XPButton
        Me.prgrBar = New System.Windows.Forms.ProgressBar
        Me.lblPrg = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblTarget = New System.Windows.Forms.Label
        Me.btnLeft = New XPButton
        Me.btnRght = New XPButton
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.tvwData = New System.Windows.Forms.TreeView
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlScript = New System.Windows.Forms.Panel
        Me.lblScript = New System.Windows.Forms.Label
        Me.btnScript = New XPButton
        Me.rchScript = New System.Windows.Forms.RichTextBox
        Me.spltrCenter = New System.Windows.Forms.PictureBox
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.btnSourceTarget = New XPButton
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.imgTreeList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlTop.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pnlScript.SuspendLayout()
        CType(Me.spltrCenter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItemDatabase, Me.MenuItem3, Me.MenuItem5})
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem7, Me.MenuItem30, Me.MenuItem8, Me.MenuItem12, Me.MenuItem13, Me.MenuItem14})
        Me.MenuItem1.Text = "&File"
        Me.MenuItem7.Index = 0
        Me.MenuItem7.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MenuItem7.Text = "&Open File..."
        Me.MenuItem30.Index = 1
        Me.MenuItem30.Text = "Open &Database..."
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MenuItem8.Text = "&Save Target..."
        Me.MenuItem12.Index = 3
        Me.MenuItem12.Text = "&View in Browser"
        Me.MenuItem13.Index = 4
        Me.MenuItem13.Text = "-"
        Me.MenuItem14.Index = 5
        Me.MenuItem14.Text = "E&xit"
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9, Me.MenuItem10, Me.MenuItem11, Me.MenuItem17, Me.MenuItem19})
        Me.MenuItem2.Text = "&Convert"
        Me.MenuItem9.Index = 0
        Me.MenuItem9.Text = "Create &DTD"
        Me.MenuItem10.Index = 1
        Me.MenuItem10.Text = "Create XS&D"
        Me.MenuItem11.Index = 2
        Me.MenuItem11.Text = "Create &XML"
        Me.MenuItem17.Index = 3
        Me.MenuItem17.Text = "-"
        Me.MenuItem19.Index = 4
        Me.MenuItem19.Text = "Create &TransX"
        Me.MenuItemDatabase.Index = 2
        Me.MenuItemDatabase.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCreateTable, Me.mnuDeleteTable, Me.MenuItem36, Me.mnuCreateView, Me.mnuDeleteView, Me.MenuItem37, Me.mnuCreateProc, Me.mnuDeleteProc, Me.MenuItem39, Me.mnuCreateFunction, Me.mnuDeleteFunction, Me.MenuItem40, Me.mnuCreatePackage, Me.mnuDeletePackage, Me.MenuItem43, Me.mnuCreateTrigger, Me.mnuDeleteTrigger})
        Me.MenuItemDatabase.Text = "D&atabase"
        Me.mnuCreateTable.Index = 0
        Me.mnuCreateTable.Text = "Create Table..."
        Me.mnuDeleteTable.Index = 1
        Me.mnuDeleteTable.Text = "Drop Table"
        Me.MenuItem36.Index = 2
        Me.MenuItem36.Text = "-"
        Me.mnuCreateView.Index = 3
        Me.mnuCreateView.Text = "Create View..."
        Me.mnuDeleteView.Index = 4
        Me.mnuDeleteView.Text = "Drop View"
        Me.MenuItem37.Index = 5
        Me.MenuItem37.Text = "-"
        Me.mnuCreateProc.Index = 6
        Me.mnuCreateProc.Text = "Create Procedure..."
        Me.mnuDeleteProc.Index = 7
        Me.mnuDeleteProc.Text = "Drop Procedure"
        Me.MenuItem39.Index = 8
        Me.MenuItem39.Text = "-"
        Me.mnuCreateFunction.Index = 9
        Me.mnuCreateFunction.Text = "Create Function..."
        Me.mnuDeleteFunction.Index = 10
        Me.mnuDeleteFunction.Text = "Drop Function"
        Me.MenuItem40.Index = 11
        Me.MenuItem40.Text = "-"
        Me.mnuCreatePackage.Index = 12
        Me.mnuCreatePackage.Text = "Create Package..."
        Me.mnuDeletePackage.Index = 13
        Me.mnuDeletePackage.Text = "Drop Package"
        Me.MenuItem43.Index = 14
        Me.MenuItem43.Text = "-"
        Me.mnuCreateTrigger.Index = 15
        Me.mnuCreateTrigger.Text = "Create Trigger..."
        Me.mnuDeleteTrigger.Index = 16
        Me.mnuDeleteTrigger.Text = "Drop Trigger"
        Me.MenuItem3.Index = 3
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem18, Me.MenuItem16, Me.MenuItem21, Me.MenuItem20, Me.MenuItem38})
        Me.MenuItem3.Text = "&Tools"
        Me.MenuItem18.Index = 0
        Me.MenuItem18.Text = "&Options..."
        Me.MenuItem16.Index = 1
        Me.MenuItem16.Text = "XML &Tags Setup..."
        Me.MenuItem21.Index = 2
        Me.MenuItem21.Text = "-"
        Me.MenuItem20.Index = 3
        Me.MenuItem20.Text = "&Micros..."
        Me.MenuItem38.Index = 4
        Me.MenuItem38.Text = "Text&Pipe..."
        Me.MenuItem5.Index = 4
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem46, Me.MenuItem15, Me.MenuItem6})
        Me.MenuItem5.Text = "&Help"
        Me.MenuItem4.Index = 0
        Me.MenuItem4.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuItem4.Text = "&Contents"
        Me.MenuItem46.Index = 1
        Me.MenuItem46.Text = "-"
        Me.MenuItem15.Index = 2
        Me.MenuItem15.Text = "&Secure Code..."
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "&About..."
        '
        'pnlTop: the toolbar
        '
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.tlBtnFileOpen, Me.tlBtnDBOpen, Me.tlBtnSave, Me.tlBtnDTD, Me.tlBtnXSD, Me.tlBtnXML, Me.tlBtnIE, Me.prgrBar, Me.lblPrg})
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(624, 32)
        Me.tlBtnFileOpen.Location = New System.Drawing.Point(4, 4)
        Me.tlBtnFileOpen.Name = "tlBtnFileOpen"
        Me.tlBtnFileOpen.Size = New System.Drawing.Size(56, 24)
        Me.tlBtnFileOpen.Text = "Open"
        Me.tlBtnFileOpen.ButtonTipText = "Open File"
        Me.tlBtnDBOpen.Location = New System.Drawing.Point(62, 4)
        Me.tlBtnDBOpen.Name = "tlBtnDBOpen"
        Me.tlBtnDBOpen.Size = New System.Drawing.Size(56, 24)
        Me.tlBtnDBOpen.Text = "DB"
        Me.tlBtnDBOpen.ButtonTipText = "Open Database"
        Me.tlBtnSave.Location = New System.Drawing.Point(120, 4)
        Me.tlBtnSave.Name = "tlBtnSave"
        Me.tlBtnSave.Size = New System.Drawing.Size(56, 24)
        Me.tlBtnSave.Text = "Save"
        Me.tlBtnSave.ButtonTipText = "Save Target"
        Me.tlBtnDTD.Location = New System.Drawing.Point(178, 4)
        Me.tlBtnDTD.Name = "tlBtnDTD"
        Me.tlBtnDTD.Size = New System.Drawing.Size(56, 24)
        Me.tlBtnDTD.Text = "DTD"
        Me.tlBtnDTD.ButtonTipText = "Create DTD"
        Me.tlBtnXSD.Location = New System.Drawing.Point(236, 4)
        Me.tlBtnXSD.Name = "tlBtnXSD"
        Me.tlBtnXSD.Size = New System.Drawing.Size(56, 24)
        Me.tlBtnXSD.Text = "XSD"
        Me.tlBtnXSD.ButtonTipText = "Create XSD"
        Me.tlBtnXML.Location = New System.Drawing.Point(294, 4)
        Me.tlBtnXML.Name = "tlBtnXML"
        Me.tlBtnXML.Size = New System.Drawing.Size(56, 24)
        Me.tlBtnXML.Text = "XML"
        Me.tlBtnXML.ButtonTipText = "Create XML"
        Me.tlBtnIE.Location = New System.Drawing.Point(352, 4)
        Me.tlBtnIE.Name = "tlBtnIE"
        Me.tlBtnIE.Size = New System.Drawing.Size(56, 24)
        Me.tlBtnIE.Text = "View"
        Me.tlBtnIE.ButtonTipText = "View in Browser"
        Me.prgrBar.Location = New System.Drawing.Point(417, 6)
        Me.prgrBar.Name = "prgrBar"
        Me.prgrBar.Size = New System.Drawing.Size(160, 12)
        Me.lblPrg.Location = New System.Drawing.Point(417, 18)
        Me.lblPrg.Name = "lblPrg"
        Me.lblPrg.Size = New System.Drawing.Size(60, 13)
        '
        'lblSource, lblTarget and the pane buttons: the header row
        '
        Me.lblSource.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSource.Location = New System.Drawing.Point(0, 32)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(310, 16)
        Me.lblSource.Text = "Source"
        Me.lblTarget.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTarget.Location = New System.Drawing.Point(313, 32)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(303, 16)
        Me.lblTarget.Text = "Target"
        Me.btnLeft.Location = New System.Drawing.Point(296, 33)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(14, 14)
        Me.btnLeft.Text = "x"
        Me.btnLeft.ButtonTipText = "Hide Source"
        Me.btnRght.Location = New System.Drawing.Point(600, 33)
        Me.btnRght.Name = "btnRght"
        Me.btnRght.Size = New System.Drawing.Size(14, 14)
        Me.btnRght.Text = "x"
        Me.btnRght.ButtonTipText = "Hide Target"
        '
        'pnlLeft: the source tree over the grid and script tabs
        '
        Me.pnlLeft.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1, Me.Splitter1, Me.tvwData})
        Me.pnlLeft.Location = New System.Drawing.Point(0, 48)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(310, 268)
        Me.tvwData.CheckBoxes = True
        Me.tvwData.ContextMenu = Me.mnutvwData
        Me.tvwData.Dock = System.Windows.Forms.DockStyle.Top
        Me.tvwData.HideSelection = False
        Me.tvwData.ImageList = Me.imgTreeList
        Me.tvwData.Name = "tvwData"
        Me.tvwData.Size = New System.Drawing.Size(310, 140)
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 140)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(310, 3)
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabPage1, Me.TabPage2})
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabPage1.Controls.Add(Me.DataGrid1)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Data"
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Visible = False
        Me.TabPage2.Controls.Add(Me.pnlScript)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Script"
        Me.pnlScript.Controls.AddRange(New System.Windows.Forms.Control() {Me.rchScript, Me.btnScript, Me.lblScript})
        Me.pnlScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScript.Name = "pnlScript"
        Me.pnlScript.Size = New System.Drawing.Size(300, 103)
        Me.lblScript.Location = New System.Drawing.Point(0, 3)
        Me.lblScript.Name = "lblScript"
        Me.lblScript.Size = New System.Drawing.Size(220, 18)
        Me.btnScript.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnScript.Location = New System.Drawing.Point(226, 0)
        Me.btnScript.Name = "btnScript"
        Me.btnScript.Size = New System.Drawing.Size(70, 23)
        Me.btnScript.Text = "Run Script"
        Me.btnScript.ButtonTipText = "Run the changed script"
        Me.rchScript.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rchScript.Location = New System.Drawing.Point(0, 23)
        Me.rchScript.Name = "rchScript"
        Me.rchScript.Size = New System.Drawing.Size(300, 80)
        Me.rchScript.WordWrap = False
        '
        'spltrCenter, pnlRight and the restore button
        '
        Me.spltrCenter.BackColor = System.Drawing.SystemColors.ControlDark
        Me.spltrCenter.Cursor = System.Windows.Forms.Cursors.VSplit
        Me.spltrCenter.Location = New System.Drawing.Point(311, 48)
        Me.spltrCenter.Name = "spltrCenter"
        Me.spltrCenter.Size = New System.Drawing.Size(2, 268)
        Me.pnlRight.Location = New System.Drawing.Point(313, 48)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(303, 268)
        Me.XMLVw.Visible = False
        Me.btnSourceTarget.Location = New System.Drawing.Point(0, 296)
        Me.btnSourceTarget.Name = "btnSourceTarget"
        Me.btnSourceTarget.Size = New System.Drawing.Size(60, 20)
        Me.btnSourceTarget.Text = "Source"
        Me.btnSourceTarget.ButtonTipText = "Show both panes"
        Me.btnSourceTarget.Visible = False
        '
        'imgTreeList: nine blank placeholder images for the tree's node kinds
        '
        Me.imgTreeList.ImageSize = New System.Drawing.Size(16, 16)
        For i As Integer = 0 To 8
            Me.imgTreeList.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(616, 316)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSourceTarget, Me.btnLeft, Me.btnRght, Me.pnlRight, Me.spltrCenter, Me.pnlLeft, Me.lblTarget, Me.lblSource, Me.pnlTop})
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "XML Converter"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlLeft.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlScript.ResumeLayout(False)
        CType(Me.spltrCenter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

#End Region

    ''' <summary>
    ''' InitializeComponent creates every control, so code that reads controls, such as SetVariables
    ''' using lblSource.Height and pnlTop.Height, must run after it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The two image lists are created with Me.components, so disposing it releases them
            ' too.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Windows Forms dialogs such as OpenFileDialog need a single-threaded apartment.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main(ByVal args() As String)
        Dim licForm As New formMain
        Dim mainForm As frmMain
        With licForm
            .appName = "XML Converter"
            ' Month(Now) / Month(Now) is always 1, so formWidth gets 3.63; the Year and Month
            ' quotients below likewise leave 30 and 200.
            .formWidth = 3.63 * Month(Now) / Month(Now)
            .formNumber = "48572"
            .SysODBC = ""
            .SysOLEDB = CInt(30 * Year(Now) / Year(Now))
            .formHeight = ""
            .formDeepness = CInt(200 * Month(Now) / Month(Now))
            .formBackground = 1024
            .formOpen = ""
            .formFront = ""
            .ShowForm(args)
            ' When formClose is True, no main form is created and Main returns.
            If .formClose Then
            Else
                bConsoleApp = .formSize
                bConsoleAppExprd = .formSizeExprd
                licForm = Nothing
                mainForm = New frmMain
                ' If bConsoleApp is True and bConsoleAppExprd is False, the title is "XML
                ' Converter - Evaluation version"; if both are True, it is "XML Converter - Demo
                ' version".
                mainForm.Text = "XML Converter" + IIf(bConsoleApp, " - " + IIf(bConsoleAppExprd, "Demo", "Evaluation") + " version", "")
                ' ShowDialog blocks until the form closes, so Dispose runs only after that.
                mainForm.ShowDialog()
                mainForm.Dispose()
            End If
        End With
    End Sub

    Private Dragging As Boolean = False
    Private SheetsCount As Integer = 0


    Private allChecked As Boolean = False
    Private allViewChecked As Boolean = False
    Private allSynonymChecked As Boolean = False

    ''' <summary>
    ''' Indices 0 to 256 give 257 flags.
    ''' </summary>
    Private arrColSort(256) As Boolean



    Private ds As New DataSet
    Private tblNames(0) As String
    Private ToggleSourceTarget As Integer = 0

End Class
End Namespace
