' Loads a file into the viewer control and sets its tabs, editor, data views and schema tree
' according to the file's extension. For XML it shows the file in the browser, keeps the nodes
' before the first element for the tree, loads and colours the text, reads it into a DataSet for
' the tree and grid, infers a schema from that DataSet, compiles it and decodes it into the schema
' tree. An XSD is read and compiled directly, and its compiled text replaces the editor content.
' Any other file is only loaded as plain text. Further helpers reload the editor from a file and
' push grid edits back into matching tree nodes by their tags.
Imports System.Data, System.Globalization, System.IO, System.Reflection, System.Resources, System.Xml, System.Xml.Schema, System.Collections, System.Windows.Forms
Imports System.ComponentModel, System.Drawing, System.Drawing.Drawing2D, System.Drawing.Printing, System.Text, AxSHDocVw

Namespace XMLConverter
Partial Public Class XMLView
    Inherits System.Windows.Forms.UserControl

#Region " Declarations "

#End Region

#Region " Methods "  'Main population routine for the file content window

    Public Sub PopulateTabs(ByVal filename As String, Optional ByVal Except As Integer = 0, Optional ByVal FileExtn As String = "")

        'If passed, Except = 1 means tab content is populated elsewhere
        '               Except = 2 means database is populated elsewhere, huge tables take a long time
        '               Except = 3 means that datagrid is populated elsewhere, also huge databases
        Dim sr As StreamReader = Nothing
        ' Any error that escapes the inner handlers closes the schema reader, if one was opened,
        ' and is reported in a message box, which ends the population.
        Try
            Dim str As String, j As Integer
            Me.Refresh()

            ' With an extension given, the passed string itself is written into AppPath
            ' TempFile.<ext>, and that path replaces filename, so the extension checks below see
            ' the given extension.
            If FileExtn <> "" Then
                str = AppPath & "TempFile." & FileExtn
                Try
                    ' Kill fails when no earlier temp file exists, so its error is ignored.
                    Kill(str)
                Catch ex As Exception
                End Try
                Try
                    j = FreeFile()
                    FileOpen(j, str, OpenMode.Binary, , , )
                    FilePut(j, filename)
                    FileClose(j)
                    filename = str
                Catch ex As Exception
                End Try
            End If

            ' Only a full population (Except = 0) hides the grid and tree panel, selects the first
            ' tab, empties the tree and its stored top strings, and resets the editor font.
            If Except = 0 Then
                Me.DGXML.Visible = False
                Me.Panel1.Visible = False
                Me.TabXML.SelectedTab = Me.TabXML.TabPages(FirstTab)
                Me.XMLTrVw.DBtrVw.Nodes.Clear()
                Me.XMLTrVw.TopStrings = New String(0) {}
                Me.XMLTrVw.TopStringsEdit = New String(0, 3) {}
                Me.rchTextBox.Font = New Font(EditFont, CInt(EditSize), Me.FontValue(EditStyle))
            End If
            ' With Except = 1 the editor keeps its text, since its content is filled elsewhere.
            If Except <> 1 Then Me.rchTextBox.Text = "" 'Erase text to avoid duplication

            Me.lblLineNumber.Text = "Ln 1"
            Me.lblColNumber.Text = "Col 0"
            Me.lblAscii.Text = "ASCII"

            ' The extension test uppercases the last four characters of the trimmed name, so
            ' "Data.Xml " counts as XML.
            If UCase(Microsoft.VisualBasic.Right(Trim(filename), 4)) = ".XML" Then
                ' Tabs come back at their own places, as the code picks them by index.
                If Not Me.TabXML.Controls.Contains(Tab1) Then Me.TabXML.TabPages.Insert(0, Tab1)
                If Not Me.TabXML.Controls.Contains(Tab2) Then Me.TabXML.TabPages.Insert(1, Tab2)
                If Not Me.TabXML.Controls.Contains(Tab3) Then Me.TabXML.TabPages.Insert(2, Tab3)
                If Not Me.TabXML.Controls.Contains(Tab4) Then Me.TabXML.TabPages.Insert(3, Tab4)

                Try
                    ' A failure to navigate or show the tree is ignored, so the rest of the XML
                    ' loading still runs.
                    Me.IEXMLBrowser.Navigate(filename)
                    Me.btnValidate.Enabled = True
                    XMLvaldt = True
                    Me.Panel1.Visible = True
                    Me.Panel1.Controls.Add(XMLTrVw)             'Add tree
                    Me.XMLTrVw.cSize = Me.Panel1.Size
                    Me.tvSchema.Visible = True

                Catch ex As Exception
                End Try
                ' Starts with one slot so the array is valid even when the document has nothing
                ' before its first element.
                Dim XMLTopStrings(0) As String   'To receive Flat file data
                Dim iTop As Integer, reader As XmlTextReader = Nothing, str1 As String, jj As Integer, j1 As Integer, j2 As Integer
                Try
                    reader = New XmlTextReader(filename)
                    ' With no resolver, the reader does not fetch external DTDs or entities while
                    ' scanning.
                    reader.XmlResolver = Nothing

                    iTop = 0
                    ' Reading stops at the first element, attribute or entity; whitespace is
                    ' skipped, and every other node, such as the declaration, comments, DOCTYPE or
                    ' processing instructions, is stored as "NodeType^1^Name^2^Value^3^".
                    Do While (reader.Read())
                        Select Case reader.NodeType
                            Case XmlNodeType.Attribute, XmlNodeType.Element, XmlNodeType.Entity
                                Exit Do
                            Case XmlNodeType.Whitespace
                            Case Else
                                ReDim Preserve XMLTopStrings(iTop)
                                XMLTopStrings(iTop) = reader.NodeType.ToString & "^1^" & reader.Name.ToString & "^2^" & _
                                                    reader.Value & "^3^"
                                ' A DOCTYPE gets its identifiers appended. If either attribute is
                                ' missing, ToString on Nothing throws, so the code falls back to
                                ' SYSTEM alone and then PUBLIC alone. Replace removes any empty ""
                                ' pair left by a blank value.
                                If reader.NodeType = XmlNodeType.DocumentType And reader.HasAttributes Then
                                    Try
                                        XMLTopStrings(iTop) += "PUBLIC " & Replace("""" & reader.GetAttribute("PUBLIC").ToString & _
                                             """" & Chr(13) & Chr(10) & """" & reader.GetAttribute("SYSTEM").ToString & """", _
                                                    """""", "", , , 0)
                                    Catch ex As Exception
                                        Try
                                            XMLTopStrings(iTop) += "SYSTEM " & Replace("""" & reader.GetAttribute("SYSTEM").ToString & _
                                                               """", """""", "", , , 0)
                                        Catch ex1 As Exception
                                            XMLTopStrings(iTop) += "PUBLIC " & Replace("""" & reader.GetAttribute("PUBLIC").ToString & _
                                                        """", """""", "", , , 0)
                                        End Try
                                    End Try

                                ElseIf reader.NodeType = XmlNodeType.ProcessingInstruction Then
                                    ' For a processing instruction that has both HREF and .XSL,
                                    ' the stylesheet name is cut out. For href="a.xsl", j1 = 1 and
                                    ' j2 = 8, Mid(value, 5, 7) gives ="a.xsl, and removing =,
                                    ' quotes, spaces and apostrophes leaves a.xsl.
                                    j1 = InStr(UCase(reader.Value), "HREF")
                                    If j1 > 0 Then
                                        j2 = InStr(UCase(reader.Value), ".XSL")
                                        If j2 > 0 Then
                                            str1 = Replace(Replace(Replace(Replace(Mid(reader.Value, j1 + 4, j2 - j1), "=", ""), _
                                                       """", ""), " ", ""), "'", "")
                                            ' The stylesheet is copied from the XML file's own
                                            ' folder into AppPath only when source and destination
                                            ' differ and the destination resolves inside AppPath;
                                            ' copy errors are ignored.
                                            If Replace(filename, Dir(filename, 0), str1) <> AppPath & str1 AndAlso _
                                                    IsInsideFolder(AppPath, AppPath & str1) Then
                                                Try
                                                    FileCopy(Replace(filename, Dir(filename, 0), str1), _
                                                                        AppPath & str1)
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                    End If
                                End If

                                iTop += 1
                        End Select
                    Loop
                    ' The collected strings replace the tree's TopStrings; if the scan threw
                    ' first, the tree keeps what it had before.
                    ReDim XMLTrVw.TopStrings(UBound(XMLTopStrings))
                    XMLTopStrings.CopyTo(XMLTrVw.TopStrings, 0)
                Catch ex As Exception
                End Try
                reader.Close()
                If Except <> 1 Then
                    ' Colouring follows the load because it works on the text now in the editor.
                    rchTextBox.LoadFile(filename, RichTextBoxStreamType.PlainText)
                    ColorizeXML()
                End If
                ' Cleared so that loading does not count as an edit.
                Me.rchTextBox.Modified = False

                ' ds is shared with the tree, the grid and the schema inference below, so it is
                ' rebuilt for every XML file.
                ds = New DataSet()
                ds.DataSetName = XMLfileName
                Dim xmlFS As System.IO.FileStream = New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)

                Try
                    ' A ReadXml failure is swallowed, so the tree is not set and the grid and
                    ' inferred schema come from whatever the DataSet holds.
                    ds.ReadXml(xmlFS)
                    If Except <> 2 Then
                        XMLTrVw.DataSet = ds  'Populate tree
                        Me.XMLTrVw.Expand()
                        ' Selecting node 0 requires the tree to have at least one node after the
                        ' DataSet is assigned; an exception here is swallowed as well.
                        Me.XMLTrVw.DBtrVw.SelectedNode = Me.XMLTrVw.DBtrVw.Nodes(0)
                    End If
                Catch ex As Exception
                End Try
                xmlFS.Close()

                ' With Except = 3 the grid is neither shown nor bound here, since it is filled
                ' elsewhere.
                If Except <> 3 Then
                    With Me.DGXML                         'Populate DataGrid
                        .Visible = True
                        .DataSource = ds

                        .BackgroundColor = Color.Lavender
                        .CaptionBackColor = Color.SlateBlue
                        .CaptionForeColor = Color.LemonChiffon
                        .ParentRowsBackColor = Color.Lavender
                        .ParentRowsForeColor = Color.SlateBlue
                        .BackColor = Color.White
                        .ForeColor = Color.DarkSlateBlue
                        .GridLineColor = Color.MediumSlateBlue
                        .HeaderBackColor = Color.Lavender
                        .HeaderForeColor = Color.MediumSlateBlue
                        .AlternatingBackColor = Color.LightGray
                        ' Expand(0) opens the first row so its child-table links show.
                        .Expand(0)
                    End With
                End If

                ' The schema inferred from the DataSet goes to AppPath TempXSD.xsd and is read
                ' back, so XML and XSD files reach the same compile and decode steps.
                str = ds.GetXmlSchema
                Dim tempfile As String = AppPath & "TempXSD.xsd"
                Try
                    Kill(tempfile)
                Catch ex As Exception
                End Try
                jj = FreeFile()
                FileOpen(jj, tempfile, OpenMode.Binary, , , )
                FilePut(jj, str)
                FileClose(jj)
                sr = New StreamReader(tempfile)
                ' Read errors go to ValidationCallbackOne, which shows each one in a message box;
                ' sr stays open until the schema tree is built.
                schema = XmlSchema.Read(sr, AddressOf ValidationCallbackOne)
                ' The inferred schema is compiled without replacing the XML text in the editor.
                CompileSchema(False)

            ElseIf UCase(Microsoft.VisualBasic.Right(Trim(filename), 4)) = ".XSD" Then
                ' An XSD keeps only the first two tabs; the XML-only tabs 3 and 4 are removed.
                If Not Me.TabXML.Controls.Contains(Tab1) Then Me.TabXML.TabPages.Insert(0, Tab1)
                If Not Me.TabXML.Controls.Contains(Tab2) Then Me.TabXML.TabPages.Insert(1, Tab2)
                If Me.TabXML.Controls.Contains(Tab3) Then Me.TabXML.Controls.Remove(Tab3)
                If Me.TabXML.Controls.Contains(Tab4) Then Me.TabXML.Controls.Remove(Tab4)

                Try
                    Me.IEXMLBrowser.Navigate(filename)
                Catch ex As Exception
                End Try

                Me.btnValidate.Enabled = True
                XMLvaldt = True
                Me.tvSchema.Visible = True
                ' The schema is read straight from the file, and sr is closed after decoding
                ' further down.
                sr = New StreamReader(filename)
                schema = XmlSchema.Read(sr, AddressOf ValidationCallbackOne)
                ' The editor text is replaced by the compiled schema output.
                CompileSchema(True)
            Else
                ' Other files keep only Tab2, with validation off and the schema tree hidden.
                If Me.TabXML.Controls.Contains(Tab1) Then Me.TabXML.Controls.Remove(Tab1)
                If Not Me.TabXML.Controls.Contains(Tab2) Then Me.TabXML.Controls.Add(Tab2)
                If Me.TabXML.Controls.Contains(Tab3) Then Me.TabXML.Controls.Remove(Tab3)
                If Me.TabXML.Controls.Contains(Tab4) Then Me.TabXML.Controls.Remove(Tab4)

                Me.btnValidate.Enabled = False
                Me.tvSchema.Visible = False
                Me.rchTextBox.LoadFile(filename, RichTextBoxStreamType.PlainText)
                XMLvaldt = False
                ' Changing Width raises the control's resize handling, which gives the hidden tree
                ' 1 pixel and keeps pnlLWidth for the next XML. Exit Sub leaves undo/redo, the
                ' schema tree and the button images untouched.
                Me.Width += 1
                Exit Sub
            End If
            ' The schema tree, shown again, takes back its width.
            Me_Resize(Me, EventArgs.Empty)

            ' Undo and redo both start from the loaded text, with their positions set to 1.
            strUndo = Me.rchTextBox.Text
            strRedo = Me.rchTextBox.Text
            startUndo = 1
            startRedo = 1

            ' The schema tree is rebuilt from a single root, which DecodeSchema fills as node 0.
            CreateRootNode()
            DecodeSchema(schema, tvSchema.Nodes(0))
            Me.tvSchema.ExpandAll()
            sr.Close()

            ' Toolbar images are reset; cut, copy, paste and undo get their 0 images with an empty
            ' Tag, while the others get their normal images with Tag "1".
            Me.btnListMbrs.Image = StringImage(gif1)
            Me.btnListMbrs.Tag = "1"
            Me.btnComplTag.Image = StringImage(gif2)
            Me.btnComplTag.Tag = "1"
            Me.btnDecrIntd.Image = StringImage(gif3)
            Me.btnDecrIntd.Tag = "1"
            Me.btnIncrIntd.Image = StringImage(gif4)
            Me.btnIncrIntd.Tag = "1"
            Me.btnCut.Image = StringImage(gifCut0)
            Me.btnCut.Tag = ""
            Me.btnCopy.Image = StringImage(gifCopy0)
            Me.btnCopy.Tag = ""
            Me.btnPaste.Image = StringImage(gifPaste0)
            Me.btnPaste.Tag = ""
            Me.btnUndo.Image = StringImage(gifUndo0)
            Me.btnUndo.Tag = ""
            Me.btnFind.Image = StringImage(gifFind)
            Me.btnFind.Tag = "1"
            Me.btnReplace.Image = StringImage(gifReplace)
            Me.btnReplace.Tag = "1"
            Me.btnFont.Image = StringImage(gifFont)
            Me.btnFont.Tag = "1"
        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            MessageBox.Show(ex.Message, "XML opening Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Checks whether target resolves under baseFolder. Appending "x" and taking the directory
    ''' makes "C:\App" and "C:\App\" both give "C:\App". The added separator keeps "C:\App2\a.xsl"
    ''' from matching "C:\App\". Comparison ignores case, and any path error returns False.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal baseFolder As String, ByVal target As String) As Boolean
        Try
            Dim basePath As String = Path.GetDirectoryName(Path.GetFullPath(baseFolder & "x"))
            If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString) Then basePath &= Path.DirectorySeparatorChar
            Dim fullTarget As String = Path.GetFullPath(target)
            Return fullTarget.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shared so it can be passed to XmlSchema.Read; each read error is shown in its own message
    ''' box.
    ''' </summary>
    Public Shared Sub ValidationCallbackOne(ByVal sender As Object, ByVal args As ValidationEventArgs)
        MessageBox.Show(args.Message, "XML opening Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

    ''' <summary>
    ''' Compiles the schema held in the shared schema field, with compile errors sent to
    ''' SchemaValidationHandler, and then writes it back out as text.
    ''' </summary>
    Private Sub CompileSchema(ByVal showTxt As Boolean)
        ' Compile the XSD schema.
        schema.Compile(AddressOf SchemaValidationHandler)

        ' Write the compiled schema to a string.
        Dim output As StringWriter = New StringWriter()
        ' StringWriter uses UTF-16, so the written declaration names that encoding.
        schema.Write(output)

        ' Show the compiled XSD schema, less the utf-16 label a string gives it (see frmMain.Toolbar.vb).
        If showTxt = True Then
            Me.rchTextBox.Text = Replace(output.ToString, "<?xml version=""1.0"" encoding=""utf-16""?>", "<?xml version=""1.0""?>")
            ' Cleared so the replaced schema text is not treated as a user edit.
            Me.rchTextBox.Modified = False
        End If
    End Sub

    Private Sub SchemaValidationHandler(ByVal sender As Object, ByVal args As ValidationEventArgs)
        MessageBox.Show(args.Message, "XSD Schema Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

    ''' <summary>
    ''' PopulateTabs relies on this root being node 0 when it calls DecodeSchema.
    ''' </summary>
    Private Sub CreateRootNode()
        ' Create the XsdSchema element node.
        Me.tvSchema.Nodes.Clear()
        Dim root As TreeNode = New TreeNode("Schema:")
        Me.tvSchema.Nodes.Add(root)
    End Sub

#End Region

    ''' <summary>
    ''' Reloads the editor from a file, recolours it and marks it unmodified, so the reload is not
    ''' counted as a user edit.
    ''' </summary>
    Public Sub ReWriteXMLScript(ByVal tempXMLfileName As String)
        With Me.rchTextBox
            .LoadFile(tempXMLfileName, RichTextBoxStreamType.PlainText)
            .Refresh()
            Me.ColorizeXML()
            .Modified = False
        End With
    End Sub

    '--------- Copy changes back to Tree View after table update
    Public Sub ReWriteXMLTree(ByVal tbl As String, ByVal row As Integer, ByVal col As Integer, ByVal val As String, ByVal fld As String)
        'Select table (tbl) to be updated
        Dim tbl1 As String, findTag As String
        ' Keeps the text after the last dot of the table name and adds the table marker;
        ' "NewDataSet.book" gives "book^A!", and a name without a dot is kept whole.
        tbl1 = Mid(tbl, IIf(InStrRev(tbl, ".", , 0) > 0, InStrRev(tbl, ".", , 0) + 1, 1)) & "^A!"
        ' For row 3, column 2 and field title this gives "^B!3^C!2^D!title", which must end a
        ' matching node's tag.
        findTag = "^B!" & CStr(row) & "^C!" & CStr(col) & "^D!" & fld
        CheckNode(XMLTrVw.DBtrVw.Nodes, tbl1, findTag, val)
    End Sub

    'Test nodes recursively to check if they are the ones to be updated
    Public Function CheckNode(ByVal TestNode As TreeNodeCollection, ByVal findTbl As String, ByVal findTag As String, ByVal val As String) As Boolean
        Try
            Dim tn As TreeNode
            For Each tn In TestNode
                If tn.Tag <> String.Empty Then
                    If InStr(tn.Tag, findTbl, 0) > 0 And Microsoft.VisualBasic.Right(CStr(tn.Tag), Len(findTag)) = findTag Then
                        tn.Text = val
                        Return True
                    End If
                End If
                If CheckNode(tn.Nodes, findTbl, findTag, val) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
        End Try

    End Function

    '------- DECODE SCHEMA to allow first level of XML Tree to display correctly
    Private Sub DecodeSchema(ByVal schema As XmlSchema, ByVal node As TreeNode)
        ' Errors from decoding are shown but not rethrown, so PopulateTabs still expands the tree,
        ' closes the reader and resets the toolbar.
        Try
            DecodeSchema2(schema, node)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "XSD Schema Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

#Region " Windows Form Designer generated code "

#End Region

End Class
End Namespace
