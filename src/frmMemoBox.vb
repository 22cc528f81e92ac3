' Partial form whose panel follows the form's height while the form is visible; its OK button
' closes it.
Namespace XMLConverter
    Partial Public Class frmMemoBox
        Inherits System.Windows.Forms.Form

        Public Sub New()
            MyBase.New()

            '
            ' Initialize UI
            '
            InitializeComponent()
        End Sub

        Private Sub frmMemoBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
            If Me.Visible Then
                ' The panel stays 58 pixels shorter than the form, so a 400-pixel-tall form gives
                ' a 342-pixel panel.
                Me.Panel1.Height = Me.Height - 58
            End If
        End Sub

        Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
            Me.Close()
        End Sub


    End Class
End Namespace
