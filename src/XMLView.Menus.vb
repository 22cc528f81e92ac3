' Supplies helpers for the XMLView control: it turns style text into a font style, turns a string
' into an image, and enables edit-menu items as a menu opens. The edit menu and the item menu both
' share one routine, so their items follow the same toolbar-button state.
Imports XMLConverter.XMLConverterHelper
Imports XMLConverter.GlobModl
Imports System.io
Imports System.Xml
Imports System.Text

Namespace XMLConverter
Partial Public Class XMLView
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Matching is case-insensitive and by substring, so "Bold Italic" gives Bold Or Italic, and
    ''' text with neither word gives Regular.
    ''' </summary>
    Public Function FontValue(ByVal StyleText As String) As System.Drawing.FontStyle
        ' Get the Font style based on the existing Name values.

        If InStr(UCase(StyleText), "BOLD") > 0 And InStr(UCase(StyleText), "ITALIC") > 0 Then
            ' The combined test must come first, or text holding both words would stop at the
            ' Italic branch alone.
            Return FontStyle.Bold Or FontStyle.Italic
        ElseIf InStr(UCase(StyleText), "ITALIC") > 0 Then
            Return FontStyle.Italic
        ElseIf InStr(UCase(StyleText), "BOLD") > 0 Then
            Return FontStyle.Bold
        Else
            Return FontStyle.Regular
        End If


    End Function

    Private Sub menuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEdit.Popup
        MenuPopup(menuEdit)
    End Sub

    Private Sub MenuItemEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemEdit.Popup
        MenuPopup(MenuItemEdit)
    End Sub

    ''' <summary>
    ''' Any item whose text matches no case keeps its current Enabled state. An exception stops the
    ''' loop and leaves the remaining items unchanged.
    ''' </summary>
    Private Sub MenuPopup(ByVal ctmn As System.Windows.Forms.Menu)
        Try
            Dim Itm As MenuItem
            For Each Itm In ctmn.MenuItems

                ' Items are enabled only while the Script tab is selected, found by itself since
                ' a DTD leaves it the only tab. On any other tab every item is disabled.
                If TabXML.SelectedTab Is Tab2 Then
                    Select Case Itm.Text
                        Case "Undo"
                            ' A toolbar button whose Tag is "1" enables its matching menu item, so
                            ' the menus mirror the toolbar.
                            Itm.Enabled = btnUndo.Tag = "1"
                        Case "Cut"
                            Itm.Enabled = btnCut.Tag = "1"
                        Case "Copy"
                            Itm.Enabled = btnCopy.Tag = "1"
                        Case "Paste"
                            Itm.Enabled = btnPaste.Tag = "1"
                        Case "Find"
                            Itm.Enabled = btnFind.Tag = "1"
                        Case "Find Next"
                            ' Find Next turns on only after a search string has been stored.
                            Itm.Enabled = FindString <> String.Empty
                        Case "Replace"
                            Itm.Enabled = btnReplace.Tag = "1"
                        Case "Font"
                            Itm.Enabled = btnFont.Tag = "1"
                        Case "Select All"
                            Itm.Enabled = rchTextBox.Text.Length > 0
                        Case "Validate XML"
                            Itm.Enabled = rchTextBox.Text.Length > 0
                    End Select
                Else
                    Itm.Enabled = False
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    Private Shared Function StringImage(ByVal ImgStr As String) As Image
        ' Encoding.Default turns each character into bytes with the system code page.
        ' Image.FromStream then decodes those bytes as image data.
        Dim bytes() As Byte = Encoding.Default.GetBytes(ImgStr.ToCharArray())
        Return Image.FromStream(New MemoryStream(bytes))
    End Function
End Class
End Namespace
