Namespace XMLConverter
' PLACEHOLDER: to be written (issue 10)
Public Class frmMicros
    Inherits System.Windows.Forms.Form
End Class
End Namespace
