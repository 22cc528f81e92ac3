' A modal dialog holding the memo text in rchtbMemo, with OK closing it.
Namespace XMLConverter
Public Class frmMemoTxtBox
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Private Sub frmMemoTxtBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Panel1 stays 58 pixels shorter than the form, only while visible.
        If Visible Then Panel1.Height = Height - 58
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
End Class
End Namespace
