Namespace XMLConverter.Tests
''' <summary>
''' The XML editor pane as a user works it: XML goes in as Create XML puts it (PopulateTabs), then
''' the Edit menu, the Find/Replace dialog and the tabs change the pane's text.
''' </summary>
Public Class XMLViewTests
    ''' <summary>
    ''' Lines end in vbLf only. "Ann Annan" holds two matches for "ann", and the cities "York" and
    ''' "YORK" differ only in case; the replace tests rely on both. In the tree, Nodes(0).Nodes(2)
    ''' is the second Customers record, with Name at Nodes(1) and City at Nodes(2).
    ''' </summary>
    Private Const Shop As String = "<?xml version=""1.0"" standalone=""yes""?>" & vbLf & "<Shop>" & vbLf & _
        "  <Customers>" & vbLf & "    <ID>1</ID>" & vbLf & "    <Name>Ann Annan</Name>" & vbLf & "    <City>York</City>" & vbLf & "  </Customers>" & vbLf & _
        "  <Customers>" & vbLf & "    <ID>2</ID>" & vbLf & "    <Name>Jones</Name>" & vbLf & "    <City>YORK</City>" & vbLf & "  </Customers>" & vbLf & "</Shop>" & vbLf

    ''' <summary>Opens the main window with the shop XML in the pane, as frmMain's Create XML shows it.</summary>
    Private Function OpenPane(ByRef main As frmMain) As XMLView
        ' OpenMain answers the splash and waits until the main window is visible.
        main = Ui.OpenMain()
        ' XMLVw is not public on frmMain, so it is read by reflection.
        Dim xv As XMLView = CType(Ui.Field(main, "XMLVw"), XMLView)
        xv.Visible = True
        xv.XMLfileName = "Shop"
        ' This call gives PopulateTabs a file path, so the XML is written to Temp.xml in the
        ' program's folder. Other tests pass schema text itself with the kind "dtd" or "xsd".
        IO.File.WriteAllText(Ui.ExeDir & "Temp.xml", Shop)
        xv.PopulateTabs(Ui.ExeDir & "Temp.xml", 0, "")
        ' Tab2 is the Script tab, whose rich text box the Edit menu works on.
        xv.TabXML.SelectedTab = xv.Tab2
        Return xv
    End Function

    ''' <summary>Opens the Edit menu (which sets its items) and clicks the item.</summary>
    Private Sub Choose(ByVal xv As XMLView, ByVal item As MenuItem)
        ' Raising Popup is what sets which items are enabled, so the item is checked only after
        ' it. The assertion message names a disabled item.
        Ui.Invoke(xv.MenuItemEdit, "OnPopup", EventArgs.Empty)
        Assert.True(item.Enabled, item.Text)
        item.PerformClick()
    End Sub

    ''' <summary>
    ''' Single fails when the dialog is missing or open twice. Each test therefore opens one frmFind
    ''' and closes it before the next.
    ''' </summary>
    Private Function FindDialog() As frmFind
        Return Application.OpenForms.OfType(Of frmFind)().Single()
    End Function

    ''' <summary>Fills the open Find/Replace dialog as a user does and presses one of its buttons.</summary>
    Private Sub Search(ByVal what As String, ByVal replaceWith As String, ByVal button As String)
        Dim f As frmFind = FindDialog()
        f.cmbFind.Text = what
        f.cmbReplace.Text = replaceWith
        ' Case matching is turned off and the direction set to down every time. Matches then
        ' ignore case and run from the caret towards the end.
        f.chkCase.Checked = False
        f.optDown.Checked = True
        ' FindButton compares captions with their ampersands removed.
        Ui.FindButton(f, button).PerformClick()
    End Sub

    <Fact>
    Public Sub FindNextSelectsTheMatchAndTheDialogComesBackWithItsHistory()
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   ' The Find dialog stays open beside the pane, so the test can fill and press it
                   ' after the click returns.
                   Choose(xv, xv.MenuEditFind)
                   Assert.Equal("Find", FindDialog().Text)
                   Assert.False(FindDialog().cmbReplace.Visible)
                   Search("jones", "", "Find Next")
                   ' With case off, "jones" selects "Jones" in its own casing.
                   Assert.Equal("Jones", xv.rchTextBox.SelectedText)
                   ' The search text goes first in the dropdown's history.
                   Assert.Equal("jones", FindDialog().cmbFind.Items(0))
                   ' Nothing more below: the search says so and the dialog is there again.
                   Ui.FindButton(FindDialog(), "Find Next").PerformClick()
                   FindDialog().Close()
                   main.Close()
               End Sub)
        Assert.Equal({"Find: The document has been searched up to bottom"}, Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub ReplaceGoesOnAfterTheReplacementText()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   Choose(xv, xv.MenuEditReplace)
                   Assert.Equal("Replace", FindDialog().Text)
                   Search("ann", "A", "Replace")
                   ' The first press found "Ann" in "Ann Annan", replaced it and left the
                   ' replacement "A" selected.
                   Assert.Equal("A", xv.rchTextBox.SelectedText)
                   ' The next match starts right after the shorter replacement.
                   Ui.FindButton(FindDialog(), "Replace").PerformClick()
                   ' The text was "A Annan". The search resumes right after the one-character "A",
                   ' finds the "Ann" of "Annan" and gives "A Aan". Resuming three characters on,
                   ' the length of "ann", would start inside "nnan" and find nothing.
                   Assert.Contains("<Name>A Aan</Name>", xv.rchTextBox.Text)
                   FindDialog().Close()
                   main.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ReplaceAllChangesEveryMatchWhateverItsCase()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   Choose(xv, xv.MenuEditReplace)
                   Search("york", "Leeds", "Replace All")
                   ' Split returns one more piece than there are separators: 3 pieces mean 2
                   ' replaced cities, "York" and "YORK".
                   Assert.Equal(2, Split(xv.rchTextBox.Text, "<City>Leeds</City>").Length - 1)
                   Assert.DoesNotContain("YORK", xv.rchTextBox.Text)
                   FindDialog().Close()
                   ' The Tree tab gets the replaced text.
                   xv.TabXML.SelectedTab = xv.Tab3
                   Dim trvw As DBTreeView = CType(Ui.Field(xv, "XMLTrVw"), DBTreeView)
                   Assert.Equal("Leeds", trvw.DBtrVw.Nodes(0).Nodes(2).Nodes(2).Text)
                   main.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ValidateSaysGoodXmlIsCorrect()
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   Choose(xv, xv.MenuEditValidate)
                   main.Close()
               End Sub)
        ' The box's title and text are joined with ": " by Ui.
        Assert.Equal({"XML Validation: XML is correct!"}, Ui.Dialogs)
    End Sub

    <Fact>
    Public Sub ValidateMarksTheErrorOfBrokenXmlInRed()
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   ' Only the second record is followed by "YORK", so just its closing Name tag
                   ' becomes the mismatched "</Nam>".
                   xv.rchTextBox.Text = Replace(xv.rchTextBox.Text, "</Name>" & vbLf & "    <City>YORK", "</Nam>" & vbLf & "    <City>YORK")
                   Choose(xv, xv.MenuEditValidate)
                   With xv.rchTextBox
                       Assert.Equal(9, .GetLineFromCharIndex(.SelectionStart))
                       Assert.Equal(Drawing.Color.Red, .SelectionColor)
                   End With
                   main.Close()
               End Sub)
        Assert.Single(Ui.Dialogs)
        Assert.StartsWith("XML Validation Error:", Ui.Dialogs(0))
    End Sub

    <Fact>
    Public Sub ListMembersInsertsAHintWithItsLineBreaks()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   ' With the caret at the very start, the hint is inserted before the
                   ' declaration.
                   xv.rchTextBox.Select(0, 0)
                   ' The button shows the hint list.
                   Ui.Invoke(xv.btnListMbrs, "OnClick", EventArgs.Empty)
                   ' Enter with no hint chosen inserts nothing.
                   xv.lstbxHints.SelectedIndex = -1
                   Ui.Invoke(xv.lstbxHints, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.StartsWith("<?xml ", xv.rchTextBox.Text)
                   ' Hint 1 is the CDATA block. It goes in at the caret with its vbLf line breaks
                   ' kept, ahead of "<?xml ".
                   xv.lstbxHints.SelectedIndex = 1
                   Ui.Invoke(xv.lstbxHints, "OnDoubleClick", EventArgs.Empty)
                   Assert.StartsWith("<![CDATA[" & vbLf & "any characters (including markup)" & vbLf & "]]><?xml ", xv.rchTextBox.Text)
                   main.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnEditInTheScriptTabReachesTheTreeTab()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   ' Typed over "Jones".
                   xv.rchTextBox.Select(xv.rchTextBox.Text.IndexOf("Jones"), 5)
                   ' A non-ASCII letter has to come through into the tree unchanged.
                   xv.rchTextBox.SelectedText = "Brontë"
                   xv.TabXML.SelectedTab = xv.Tab3
                   Dim trvw As DBTreeView = CType(Ui.Field(xv, "XMLTrVw"), DBTreeView)
                   Assert.Equal("Brontë", trvw.DBtrVw.Nodes(0).Nodes(2).Nodes(1).Text)
                   main.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnEditInTheTreeTabReachesTheScriptTab()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   xv.TabXML.SelectedTab = xv.Tab3
                   Dim trvw As DBTreeView = CType(Ui.Field(xv, "XMLTrVw"), DBTreeView)
                   Dim node As TreeNode = trvw.DBtrVw.Nodes(0).Nodes(2).Nodes(1)
                   Assert.Equal("Jones", node.Text)
                   ' Pick the value (Enter opens its edit box), type, and click the tree to keep it.
                   trvw.DBtrVw.SelectedNode = node
                   ' Enter on the selected node opens the edit box over the value.
                   Ui.Invoke(trvw, "DBtrVw_KeyDown", trvw.DBtrVw, New KeyEventArgs(Keys.Enter))
                   Assert.True(trvw.TreeTextBox.Visible)
                   trvw.TreeTextBox.Text = "Brown"
                   ' Setting Text from code clears Modified, so it is set afterwards, as typing
                   ' would set it.
                   trvw.TreeTextBox.Modified = True
                   ' A click on the tree ends the edit and keeps the new value.
                   Ui.Invoke(trvw, "DBtrVw_Click", trvw.DBtrVw, EventArgs.Empty)
                   xv.TabXML.SelectedTab = xv.Tab2
                   ' Back on the Script tab, the text shows the tree's edit.
                   Assert.Contains("<Name>Brown</Name>", xv.rchTextBox.Text)
                   Assert.DoesNotContain("Jones", xv.rchTextBox.Text)
                   main.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TextANumberColumnCannotHoldLeavesItsTreeNodeAsItWas()
        Ui.Dialogs.Clear()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   ' XML with its schema inline, as a DataSet writes it: ID is a number.
                   Dim ds As New DataSet("Shop")
                   ds.Tables.Add("Customers").Columns.Add("ID", GetType(Integer))
                   ds.Tables(0).Rows.Add(1)
                   ds.WriteXml(Ui.ExeDir & "Temp.xml", XmlWriteMode.WriteSchema)
                   xv.PopulateTabs(Ui.ExeDir & "Temp.xml", 0, "")
                   xv.TabXML.SelectedTab = xv.Tab3
                   Dim trvw As DBTreeView = CType(Ui.Field(xv, "XMLTrVw"), DBTreeView)
                   Dim node As TreeNode = trvw.DBtrVw.Nodes(0).Nodes(1).Nodes(0)
                   trvw.DBtrVw.SelectedNode = node
                   Ui.Invoke(trvw, "DBtrVw_KeyDown", trvw.DBtrVw, New KeyEventArgs(Keys.Enter))
                   trvw.TreeTextBox.Text = "one"
                   trvw.TreeTextBox.Modified = True
                   Ui.Invoke(trvw, "DBtrVw_Click", trvw.DBtrVw, EventArgs.Empty)
                   ' "one" cannot go in an Integer column, so the edit is refused. The node keeps
                   ' "1", the tree is not marked modified and one error box is shown.
                   Assert.Equal("1", node.Text)
                   Assert.False(trvw.Modified)
                   main.Close()
               End Sub)
        Assert.Single(Ui.Dialogs)
        Assert.StartsWith("XML Tree Edit Error:", Ui.Dialogs(0))
    End Sub

    <Fact>
    Public Sub XmlAfterADtdHasItsTabsInPlaceAndItsSchemaTreeWidth()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   ' The user drags the splitter to open the schema tree.
                   xv.spltrCenter.Left = 150
                   Ui.Invoke(xv, "spltrCenter_MouseUp", xv.spltrCenter, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   xv.PopulateTabs("<!ELEMENT Shop (Customers*)>", 0, "dtd")
                   ' The DTD view collapses the schema tree to 1 pixel.
                   Assert.Equal(1, xv.tvSchema.Width)
                   ' Find has to open from the DTD view too.
                   Choose(xv, xv.MenuEditFind)
                   FindDialog().Close()
                   ' Temp.xml still holds the shop XML written by OpenPane.
                   xv.PopulateTabs(Ui.ExeDir & "Temp.xml", 0, "")
                   Assert.Equal({"View", "Script", "Tree", "Grid"}, xv.TabXML.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text))
                   ' The schema tree gets back the dragged width, one pixel short of the splitter:
                   ' 150 - 1 = 149.
                   Assert.Equal(149, xv.tvSchema.Width)
                   xv.TabXML.SelectedTab = xv.Tab2
                   Choose(xv, xv.MenuEditFind)
                   FindDialog().Close()
                   main.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub CtrlZUndoesTheLastEditOnceOnly()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   ' ProcessCmdKey is called directly with an empty Message, as if Ctrl+Z were
                   ' pressed.
                   Dim ctrlZ As Action = Sub() Ui.Invoke(xv.rchTextBox, "ProcessCmdKey", New Message(), Keys.Control Or Keys.Z)
                   xv.rchTextBox.Select(xv.rchTextBox.Text.IndexOf("Jones") + 5, 0)
                   ' Typing "s" after "Jones" gives "Joness".
                   xv.rchTextBox.SelectedText = "s"
                   ctrlZ()
                   Assert.Contains("<Name>Jones</Name>", xv.rchTextBox.Text)
                   ' The single undo is used: a second Ctrl+Z leaves the text as it is.
                   ctrlZ()
                   Assert.Contains("<Name>Jones</Name>", xv.rchTextBox.Text)
                   main.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ASchemaTreeShowsAnnotationAndChoiceOnce()
        Ui.Run(Sub()
                   Dim main As frmMain = Nothing
                   Dim xv As XMLView = OpenPane(main)
                   xv.PopulateTabs("<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:annotation><xs:documentation>Shop</xs:documentation></xs:annotation>" & _
                       "<xs:element name=""Shop""><xs:complexType><xs:sequence><xs:choice><xs:element name=""A"" type=""xs:string""/><xs:element name=""B"" type=""xs:string""/>" & _
                       "</xs:choice></xs:sequence></xs:complexType></xs:element></xs:schema>", 0, "xsd")
                   ' The schema's root node holds the annotation and the Shop element.
                   Dim root As TreeNode = xv.tvSchema.Nodes(0)
                   Assert.Equal({"___annotation___", "Shop"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   ' The annotation appears once, with its single documentation child.
                   Assert.Equal(1, root.Nodes(0).Nodes.Count)
                   ' The choice has no node of its own: A and B hang directly under Shop.
                   Assert.Equal({"A", "B"}, root.Nodes(1).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   main.Close()
               End Sub)
    End Sub
End Class
End Namespace
