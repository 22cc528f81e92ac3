Namespace XMLConverter
Partial Class frmTextPipe
#Region "Windows Form Designer generated code "
    Friend WithEvents btnRun As XMLConverter.XPButton
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnFilter As XMLConverter.XPButton
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
	Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As XMLConverter.XPButton
	Friend WithEvents txbxFilter As System.Windows.Forms.TextBox
	Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
	Friend WithEvents chbxFilter As System.Windows.Forms.CheckBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnCancel As XMLConverter.XPButton
	Friend WithEvents txbxXML As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As XMLConverter.XPButton
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
#End Region
    ' PLACEHOLDER: to be written
    Private Sub InitializeComponent()
    End Sub
End Class
End Namespace
