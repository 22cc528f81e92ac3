Namespace XMLConverter
    Partial Public Class frmMemoBox

#Region " Component Designer support "

        'Form overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents rchtbMemo As System.Windows.Forms.RichTextBox
        Friend WithEvents btnOk As XPButton

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMemoBox))
            Me.Panel1 = New System.Windows.Forms.Panel()
            Me.rchtbMemo = New System.Windows.Forms.RichTextBox()
            Me.btnOk = New XPButton()
            Me.Panel1.SuspendLayout()
            Me.SuspendLayout()
            '
            'Panel1
            '
            Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.rchtbMemo})
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
            Me.Panel1.Name = "Panel1"
            Me.Panel1.Size = New System.Drawing.Size(384, 240)
            Me.Panel1.TabIndex = 0
            '
            'rchtbMemo
            '
            Me.rchtbMemo.Dock = System.Windows.Forms.DockStyle.Fill
            Me.rchtbMemo.Name = "rchtbMemo"
            Me.rchtbMemo.Size = New System.Drawing.Size(380, 236)
            Me.rchtbMemo.TabIndex = 0
            Me.rchtbMemo.Text = ""
            '
            'btnOk
            '
            Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
            Me.btnOk.Location = New System.Drawing.Point(320, 242)
            Me.btnOk.Name = "btnOk"
            Me.btnOk.Size = New System.Drawing.Size(56, 22)
            Me.btnOk.TabIndex = 1
            Me.btnOk.Text = "Ok"
            '
            'frmMemoBox
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(384, 269)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnOk, Me.Panel1})
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.Name = "frmMemoBox"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "frmMemoBox"
            Me.Panel1.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class
End Namespace
