Namespace XMLConverter
Partial Class DBTreeView
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container = Nothing

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.DBtrVw = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'DBtrVw
        '
        Me.DBtrVw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBtrVw.Name = "DBtrVw"
        Me.DBtrVw.ItemHeight = 13
        '
        ' TreeTextBox
        '
        Me.TreeTextBox = New System.Windows.Forms.RichTextBox()
        Me.TextBoxLabel = New System.Windows.Forms.Label()
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TreeTextBox, Me.TextBoxLabel, Me.DBtrVw})
        Me.TreeTextBox.Name = "TreeTextBox"
        Me.TreeTextBox.Size = New System.Drawing.Size(60, 50)
        Me.TreeTextBox.Text = ""
        Me.TreeTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TreeTextBox.Visible = False
        Me.TreeTextBox.BackColor = System.Drawing.Color.WhiteSmoke
        '
        'TextBoxLabel
        '
        Me.TextBoxLabel.Name = "TextBoxLabel"
        Me.TextBoxLabel.Text = ""
        Me.TextBoxLabel.BackColor = System.Drawing.Color.SlateBlue
        Me.TextBoxLabel.ForeColor = System.Drawing.Color.Lavender
        Me.TextBoxLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxLabel.Visible = False
        '
        ' DBTreeView
        '
        Me.Dock = System.Windows.Forms.DockStyle.Fill

        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextBoxLabel As System.Windows.Forms.Label
    Public WithEvents DBtrVw As System.Windows.Forms.TreeView
    Friend WithEvents TreeTextBox As System.Windows.Forms.RichTextBox

End Class
End Namespace
