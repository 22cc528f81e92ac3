' Handles the main form's menu commands and the dragging of the centre splitter that divides the
' source and target panes. MouseDown sets the shared Dragging flag, MouseMove moves the splitter
' only while that flag is set, and MouseUp clears it and lays out the panes, labels and buttons
' again. Each generation command sets targetType before calling its generator. It then clicks
' btnSourceTarget when ToggleSourceTarget is 2, so that button's own handler changes the view.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Namespace XMLConverter
Partial Public Class frmMain
Inherits System.Windows.Forms.Form
	Private Sub spltrCenter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseDown
		Dragging = True
	End Sub
	Private Sub spltrCenter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseMove
		If Dragging Then
			' e.X is measured from the splitter's own left edge, so adding it makes the splitter
			' follow the cursor. For example, Left 300 with the mouse at X 12 gives Left 312.
			spltrCenter.Left = spltrCenter.Left + e.X
		End If
	End Sub
	Private Sub spltrCenter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseUp
		Dragging = False
		' Keeps the splitter at least 20 pixels from either side of the form. With a form Width of
		' 800, a Left of 790 becomes 780 and a Left of 5 becomes 20.
		If (spltrCenter.Left + 20) > Me.Width Then spltrCenter.Left = Me.Width - 20
		If (spltrCenter.Left - 20) < 0 Then spltrCenter.Left = 20
		' The left pane ends one pixel before the splitter and the right pane takes what remains
		' less 11. With Width 800 and Left 300, pnlLeft is 299 wide, pnlRight is 490 wide, and
		' pnlRight starts at 302.
		pnlLeft.Width = spltrCenter.Left - 1
		pnlRight.Width = Me.Width - pnlLeft.Width - 11
		lblSource.Width = pnlLeft.Width
		lblTarget.Width = pnlRight.Width
		pnlRight.Left = pnlLeft.Width + 3
		lblTarget.Left = pnlRight.Left
		' Stores the new layout in form-level fields so other code in the class can read it.
		frmWidth = Me.Width
		pnlLWidth = pnlLeft.Width
		pnlRWidth = pnlRight.Width
		btnLeft.Left = spltrCenter.Left - 15
		' Puts the right button 15 pixels inside the form's right edge, after removing the border
		' and frame widths on both sides.
		btnRght.Left = Me.Width - SystemInformation.BorderSize.Width * 2 - SystemInformation.FrameBorderSize.Width * 2 - 15
	End Sub
	Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
		' Show is modeless, so every click opens another About window.
		Dim frmAbout As New frmAbout
		frmAbout.Show()
	End Sub
	Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
		'Allows user to select different file
		OpenFile()
	End Sub
	Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
		OpenDB(False)
	End Sub
	Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
		'save target right text box to file
		SaveTarget()
	End Sub
	Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
		targetType = "dtd"
		createDTD()
		If ToggleSourceTarget = 2 Then btnSourceTarget.PerformClick()
	End Sub
	Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
		targetType = "xsd"
		createSchema()
		If ToggleSourceTarget = 2 Then btnSourceTarget.PerformClick()
	End Sub
	Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
		targetType = "dtd"
		createTransX("")
		If ToggleSourceTarget = 2 Then btnSourceTarget.PerformClick()
	End Sub
	Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
		targetType = "xml"
		createXML()
		If ToggleSourceTarget = 2 Then btnSourceTarget.PerformClick()
	End Sub
	Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
		IEViewXML()
	End Sub
	Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
		Me.Close()
	End Sub
	Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
		' AppPath must end with a path separator, because the file name is appended to it
		' directly.
		Process.Start("file:///" & AppPath & "XMLConverterDoc.htm")
	End Sub
	Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
		Dim frmOptions As New frmOptions
		frmOptions.Show()
	End Sub
	Private Sub MenuItem38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
		Dim frmTextPipe As New frmTextPipe
		frmTextPipe.Show()
	End Sub
	Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
		' Repaints the main form before the new window opens over it.
		Me.Refresh()
		Dim f As New frmMicros
		f.Show()
	End Sub
	Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
		Dim frmTagSetup As New frmTagSetup
		frmTagSetup.Show()
	End Sub
End Class
End Namespace
