Namespace XMLConverter
Partial Public Class XMLView
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents btnCopy As System.Windows.Forms.PictureBox
    Friend WithEvents rchTextBox As XMLConverter.RSRichTextBox
    Friend WithEvents btnCut As System.Windows.Forms.PictureBox
    Friend WithEvents btnIncrIntd As System.Windows.Forms.PictureBox
    Friend WithEvents tvSchema As System.Windows.Forms.TreeView
    Friend WithEvents TabXML As System.Windows.Forms.TabControl
    Friend WithEvents Tab1 As System.Windows.Forms.TabPage
    Friend WithEvents btnDecrIntd As System.Windows.Forms.PictureBox
    Friend WithEvents Tab2 As System.Windows.Forms.TabPage
    Friend WithEvents Tab3 As System.Windows.Forms.TabPage
    Friend WithEvents Tab4 As System.Windows.Forms.TabPage
    Friend WithEvents DGXML As System.Windows.Forms.DataGrid
    Friend WithEvents btnComplTag As System.Windows.Forms.PictureBox
    Friend WithEvents lblLineNumber As System.Windows.Forms.Label
    Friend WithEvents lblColNumber As System.Windows.Forms.Label
    Friend WithEvents lblAscii As System.Windows.Forms.Label
    Friend WithEvents btnListMbrs As System.Windows.Forms.PictureBox
    Friend WithEvents BtnTips As System.Windows.Forms.ToolTip
    Friend WithEvents btnValidate As XMLConverter.XPButton
End Class
End Namespace
