' Collapses and restores the form's two side-by-side panels. Hiding the right pane stretches the
' left one across the form and stores the hidden side in ToggleSourceTarget and its width in
' HiddenPnlWidth. The Source/Target button uses both values to restore the layout, then clears the
' flag to 0.
Imports XMLConverter.clsConvert
Imports XMLConverter.modConverter

Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer stuff "

#End Region


    Private Sub btnRght_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRght.Click
        pnlRight.Visible = False
        btnRght.Visible = False
        lblTarget.Visible = False
        spltrCenter.Visible = False
        lblSource.Left = 0
        pnlLeft.Left = 0
        ' Fills the form width minus the plain and frame borders on both edges.
        pnlLeft.Width = Me.Width - SystemInformation.BorderSize.Width * 2 - SystemInformation.FrameBorderSize.Width * 2
        btnLeft.Left = pnlLeft.Width - 15
        btnLeft.Enabled = False
        btnSourceTarget.Text = "Target"
        btnSourceTarget.Visible = True
        ' A value of 2 makes btnSourceTarget_Click restore pnlRight's width; 1 restores pnlLeft
        ' instead.
        ToggleSourceTarget = 2
        HiddenPnlWidth = pnlRight.Width
    End Sub

    Private Sub btnSourceTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSourceTarget.Click
        pnlLeft.Visible = True
        btnLeft.Visible = True
        btnLeft.Enabled = True
        pnlRight.Visible = True
        btnRght.Visible = True
        btnRght.Enabled = True
        lblTarget.Visible = True
        lblSource.Visible = True
        spltrCenter.Visible = True
        If ToggleSourceTarget = 1 Then
            pnlLeft.Width = HiddenPnlWidth
        ElseIf ToggleSourceTarget = 2 Then
            pnlRight.Width = HiddenPnlWidth
        End If
        ToggleSourceTarget = 0
        btnSourceTarget.Visible = False
        ' The width can't change while maximized, so the window is made normal first, nudged by
        ' one pixel to raise resize handling, then maximized again.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
            Me.Width = Me.Width - 1
            Me.Width = Me.Width + 1
            Me.WindowState = FormWindowState.Maximized
            Me.Refresh()
        Else
            Me.Width = Me.Width - 1
            Me.Width = Me.Width + 1
        End If

    End Sub


End Class
End Namespace
