Namespace XMLConverter
''' <summary>
''' The script box of the XML editor: a RichTextBox that can reset the back colour of its whole
''' text, which clears the red mark that Validate XML puts at an error.
''' </summary>
Public Class RSRichTextBox
    Inherits System.Windows.Forms.RichTextBox

    Public Sub TextBackColorSet(ByVal clr As Color)
        Dim selStart As Integer = SelectionStart
        Dim selLength As Integer = SelectionLength
        SelectAll()
        SelectionBackColor = clr
        ' Mono draws no back colour, so the mark is also in the text colour.
        SelectionColor = ForeColor
        [Select](selStart, selLength)
    End Sub
End Class
End Namespace
