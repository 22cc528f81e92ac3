' A dialog for choosing between fast and detailed sheet conversion, working through the shared
' FastXls and XlsConvertMode values. On load it saves the current FastXls value, sets the radio
' buttons to match and shows the explanation for that mode. Each radio change writes FastXls at
' once and refreshes the text. Ok keeps the choice and sets XlsConvertMode from the checkbox,
' while Cancel restores the saved value.
Namespace XMLConverter
Public Class frmXlsConvertMode
    Private shownFastXls As Boolean     'the mode when the dialog opened, kept again by Cancel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmXlsConvertMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        shownFastXls = FastXls
        rbFastXls1.Checked = FastXls
        rbFastXls2.Checked = Not FastXls
        ShowModeText()
    End Sub

    Private Sub ShowModeText()
        If FastXls Then
            lbl.Text = "Fast converting mode" & vbLf & _
            "MS Excel sheets will be transformed much faster. " & _
            "But this way is good if you have homogeneous data for each MS Excel sheet column. " & _
            "If you have different data types stored in the same column please do not check this button."
        Else
            lbl.Text = "Detailed converting mode" & vbLf & _
            "MS Excel sheets will be transformed slowly. " & _
            "But this way is good if you have heterogeneous data types(numbers, date or text) together in some MS Excel sheet field. " & _
            "XML Converter will not lose this motley data."
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        FastXls = rbFastXls1.Checked
        ' XlsConvertMode becomes True only when the chbDont checkbox is left unchecked.
        XlsConvertMode = (chbDont.Checked = False)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The buttons change FastXls as they are clicked, so Cancel puts the opening mode back.
        FastXls = shownFastXls
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' AppPath is placed directly before the file name, so it must end with a path separator.
        Process.Start("file:///" & AppPath & "XMLConverterDoc.htm#10")
    End Sub

    Private Sub rbFastXls1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFastXls1.CheckedChanged
        ' FastXls is updated first because ShowModeText reads it, not the radio buttons.
        FastXls = rbFastXls1.Checked
        ShowModeText()
    End Sub

    Private Sub rbFastXls2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFastXls2.CheckedChanged
        ' This reads rbFastXls1 as well, so either button's event gives the same value.
        FastXls = rbFastXls1.Checked
        ShowModeText()
    End Sub
End Class
End Namespace
