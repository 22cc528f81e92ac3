Option Strict Off
Option Explicit On 
Namespace XMLConverter
Partial Public Class frmMicros
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	' Each setting of the section XMLConverter\Micros is one program that Create XML can run on
	' Temp.xml. The key of the active one starts with "1", the others with "0"; the value is the
	' program's name, " | ", then its command line with "*" for each space. The list shows each
	' as "name | command line", ticked when active.
	Private Sub frmMicros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim strArr(,) As String
		Dim i As Integer
		Dim v As String
		strArr = GetAllSettings("XMLConverter", "Micros")
		If strArr Is Nothing Then Exit Sub
		For i = LBound(strArr, 1) To UBound(strArr, 1)
			v = strArr(i, 1)
			lstMicros.Items.Add(Mid(v, 1, InStr(v, " | ") + 2) & Replace(Mid(v, InStr(v, " | ") + 3), "*", " "), Mid(strArr(i, 0), 1, 1) = "1")
		Next
	End Sub

	Private Sub lstMicros_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstMicros.ItemCheck
		' Only one program is active: ticking one clears the others.
		Dim i As Integer
		If e.NewValue = CheckState.Checked Then
			For i = 0 To lstMicros.Items.Count - 1
				If i <> e.Index Then lstMicros.SetItemChecked(i, False)
			Next
		End If
	End Sub

	Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
		dlgOpen.Title = "Select Program"
		dlgOpen.Filter = "All files(*.*)|*.*"
		If dlgOpen.ShowDialog = DialogResult.OK Then
			txbxCommand.Text = """" & dlgOpen.FileName & """"
		End If
	End Sub

	Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
		If txbxName.Text = "" Or txbxCommand.Text = "" Then
			MessageBox.Show("Please enter the program's name and command line.", "Micros", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End If
		lstMicros.Items.Add(txbxName.Text & " | " & txbxCommand.Text)
		txbxName.Text = ""
		txbxCommand.Text = ""
	End Sub

	Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
		If lstMicros.SelectedIndex >= 0 Then lstMicros.Items.RemoveAt(lstMicros.SelectedIndex)
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Dim i As Integer
		Dim v As String
		Try
			DeleteSetting("XMLConverter", "Micros")
		Catch ex As Exception
		End Try
		For i = 0 To lstMicros.Items.Count - 1
			v = lstMicros.Items(i)
			SaveSetting("XMLConverter", "Micros", IIf(lstMicros.GetItemChecked(i), "1", "0") & CStr(i + 1), Mid(v, 1, InStr(v, " | ") + 2) & Replace(Mid(v, InStr(v, " | ") + 3), " ", "*"))
		Next
		Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Close()
	End Sub

	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		Process.Start("file:///" & GlobModl.AppPath & "XMLConverterDoc.htm#10")
	End Sub

End Class
End Namespace
