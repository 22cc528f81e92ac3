' A DataGrid column that paints each cell's value as one line of text and edits it in a modal memo
' dialog. Edit only records the data source and row in EditSource and EditRow, then posts EditMemo
' to the grid's message queue. EditRow is -1 while no editor is pending, so further Edit calls are
' ignored until EditMemo runs. EditMemo opens the dialog only if the pending row is still the
' grid's current cell, then writes the text back and repaints. Every Paint overload reads the
' value through GetText, so DBNull shows as NullText.
Imports System.Windows.Forms

Namespace XMLConverter
Public Class DataGridMemoColumn

    Inherits DataGridColumnStyle

    ''' <summary>
    ''' Used as the title of every memo dialog that EditMemo opens.
    ''' </summary>
    Dim Caption As String = ""
    ' The cell whose editor waits to open (see Edit); -1 when none.
    Dim EditSource As CurrencyManager
    Dim EditRow As Integer = -1

    Public Sub New(Optional ByVal MemoCaption As String = "Edit Memo")

        Caption = MemoCaption

        ' An exception from reading these two flags disposes the base component instead of leaving
        ' the constructor.
        Try
            Dim bf As Boolean = bConsoleAppExprd
            Dim f As Boolean = bConsoleApp

        Catch ex As Exception
            MyBase.Dispose()
        End Try

    End Sub

    Protected Overrides Sub Abort(ByVal RowNum As Integer)
    End Sub

    ''' <summary>
    ''' EditMemo stores its value directly through SetColumnValueAtRow, so nothing is left here to
    ''' commit.
    ''' </summary>
    Protected Overrides Function Commit(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer) As Boolean
        Return (True)
    End Function

    ''' <summary>
    ''' These functions have no Return, so Visual Basic yields 0 or an empty Size.
    ''' </summary>
    Protected Overrides Function GetMinimumHeight() As Integer
    End Function

    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal Value As Object) As Integer
    End Function

    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal Value As Object) As Size
    End Function

    ''' <summary>
    ''' Nothing happens for a cell that is not visible, nor in a read-only grid or column. Mono's
    ''' DataGrid calls Edit several times for one click, the first before CurrentCellChanged
    ''' records the cell's old value, so the editor opens once, after the click has been handled.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal Source As CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        ' A second Edit while EditMemo is still queued finds EditRow at 0 or more and does
        ' nothing.
        If CellIsVisible And EditRow < 0 And Not ([ReadOnly] Or Me.ReadOnly) Then
            EditSource = Source
            EditRow = Rownum
            ' BeginInvoke queues EditMemo behind the message now being handled, so it runs after
            ' the click is processed.
            Me.DataGridTableStyle.DataGrid.BeginInvoke(New MethodInvoker(AddressOf EditMemo))
        End If
    End Sub

    Private Sub EditMemo()
        Dim Source As CurrencyManager = EditSource
        Dim Rownum As Integer = EditRow
        Dim Cell As DataGridCell = Me.DataGridTableStyle.DataGrid.CurrentCell
        ' Cleared before the current-cell check, so a rejected request also lets the next Edit
        ' schedule a new editor.
        EditRow = -1
        ' Mono also calls Edit for the cell that a click leaves, so only the current cell opens.
        If Cell.RowNumber <> Rownum Or Cell.ColumnNumber <> Me.DataGridTableStyle.GridColumnStyles.IndexOf(Me) Then Exit Sub
        Dim d As New frmMemoTxtBox
        d.Text = Caption
        ' GetText turns DBNull into NullText, so the dialog starts with the same text the cell
        ' paints.
        d.rchtbMemo.Text = Me.GetText(Me.GetColumnValueAtRow(Source, Rownum))
        ' The text is read back however the dialog was closed.
        d.ShowDialog()
        Dim s As String = d.rchtbMemo.Text
        d.Dispose()
        Dim o As Object = s
        ' For example, opening a DBNull cell and closing the dialog unchanged stores DBNull again,
        ' not the NullText string.
        If NullText.Equals(o) Then
            o = System.DBNull.Value
        End If
        Me.SetColumnValueAtRow(Source, Rownum, o)
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Gives NullText for DBNull, an empty string for Nothing, and ToString for any other value.
    ''' </summary>
    Private Function GetText(ByVal Value As Object) As String

        If Value Is DBNull.Value Then
            Return (NullText)
        ElseIf (Value IsNot Nothing) Then
            Return (Value.ToString())
        Else
            Return String.Empty
        End If

    End Function

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer)

        ' Delegates with AlignToRight set to False.
        Me.Paint(g, Bounds, Source, RowNum, False)

    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)

        Me.PaintText(g, Bounds, Me.GetText(Me.GetColumnValueAtRow(Source, RowNum)), AlignToRight)

    End Sub

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)

        Me.PaintText(g, Bounds, Me.GetText(Me.GetColumnValueAtRow(Source, RowNum)), BackBrush, ForeBrush, AlignToRight)

    End Sub

    Private Sub PaintText(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Text As String, ByVal AlignToRight As Boolean)

        ' The brushes come from the table style's colours and are disposed once the text is drawn.
        Dim backBrushLocal As Brush = New SolidBrush(MyBase.DataGridTableStyle.BackColor)
        Dim foreBrushLocal As Brush = New SolidBrush(MyBase.DataGridTableStyle.ForeColor)

        Me.PaintText(g, Bounds, Text, backBrushLocal, foreBrushLocal, AlignToRight)
        backBrushLocal.Dispose()
        foreBrushLocal.Dispose()

    End Sub

    Private Sub PaintText(ByVal g As Graphics, ByVal TextBounds As Rectangle, ByVal Text As String, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)

        Dim rect As Rectangle = TextBounds
        Dim textRect As RectangleF = rect

        Dim format As StringFormat = New StringFormat()
        If AlignToRight Then
            ' This assignment replaces the flags; NoWrap is added below with Or, so both are kept.
            format.FormatFlags = StringFormatFlags.DirectionRightToLeft
        End If

        ' Any other Alignment value leaves the StringFormat default, Near.
        Select Case MyBase.Alignment
            Case HorizontalAlignment.Left
                format.Alignment = StringAlignment.Near
                Exit Select
            Case HorizontalAlignment.Center
                format.Alignment = StringAlignment.Center
                Exit Select
            Case HorizontalAlignment.Right
                format.Alignment = StringAlignment.Far
                Exit Select
        End Select

        ' NoWrap keeps long text from wrapping onto further lines inside the cell rectangle.
        format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
        g.FillRectangle(BackBrush, rect)
        g.DrawString(Text, MyBase.DataGridTableStyle.DataGrid.Font, ForeBrush, textRect, format)
        format.Dispose()

    End Sub

End Class
End Namespace
