' Edits a group of table display settings: title, odd-row and even-row fonts, sizes, styles and
' colours, plus background and border colours, border width, cell padding, cell spacing and a
' replace flag. On load, the stored values are copied into text boxes, and the colour values are
' also shown on swatch panels. OK writes the text boxes back and closes the form, while Cancel
' only closes it. Entering a font or colour box shows only that box's picker button. View renders
' a sample HTML table from the current box contents, including unsaved edits.
Option Strict Off
Option Explicit On

Namespace XMLConverter
Public Class frmXSLSetup

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmXSLSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A single converter parses every stored colour string. Each conversion has its own Try,
        ' so a string it cannot parse leaves that panel at its current colour and the remaining
        ' panels still load.
        Dim colcnv As ColorConverter = New ColorConverter()

        Try : pnlTitleFClr.BackColor = CType(colcnv.ConvertFromString(TitleFClr), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlTitleBClr.BackColor = CType(colcnv.ConvertFromString(TitleBClr), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlOddFClr.BackColor = CType(colcnv.ConvertFromString(OddFClr), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlOddBClr.BackColor = CType(colcnv.ConvertFromString(OddBClr), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlEvenFClr.BackColor = CType(colcnv.ConvertFromString(EvenFClr), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlEvenBClr.BackColor = CType(colcnv.ConvertFromString(EvenBClr), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlBorderClr.BackColor = CType(colcnv.ConvertFromString(BorderClr), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlBgClr.BackColor = CType(colcnv.ConvertFromString(BgClr), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlBorderClrLgt.BackColor = CType(colcnv.ConvertFromString(BorderClrLgt), Drawing.Color) : Catch ex As Exception : End Try
        Try : pnlBorderClrDrk.BackColor = CType(colcnv.ConvertFromString(BorderClrDrk), Drawing.Color) : Catch ex As Exception : End Try
        ' The text boxes receive the raw strings whether or not the colour parse above succeeded.
        ' The text is what OK saves and View uses; the panels are only a preview.
        txtbxTitleFont.Text = TitleFont
        txtbxTitleFClr.Text = TitleFClr
        txtbxTitleBClr.Text = TitleBClr
        txtbxTitleStyle.Text = TitleStyle
        txtbxTitleSize.Text = TitleSize
        txtbxOddFont.Text = OddFont
        txtbxOddFClr.Text = OddFClr
        txtbxOddBClr.Text = OddBClr
        txtbxOddStyle.Text = OddStyle
        txtbxOddSize.Text = OddSize
        txtbxEvenFont.Text = EvenFont
        txtbxEvenFClr.Text = EvenFClr
        txtbxEvenBClr.Text = EvenBClr
        txtbxEvenStyle.Text = EvenStyle
        txtbxEvenSize.Text = EvenSize
        txtbxBgClr.Text = BgClr
        txtbxBorderClr.Text = BorderClr
        txtbxBorderClrLgt.Text = BorderClrLgt
        txtbxBorderClrDrk.Text = BorderClrDrk
        txtbxBorder.Text = BorderW
        txtbxCellP.Text = CellP
        txtbxCellS.Text = CellS
        chbx.Checked = bReplaceChrMnemCode

    End Sub

    ''' <summary>
    ''' Copies every box back without validation, so sizes, border width and cell values stay as
    ''' whatever text was typed. This is the only path that changes the stored values; closing the
    ''' form any other way keeps the old ones.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        TitleFont = txtbxTitleFont.Text
        TitleFClr = txtbxTitleFClr.Text
        TitleBClr = txtbxTitleBClr.Text
        TitleStyle = txtbxTitleStyle.Text
        TitleSize = txtbxTitleSize.Text
        OddFont = txtbxOddFont.Text
        OddFClr = txtbxOddFClr.Text
        OddBClr = txtbxOddBClr.Text
        OddStyle = txtbxOddStyle.Text
        OddSize = txtbxOddSize.Text
        EvenFont = txtbxEvenFont.Text
        EvenFClr = txtbxEvenFClr.Text
        EvenBClr = txtbxEvenBClr.Text
        EvenStyle = txtbxEvenStyle.Text
        EvenSize = txtbxEvenSize.Text
        BgClr = txtbxBgClr.Text
        BorderClr = txtbxBorderClr.Text
        BorderClrLgt = txtbxBorderClrLgt.Text
        BorderClrDrk = txtbxBorderClrDrk.Text
        BorderW = txtbxBorder.Text
        CellP = txtbxCellP.Text
        CellS = txtbxCellS.Text
        bReplaceChrMnemCode = chbx.Checked

        Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub


    ''' <summary>
    ''' AppPath is joined to the file name with no separator, so it must already end with one for
    ''' the help page to be found. The part after the file name selects an anchor in that page.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Process.Start("file:///" & AppPath & "XMLConverterDoc.htm#10")

    End Sub


    ''' <summary>
    ''' Writes a throwaway HTML page showing a header row and ten alternating rows styled from the
    ''' current box contents, then opens it with the shell's default handler.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click

        Dim cpt As Integer
        Dim cpl As Integer
        Dim line As Integer
        ' FreeFile returns an unused file number for the legacy FileOpen and PrintLine calls
        ' below.
        Dim FilNo As Integer = FreeFile()
        Dim FilOut As String = AppPath & "XSLView.htm"
        ' The file is opened in Append mode, so the old preview must be deleted first or the new
        ' page would be added after it. The error raised when no old file exists is swallowed.
        Try : Kill(FilOut) : Catch ex As Exception : End Try
        Try

            FileOpen(FilNo, FilOut, OpenMode.Append)

            PrintLine(FilNo, "<HTML>")
            PrintLine(FilNo, "<center>")
            ' Each attribute value is wrapped in Chr(34) quotes and filled with the box text
            ' exactly as typed.
            PrintLine(FilNo, "<table  bgcolor=" & Chr(34) & txtbxBgClr.Text & Chr(34) & " border=" & Chr(34) & txtbxBorder.Text & Chr(34) & " bordercolor=" & Chr(34) & txtbxBorderClr.Text & Chr(34) & " bordercolorlight=" & Chr(34) & txtbxBorderClrLgt.Text & Chr(34) & " bordercolordark=" & Chr(34) & txtbxBorderClrDrk.Text & Chr(34) & " cellpadding=" & Chr(34) & txtbxCellP.Text & Chr(34) & " cellspacing=" & Chr(34) & txtbxCellS.Text & Chr(34) & ">")

            PrintLine(FilNo, "<tr>")
            ' The header row has three cells that all use the title font, size and colours.
            For cpt = 1 To 3
                PrintLine(FilNo, "<td vAlign=" & Chr(34) & "top" & Chr(34) & " align=" & Chr(34) & "left" & Chr(34) & " STYLE=" & Chr(34) & "font-family: " & txtbxTitleFont.Text & "; font-size: " & txtbxTitleSize.Text & "pt; background-color: " & txtbxTitleBClr.Text & "; color: " & txtbxTitleFClr.Text & Chr(34) & ">")

                ' Bold and italic are found by a case-insensitive substring test on the style
                ' text. Closing tags are written in reverse order so the tags nest, for example
                ' "Bold, Italic" gives <B><I>First</I></B>.
                PrintLine(FilNo, IIf(InStr(UCase(txtbxTitleStyle.Text), "BOLD") > 0, "<B>", "") + IIf(InStr(UCase(txtbxTitleStyle.Text), "ITALIC") > 0, "<I>", "") + IIf(cpt = 1, "First", IIf(cpt = 2, "Second", "Third")) + IIf(InStr(UCase(txtbxTitleStyle.Text), "ITALIC") > 0, "</I>", "") + IIf(InStr(UCase(txtbxTitleStyle.Text), "BOLD") > 0, "</B>", ""))
                PrintLine(FilNo, "</td>")
            Next
            PrintLine(FilNo, "</tr>")

            For line = 1 To 10
                cpt = line Mod 2
                PrintLine(FilNo, "<tr>")
                For cpl = 1 To 3
                    ' Each IIf picks the odd or even box for font, size and colours. IIf evaluates
                    ' both branches, but they are plain text reads, so that has no effect.
                    PrintLine(FilNo, "<td vAlign=" & Chr(34) & "top" & Chr(34) & " align=" & Chr(34) & "left" & Chr(34) & " STYLE=" & Chr(34) & "font-family: " + IIf(cpt = 1, txtbxOddFont.Text, txtbxEvenFont.Text) + "; font-size: " + IIf(cpt = 1, txtbxOddSize.Text, txtbxEvenSize.Text) & "pt; background-color: " + IIf(cpt = 1, txtbxOddBClr.Text + "; color: " + txtbxOddFClr.Text, txtbxEvenBClr.Text + "; color: " + txtbxEvenFClr.Text) & Chr(34) & ">")
                    ' Opens italic, then bold, and the line after the cell text closes bold, then
                    ' italic, so the tags nest.
                    PrintLine(FilNo, IIf(InStr(UCase(IIf(cpt = 1, txtbxOddStyle.Text, txtbxEvenStyle.Text)), "ITALIC") > 0, "<I>", "") + IIf(InStr(UCase(IIf(cpt = 1, txtbxOddStyle.Text, txtbxEvenStyle.Text)), "BOLD") > 0, "<B>", ""))
                    PrintLine(FilNo, IIf(cpl = 1, "1AaAaAaAaAaA", IIf(cpl = 2, "2BbBbBbBbBbBb", "3cCcCcCCccc")))
                    PrintLine(FilNo, IIf(InStr(UCase(IIf(cpt = 1, txtbxOddStyle.Text, txtbxEvenStyle.Text)), "BOLD") > 0, "</B>", "") + IIf(InStr(UCase(IIf(cpt = 1, txtbxOddStyle.Text, txtbxEvenStyle.Text)), "ITALIC") > 0, "</I>", ""))
                    PrintLine(FilNo, "</td>")
                Next
                PrintLine(FilNo, "</tr>")
            Next

            PrintLine(FilNo, "</table>")
            PrintLine(FilNo, "</center>")

            PrintLine(FilNo, "</HTML>")

            ' The file is closed before the page is opened so its whole content has been written
            ' out.
            FileClose(FilNo)

        Catch ex As Exception
            ' Any write error closes the file and leaves without opening the preview.
            FileClose(FilNo)
            Exit Sub
        End Try

        Process.Start("file:///" & FilOut)

    End Sub

    ''' <summary>
    ''' Seeds the font dialog from the title boxes, then writes the dialog's font back into them.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CInt throws on an empty or non-numeric size, and the dialog then opens on its last font.
        ' FontValue turns the style text back into Bold and/or Italic and drops any other style.
        Try : dlgFont.Font = New System.Drawing.Font(txtbxTitleFont.Text, CInt(txtbxTitleSize.Text), FontValue(txtbxTitleStyle.Text)) : Catch ex As Exception : End Try
        ' The dialog result is not checked, so the three boxes are rewritten from dlgFont.Font
        ' whether the user confirms or cancels.
        dlgFont.ShowDialog()
        txtbxTitleFont.Text = dlgFont.Font.Name
        ' FontStyle.ToString gives enum names such as "Regular" or "Bold, Italic", which FontValue
        ' and the View markup read back by substring. Underline or Strikeout may appear in this
        ' text, but both are ignored when it is read back.
        txtbxTitleStyle.Text = dlgFont.Font.Style.ToString
        ' CInt rounds to even on halves, so 10.5 becomes "10" and 11.5 becomes "12".
        txtbxTitleSize.Text = CStr(CInt(dlgFont.Font.Size))
    End Sub


    ''' <summary>
    ''' Cancelling the colour dialog returns before anything is changed, so the box and its swatch
    ''' keep their values.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Color.Name is a known name such as "Red" for named colours, or eight hex digits of ARGB
        ' for others. Dropping a leading "ff" (opaque alpha) turns "ff8040c0" into "8040c0", with
        ' no "#" added. A colour with any other alpha keeps all eight digits.
        txtbxTitleFClr.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlTitleFClr.BackColor = dlgColor.Color
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxTitleBClr.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlTitleBClr.BackColor = dlgColor.Color
    End Sub


    ''' <summary>
    ''' Same seed, show and write-back sequence as the title font picker, applied to the odd-row
    ''' boxes.
    ''' </summary>
    Private Sub ButtonO1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonO1.Click
        Try : dlgFont.Font = New System.Drawing.Font(txtbxOddFont.Text, CInt(txtbxOddSize.Text), FontValue(txtbxOddStyle.Text)) : Catch ex As Exception : End Try
        dlgFont.ShowDialog()
        txtbxOddFont.Text = dlgFont.Font.Name
        txtbxOddStyle.Text = dlgFont.Font.Style.ToString
        txtbxOddSize.Text = CStr(CInt(dlgFont.Font.Size))
    End Sub


    ''' <summary>
    ''' Same colour-pick pattern as the title pickers, for the odd-row text colour.
    ''' </summary>
    Private Sub ButtonO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonO2.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxOddFClr.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlOddFClr.BackColor = dlgColor.Color
    End Sub


    ''' <summary>
    ''' Odd-row background colour, same pattern.
    ''' </summary>
    Private Sub ButtonO3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonO3.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxOddBClr.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlOddBClr.BackColor = dlgColor.Color
    End Sub


    ''' <summary>
    ''' Same font picker sequence, applied to the even-row boxes.
    ''' </summary>
    Private Sub ButtonE1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonE1.Click
        Try : dlgFont.Font = New System.Drawing.Font(txtbxEvenFont.Text, CInt(txtbxEvenSize.Text), FontValue(txtbxEvenStyle.Text)) : Catch ex As Exception : End Try
        dlgFont.ShowDialog()
        txtbxEvenFont.Text = dlgFont.Font.Name
        txtbxEvenStyle.Text = dlgFont.Font.Style.ToString
        txtbxEvenSize.Text = CStr(CInt(dlgFont.Font.Size))
    End Sub


    ''' <summary>
    ''' Even-row text colour, same pattern.
    ''' </summary>
    Private Sub ButtonE2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonE2.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxEvenFClr.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlEvenFClr.BackColor = dlgColor.Color
    End Sub


    ''' <summary>
    ''' Even-row background colour, same pattern.
    ''' </summary>
    Private Sub ButtonE3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonE3.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxEvenBClr.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlEvenBClr.BackColor = dlgColor.Color
    End Sub


    ''' <summary>
    ''' Table background colour, same pattern.
    ''' </summary>
    Private Sub ButtonT1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonT1.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxBgClr.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlBgClr.BackColor = dlgColor.Color
    End Sub

    ''' <summary>
    ''' Border colour, same pattern.
    ''' </summary>
    Private Sub ButtonT2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonT2.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxBorderClr.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlBorderClr.BackColor = dlgColor.Color
    End Sub


    ''' <summary>
    ''' Light border colour, same pattern.
    ''' </summary>
    Private Sub ButtonT3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonT3.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxBorderClrLgt.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlBorderClrLgt.BackColor = dlgColor.Color
    End Sub


    ''' <summary>
    ''' Dark border colour, same pattern.
    ''' </summary>
    Private Sub ButtonT4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonT4.Click
        If dlgColor.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtbxBorderClrDrk.Text = IIf(Mid(dlgColor.Color.Name, 1, 2) = "ff", Mid(dlgColor.Color.Name, 3), dlgColor.Color.Name)
        pnlBorderClrDrk.BackColor = dlgColor.Color
    End Sub

    ''' <summary>
    ''' Every Enter handler passes its own control name. sender is typed Object, so .Name is
    ''' resolved at run time, which Option Strict Off allows.
    ''' </summary>
    Private Sub txtbxTitleFont_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxTitleFont.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxTitleFClr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxTitleFClr.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxTitleBClr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxTitleBClr.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxOddFont_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxOddFont.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxOddFClr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxOddFClr.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxOddBClr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxOddBClr.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxEvenFont_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxEvenFont.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxEvenFClr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxEvenFClr.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxEvenBClr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxEvenBClr.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxBgClr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxBgClr.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxBorderClr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxBorderClr.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxBorderClrLgt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxBorderClrLgt.Enter
        ButtonActivation(sender.Name)
    End Sub


    Private Sub txtbxBorderClrDrk_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtbxBorderClrDrk.Enter
        ButtonActivation(sender.Name)
    End Sub


    ''' <summary>
    ''' Each button's visibility is set to the result of a name comparison, so the button matching
    ''' the entered box is shown and every other button is hidden. A name with no match hides all of
    ''' them. Matching is by literal control name, so renaming a text box means updating its string
    ''' here. The style, size, border width and cell boxes have no Enter handler, so entering them
    ''' leaves the last shown button visible.
    ''' </summary>
    Private Sub ButtonActivation(ByVal SenderName As String)

        Button1.Visible = SenderName = "txtbxTitleFont"
        Button2.Visible = SenderName = "txtbxTitleFClr"
        Button3.Visible = SenderName = "txtbxTitleBClr"
        ButtonO1.Visible = SenderName = "txtbxOddFont"
        ButtonO2.Visible = SenderName = "txtbxOddFClr"
        ButtonO3.Visible = SenderName = "txtbxOddBClr"
        ButtonE1.Visible = SenderName = "txtbxEvenFont"
        ButtonE2.Visible = SenderName = "txtbxEvenFClr"
        ButtonE3.Visible = SenderName = "txtbxEvenBClr"
        ButtonT1.Visible = SenderName = "txtbxBgClr"
        ButtonT2.Visible = SenderName = "txtbxBorderClr"
        ButtonT3.Visible = SenderName = "txtbxBorderClrLgt"
        ButtonT4.Visible = SenderName = "txtbxBorderClrDrk"

    End Sub

    ''' <summary>
    ''' Converts style text back to a FontStyle by a case-insensitive substring search. The combined
    ''' test must come first: otherwise "Bold, Italic" would stop at the Italic branch and lose
    ''' Bold. Any text containing neither word, including an empty string, gives Regular.
    ''' </summary>
    Private Function FontValue(ByVal StyleText As String) As FontStyle

        If InStr(UCase(StyleText), "BOLD") > 0 And InStr(UCase(StyleText), "ITALIC") > 0 Then
            FontValue = FontStyle.Bold Or FontStyle.Italic
        ElseIf InStr(UCase(StyleText), "ITALIC") > 0 Then
            FontValue = FontStyle.Italic
        ElseIf InStr(UCase(StyleText), "BOLD") > 0 Then
            FontValue = FontStyle.Bold
        Else
            FontValue = FontStyle.Regular
        End If
    End Function

End Class
End Namespace
