Imports System.Data.Common

Namespace XMLConverter.Tests
Public Class ScenarioTests
    ''' <summary>A Jet .mdb source with one table of two orders, made through the program's Jet.</summary>
    Private Shared Function MakeSource() As String
        ' Copying AccessXML.dll with overwrite gives a fresh database file on every call, so the
        ' Create table below never meets an existing Orders table.
        Dim src As String = Path.Combine(Ui.ExeDir, "scnsrc.mdb")
        File.Copy(Path.Combine(Ui.ExeDir, "AccessXML.dll"), src, True)
        ' File.Delete raises no error when the file is already gone.
        File.Delete(Path.Combine(Ui.ExeDir, "TableSet.mdb"))
        Dim t As Type = GetType(XMLConverter.frmMain).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        ' The type is found by name, but casting to DbConnection lets the calls below bind
        ' normally; Using closes the connection even if a statement fails.
        Using cn As DbConnection = CType(Activator.CreateInstance(t, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & src), DbConnection)
            cn.Open()
            For Each sql As String In New String() {"Create table Orders (Id integer, Customer text, Item text, Qty double)", _
                    "Insert into Orders values (1, 'Ann', 'Pen', 2)", "Insert into Orders values (2, 'Bob', 'Ink', 5)"}
                Dim cmd As DbCommand = cn.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
        End Using
        Return src
    End Function

    ''' <summary>Options > Scenario on, File > Open File on the source, the table ticked, Convert > Create XML.</summary>
    Private Shared Function CreateXml(ByVal fill As Action(Of Form)) As String
        Dim src As String = MakeSource()
        ' Set inside the UI run and read after it ends.
        Dim xml As String = Nothing
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main = Ui.OpenMain()
                   ' Options > Scenario on (main reads the saved options as it opens).
                   XMLConverter.GlobModl.Scenario = True
                   Ui.OnDialog("Select Data Source", Ui.ChooseFile(src))
                   main.MenuItem7.PerformClick()
                   main.tvwData.Nodes(0).Nodes(1).Checked = True
                   ' Registered before Create XML, which shows the scenario form when Scenario is
                   ' on; fill decides how that form is answered.
                   Ui.OnDialog("frmScenario", fill)
                   main.MenuItem11.PerformClick()
                   Dim vw As XMLConverter.XMLView = Ui.Field(main, "XMLVw")
                   ' A hidden view yields an empty string, which CancelInTheScenarioEndsCreateXml
                   ' expects.
                   xml = If(vw.Visible, vw.rchTextBox.Text, "")
                   ' Off again before main saves the options as it closes.
                   XMLConverter.GlobModl.Scenario = False
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Dialogs)
        Return xml
    End Function

    <Fact>
    Public Sub CreateXmlNestsTheColumnsAsTheScenarioSays()
        Dim xml As String = CreateXml(Sub(f)
                                          Dim grid As DataGrid = Ui.Field(f, "DataGrid1")
                                          ' Item and Qty go one level down, into <Line>, by clicks on their Level buttons.
                                          For Each row As Integer In New Integer() {2, 3}
                                              ' In the column order Id, Customer, Item, Qty, rows
                                              ' 2 and 3 are Item and Qty, and cell column 3 holds
                                              ' the Level button.
                                              grid.CurrentCell = New DataGridCell(row, 3)
                                              Ui.FindButton(grid, "> ").PerformClick()
                                          Next
                                          ' Column 4 of Item's row names the element that wraps
                                          ' the moved columns.
                                          grid(2, 4) = "Line"
                                          Ui.Press("OK")(f)
                                      End Sub)
        Dim doc As New System.Xml.XmlDocument
        doc.LoadXml(xml)
        ' Each order is an element named after the table, two in all.
        Dim rows As System.Xml.XmlNodeList = doc.DocumentElement.SelectNodes("Orders")
        Assert.Equal(2, rows.Count)
        Assert.Equal("Bob", rows(1).SelectSingleNode("Customer").InnerText)
        Assert.Equal("Ink", rows(1).SelectSingleNode("Line/Item").InnerText)
        Assert.Equal("5", rows(1).SelectSingleNode("Line/Qty").InnerText)
        ' Item no longer sits directly under the order element.
        Assert.Null(rows(1).SelectSingleNode("Item"))
    End Sub

    <Fact>
    Public Sub CancelInTheScenarioEndsCreateXml()
        Assert.Equal("", CreateXml(Ui.Press("Cancel")))
    End Sub
End Class
End Namespace
