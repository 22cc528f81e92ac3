' Shows a dialog for editing the converter's settings, which are held in variables outside this
' class. Load copies those settings into the controls. The CheckedChanged handlers keep dependent
' controls consistent: writing methods 3 to 5 and mapping methods 3 and 4 lock out the stylesheet
' option, the scenario option forces mapping 1, and the delimiter box chooses between the
' delimiter and width fields. OK copies the control states back, while the word width and
' delimiter fields are stored as soon as focus leaves them.
#Region " Imports list "
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.IO
Imports System.Math
Imports System.Drawing
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SHDocVw
#End Region
Namespace XMLConverter
Public Class frmOptions
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the bottom edge just under ProgressBar8, adding Label6's height only for the
        ' console case, plus two frame borders, two 3D borders, the caption and 5 more pixels. For
        ' example, Top 300, frame 4, 3D 2 and caption 18 without console gives 300+8+4+18+5 = 335.
        Height = ProgressBar8.Top + IIf(bConsoleApp, Label6.Height, 0) + 2 * SystemInformation.FrameBorderSize.Height + 2 * SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight + 5
        lnkLabel.Visible = bConsoleApp
        Label6.Visible = bConsoleApp
        txbxWordWdth.Text = WordWdth
        txbxDelimit.Text = DelimitedChr
        chbAllowXSL.Checked = allowXSL
        chbTransX.Checked = SetTransX
        ' Setting this to True runs chbScenario_CheckedChanged at once, which sets MappMeth to 1
        ' and EmptyTags to True, so the later mapping Select and empty-tags box follow the
        ' scenario.
        chbScenario.Checked = Scenario
        btnXSL.Enabled = chbAllowXSL.Checked
        chbEncodeLow.Checked = EncodeLow
        chbEmptyTags.Checked = EmptyTags
        chbDelimit.Checked = Delimited
        ' A WritMeth outside 1 to 5 leaves every writing button unchecked, and OK then keeps the
        ' old value because no branch in btnOk_Click matches.
        Select Case WritMeth
            Case 1
                rbWrit1.Checked = True
            Case 2
                rbWrit2.Checked = True
            Case 3
                rbWrit3.Checked = True
                ' Writing methods 3, 4 and 5 clear the shared allowXSL during Load itself, so the
                ' stylesheet option stays off even if the dialog is later cancelled.
                allowXSL = False
                chbAllowXSL.Checked = allowXSL
                chbAllowXSL.Enabled = False
                btnXSL.Enabled = False
            Case 4
                rbWrit4.Checked = True
                allowXSL = False
                chbAllowXSL.Checked = allowXSL
                chbAllowXSL.Enabled = False
                btnXSL.Enabled = False
            Case 5
                rbWrit5.Checked = True
                allowXSL = False
                chbAllowXSL.Checked = allowXSL
                chbAllowXSL.Enabled = False
                btnXSL.Enabled = False
        End Select
        ' Mapping methods 3 and 4 clear allowXSL in the same way as the writing methods above; a
        ' value outside 1 to 4 selects no button.
        Select Case MappMeth
            Case 1
                rbMapp1.Checked = True
            Case 2
                rbMapp2.Checked = True
            Case 3
                rbMapp3.Checked = True
                allowXSL = False
                chbAllowXSL.Checked = allowXSL
                chbAllowXSL.Enabled = False
                btnXSL.Enabled = False
            Case 4
                rbMapp4.Checked = True
                allowXSL = False
                chbAllowXSL.Checked = allowXSL
                chbAllowXSL.Enabled = False
                btnXSL.Enabled = False
        End Select
        txbxDelimit.Enabled = chbDelimit.Checked
        txbxWordWdth.Enabled = Not (chbDelimit.Checked)
        chbAllowHdr.Checked = allowHdr
        chbTransX.Enabled = rbWrit5.Checked
        rbFastXls1.Checked = FastXls
        rbFastXls2.Checked = Not (FastXls)
        rbUTF1.Checked = UTF8
        rbUTF2.Checked = Not (UTF8)
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Each ElseIf chain maps the checked radio button to its number; if none is checked, the
        ' shared value keeps what it had.
        If rbWrit1.Checked Then
            WritMeth = 1
        ElseIf rbWrit2.Checked Then
            WritMeth = 2
        ElseIf rbWrit3.Checked Then
            WritMeth = 3
        ElseIf rbWrit4.Checked Then
            WritMeth = 4
        ElseIf rbWrit5.Checked Then
            WritMeth = 5
        End If
        If rbMapp1.Checked Then
            MappMeth = 1
        ElseIf rbMapp2.Checked Then
            MappMeth = 2
        ElseIf rbMapp3.Checked Then
            MappMeth = 3
        ElseIf rbMapp4.Checked Then
            MappMeth = 4
        End If
        allowXSL = chbAllowXSL.Checked
        allowHdr = chbAllowHdr.Checked
        FastXls = rbFastXls1.Checked
        SetTransX = chbTransX.Checked
        Scenario = chbScenario.Checked
        EncodeLow = chbEncodeLow.Checked
        EmptyTags = chbEmptyTags.Checked
        UTF8 = rbUTF1.Checked
        Delimited = chbDelimit.Checked
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' AppPath is joined straight to the file name, so it has to end with a path separator; the
        ' "#10" fragment opens the help page at that anchor.
        Process.Start("file:///" & AppPath & "XMLConverterDoc.htm#10")
    End Sub

    ''' <summary>
    ''' This runs both when the button is checked and when it is unchecked. The Else branch
    ''' re-enables the stylesheet check box, with its last accepted value, and the button when it
    ''' is ticked, only if no other blocking writing or mapping option is still selected.
    ''' </summary>
    Private Sub rbWrit3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbWrit3.CheckedChanged
        If rbWrit3.Checked Then
            chbAllowXSL.Checked = False
            chbAllowXSL.Enabled = False
            btnXSL.Enabled = False
        ElseIf Not (rbWrit3.Checked Or rbMapp3.Checked Or rbMapp4.Checked) Then
            chbAllowXSL.Checked = allowXSL
            chbAllowXSL.Enabled = True
            btnXSL.Enabled = chbAllowXSL.Checked
        End If
    End Sub

    ''' <summary>
    ''' Mirrors rbWrit3_CheckedChanged for writing method 4.
    ''' </summary>
    Private Sub rbWrit4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbWrit4.CheckedChanged
        If rbWrit4.Checked Then
            chbAllowXSL.Checked = False
            chbAllowXSL.Enabled = False
            btnXSL.Enabled = False
        ElseIf Not (rbWrit4.Checked Or rbMapp3.Checked Or rbMapp4.Checked) Then
            chbAllowXSL.Checked = allowXSL
            chbAllowXSL.Enabled = True
            btnXSL.Enabled = chbAllowXSL.Checked
        End If
    End Sub

    ''' <summary>
    ''' The transform check box is only editable while writing method 5 is selected, and stays
    ''' disabled but keeps its tick otherwise.
    ''' </summary>
    Private Sub rbWrit5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbWrit5.CheckedChanged
        chbTransX.Enabled = rbWrit5.Checked
        If rbWrit5.Checked Then
            chbAllowXSL.Checked = False
            chbAllowXSL.Enabled = False
            btnXSL.Enabled = False
        ElseIf Not (rbWrit5.Checked Or rbMapp3.Checked Or rbMapp4.Checked) Then
            chbAllowXSL.Checked = allowXSL
            chbAllowXSL.Enabled = True
            btnXSL.Enabled = chbAllowXSL.Checked
        End If
    End Sub

    ''' <summary>
    ''' Unlike the writing handlers, the guard here tests every blocking button, so the stylesheet
    ''' option only comes back when none of writing 3, 4 or 5 or mapping 3 or 4 is selected. The
    ''' result then does not depend on which handler runs last.
    ''' </summary>
    Private Sub rbmapp3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMapp3.CheckedChanged
        If rbMapp3.Checked Then
            chbAllowXSL.Checked = False
            chbAllowXSL.Enabled = False
            btnXSL.Enabled = False
        ElseIf Not (rbWrit3.Checked Or rbWrit4.Checked Or rbWrit5.Checked Or rbMapp3.Checked Or rbMapp4.Checked) Then
            chbAllowXSL.Checked = allowXSL
            chbAllowXSL.Enabled = True
            btnXSL.Enabled = chbAllowXSL.Checked
        End If
    End Sub

    Private Sub rbmapp4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMapp4.CheckedChanged
        If rbMapp4.Checked Then
            chbAllowXSL.Checked = False
            chbAllowXSL.Enabled = False
            btnXSL.Enabled = False
        ElseIf Not (rbWrit3.Checked Or rbWrit4.Checked Or rbWrit5.Checked Or rbMapp3.Checked Or rbMapp4.Checked) Then
            chbAllowXSL.Checked = allowXSL
            chbAllowXSL.Enabled = True
            btnXSL.Enabled = chbAllowXSL.Checked
        End If
    End Sub

    ''' <summary>
    ''' Also runs when the other handlers set Checked in code, which keeps the settings button tied
    ''' to the box.
    ''' </summary>
    Private Sub chbAllowXSL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbAllowXSL.CheckedChanged
        btnXSL.Enabled = chbAllowXSL.Checked
    End Sub

    Private Sub btnXSL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXSL.Click
        ' A new setup form is created on each click and shown modelessly, so the options dialog
        ' stays usable while it is open.
        Dim frmXSLSetup As New frmXSLSetup
        frmXSLSetup.Show()
    End Sub

    Private Sub txbxWordWdth_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxWordWdth.Leave
        Try
            ' Accepts 10 to 255 inclusive. Text outside that range, or text CInt cannot convert
            ' (caught below), puts the last stored width back. A decimal such as "12.6" is rounded
            ' by CInt and stored as 13, while the box keeps the typed text.
            If CInt(txbxWordWdth.Text) > 255 Or CInt(txbxWordWdth.Text) < 10 Then
                txbxWordWdth.Text = WordWdth
            Else
                ' Stored on leaving the field rather than at OK, so Cancel does not undo it.
                WordWdth = CInt(txbxWordWdth.Text)
            End If
        Catch ex As Exception
            txbxWordWdth.Text = WordWdth
        End Try
    End Sub

    Private Sub chbScenario_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbScenario.CheckedChanged
        ' Writes EmptyTags and MappMeth straight into the shared settings and locks mapping to
        ' method 1, before OK is pressed.
        If chbScenario.Checked Then
            allowXSL = False
            EmptyTags = True
            chbEmptyTags.Checked = EmptyTags
            chbEmptyTags.Enabled = False
            MappMeth = 1
            rbMapp1.Checked = True
            rbMapp2.Checked = False
            rbMapp3.Checked = False
            rbMapp4.Checked = False
            rbMapp2.Enabled = False
            rbMapp3.Enabled = False
            rbMapp4.Enabled = False
        Else
            ' EmptyTags was set to True when the box was ticked, so unticking shows the empty-tags
            ' box still ticked, but editable again.
            chbEmptyTags.Checked = EmptyTags
            chbEmptyTags.Enabled = True
            rbMapp2.Enabled = True
            rbMapp3.Enabled = True
            rbMapp4.Enabled = True
        End If
    End Sub

    Private Sub chbDelimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbDelimit.CheckedChanged
        ' Exactly one of the two fields is editable: the delimiter field when delimited output is
        ' ticked, otherwise the word width field.
        If chbDelimit.Checked Then
            txbxDelimit.Enabled = True
            txbxWordWdth.Enabled = False
        Else
            txbxDelimit.Enabled = False
            txbxWordWdth.Enabled = True
        End If
    End Sub

    Private Sub txbxDelimit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txbxDelimit.Leave
        Try
            ' A blank or whitespace-only entry restores the previous delimiter. Otherwise the
            ' trimmed text is stored, whatever its length, while the box keeps the untrimmed text.
            If Trim(txbxDelimit.Text) = "" Then
                txbxDelimit.Text = DelimitedChr
            Else
                DelimitedChr = Trim(txbxDelimit.Text)
            End If
        Catch ex As Exception
            txbxDelimit.Text = DelimitedChr
        End Try
    End Sub

    Private Sub lnkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked
        ' The dialog closes only if starting the browser succeeds; any exception keeps it open and
        ' shows the warning.
        Try
            Process.Start("http://www.drareren.com/XMLConverterCmd.htm")
            Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
End Namespace
