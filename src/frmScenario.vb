Namespace XMLConverter
' PLACEHOLDER: to be written (issue 9)
Public Class frmScenario
    Inherits System.Windows.Forms.Form
    Public conSQLStr As String
    Public frmReturn As Boolean
End Class
End Namespace
