Namespace XMLConverter.Tests
''' <summary>
''' File > Open File on each kind of source, as a user runs it. Test data in data/: shop.mdb and
''' bad.mdb were made with sqlite3 (the Jet stand-in's format); book.xls (sheets Items and Places,
''' column Value holding a number, a date and text) was saved by LibreOffice as "MS Excel 97" and
''' then given a DocumentSummaryInformation stream naming its sheets (titles of parts), which
''' Excel writes and LibreOffice does not; people.doc is a three-column table saved by
''' LibreOffice as "MS Word 97".
''' </summary>
Public Class OpenFileTests
    ''' <summary>
    ''' Ends with a separator so file names can be appended directly, as in Data &amp; "shop.mdb".
    ''' </summary>
    Private Shared ReadOnly Data As String = Path.Combine(Ui.ExeDir, "data") & Path.DirectorySeparatorChar

    ''' <summary>Opens the main window, sets the options, opens path through File > Open File
    ''' (choosing the Excel mode when one is given) and hands the window to check.</summary>
    Private Sub OpenFile(ByVal file As String, ByVal check As Action(Of XMLConverter.frmMain), _
                         Optional ByVal setup As Action = Nothing, Optional ByVal xlsMode As String = Nothing, _
                         Optional ByVal xlsButton As String = "OK")
        ' Clearing here lets each test check only the messages shown during its own run.
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main As XMLConverter.frmMain = Ui.OpenMain()
                   Try
                       ' Setup runs after the window opens, because the window reads the saved
                       ' options as it opens and would replace values set earlier.
                       If setup IsNot Nothing Then setup()
                       If xlsMode IsNot Nothing Then
                           ' xlsMode names the radio button field to tick: rbFastXls1 for fast
                           ' mode or rbFastXls2 for detailed mode. xlsButton then closes the form
                           ' with OK or Cancel.
                           Ui.OnDialog("frmXlsConvertMode", Sub(f)
                                                                CType(Ui.Field(f, xlsMode), RadioButton).Checked = True
                                                                Ui.Press(xlsButton)(f)
                                                            End Sub)
                       End If
                       ' The file chooser handler must be in place before MenuItem7, File > Open
                       ' File, shows its dialog.
                       Ui.OnDialog("Select Data Source", Ui.ChooseFile(file))
                       main.MenuItem7.PerformClick()
                       ' The check runs inside Try so the options are reset and the window is
                       ' closed even when an assert fails.
                       check(main)
                   Finally
                       ' The window saves the options when it closes: back to first-run values.
                       GlobModl.Delimited = False
                       GlobModl.DelimitedChr = ";"
                       GlobModl.allowHdr = True
                       GlobModl.FastXls = True
                       GlobModl.XlsConvertMode = True
                       main.Close()
                   End Try
               End Sub)
    End Sub

    Private Shared Function Names(ByVal nodes As TreeNodeCollection) As String
        ' Joins node texts with commas, e.g. DBProperties,Customers,Orders, so a whole tree level
        ' is compared in one assert.
        Return String.Join(",", nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Function

    ''' <summary>Clicks the table's node and gives the rows the grid shows.</summary>
    Private Shared Function Grid(ByVal main As XMLConverter.frmMain, ByVal table As TreeNode) As DataTable
        ' Selecting the node makes the window load that table into its dataset and show it; the
        ' caption check proves the grid switched to it.
        main.tvwData.SelectedNode = table
        Assert.Equal(table.Text, main.DataGrid1.CaptionText)
        ' The dataset table carries the node's text as its name, so in fast Excel mode it is
        ' looked up as Items$.
        Return CType(Ui.Field(main, "ds"), DataSet).Tables(table.Text)
    End Function

    Private Shared Function Column(ByVal t As DataTable, ByVal name As String) As String
        ' Joins one column's cells with commas and writes Null for DBNull. CStr formats with the
        ' current culture, which is why expected dates are built with CStr too.
        Return String.Join(",", t.Rows.Cast(Of DataRow)().Select(Function(r) If(IsDBNull(r(name)), "Null", CStr(r(name)))))
    End Function

    Private Shared Function TextFile(ByVal name As String, ByVal text As String) As String
        ' All text files go into one shared folder and are overwritten on each call, so a name
        ' always holds the latest content.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "openfile-tests")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, name), text)
        Return Path.Combine(dir, name)
    End Function

    <Fact>
    Public Sub AccessDatabaseShowsItsTablesPropertiesColumnsAndRows()
        OpenFile(Data & "shop.mdb", Sub(main)
                                        Dim root As TreeNode = main.tvwData.Nodes(0)
                                        Assert.Equal("shop.mdb", root.Text)
                                        Assert.Equal("DBProperties,Customers,Orders", Names(root.Nodes))
                                        Assert.Equal("DataBase Type=MS Access", root.Nodes(0).Nodes(0).Text)
                                        Dim customers As TreeNode = root.Nodes(1)
                                        Assert.Equal("PROPERTIES,ID,Name,Joined", Names(customers.Nodes))
                                        ' Only the start is compared because further properties
                                        ' follow the counts.
                                        Assert.StartsWith("Columns = 3,Rows = 2,", Names(customers.Nodes(0).Nodes))
                                        Assert.Contains("DataType = DateTime", Names(customers.Nodes(3).Nodes))
                                        Assert.Equal("Anna,Piotr", Column(Grid(main, customers), "Name"))
                                        ' Node 2 is Orders, and its Total cells are compared as
                                        ' text.
                                        Assert.Equal("12.5,99.9,3.25", Column(Grid(main, root.Nodes(2)), "Total"))
                                    End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub DelimitedTextBecomesATableOfItsColumnsAndRows()
        ' The semicolon matches the default delimiter that OpenFile restores, so turning Delimited
        ' on is the only option change. The table takes the file's name without its extension.
        Dim file As String = TextFile("semi.txt", "Name;City;Age" & vbLf & "Anna;Oslo;31" & vbLf & "Piotr;Rome;45" & vbLf)
        OpenFile(file, Sub(main)
                           Dim root As TreeNode = main.tvwData.Nodes(0)
                           Assert.Equal("semi.txt", root.Text)
                           Assert.Equal("DataBase Type=Text file", root.Nodes(0).Nodes(0).Text)
                           Assert.Equal("DBProperties,semi", Names(root.Nodes))
                           Assert.Equal("PROPERTIES,Name,City,Age", Names(root.Nodes(1).Nodes))
                           Dim t As DataTable = Grid(main, root.Nodes(1))
                           Assert.Equal("Anna,Piotr", Column(t, "Name"))
                           Assert.Equal("31,45", Column(t, "Age"))
                       End Sub, Sub() GlobModl.Delimited = True)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub WordTableBecomesARowPerCell()
        ' Each cell becomes one row, and a Null closes each table row, so the header row gives
        ' Name,City,Age,Null.
        OpenFile(Data & "people.doc", Sub(main)
                                          Dim root As TreeNode = main.tvwData.Nodes(0)
                                          Assert.Equal("DataBase Type=MS Word", root.Nodes(0).Nodes(0).Text)
                                          Assert.Equal("DBProperties,people", Names(root.Nodes))
                                          ' The table has a single column, named people like the
                                          ' table itself.
                                          Assert.Equal("PROPERTIES,people", Names(root.Nodes(1).Nodes))
                                          ' Doc2Mdb finds no end marker right after this file's text, so
                                          ' binary rows follow the table's cells.
                                          Assert.StartsWith("Name,City,Age,Null,Anna,Oslo,31,Null,Piotr,Rome,45,Null,", Column(Grid(main, root.Nodes(1)), "people"))
                                          ' Its lines longer than the width are split with no empty piece after them.
                                          Assert.DoesNotContain(Grid(main, root.Nodes(1)).Rows.Cast(Of DataRow)(), Function(r) "".Equals(r("people")))
                                      End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub TabSeparatedTextIsSplitAtTabsWhenTheChosenDelimiterIsAbsent()
        ' Only a tab separates the fields; the default semicolon never occurs.
        Dim file As String = TextFile("tabs.txt", "Name" & vbTab & "City" & vbLf & "Anna" & vbTab & "Oslo" & vbLf)
        OpenFile(file, Sub(main)
                           Dim table As TreeNode = main.tvwData.Nodes(0).Nodes(1)
                           Assert.Equal("PROPERTIES,Name,City", Names(table.Nodes))
                           ' City holds Oslo for the single data row, so the first line was taken
                           ' as column names.
                           Assert.Equal("Oslo", Column(Grid(main, table), "City"))
                       End Sub, Sub() GlobModl.Delimited = True)
    End Sub

    <Fact>
    Public Sub NotDelimitedTextWhoseNameTheDatabaseRefusesIsRetriedUnderNewNames()
        ' "order" is a reserved word: the first Create table fails, the retry adds "_" and "_fielD_".
        ' The last line is one character with no final line feed.
        Dim file As String = TextFile("order.txt", "First line;a" & vbLf & "Second line" & vbLf & "Z")
        OpenFile(file, Sub(main)
                           Dim table As TreeNode = main.tvwData.Nodes(0).Nodes(1)
                           Assert.Equal("order_", table.Text)
                           Assert.Equal("PROPERTIES,order_fielD_", Names(table.Nodes))
                           ' Not delimited, each line is kept whole as one cell, so First line;a
                           ' is not split at its semicolon.
                           Assert.Equal("First line;a,Second line,Z", Column(Grid(main, table), "order_fielD_"))
                           ' The flag records that the first attempt raised a database error.
                           Assert.True(GlobModl.bOleDbException)
                       End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub NotDelimitedLongLineIsSplitAtASpaceIntoPiecesNoWiderThanTheWidth()
        ' Width 80: the first piece ends after the space, the rest is the second.
        Dim file As String = TextFile("long.txt", StrDup(60, "a") & " " & StrDup(69, "b") & vbLf)
        OpenFile(file, Sub(main)
                           Dim table As TreeNode = main.tvwData.Nodes(0).Nodes(1)
                           ' The first piece, 60 a's plus the space, is 61 characters and fits
                           ' under 80, while all 130 characters could not fit. Node 1 is the
                           ' single column after PROPERTIES.
                           Assert.Equal(StrDup(60, "a") & " ," & StrDup(69, "b"), Column(Grid(main, table), table.Nodes(1).Text))
                       End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub EmptyTextFileIsRefusedWithItsMessage()
        Dim file As String = TextFile("empty.txt", "")
        ' The tree stays empty, and two messages follow in turn: the file is empty, then it is not
        ' accessible.
        OpenFile(file, Sub(main) Assert.Equal(0, main.tvwData.Nodes.Count))
        Assert.Equal({"Error: " & file & " file is empty!", "Error: " & file & " file is not accessible!"}, Ui.Dialogs.ToArray())
    End Sub

    <Fact>
    Public Sub FailedOpenLeavesTheTreeDrawingAndTheLabelReset()
        ' A table name with "]" breaks the bracketed SELECT after the tree update has begun.
        OpenFile(Data & "bad.mdb", Sub(main)
                                       Assert.Equal(0, CInt(Ui.Field(main.tvwData, "update_stack")))
                                       Assert.Equal("Source", main.lblSource.Text)
                                   End Sub)
        ' Two messages are shown; their text is not checked.
        Assert.Equal(2, Ui.Dialogs.Count)
    End Sub

    <Fact>
    Public Sub ExcelFastModeShowsTheListedSheetsWithMisfitCellsNull()
        OpenFile(Data & "book.xls", Sub(main)
                                        Dim root As TreeNode = main.tvwData.Nodes(0)
                                        Assert.Equal("DataBase Type=MS Excel", root.Nodes(0).Nodes(0).Text)
                                        ' SheetsList read the sheet names from the file's own bytes.
                                        Assert.Equal({"Items", "Places"}, GlobModl.arrSheetsList)
                                        Assert.Equal("DBProperties,Items$,Places$", Names(root.Nodes))
                                        Assert.Equal("PROPERTIES,Item,Value,Count", Names(root.Nodes(1).Nodes))
                                        Dim t As DataTable = Grid(main, root.Nodes(1))
                                        Assert.Equal("Pen,Book,Cup", Column(t, "Item"))
                                        ' Value comes back numeric: 12.5 reads as a Double, and
                                        ' row 3's text n/a, which detailed mode keeps, becomes
                                        ' Null.
                                        Assert.Equal(12.5, CDbl(t.Rows(0)("Value")))
                                        Assert.True(IsDBNull(t.Rows(2)("Value")))
                                        Assert.Equal("Oslo,Rome", Column(Grid(main, root.Nodes(2)), "City"))
                                    End Sub, Nothing, "rbFastXls1")
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub ExcelDetailedModeKeepsEveryValueOfAMixedColumn()
        OpenFile(Data & "book.xls", Sub(main)
                                        Dim root As TreeNode = main.tvwData.Nodes(0)
                                        Assert.Equal("DBProperties,Items,Places", Names(root.Nodes))
                                        Assert.Equal("PROPERTIES,Item,Value,Count", Names(root.Nodes(1).Nodes))
                                        Dim t As DataTable = Grid(main, root.Nodes(1))
                                        ' Detailed mode keeps the number, the date and the text of
                                        ' Value. The date expectation goes through CStr, as Column
                                        ' does, so it follows the current culture.
                                        Assert.Equal("12.5," & CStr(#1/15/2024#) & ",n/a", Column(t, "Value"))
                                        Assert.Equal("3,5,7", Column(t, "Count"))
                                        Assert.Equal("Oslo,Rome", Column(Grid(main, root.Nodes(2)), "City"))
                                        ' The chosen mode stays in FastXls after the dialog closes
                                        ' with OK.
                                        Assert.False(GlobModl.FastXls)
                                    End Sub, Nothing, "rbFastXls2")
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub CancelInTheExcelModeDialogKeepsTheModeItOpenedWith()
        OpenFile(Data & "book.xls", Sub(main)
                                        Assert.True(GlobModl.FastXls)
                                        ' Cancel left FastXls at True, and the tables still carry
                                        ' the fast-mode $ names.
                                        Assert.Equal("DBProperties,Items$,Places$", Names(main.tvwData.Nodes(0).Nodes))
                                    End Sub, Nothing, "rbFastXls2", "Cancel")
    End Sub

    <Fact>
    Public Sub ExcelWithoutHeaderRowNamesColumnsByLetterOrNumber()
        For Each mode As String In {"rbFastXls2", "rbFastXls1"}
            ' Declaring the variable inside the loop gives each lambda its own detailed value.
            Dim detailed As Boolean = (mode = "rbFastXls2")
            OpenFile(Data & "book.xls", Sub(main)
                                            Dim table As TreeNode = main.tvwData.Nodes(0).Nodes(2)
                                            ' Without a header row the first row becomes data;
                                            ' detailed mode names the columns A and B, and fast
                                            ' mode names them F1 and F2.
                                            Assert.Equal(If(detailed, "PROPERTIES,A,B", "PROPERTIES,F1,F2"), Names(table.Nodes))
                                            Assert.Equal("City,Oslo,Rome", Column(Grid(main, table), If(detailed, "A", "F1")))
                                        End Sub, Sub() GlobModl.allowHdr = False, mode)
        Next
    End Sub

    <Fact>
    Public Sub UnreadableWorkbookInDetailedModeIsRefusedWithItsMessage()
        ' A text file with an .xls name: detailed mode cannot read it, shows one message pointing
        ' to fast mode, and builds no tree.
        Dim file As String = TextFile("notabook.xls", "no workbook here")
        OpenFile(file, Sub(main) Assert.Equal(0, main.tvwData.Nodes.Count), Nothing, "rbFastXls2")
        Assert.Equal({"Error: Excel file is not accessible!" & vbLf & "Please try ""Fast converting mode for Excel workbook"""}, Ui.Dialogs.ToArray())
    End Sub
End Class
End Namespace
