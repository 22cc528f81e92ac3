Option Explicit On 

Namespace XMLConverter
Partial Class frmXlsConvertMode
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmXlsConvertMode))
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rbFastXls2 = New System.Windows.Forms.RadioButton
        Me.rbFastXls1 = New System.Windows.Forms.RadioButton
        Me.ProgressBar5 = New System.Windows.Forms.ProgressBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnHelp = New XPButton
        Me.btnCancel = New XPButton
        Me.btnOk = New XPButton
        Me.ProgressBar4 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.chbDont = New System.Windows.Forms.CheckBox
        Me.lbl = New System.Windows.Forms.Label
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbFastXls2, Me.rbFastXls1})
        Me.Panel4.Location = New System.Drawing.Point(1, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(184, 38)
        Me.Panel4.TabIndex = 19
        '
        'rbFastXls2
        '
        Me.rbFastXls2.Location = New System.Drawing.Point(9, 20)
        Me.rbFastXls2.Name = "rbFastXls2"
        Me.rbFastXls2.Size = New System.Drawing.Size(166, 17)
        Me.rbFastXls2.TabIndex = 22
        Me.rbFastXls2.Text = "Detailed converting mode"
        '
        'rbFastXls1
        '
        Me.rbFastXls1.Location = New System.Drawing.Point(9, 1)
        Me.rbFastXls1.Name = "rbFastXls1"
        Me.rbFastXls1.Size = New System.Drawing.Size(166, 17)
        Me.rbFastXls1.TabIndex = 21
        Me.rbFastXls1.Text = "Fast converting mode"
        '
        'ProgressBar5
        '
        Me.ProgressBar5.Location = New System.Drawing.Point(192, 8)
        Me.ProgressBar5.Name = "ProgressBar5"
        Me.ProgressBar5.Size = New System.Drawing.Size(83, 2)
        Me.ProgressBar5.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label3.Location = New System.Drawing.Point(4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Converting mode for Excel workbooks"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(193, 184)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 24)
        Me.btnHelp.TabIndex = 23
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(99, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(7, 184)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 20
        Me.btnOk.Text = "OK"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.Location = New System.Drawing.Point(4, 176)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(270, 2)
        Me.ProgressBar4.TabIndex = 22
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 56)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(270, 2)
        Me.ProgressBar1.TabIndex = 26
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(4, 146)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(270, 2)
        Me.ProgressBar2.TabIndex = 27
        '
        'chbDont
        '
        Me.chbDont.Location = New System.Drawing.Point(13, 154)
        Me.chbDont.Name = "chbDont"
        Me.chbDont.Size = New System.Drawing.Size(241, 16)
        Me.chbDont.TabIndex = 28
        Me.chbDont.Text = "Please do not show the dialog in the future."
        '
        'lbl
        '
        Me.lbl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbl.Location = New System.Drawing.Point(8, 62)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(262, 78)
        Me.lbl.TabIndex = 29
        '
        'frmXlsConvertMode
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(280, 215)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbl, Me.chbDont, Me.ProgressBar2, Me.ProgressBar1, Me.Panel4, Me.ProgressBar5, Me.Label3, Me.btnHelp, Me.btnCancel, Me.btnOk, Me.ProgressBar4})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXlsConvertMode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Excel Converting Mode"
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents chbDont As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnOk As XPButton
    Friend WithEvents rbFastXls1 As System.Windows.Forms.RadioButton
    Friend WithEvents ProgressBar5 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnHelp As XPButton
    Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rbFastXls2 As System.Windows.Forms.RadioButton
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents btnCancel As XPButton

End Class
End Namespace
