Namespace XMLConverter
Partial Class frmFind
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFind = New System.Windows.Forms.Label
        Me.cmbFind = New System.Windows.Forms.ComboBox
        Me.lblReplace = New System.Windows.Forms.Label
        Me.cmbReplace = New System.Windows.Forms.ComboBox
        Me.chkCase = New System.Windows.Forms.CheckBox
        Me.grpDirection = New System.Windows.Forms.GroupBox
        Me.optUp = New System.Windows.Forms.RadioButton
        Me.optDown = New System.Windows.Forms.RadioButton
        Me.btnFindNext = New XMLConverter.XPButton
        Me.btnReplace = New XMLConverter.XPButton
        Me.btnReplaceAll = New XMLConverter.XPButton
        Me.btnCancel = New XMLConverter.XPButton
        Me.grpDirection.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFind
        '
        Me.lblFind.Location = New System.Drawing.Point(8, 11)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(80, 16)
        Me.lblFind.TabIndex = 0
        Me.lblFind.Text = "Find what:"
        '
        'cmbFind
        '
        Me.cmbFind.Location = New System.Drawing.Point(90, 8)
        Me.cmbFind.Name = "cmbFind"
        Me.cmbFind.Size = New System.Drawing.Size(180, 21)
        Me.cmbFind.TabIndex = 1
        '
        'lblReplace
        '
        Me.lblReplace.Location = New System.Drawing.Point(8, 39)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.Size = New System.Drawing.Size(80, 16)
        Me.lblReplace.TabIndex = 2
        Me.lblReplace.Text = "Replace with:"
        '
        'cmbReplace
        '
        Me.cmbReplace.Location = New System.Drawing.Point(90, 36)
        Me.cmbReplace.Name = "cmbReplace"
        Me.cmbReplace.Size = New System.Drawing.Size(180, 21)
        Me.cmbReplace.TabIndex = 3
        '
        'chkCase
        '
        Me.chkCase.Location = New System.Drawing.Point(8, 80)
        Me.chkCase.Name = "chkCase"
        Me.chkCase.Size = New System.Drawing.Size(96, 20)
        Me.chkCase.TabIndex = 4
        Me.chkCase.Text = "Match case"
        '
        'grpDirection
        '
        Me.grpDirection.Controls.AddRange(New System.Windows.Forms.Control() {Me.optUp, Me.optDown})
        Me.grpDirection.Location = New System.Drawing.Point(130, 64)
        Me.grpDirection.Name = "grpDirection"
        Me.grpDirection.Size = New System.Drawing.Size(140, 44)
        Me.grpDirection.TabIndex = 5
        Me.grpDirection.TabStop = False
        Me.grpDirection.Text = "Direction"
        '
        'optUp
        '
        Me.optUp.Location = New System.Drawing.Point(10, 18)
        Me.optUp.Name = "optUp"
        Me.optUp.Size = New System.Drawing.Size(50, 20)
        Me.optUp.TabIndex = 0
        Me.optUp.Text = "Up"
        '
        'optDown
        '
        Me.optDown.Location = New System.Drawing.Point(70, 18)
        Me.optDown.Name = "optDown"
        Me.optDown.Size = New System.Drawing.Size(60, 20)
        Me.optDown.TabIndex = 1
        Me.optDown.Text = "Down"
        '
        'btnFindNext
        '
        Me.btnFindNext.Location = New System.Drawing.Point(280, 7)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(80, 23)
        Me.btnFindNext.TabIndex = 6
        Me.btnFindNext.Text = "Find Next"
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(280, 35)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(80, 23)
        Me.btnReplace.TabIndex = 7
        Me.btnReplace.Text = "Replace"
        '
        'btnReplaceAll
        '
        Me.btnReplaceAll.Location = New System.Drawing.Point(280, 63)
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.Size = New System.Drawing.Size(80, 23)
        Me.btnReplaceAll.TabIndex = 8
        Me.btnReplaceAll.Text = "Replace All"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(280, 91)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'frmFind
        '
        Me.AcceptButton = Me.btnFindNext
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(368, 120)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.btnReplaceAll, Me.btnReplace, Me.btnFindNext, Me.grpDirection, Me.chkCase, Me.cmbReplace, Me.lblReplace, Me.cmbFind, Me.lblFind})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFind"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Find"
        Me.TopMost = True
        Me.grpDirection.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents cmbFind As System.Windows.Forms.ComboBox
    Friend WithEvents lblReplace As System.Windows.Forms.Label
    Friend WithEvents cmbReplace As System.Windows.Forms.ComboBox
    Friend WithEvents chkCase As System.Windows.Forms.CheckBox
    Friend WithEvents grpDirection As System.Windows.Forms.GroupBox
    Friend WithEvents optUp As System.Windows.Forms.RadioButton
    Friend WithEvents optDown As System.Windows.Forms.RadioButton
    Friend WithEvents btnFindNext As XMLConverter.XPButton
    Friend WithEvents btnReplace As XMLConverter.XPButton
    Friend WithEvents btnReplaceAll As XMLConverter.XPButton
    Friend WithEvents btnCancel As XMLConverter.XPButton

End Class
End Namespace
