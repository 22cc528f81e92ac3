' Provides two DataGrid column styles that edit a cell through a control hosted on the grid. One
' uses a button whose clicks set the cell to a run of "> " marks; the other uses a drop-down list
' filled from a lookup table. Each style adds its control to the grid when attached, lays it over
' the cell in Edit, and hides it in Commit, Abort or ConcedeFocus; otherwise the cell is painted
' as plain text. Edit must run before Commit writes anything, because Edit sets the in-edit flag
' and records the row and old text. Both hosted controls and the button style read two
' module-level flags when constructed and dispose themselves if that read throws.
Option Explicit On 
Option Strict Off
Imports System.Xml.Schema
Imports Microsoft.VisualBasic

Namespace XMLConverter
    ''' <summary>
    ''' Button hosted by DataGridButtonColumnStyle over the cell being edited.
    ''' </summary>
    Public Class DataGridButton
        Inherits System.Windows.Forms.Button

        Public isInEditOrNavigateMode As Boolean = True
        Public Sub New()
            MyBase.New()
            Try
                ' Reads the two flags only for the chance of an exception; if either read throws,
                ' the new button disposes itself.
                Dim b1 As Boolean = bConsoleAppExprd
                Dim b2 As Boolean = bConsoleApp
            Catch ex As Exception
                Me.Dispose()
            End Try
        End Sub

    End Class

    Public Class DataGridButtonColumnStyle : Inherits DataGridColumnStyle

#Region " Variables Declaration "

        ''' <summary>
        ''' Inset of the hosted button inside the cell bounds on each side, and of painted text from
        ''' the top edge.
        ''' </summary>
        Private xMargin As Integer = 1
        Private yMargin As Integer = 1
        ''' <summary>
        ''' Declared WithEvents so that Btn_Click can handle its Click event.
        ''' </summary>
        Private WithEvents Btn As Button

        ''' <summary>
        ''' Cell text captured when Edit starts; RollBack restores it to the button after a failed
        ''' Commit.
        ''' </summary>
        Private OldVal As String = String.Empty
        ''' <summary>
        ''' Set by Edit and cleared by EndEdit. Commit writes the button text only while it is True.
        ''' </summary>
        Private InEdit As Boolean = False

        Private _DisplayMember As String
        Private _ValueMember As String

        ''' <summary>
        ''' Currency manager given to the constructor. Btn_Click and Edit move its Position to the
        ''' edited row and the row above.
        ''' </summary>
        Private SourceTable As CurrencyManager
        Private SourceRow As Integer = 0

        Private Grid1 As DataGrid

        ''' <summary>
        ''' Direction of the next click: "&lt;" lowers the mark count and "&gt;" raises it.
        ''' </summary>
        Private ClickStat As String = ">"
        ''' <summary>
        ''' Count of "&gt;" marks in the row above the edited one, or in the edited row itself when
        ''' it is row 0.
        ''' </summary>
        Private PreLevelStat As Integer = 0
        ''' <summary>
        ''' Current count of "&gt;" marks, which becomes the button text as that many "&gt; " pairs.
        ''' </summary>
        Private LevelStat As Integer = 0

#End Region

        ''' <summary>
        ''' Each click moves the level up or down, rewrites the cell and ends the row edit. The
        ''' level cycles from 1 up to one more than the row above. Example with PreLevelStat 2 and
        ''' LevelStat 2 after Edit: clicks give 1 ("&gt;"), 2 ("&gt;"), 3 ("&lt;"), 2 ("&lt;"), 1
        ''' ("&gt;"). When the row above has at most one mark, clicks alternate between 1 and 2.
        ''' </summary>
        Private Sub Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn.Click

            ' A "<" state at level 1 or below falls through to the raise branch, so the level
            ' never drops under 1.
            If ClickStat = "<" And LevelStat > 1 Then
                LevelStat -= 1
                If PreLevelStat <= LevelStat And LevelStat > 1 Then
                    ClickStat = "<"
                Else
                    ClickStat = ">"
                End If
            Else
                LevelStat += 1
                If PreLevelStat < LevelStat And LevelStat > 1 Then
                    ClickStat = "<"
                Else
                    ClickStat = ">"
                End If
            End If
            ' Rebuilds the text from scratch, so text typed earlier is replaced by exactly
            ' LevelStat "> " pairs. For example, level 3 gives "> > > ".
            Btn.Text = ""
            For i As Integer = 1 To LevelStat
                Btn.Text = Btn.Text & "> "
            Next

            ' The position must be on the edited row before EndCurrentEdit, so that the value just
            ' set is the one pushed to the data source.
            SourceTable.Position = SourceRow
            Me.SetColumnValueAtRow(SourceTable, SourceRow, Btn.Text)
            Invalidate()

            'update the grid...
            SourceTable.EndCurrentEdit()

            Grid1.TabIndex = Grid1.TabIndex + 1

        End Sub

        ''' <summary>
        ''' Counts every "&gt;" character by searching again one past each hit until InStr returns
        ''' 0. For example, "&gt; &gt; " gives 2, and an empty string gives 0.
        ''' </summary>
        Private Function CountMores(ByVal Mores As String) As Integer

            Dim iPos As Integer = 0, nCount As Integer = 0
            While True
                iPos = InStr(iPos + 1, Mores, ">", CompareMethod.Binary)
                If iPos = 0 Then
                    Exit While
                End If
                nCount += 1
            End While
            Return nCount

        End Function

#Region " Overrides "

        ''' <summary>
        ''' Restores the old text to the button, hides it, and leaves edit mode without writing
        ''' anything to the row.
        ''' </summary>
        Protected Overrides Sub Abort(ByVal RowNum As Integer)
            Debug.WriteLine("Abort()")
            Me.RollBack()
            Me.HideButton()
            Me.EndEdit()
        End Sub

        ''' <summary>
        ''' Hides the button even when no edit is active. Text equal to NullText is stored as
        ''' DBNull. If the write throws, the button text is rolled back and False is returned, and
        ''' edit mode stays set.
        ''' </summary>
        Protected Overrides Function Commit(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer) As Boolean
            ' At loss of focus, save position > 
            Me.HideButton()
            If Not Me.InEdit Then
                Return True
            End If

            Try

                Dim newValue As Object
                newValue = Btn.Text
                If NullText.Equals(newValue) Then
                    newValue = Convert.DBNull
                End If

                Me.SetColumnValueAtRow(DataSource, RowNum, newValue)

            Catch x As Exception
                Me.RollBack()
                Return False
            End Try

            Me.EndEdit()
            Return True
        End Function

        ''' <summary>
        ''' Only hides the button; edit state and focus are left as they are.
        ''' </summary>
        Protected Overrides Sub ConcedeFocus()
            Me.Btn.Visible = False
        End Sub

        ''' <summary>
        ''' Derives PreLevelStat and LevelStat from the mark counts of the row above and this row,
        ''' and sets ClickStat to "&lt;" when this row is at least as deep as the one above. It then
        ''' lays the button over the cell and shows its text. For row 0 both counts come from the
        ''' same cell, so ClickStat always ends as "&lt;".
        ''' </summary>
        Protected Overrides Sub Edit(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As System.Drawing.Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)

            Btn.Text = String.Empty
            SourceRow = Rownum
            ClickStat = ">"

            If SourceRow = 0 Then
                PreLevelStat = CountMores(Me.GetText(GetColumnValueAtRow(Source, Rownum)))
                If PreLevelStat = 2 Then
                    ClickStat = "<"
                End If
            Else 'SourceRow > 0
                ' The row above is read through Source at Rownum - 1 while SourceTable is moved
                ' there too; Position is put back on the edited row just after.
                SourceTable.Position = SourceRow - 1
                PreLevelStat = CountMores(Me.GetText(GetColumnValueAtRow(Source, Rownum - 1)))
            End If

            SourceTable.Position = SourceRow
            LevelStat = CountMores(Me.GetText(GetColumnValueAtRow(Source, Rownum)))
            If PreLevelStat <= LevelStat Then
                ClickStat = "<"
            End If

            Dim originalRect As Rectangle = Bounds
            Me.OldVal = Me.GetText(GetColumnValueAtRow(Source, Rownum))

            ' A hidden cell still gets the unshrunk bounds but stays invisible. A visible one is
            ' inset by one margin left and right and one at the top; for example, bounds
            ' (0,0,80,20) become (1,1,78,19).
            If CellIsVisible Then
                Bounds.Offset(xMargin, yMargin)
                Bounds.Width -= xMargin * 2
                Bounds.Height -= yMargin
                Btn.Bounds = Bounds
                Btn.Visible = True
            Else
                Btn.Bounds = originalRect
                Btn.Visible = False
            End If

            Btn.Text = Me.GetText(GetColumnValueAtRow(Source, Rownum))
            ' Text typed to start the edit replaces the stored value on the button.
            If Not InstantText Is Nothing Then
                Btn.Text = InstantText
            End If

            Btn.RightToLeft = Me.DataGridTableStyle.DataGrid.RightToLeft
            Btn.Focus()
            If Btn.Visible Then
                Me.DataGridTableStyle.DataGrid.Invalidate(originalRect)
            End If
            Me.InEdit = True
        End Sub

        ''' <summary>
        ''' Tall enough for the button plus the top margin.
        ''' </summary>
        Protected Overrides Function GetMinimumHeight() As Integer
            Return Btn.Height + Me.yMargin
        End Function

        Protected Overrides Function GetPreferredHeight(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As Integer
            Debug.WriteLine("GetPreferredHeight()")
            Dim Index As Integer = -1
            Dim Lines As Integer = 0
            Dim bigstr As String = Me.GetText(Value)

            ' The loop runs once more than the number of line feeds, so text without one counts
            ' as one line. Example: font height 13 with a margin of 1 gives 14.
            Do
                Index = bigstr.IndexOf(vbLf, Index + 1)
                Lines += 1
            Loop Until Index = -1
            Return Lines * DataGridTableStyle.DataGrid.Font.Height + Me.yMargin
        End Function

        ''' <summary>
        ''' Measures the text in the grid font, rounding up, then adds both side margins and the
        ''' grid line width. For example, a 50 x 13 measurement with solid grid lines gives 53 x 14.
        ''' </summary>
        Protected Overrides Function GetPreferredSize(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As System.Drawing.Size
            Dim s1 As Size = Size.Ceiling(g.MeasureString(Me.GetText(Value), DataGridTableStyle.DataGrid.Font))

            s1.Width += xMargin * 2 + DataGridTableGridLineWidth
            s1.Height += yMargin
            Return s1
        End Function

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer)
            Me.Paint(g, Bounds, Source, RowNum, False)
        End Sub

        Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
            Me.PaintText(g, Bounds, Me.GetText(GetColumnValueAtRow(Source, RowNum)), AlignToRight)
        End Sub

        ''' <summary>
        ''' Unlike the other overloads, this one paints with the brushes passed in.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
            Me.PaintText(g, Bounds, Me.GetText(GetColumnValueAtRow(Source, RowNum)), BackBrush, ForeBrush, AlignToRight)
        End Sub

        Protected Overrides Sub SetDataGridInColumn(ByVal Value As DataGrid)
            MyBase.SetDataGridInColumn(Value)
            ' Ensure that the datagrid is set before attaching 
            '  the control to the Controls collection.
            If Not (Btn.Parent Is Value) Then
                ' Perform cleanup before assigning to a new parent
                If Not Btn.Parent Is Nothing Then
                    Btn.Parent.Controls.Remove(Btn)
                End If
            End If

            ' Assign the parent DataGrid to the Button control
            If Not Value Is Nothing Then
                Value.Controls.Add(Btn)
            End If
        End Sub

        ''' <summary>
        ''' Refreshes only the button text from the row, letting InstantText win when it is given.
        ''' </summary>
        Protected Overrides Sub UpdateUI(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal InstantText As String)
            Btn.Text = Me.GetText(GetColumnValueAtRow(Source, RowNum))

            If Not InstantText Is Nothing Then
                Btn.Text = InstantText
            End If
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' One pixel when the table style draws solid grid lines, else zero; used in the preferred
        ''' width.
        ''' </summary>
        Private ReadOnly Property DataGridTableGridLineWidth() As Integer
            Get
                Return If(Me.DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid, 1, 0)
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' hgt sets the button height, which GetMinimumHeight also returns. tTable and tGrid are
        ''' kept for use by Btn_Click and Edit.
        ''' </summary>
        Public Sub New(ByVal hgt As Integer, ByVal tTable As CurrencyManager, ByVal tGrid As DataGrid)
            MyBase.New()
            Me.Btn = New DataGridButton()

            SourceTable = tTable
            Grid1 = tGrid

            With Btn
                .Visible = False
                .Height = hgt
                .ForeColor = System.Drawing.SystemColors.ControlText
                .BackColor = System.Drawing.SystemColors.Control
            End With

            Dim z1 As Boolean
            Dim z2 As Boolean
            Try
                z1 = bConsoleAppExprd
                z2 = bConsoleApp
            Catch eX As Exception
                Me.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Clears the edit flag and repaints the column so the cell shows its stored value again.
        ''' </summary>
        Private Sub EndEdit()
            Me.InEdit = False
            Invalidate()
        End Sub

        ''' <summary>
        ''' Maps DBNull to NullText and Nothing to an empty string; any other value is shown through
        ''' ToString.
        ''' </summary>
        Private Function GetText(ByVal Value As Object) As String

            If Value Is DBNull.Value Then
                Return Me.NullText
            ElseIf Not (Value Is Nothing) Then
                Return Value.ToString
            Else
                Return String.Empty
            End If

        End Function

        ''' <summary>
        ''' Moves focus to the grid first if the button had it, then hides the button.
        ''' </summary>
        Private Sub HideButton()
            If Btn.Focused Then
                DataGridTableStyle.DataGrid.Focus()
            End If
            Btn.Visible = False
        End Sub

        Private Sub RollBack()
            Btn.Text = Me.OldVal
        End Sub

#Region " Paint Text "

        ''' <summary>
        ''' Builds brushes from the table style colours, paints with them, and disposes them once
        ''' drawing is done.
        ''' </summary>
        Private Overloads Sub PaintText(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Text As String, ByVal AlignToRight As Boolean)
            Dim backBrush As Brush = New SolidBrush(Me.DataGridTableStyle.BackColor)
            Dim foreBrush As Brush = New SolidBrush(Me.DataGridTableStyle.ForeColor)
            Me.PaintText(g, Bounds, Text, backBrush, foreBrush, AlignToRight)
            backBrush.Dispose()
            foreBrush.Dispose()
        End Sub

        ''' <summary>
        ''' Fills the whole cell with the back brush, then draws one unwrapped line of text in a
        ''' rectangle moved down by yMargin. For example, bounds (0,0,100,20) give a text area of
        ''' (0,1,100,19). Column alignment maps Left, Right and Center to Near, Far and Center.
        ''' </summary>
        Private Overloads Sub PaintText(ByVal g As Graphics, ByVal TextBounds As Rectangle, ByVal Text As String, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
            Dim rect As Rectangle = TextBounds
            Dim textRect As RectangleF = rect

            Dim format As StringFormat = New StringFormat()

            If AlignToRight Then
                format.FormatFlags = StringFormatFlags.DirectionRightToLeft
            End If

            Select Case Me.Alignment
                Case HorizontalAlignment.Left
                    format.Alignment = StringAlignment.Near

                Case HorizontalAlignment.Right
                    format.Alignment = StringAlignment.Far

                Case HorizontalAlignment.Center
                    format.Alignment = StringAlignment.Center
            End Select

            ' OR keeps the right-to-left flag set above while adding NoWrap.
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap

            g.FillRectangle(BackBrush, rect)
            rect.Offset(0, Me.yMargin)
            rect.Height -= Me.yMargin
            textRect = rect

            g.DrawString(Text, DataGridTableStyle.DataGrid.Font, ForeBrush, textRect, format)

            format.Dispose()
        End Sub

#End Region

#End Region

    End Class

    ''' <summary>
    ''' Combo box hosted by DataGridComboBoxColumnStyle over the cell being edited.
    ''' </summary>
    Public Class DataGridComboBox
        Inherits System.Windows.Forms.ComboBox

        Public isInEditOrNavigateMode As Boolean = True

        Public Sub New()
            MyBase.New()
            Try
                ' Reads the two flags only for the chance of an exception; if either read throws,
                ' the new combo box disposes itself.
                Dim b1 As Boolean = bConsoleAppExprd
                Dim b2 As Boolean = bConsoleApp
            Catch ex As Exception
                Me.Dispose()
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Column style that edits a cell with a DataGridComboBox holding the rows of a lookup table.
    ''' The list shows the display column, and the chosen row's value column is written into the
    ''' cell.
    ''' </summary>
    Public Class DataGridComboBoxColumnStyle : Inherits DataGridColumnStyle

#Region " Variables Declaration "

        Private xMargin As Integer = 1
        Private yMargin As Integer = 1
        Private WithEvents Cbo As DataGridComboBox

        ''' <summary>
        ''' Cell text at the start of an edit. Edit uses it to pick the list entry to select.
        ''' </summary>
        Private OldVal As String = String.Empty
        Private InEdit As Boolean = False

        Private _DisplayIndex As Integer
        Private _ValueIndex As Integer
        ''' <summary>
        ''' Lookup table whose rows line up one-to-one with the combo box items, because the
        ''' constructor adds them in row order.
        ''' </summary>
        Private ListTable As DataTable

        ''' <summary>
        ''' Set only by Edit, so a list choice made before any edit writes nothing.
        ''' </summary>
        Private SourceTable As CurrencyManager
        Private SourceRow As Integer = 0

#End Region

        ''' <summary>
        ''' A choice from the list is written into the cell at once, as the button column does with
        ''' its clicks, and the row is ended so that the data source holds it.
        ''' </summary>
        Private Sub Cbo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbo.SelectionChangeCommitted
            ' SelectedIndex is -1 when nothing is chosen, and indexing ListTable with it would
            ' fail.
            If Cbo.SelectedIndex < 0 Or SourceTable Is Nothing Then
                Exit Sub
            End If
            SourceTable.Position = SourceRow
            Me.SetColumnValueAtRow(SourceTable, SourceRow, ChosenValue())
            Invalidate()
            SourceTable.EndCurrentEdit()
        End Sub

        ''' <summary>
        ''' The value column of the chosen row. A value equal to NullText is stored as DBNull, so the
        ''' table's empty choice leaves the cell null.
        ''' </summary>
        Private Function ChosenValue() As Object
            ' Cbo.SelectedIndex is used as a row index into ListTable, which holds only while the
            ' list and the table keep the same row order and count.
            Dim newValue As Object = ListTable.Rows(Cbo.SelectedIndex)(_ValueIndex)
            If NullText.Equals(newValue.ToString) Then
                newValue = Convert.DBNull
            End If
            Return newValue
        End Function

#Region " Overrides "

        ''' <summary>
        ''' Unlike the button column, no old value is restored; the list is hidden and edit mode
        ''' ends.
        ''' </summary>
        Protected Overrides Sub Abort(ByVal RowNum As Integer)
            Me.HideComboBox()
            Me.EndEdit()
        End Sub

        ''' <summary>
        ''' With no row chosen in the list, the cell keeps the value it had.
        ''' </summary>
        Protected Overrides Function Commit(ByVal DataSource As CurrencyManager, ByVal RowNum As Integer) As Boolean
            Me.HideComboBox()
            If Not Me.InEdit Then
                Return True
            End If

            Try
                If Cbo.SelectedIndex >= 0 Then
                    Me.SetColumnValueAtRow(DataSource, RowNum, ChosenValue())
                End If
            Catch x As Exception
                ' On failure, False is returned without calling EndEdit, so InEdit stays True.
                Return False
            End Try

            Me.EndEdit()
            Return True
        End Function

        Protected Overrides Sub ConcedeFocus()
            Me.Cbo.Visible = False
        End Sub

        ''' <summary>
        ''' The list is laid over the cell and opens on the row whose value the cell holds; a value
        ''' that is not in the list leaves nothing chosen.
        ''' </summary>
        Protected Overrides Sub Edit(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As System.Drawing.Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)

            ' Keeps the currency manager and row so that Cbo_SelectionChangeCommitted can write to
            ' them later.
            SourceTable = Source
            SourceRow = Rownum
            Me.OldVal = Me.GetText(GetColumnValueAtRow(Source, Rownum))

            Dim originalRect As Rectangle = Bounds
            ' A read-only cell does not get the list shown over it.
            If CellIsVisible And Not [ReadOnly] Then
                Bounds.Offset(xMargin, yMargin)
                Bounds.Width -= xMargin * 2
                Bounds.Height -= yMargin
                Cbo.Bounds = Bounds
                Cbo.Visible = True
            Else
                Cbo.Bounds = originalRect
                Cbo.Visible = False
            End If

            ' OldVal is already display text from GetText, so it is matched against the list
            ' items. FindStringExact returns -1 when there is no match, which leaves nothing
            ' selected.
            Cbo.SelectedIndex = Cbo.FindStringExact(Me.OldVal)
            Cbo.RightToLeft = Me.DataGridTableStyle.DataGrid.RightToLeft
            Cbo.Focus()
            If Cbo.Visible Then
                Me.DataGridTableStyle.DataGrid.Invalidate(originalRect)
            End If
            Me.InEdit = True
        End Sub

        ''' <summary>
        ''' The combo box sets the row height; the cell text is not measured.
        ''' </summary>
        Protected Overrides Function GetMinimumHeight() As Integer
            Return Cbo.PreferredHeight + Me.yMargin
        End Function

        Protected Overrides Function GetPreferredHeight(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As Integer
            Return Cbo.PreferredHeight + Me.yMargin
        End Function

        ''' <summary>
        ''' Width is the measured text plus both margins plus the width of a vertical scroll bar.
        ''' Height is the combo box height plus the top margin; for example, a preferred height of
        ''' 21 gives 22.
        ''' </summary>
        Protected Overrides Function GetPreferredSize(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As System.Drawing.Size
            Dim s1 As Size = Size.Ceiling(g.MeasureString(Me.GetText(Value), DataGridTableStyle.DataGrid.Font))
            s1.Width += xMargin * 2 + SystemInformation.VerticalScrollBarWidth
            s1.Height = Cbo.PreferredHeight + yMargin
            Return s1
        End Function

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer)
            Me.Paint(g, Bounds, Source, RowNum, False)
        End Sub

        ''' <summary>
        ''' Builds brushes from the table style colours, paints with them, and disposes them after.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
            Dim backBrush As Brush = New SolidBrush(Me.DataGridTableStyle.BackColor)
            Dim foreBrush As Brush = New SolidBrush(Me.DataGridTableStyle.ForeColor)
            Me.Paint(g, Bounds, Source, RowNum, backBrush, foreBrush, AlignToRight)
            backBrush.Dispose()
            foreBrush.Dispose()
        End Sub

        Protected Overrides Sub Paint(ByVal g As Graphics, ByVal Bounds As Rectangle, ByVal Source As CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As Brush, ByVal ForeBrush As Brush, ByVal AlignToRight As Boolean)
            Dim format As StringFormat = New StringFormat()
            If AlignToRight Then
                format.FormatFlags = StringFormatFlags.DirectionRightToLeft
            End If
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
            g.FillRectangle(BackBrush, Bounds)
            ' Insets the text from both sides and the top. For example, bounds (10,20,100,18) give
            ' a text area of (11,21,98,17).
            Dim textRect As New RectangleF(Bounds.X + xMargin, Bounds.Y + yMargin, Bounds.Width - xMargin * 2, Bounds.Height - yMargin)
            g.DrawString(Me.GetText(GetColumnValueAtRow(Source, RowNum)), DataGridTableStyle.DataGrid.Font, ForeBrush, textRect, format)
            format.Dispose()
        End Sub

        Protected Overrides Sub SetDataGridInColumn(ByVal Value As DataGrid)
            MyBase.SetDataGridInColumn(Value)
            If Not (Cbo.Parent Is Value) Then
                If Not Cbo.Parent Is Nothing Then
                    Cbo.Parent.Controls.Remove(Cbo)
                End If
            End If

            ' The grid hosts the DataGridComboBox, as it hosts the button column's button.
            If Not Value Is Nothing Then
                Value.Controls.Add(Cbo)
            End If
        End Sub

        ''' <summary>
        ''' Selects the list entry matching the row's display text; InstantText is not used.
        ''' </summary>
        Protected Overrides Sub UpdateUI(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal InstantText As String)
            Cbo.SelectedIndex = Cbo.FindStringExact(Me.GetText(GetColumnValueAtRow(Source, RowNum)))
        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' dt is the lookup table: displayIndex is its column shown in the list, valueIndex the
        ''' column whose value goes into the cell. The list holds dt's rows as they are now.
        ''' </summary>
        Public Sub New(ByVal dt As DataTable, ByVal displayIndex As Integer, ByVal valueIndex As Integer)
            MyBase.New()
            Me.Cbo = New DataGridComboBox()

            ListTable = dt
            _DisplayIndex = displayIndex
            _ValueIndex = valueIndex

            With Cbo
                .Visible = False
                .DropDownStyle = ComboBoxStyle.DropDownList
                .ForeColor = System.Drawing.SystemColors.ControlText
                .BackColor = System.Drawing.SystemColors.Window
                ' Items hold the display column's text, one per row, in the order of dt.Rows.
                For Each dr As DataRow In dt.Rows
                    .Items.Add(dr(displayIndex).ToString)
                Next
            End With

        End Sub

        ''' <summary>
        ''' Clears the edit flag and repaints the column so the cell shows its stored value.
        ''' </summary>
        Private Sub EndEdit()
            Me.InEdit = False
            Invalidate()
        End Sub

        ''' <summary>
        ''' The text shown for a cell: the display column of the list row whose value the cell holds,
        ''' or the value itself when no row has it. DBNull maps to NullText and Nothing to "".
        ''' </summary>
        Private Function GetText(ByVal Value As Object) As String

            If Value Is DBNull.Value Then
                Return Me.NullText
            ElseIf Value Is Nothing Then
                Return String.Empty
            End If
            ' Compares string forms, so an integer 3 in the cell matches a value column holding
            ' "3". The scan is linear on every call, and the first matching row wins when values
            ' repeat.
            For Each dr As DataRow In ListTable.Rows
                If dr(_ValueIndex).ToString = Value.ToString Then
                    Return dr(_DisplayIndex).ToString
                End If
            Next
            Return Value.ToString

        End Function

        Private Sub HideComboBox()
            ' Focus goes back to the grid first, so it does not stay on a hidden control.
            If Cbo.Focused Then
                DataGridTableStyle.DataGrid.Focus()
            End If
            Cbo.Visible = False
        End Sub

#End Region

    End Class

End Namespace
