Imports Mono.Data.Sqlite

Namespace XMLConverter.Tests
''' <summary>
''' File > Open Database for Oracle and SQL Server on a SQLite database file made for each test
''' beside the executable and named in Database: (two tables, one with a primary key and an index,
''' and a view), then the tree, the grid, the tree's context menu and Create XML, as a user does them.
''' </summary>
Public Class DatabaseTests
    Implements IDisposable
    ''' <summary>
    ''' The GUID in "N" form gives 32 hex digits and no hyphens, so each instance gets its own
    ''' database file and runs do not share one. The bare name is what the connection field gets,
    ''' while file joins it to Ui.ExeDir by plain concatenation, so the helper's directory string
    ''' must end in a separator.
    ''' </summary>
    Private ReadOnly name As String = "db" & Guid.NewGuid().ToString("N") & ".db", file As String = Ui.ExeDir & name

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a fresh file with dept (integer
    ''' key, indexed name, LONG notes), emp (no key), the view v_emp and one row in each table.
    ''' Clearing Ui.Dialogs first keeps entries left by an earlier test out of this one.
    ''' </summary>
    Public Sub New()
        Ui.Dialogs.Clear()
        ' The whole script goes through one Exec call, which needs the command to run every
        ' semicolon-separated statement in turn. SQLite keeps the declared type names such as
        ' VARCHAR2 and LONG as written, and later tests expect LONG back in the tree and as a memo
        ' column.
        Exec("CREATE TABLE dept (id INTEGER PRIMARY KEY, name VARCHAR2(20) NOT NULL, notes LONG); " & _
             "CREATE INDEX dept_name ON dept (name); CREATE TABLE emp (ename VARCHAR2(20), deptno INTEGER); " & _
             "INSERT INTO dept VALUES (10, 'SALES', 'first floor'); INSERT INTO emp VALUES ('KING', 10); " & _
             "CREATE VIEW v_emp AS SELECT ename FROM emp")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Matching on name & "*" removes the database and any sibling that starts with it, such as
        ' the name & ".SCOTT.xsl" stylesheet that the Create XML theory writes.
        For Each f As String In Directory.GetFiles(Ui.ExeDir, name & "*")
            IO.File.Delete(f)
        Next
    End Sub

    Private Function Exec(ByVal sql As String) As String
        ' A new connection for each call means every check reads what the program has already
        ' written through its own connection, not an earlier snapshot.
        Using c As New SqliteConnection("Data Source=" & file)
            c.Open()
            Using cmd As New SqliteCommand(sql, c)
                ' ExecuteScalar gives the first column of the first row, and Convert.ToString
                ' turns Nothing or DBNull into "". So group_concat over an empty table reads as
                ' "", not as an error.
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>File > Open Database..., the dialog filled in and OK pressed.</summary>
    Private Sub OpenDb(ByVal main As frmMain, ByVal oracle As Boolean)
        ' The handler is queued before the menu click so it is ready when frmOpenDB appears. It
        ' picks the radio button from the oracle flag, fills the four fields and presses OK on the
        ' form it is given.
        Ui.OnDialog("frmOpenDB", Sub(f)
                                     CType(Ui.Field(f, If(oracle, "rbOracle", "rbSQLServer")), RadioButton).Checked = True
                                     CType(Ui.Field(f, "txbxConnStr"), TextBox).Text = name
                                     CType(Ui.Field(f, "txbxUserName"), TextBox).Text = "SCOTT"
                                     CType(Ui.Field(f, "txbxPassword"), TextBox).Text = "tiger"
                                     Ui.Press("OK")(f)
                                 End Sub)
        main.MenuItem30.PerformClick()
    End Sub

    ''' <summary>
    ''' Only direct children are joined, with commas and no spaces; a node with no children gives
    ''' "". For example, the Tables node of the fresh file gives "DEPT,EMP" in the rbOracle branch.
    ''' </summary>
    Private Function Names(ByVal node As TreeNode) As String
        Return String.Join(",", node.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Function

    ''' <summary>Right-clicks the node and clicks the context menu item at index.</summary>
    Private Function ContextClick(ByVal main As frmMain, ByVal node As TreeNode, ByVal index As Integer) As Boolean
        ' The selection is set before OnPopup is raised, so the popup code decides which items are
        ' enabled for this node. A disabled item is not clicked and gives False, which the callers
        ' assert against.
        main.tvwData.SelectedNode = node
        Dim menu As ContextMenu = Ui.Field(main, "mnutvwData")
        Ui.Invoke(menu, "OnPopup", EventArgs.Empty)
        If Not menu.MenuItems(index).Enabled Then Return False
        menu.MenuItems(index).PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub OpenOracleDatabaseShowsTheFilesObjects()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, True)
                   Dim root As TreeNode = main.tvwData.Nodes(0)
                   ' Child positions are fixed here and the later tests index into them: Nodes(1)
                   ' is Tables and Nodes(3) is Views in this branch.
                   Assert.Equal("Properties,Tables,Synonyms,Views,Stored Procedures,Functions,Packages,Triggers", Names(root))
                   Assert.Equal("DEPT,EMP", Names(root.Nodes(1)))
                   Assert.Equal("Fields,Constraints,Indexes,Properties", Names(root.Nodes(1).Nodes(0)))
                   Assert.Equal("V_EMP", Names(root.Nodes(3)))
                   ' The Server Version entry under Properties must match what the same file
                   ' reports through select sqlite_version().
                   Assert.Equal("Server Version=" & Exec("select sqlite_version()"), root.Nodes(0).Nodes(2).Text)
                   Assert.Equal("Source: Oracle - " & name & ".SCOTT", main.lblSource.Text)
                   main.Close()
                   ' The password is not kept in the settings in plain text.
                   Assert.Equal("", GetSetting("XMLConverter", "ConnectDB", "db_Password"))
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub OpenSqlServerDatabaseShowsTheFilesObjects()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, False)
                   Dim root As TreeNode = main.tvwData.Nodes(0)
                   ' The rbSQLServer branch shows only three categories, so Views is Nodes(2)
                   ' here. Object names keep the case they were created in, while the other branch
                   ' shows them in upper case.
                   Assert.Equal("Properties,Tables,Views", Names(root))
                   Assert.Equal("dept,emp", Names(root.Nodes(1)))
                   Assert.Equal("Fields,Properties", Names(root.Nodes(1).Nodes(0)))
                   Assert.Equal("v_emp", Names(root.Nodes(2)))
                   Assert.Equal(name & ".SCOTT.Master", root.Text)
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub ClickingAnOracleTableShowsItsRowsAndDetails()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, True)
                   ' This path is root, then Tables, then DEPT. Selecting it loads a DataSet table
                   ' named DEPT and gives the NOTES column a memo column style.
                   Dim dept As TreeNode = main.tvwData.Nodes(0).Nodes(1).Nodes(0)
                   main.tvwData.SelectedNode = dept
                   Dim grid As DataTable = CType(Ui.Field(main, "ds"), DataSet).Tables("DEPT")
                   Assert.Equal("SALES", grid.Rows(0)("NAME"))
                   Assert.IsType(Of DataGridMemoColumn)(main.DataGrid1.TableStyles(0).GridColumnStyles("NOTES"))
                   ' Selecting each child in turn is what fills Fields, Constraints, Indexes and
                   ' Properties; the asserts after the loop depend on it.
                   For Each n As TreeNode In dept.Nodes
                       main.tvwData.SelectedNode = n
                   Next
                   Assert.Equal("ID,NAME,NOTES", Names(dept.Nodes(0)))
                   Assert.Contains("DATA TYPE = LONG", Names(dept.Nodes(0).Nodes(2)))
                   Assert.Equal("CHECK : SYS_C000101,PRIMARY KEY : SYS_C000102", Names(dept.Nodes(1)))
                   ' The PRIMARY KEY constraint's name also appears among the indexes, next to the
                   ' explicit index dept_name.
                   Assert.Equal("DEPT_NAME,SYS_C000102", Names(dept.Nodes(2)))
                   Assert.Equal("Columns = 3,Rows = 1", Names(dept.Nodes(3)))
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    ''' <summary>Create XML on both tables with a stylesheet asked for: Temp.xml holds their rows and
    ''' names the stylesheet, which is written beside the executable.</summary>
    <Theory, InlineData(True, ".SCOTT.xsl"), InlineData(False, ".SCOTT.Master.xsl")>
    Public Sub CreateXmlWritesTheRowsAndTheStylesheetBesideTheExecutable(ByVal oracle As Boolean, ByVal xsl As String)
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, oracle)
                   ' Every table under Tables is checked, so both dept and emp go into the output.
                   ' allowXSL is set before MenuItem11 so that a stylesheet is asked for.
                   For Each n As TreeNode In main.tvwData.Nodes(0).Nodes(1).Nodes
                       n.Checked = True
                   Next
                   GlobModl.allowXSL = True
                   main.MenuItem11.PerformClick()
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
        ' Temp.xml is read only after Ui.Run returns, once the main window has closed. For name
        ' "dbX.db" with the rbOracle branch, the expected reference is href="dbX.db.SCOTT.xsl".
        Dim xml As String = IO.File.ReadAllText(Ui.ExeDir & "Temp.xml")
        Assert.Contains("href=""" & name & xsl & """", xml)
        ' (?i) ignores case and [\s\S]* also crosses line breaks, so the pattern only needs the
        ' dept row's NAME to come before the emp row's ENAME.
        Assert.Matches("(?i)<NAME>SALES</NAME>[\s\S]*<ENAME>KING</ENAME>", xml)
        Assert.True(IO.File.Exists(Ui.ExeDir & name & xsl))
    End Sub

    <Fact>
    Public Sub CreateAndDropTableOnSqlServerChangeTheFileAndTheTree()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, False)
                   Dim tables As TreeNode = main.tvwData.Nodes(0).Nodes(1)
                   ' Item 0 of the Tables node's context menu opens frmNewTable. The handler types
                   ' the script and presses OK, and the new table then shows up last in the tree
                   ' and checked.
                   Ui.OnDialog("frmNewTable", Sub(f)
                                                  CType(Ui.Field(f, "rtxBox"), RichTextBox).Text = "CREATE TABLE bonus (ename varchar(20))"
                                                  Ui.Press("OK")(f)
                                              End Sub)
                   Assert.True(ContextClick(main, tables, 0))
                   ' The Tables node is read again from the tree rather than reusing the old
                   ' reference, so the asserts check what the tree holds now.
                   tables = main.tvwData.Nodes(0).Nodes(1)
                   Assert.Equal("dept,emp,bonus", Names(tables))
                   Assert.True(tables.Nodes(2).Checked)
                   Assert.Equal(name & ".SCOTT.Master", main.tvwData.Nodes(0).Text)
                   Assert.Equal("1", Exec("select count(*) from sqlite_master where name = 'bonus'"))

                   ' Three answers are queued before item 1 is clicked on dept: Yes twice for
                   ' boxes titled as a table delete and OK once for one titled as a view delete.
                   ' Afterwards dept must be gone from both the tree and sqlite_master.
                   Ui.OnDialog("Delete MS SQL Server Table", Ui.Press("Yes"))
                   Ui.OnDialog("Delete MS SQL Server Table", Ui.Press("Yes"))
                   Ui.OnDialog("Delete MS SQL Server View", Ui.Press("OK"))
                   Assert.True(ContextClick(main, tables.Nodes(0), 1))
                   Assert.Equal("emp,bonus", Names(tables))
                   Assert.Equal("0", Exec("select count(*) from sqlite_master where name = 'dept'"))
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub CreateViewRunsItsScriptIntoTheOracleFile()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, True)
                   Dim views As TreeNode = main.tvwData.Nodes(0).Nodes(3)
                   Ui.OnDialog("frmNewView", Sub(f)
                                                 CType(Ui.Field(f, "TextBox1"), TextBox).Text = "v_dept"
                                                 Ui.Press("OK")(f)
                                             End Sub)
                   ' Item 3 on the Views node opens frmNewView. The lower-case name typed there
                   ' comes back as V_DEPT, and the script box is filled with a placeholder query.
                   Assert.True(ContextClick(main, views, 3))
                   Assert.Equal("V_EMP,V_DEPT", Names(views))
                   Assert.Equal("select * from ...", main.rchScript.Text)
                   main.rchScript.Text = "select name from dept"
                   main.btnScript.PerformClick()
                   ' sqlite_master keeps the statement text exactly, so this checks that the
                   ' program prefixed the edited query with "CREATE VIEW V_DEPT AS ".
                   Assert.Equal("CREATE VIEW V_DEPT AS select name from dept", Exec("select sql from sqlite_master where name = 'V_DEPT'"))
                   Assert.Same(views.Nodes(1), main.tvwData.SelectedNode)
                   Assert.Equal("SALES", CType(Ui.Field(main, "ds"), DataSet).Tables("V_DEPT").Rows(0)("NAME"))
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub OracleGridEditsUpdateInsertAndDeleteRowsByRowid()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, True)
                   main.tvwData.SelectedNode = main.tvwData.Nodes(0).Nodes(1).Nodes(0)
                   Dim grid As DataGrid = main.DataGrid1
                   Dim cols As GridColumnStylesCollection = grid.TableStyles(0).GridColumnStyles
                   ' Typing into a cell is typing into its column's text box.
                   Dim typeIn As Action(Of Integer, Integer, String) = Sub(row, col, text)
                                                                            ' Setting the cell first puts that column's text box
                                                                            ' on it, so the typed text belongs to that row and
                                                                            ' column. Nothing is written until the current cell
                                                                            ' moves away, which is why each edit below is
                                                                            ' followed by a move.
                                                                            grid.CurrentCell = New DataGridCell(row, col)
                                                                            CType(cols(col), DataGridTextBoxColumn).TextBox.Text = text
                                                                        End Sub
                   ' The LONG column's cell opens the memo editor.
                   Ui.OnDialog("notes", Sub(f)
                                            CType(Ui.Field(f, "rchtbMemo"), RichTextBox).Text = "second floor"
                                            Ui.Press("Ok")(f)
                                        End Sub)
                   ' Moving onto column 2 (NOTES) opens the memo editor titled "notes". WaitFor
                   ' polls until the grid cell shows the new text, and the move to (0,0) then
                   ' writes it to the file.
                   grid.CurrentCell = New DataGridCell(0, 2)
                   Ui.WaitFor(Function() "second floor".Equals(grid(0, 2)))
                   grid.CurrentCell = New DataGridCell(0, 0)
                   ' Concatenating with '' makes the column come back as text whatever type it was
                   ' stored with.
                   Assert.Equal("second floor", Exec("select notes || '' from dept where id = 10"))

                   ' With one row present, row 1 is the blank new-row line. Typing id 20 and a
                   ' name there and then moving to row 0 inserts a row.
                   typeIn(1, 0, "20")
                   typeIn(1, 1, "OPERATIONS")
                   grid.CurrentCell = New DataGridCell(0, 1)
                   Assert.Equal("OPERATIONS", Exec("select name from dept where id = 20"))
                   ' An apostrophe is stored as typed.
                   typeIn(0, 1, "SALES 'A'")
                   grid.CurrentCell = New DataGridCell(0, 0)
                   Assert.Equal("SALES 'A'", Exec("select name from dept where id = 10"))

                   grid.CurrentCell = New DataGridCell(0, 0)
                   ' Delete on row 0 brings up an "XML Converter" box answered OK. After that only
                   ' id 20 is left, because the row for id 10 was removed.
                   Ui.OnDialog("XML Converter", Ui.Press("OK"))
                   Ui.Invoke(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                   Assert.Equal("20", Exec("select group_concat(id) from dept"))
                   ' Delete on the blank new-row line asks nothing and deletes nothing.
                   grid.CurrentCell = New DataGridCell(1, 0)
                   Ui.Invoke(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                   Assert.Equal("20", Exec("select group_concat(id) from dept"))
                   ' The last row, selected whole as a click on its row header does, is deleted and
                   ' the cursor still moves.
                   typeIn(1, 0, "30")
                   typeIn(1, 1, "HR")
                   grid.CurrentCell = New DataGridCell(0, 0)
                   Assert.Equal("20,30", Exec("select group_concat(id) from (select id from dept order by id)"))
                   grid.CurrentCell = New DataGridCell(1, 0)
                   ' Select(1) followed by OnClick gives a whole-row selection, like a click on
                   ' the row header. After this row is deleted, one row remains, so Down from row
                   ' 0 must reach row 1, the new-row line.
                   grid.Select(1)
                   Ui.Invoke(grid, "OnClick", EventArgs.Empty)
                   Ui.OnDialog("XML Converter", Ui.Press("OK"))
                   Ui.Invoke(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                   grid.CurrentCell = New DataGridCell(0, 1)
                   Assert.Equal(1, grid.CurrentCell.ColumnNumber)
                   Ui.Invoke(grid, "ProcessDialogKey", Keys.Down)
                   Assert.Equal(1, grid.CurrentRowIndex)
                   Assert.Equal("20", Exec("select group_concat(id) from dept"))
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub ASortedOracleGridOpensNoMemoEditor()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, True)
                   main.tvwData.SelectedNode = main.tvwData.Nodes(0).Nodes(1).Nodes(0)
                   Dim grid As DataGrid = main.DataGrid1
                   ' A click on the NAME header sorts the grid, which leaves it read-only.
                   Dim cell As Rectangle = grid.GetCellBounds(0, 1)
                   ' The point lies 5 pixels above the top of cell (0,1), inside the NAME column
                   ' header, so the mouse-down sorts on that column.
                   Ui.Invoke(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y - 5, 0))
                   Dim opened As Boolean = False
                   ' Every 100 ms the timer closes any open frmMemoTxtBox and records that one
                   ' opened. WaitFor with the limit given as 1 must come back False, so moving
                   ' onto the NOTES cell of the sorted grid opened no editor.
                   Dim shut As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                   AddHandler shut.Tick, Sub()
                                             For Each f As Form In Application.OpenForms.OfType(Of frmMemoTxtBox)().ToList()
                                                 opened = True
                                                 f.Close()
                                             Next
                                         End Sub
                   grid.CurrentCell = New DataGridCell(0, 2)
                   Assert.False(Ui.WaitFor(Function() opened, 1))
                   shut.Dispose()
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub DownOnTheLastRowOfATableShownAfterAViewGoesToTheNewRow()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenDb(main, True)
                   ' The view V_EMP is shown first and DEPT after it. Down from DEPT's only row
                   ' must still reach the new-row line, and DoEvents lets queued messages run
                   ' before the row index is read.
                   main.tvwData.SelectedNode = main.tvwData.Nodes(0).Nodes(3).Nodes(0)
                   main.tvwData.SelectedNode = main.tvwData.Nodes(0).Nodes(1).Nodes(0)
                   main.DataGrid1.CurrentCell = New DataGridCell(0, 1)
                   Ui.Invoke(main.DataGrid1, "ProcessDialogKey", Keys.Down)
                   Application.DoEvents()
                   Assert.Equal(1, main.DataGrid1.CurrentRowIndex)
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub
End Class
End Namespace
