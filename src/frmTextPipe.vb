' Lets the user pick a filter file and an XML file, then launches an external text-transformation
' program on them. When Run is clicked, the program's install folder is read from the
' local-machine registry. If that lookup or the launch fails, an information box offers to open
' the vendor's web page, and the form then closes. The chosen paths are kept in form fields that
' are shared by the browse buttons, the checkbox and Run.
Option Strict Off
Option Explicit On 
Namespace XMLConverter
Partial Public Class frmTextPipe
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Concatenated directly with the executable name, so the registry value must already end with
	''' a path separator.
	''' </summary>
	Private TextPipeDir As String
	Private filterFile As String
	Private xmlFile As String
	
	Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
		Dim ErrorText As String = "You can extract your final XML output data or convert it according to specified rules by using Crystal Software Australia TextPipe tool." & vbLf & vbLf & "TextPipe is a multi-file text transformation workbench." & vbLf & vbLf & "Sorry, you do not have TextPipe installed on your computer. Click 'Ok' to open TextPipe web page for more information."
		Try
			Dim HKLM As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
			Dim sft As Microsoft.Win32.RegistryKey = HKLM.OpenSubKey("SOFTWARE")
			' OpenSubKey returns Nothing for a missing key, so the next call throws and the Catch
			' treats it as not installed.
			Dim crys As Microsoft.Win32.RegistryKey = sft.OpenSubKey("Crystal Software")
			Dim tp As Microsoft.Win32.RegistryKey = crys.OpenSubKey("TextPipe")
			TextPipeDir = CType(tp.GetValue("rootDir"), String)
			tp.Close() : crys.Close() : sft.Close()
		Catch ex As Exception
			If MessageBox.Show(ErrorText, "TextPipe interface error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
				Try
				Process.Start("http://www.crystalsoftware.com.au/textpipe.html")
				Catch ee As Exception
				MessageBox.Show("Internet connection problem!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End Try
			End If
			Close()
			' Stops Run from trying to launch after the form has been closed.
			Exit Sub
		End Try
		
		Try
			' With "a.fll" and "b.xml" chosen, this builds textpipe.exe /f="a.fll" "b.xml" /G /Q.
			' If either path is unset, both /G and /Q are dropped.
			Shell(TextPipeDir & "textpipe.exe" & CType(IIf(filterFile = "", "", " /f=" & """" & filterFile & """"), String) & CType(IIf(xmlFile = "", "", " " & """" & xmlFile & """"), String) & CType(IIf((xmlFile = "") Or (filterFile = ""), "", " /G"), String) & CType(IIf((xmlFile = "") Or (filterFile = ""), "", " /Q"), String), AppWinStyle.NormalFocus)
		Catch ex As Exception
			If MessageBox.Show(ErrorText, "TextPipe interface error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
				Try
				Process.Start("http://www.crystalsoftware.com.au/textpipe.html")
				Catch ee As Exception
				MessageBox.Show("Internet connection problem!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End Try
			End If
			Close()
		End Try
	End Sub
	
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Close()
	End Sub
	
	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		' Opens the bundled help document at anchor 10 in the default handler.
		Process.Start("file:///" & GlobModl.AppPath & "XMLConverterDoc.htm#10")
	End Sub
	
	Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click
		dlgOpen.Title = "Select Filter"
		dlgOpen.Filter = "Filter files(*.fll)|*.fll"
		If dlgOpen.ShowDialog = DialogResult.OK Then
			' Cancelling keeps the previous path, which the next line writes back to the textbox.
			filterFile = dlgOpen.FileName
		End If
		txbxFilter.Text = filterFile
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		dlgOpen.Title = "Select XML"
		dlgOpen.Filter = "XML files(*.xml)|*.xml"
		If dlgOpen.ShowDialog = DialogResult.OK Then
			xmlFile = dlgOpen.FileName
		End If
		txbxXML.Text = xmlFile
	End Sub
	
	Private Sub chbxFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbxFilter.CheckedChanged
		If chbxFilter.Checked Then
			' Clears any chosen filter, so Run omits /f, /G and /Q.
			filterFile = ""
			txbxFilter.Text = ""
			txbxFilter.Enabled = False
			btnFilter.Enabled = False
		Else
			txbxFilter.Enabled = True
			btnFilter.Enabled = True
		End If
		
	End Sub
	
End Class
End Namespace
