Namespace XMLConverter
' PLACEHOLDER: to be written (issue 11)
Public Class frmFind
    Inherits System.Windows.Forms.Form
End Class
End Namespace
