Namespace XMLConverter.Tests
''' <summary>
''' File > Open Database with MySQL against the MariaDB that .ci/mariadb starts on localhost
''' (database xmlconv_test, user and password xmlconv).
''' </summary>
Public Class MySqlTests
    Implements IDisposable
    ''' <summary>
    ''' User also serves as the password in the connection string and the dialog. Db &amp; "." &amp;
    ''' User, i.e. xmlconv_test.xmlconv, is the key under which views are stored, and it also
    ''' appears in the source label.
    ''' </summary>
    Private Const Db As String = "xmlconv_test", User As String = "xmlconv", Host As String = "localhost"

    ' Runs SQL through the program's OleDb stand-in (its types are reached by name, as the test
    ' also sees System.Data's own OleDb).
    Private Shared Sub Exec(ByVal conn As String, ByVal sql As String, ByVal ParamArray values() As Object)
        Dim asm = GetType(XMLConverter.frmMain).Assembly
        Dim cn As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbConnection"), conn)
        cn.Open()
        Dim cmd As Object = Activator.CreateInstance(asm.GetType("System.Data.OleDb.OleDbCommand"), sql, cn)
        ' Each value is bound to the next ? placeholder in order; the name "?" itself carries
        ' nothing.
        For Each v As Object In values
            cmd.Parameters.AddWithValue("?", v)
        Next
        cmd.ExecuteNonQuery()
        cn.Close()
    End Sub

    Private Shared Sub Server(ByVal sql As String)
        ' Reaches the server through the program's provider, with database, password, user and
        ' host in one string.
        Exec("Provider=MySqlProv;Data Source=" & Db & ";Password=" & User & ";User ID=" & User & ";Location=" & Host, sql)
    End Sub

    ' The server's mt_items rows and TableSet.mdb's MySqlSet row that lists view CheapItems.
    Private Shared Sub MakeData()
        ' Dropping and recreating the table gives every test exactly three rows.
        Server("DROP TABLE IF EXISTS mt_items")
        Server("CREATE TABLE mt_items (name VARCHAR(20), price DECIMAL(6,2))")
        ' Under the stored view's price < 5 ORDER BY name, these rows give clip 0.20 and then pen
        ' 1.50; book at 12.00 is left out.
        Server("INSERT INTO mt_items VALUES ('pen', 1.50), ('book', 12.00), ('clip', 0.20)")
        Dim mdb As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Ui.ExeDir & "TableSet.mdb"
        ' A copy of AccessXML.dll serves as the database file when TableSet.mdb is absent, as
        ' MakeSource in ScenarioTests also does.
        If Not File.Exists(Ui.ExeDir & "TableSet.mdb") Then File.Copy(Ui.ExeDir & "AccessXML.dll", Ui.ExeDir & "TableSet.mdb")
        Exec(mdb, "CREATE TABLE IF NOT EXISTS MySqlSet (DBName Text(255), host Text(255), ViewName Text(255), Query Memo)")
        ' Deleting this key's rows before inserting keeps a single CheapItems row however often
        ' the tests run.
        Exec(mdb, "DELETE FROM MySqlSet WHERE DBName=?", Db & "." & User)
        Exec(mdb, "INSERT INTO MySqlSet VALUES (?, ?, 'CheapItems', 'SELECT name, price FROM mt_items WHERE price < 5 ORDER BY name')", Db & "." & User, Host)
    End Sub

    ' The next test's Open Database starts from the program's default type again.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit makes a new instance for each test and disposes it afterwards, so this reset runs
        ' after every test in the class.
        XMLConverter.GlobModl.dbType = 0
    End Sub

    ' Chooses MySQL in Open Database, fills the fields and presses Enter in the last one.
    Private Shared Sub OpenMySql(ByVal main As XMLConverter.frmMain)
        ' The handler must be registered before MenuItem30 is clicked, since that click shows
        ' frmOpenDB. The connection-string box takes the database name and the catalog box takes
        ' the host.
        Ui.OnDialog("frmOpenDB", Sub(f)
                                     CType(Ui.Field(f, "rbMySQL"), RadioButton).PerformClick()
                                     CType(Ui.Field(f, "txbxUserName"), TextBox).Text = User
                                     CType(Ui.Field(f, "txbxPassword"), TextBox).Text = User
                                     CType(Ui.Field(f, "txbxConnStr"), TextBox).Text = Db
                                     CType(Ui.Field(f, "txbxInitCtlg"), TextBox).Text = Host
                                     ' Instead of a real key press, the form's private KeyDown
                                     ' handler is called with Enter, which submits the entries.
                                     Ui.Invoke(f, "txbxInitCtlg_KeyDown", f, New KeyEventArgs(Keys.Enter))
                                 End Sub)
        main.MenuItem30.PerformClick()
    End Sub

    <Fact>
    Public Sub OpenDatabaseListsTheStoredViewsAndAViewShowsItsRowsFromTheServer()
        MakeData()
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenMySql(main)
                   ' The root's third child, after the properties and tables nodes, holds the
                   ' stored views.
                   Dim views As TreeNode = main.tvwData.Nodes(0).Nodes(2)
                   Assert.Equal("SQLViews", views.Text)
                   Assert.Equal("CheapItems", views.Nodes(0).Text)
                   Assert.Equal("Source: MySQL - xmlconv_test.xmlconv", main.lblSource.Text)
                   ' Selecting the view runs its stored query and loads the result into the
                   ' dataset table named after the view.
                   main.tvwData.SelectedNode = views.Nodes(0)
                   Dim rows As DataTable = CType(Ui.Field(main, "ds"), DataSet).Tables("CheapItems")
                   Assert.Equal("clip 0.20,pen 1.50", String.Join(",", rows.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & r(1))))
                   Assert.Equal("View - CheapItems", main.lblScript.Text)
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub CreateXmlOnAViewWritesTheRowsOfItsStoredQuery()
        MakeData()
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenMySql(main)
                   main.tvwData.SelectedNode = main.tvwData.Nodes(0).Nodes(2).Nodes(0)
                   ' Create XML runs on the selected view, so the XML holds only the rows its
                   ' query returns.
                   main.MenuItem11.PerformClick()
                   Dim xml As String = CType(Ui.Field(main, "XMLVw"), XMLView).rchTextBox.Text
                   Assert.Contains("<name>clip</name>", xml)
                   Assert.Contains("<name>pen</name>", xml)
                   Assert.DoesNotContain("book", xml)
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub AViewWithAFaultyQueryShowsTheErrorAndTheNextViewItsRows()
        MakeData()
        ' A second view whose query stops after WHERE, so the server rejects it.
        Exec("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Ui.ExeDir & "TableSet.mdb", "INSERT INTO MySqlSet VALUES (?, ?, 'BadItems', 'SELECT name FROM mt_items WHERE')", Db & "." & User, Host)
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenMySql(main)
                   Dim views As TreeNode = main.tvwData.Nodes(0).Nodes(2)
                   ' Views are found by text because the order of the two stored rows is not fixed
                   ' by the test.
                   Dim view As Func(Of String, TreeNode) = Function(name) views.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = name)
                   main.tvwData.SelectedNode = view("CheapItems")
                   main.tvwData.SelectedNode = view("BadItems")
                   ' The condition is never true, so each call waits its full limit and gives the
                   ' program time after each selection.
                   Ui.WaitFor(Function() False, 1)
                   main.tvwData.SelectedNode = view("CheapItems")
                   Ui.WaitFor(Function() False, 1)
                   ' After the failure, reselecting the good view must show its rows again, with
                   ' clip in the first cell.
                   Assert.Equal("clip", main.DataGrid1(0, 0))
                   main.Close()
               End Sub)
        ' Exactly one message appears, the one for the faulty query.
        Assert.Equal({"Database Error: You have a syntax error in SELECT statement for your MySQL database query"}, Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub DropViewFromTheTreeMenuDeletesItsStoredRow()
        MakeData()
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenMySql(main)
                   main.tvwData.SelectedNode = main.tvwData.Nodes(0).Nodes(2).Nodes(0)
                   ' Three handlers share this title: two confirmations answered Yes and a closing
                   ' notice answered OK.
                   Ui.OnDialog("Delete MySQL View", Ui.Press("Yes"))
                   Ui.OnDialog("Delete MySQL View", Ui.Press("Yes"))
                   Ui.OnDialog("Delete MySQL View", Ui.Press("OK"))
                   Dim menu As ContextMenu = Ui.Field(main, "mnutvwData")
                   ' The popup handler is called directly so the menu items are prepared for the
                   ' selected node before item 4 is clicked.
                   Ui.Invoke(main, "mnutvwData_Popup", menu, EventArgs.Empty)
                   menu.MenuItems(4).PerformClick()
                   main.Close()
                   ' A new main window reopens the source, which shows the row was deleted from
                   ' storage and not only from the tree.
                   main = Ui.OpenMain()
                   OpenMySql(main)
                   Assert.Equal(0, main.tvwData.Nodes(0).Nodes(2).Nodes.Count)
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub CreateTableFromTheTreeMenuMakesTheTableOnTheServer()
        MakeData()
        Server("DROP TABLE IF EXISTS mt_new")
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   OpenMySql(main)
                   ' The root's second child is selected, and item 0 of its menu opens
                   ' frmNewTable.
                   main.tvwData.SelectedNode = main.tvwData.Nodes(0).Nodes(1)
                   Dim menu As ContextMenu = Ui.Field(main, "mnutvwData")
                   Ui.Invoke(main, "mnutvwData_Popup", menu, EventArgs.Empty)
                   Ui.OnDialog("frmNewTable", Sub(f)
                                                  CType(Ui.Field(f, "rtxBox"), RichTextBox).Text = "CREATE TABLE mt_new (id INT)"
                                                  Ui.Press("OK")(f)
                                              End Sub)
                   menu.MenuItems(0).PerformClick()
                   ' After the table is made, the tree is shown again with the stored view still
                   ' under the views node.
                   Assert.Equal("CheapItems", main.tvwData.Nodes(0).Nodes(2).Nodes(0).Text)
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
        ' Dropping it fails unless the program made it on the server.
        Server("DROP TABLE mt_new")
    End Sub
End Class
End Namespace
