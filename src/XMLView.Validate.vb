' Builds a TreeView of an XML schema, watches the XML DataGrid for edits, checks the text box for
' well-formed XML, and carries edits from one view to the others when the tab changes.
' DecodeSchema2 walks a schema object graph recursively. It tests each object against a fixed list
' of schema classes and walks every XmlSchemaObjectCollection property by reflection. ValidateXML
' writes the text to a temporary file and reads it through; on error it marks the failing
' character red, and rchTextBox_TextChanged clears the mark on the next edit. The view-tracking
' fields (DGXMLrowNum, DGXMLcolNum, DGXMLCellValue, DGXMLchanged, rchTextBox.Modified,
' XMLTrVw.Modified) tell TabXML_SelectedIndexChanged which view to write out. It then reloads
' every view from that file with PopulateTabs.
Imports System.Runtime.CompilerServices
Imports System.Xml

Namespace XMLConverter
Partial Public Class XMLView
    Inherits System.Windows.Forms.UserControl

    'Decode Schema Structure for TreeView
    ' ReSharper disable once TooManyDeclarations
    Private Function DecodeSchema2(obj As Schema.XmlSchemaObject,
                                   node As TreeNode) As TreeNode
        ' result starts as the caller's node, so a choice, or an object that matches none of the
        ' tested classes, adds no level of its own: its children go straight under the caller's
        ' node, and that node is returned.
        Dim result As TreeNode = node
        Dim annotation As Schema.XmlSchemaAnnotation = Nothing
        Dim attrib As Schema.XmlSchemaAttribute = Nothing
        Dim facet As Schema.XmlSchemaFacet = Nothing
        Dim documentation As Schema.XmlSchemaDocumentation = Nothing
        Dim appinfo As Schema.XmlSchemaAppInfo = Nothing
        Dim elem As Schema.XmlSchemaElement = Nothing
        Dim collection As Schema.XmlSchemaObjectCollection
        Dim PropInfo As Reflection.PropertyInfo
        Dim Simpletype As Schema.XmlSchemaSimpleType = Nothing
        Dim Complextype As Schema.XmlSchemaComplexType = Nothing
        Dim Choice As Schema.XmlSchemaChoice = Nothing
        ' Each cast is tried in turn, and a failed DirectCast throws InvalidCastException, which
        ' is swallowed and leaves the variable Nothing. The If chain below then handles the first
        ' variable that is set, in the order tested.
        Try
            annotation = DirectCast(obj, Schema.XmlSchemaAnnotation)
        Catch ex As Exception
        End Try
        Try
            attrib = DirectCast(obj, Schema.XmlSchemaAttribute)
        Catch ex As Exception
        End Try
        Try
            facet = DirectCast(obj, Schema.XmlSchemaFacet)
        Catch ex As Exception
        End Try
        Try
            documentation = DirectCast(obj, Schema.XmlSchemaDocumentation)
        Catch ex As Exception
        End Try
        Try
            appinfo = DirectCast(obj, Schema.XmlSchemaAppInfo)
        Catch ex As Exception
        End Try
        Try
            elem = DirectCast(obj, Schema.XmlSchemaElement)
        Catch ex As Exception
        End Try
        Try
            Simpletype = DirectCast(obj, Schema.XmlSchemaSimpleType)
        Catch ex As Exception
        End Try
        Try
            Complextype = DirectCast(obj, Schema.XmlSchemaComplexType)
        Catch ex As Exception
        End Try
        Try
            Choice = DirectCast(obj, Schema.XmlSchemaChoice)
        Catch ex As Exception
        End Try
        If Not annotation Is Nothing Then
            result = New TreeNode("___annotation___")
            result.Tag = annotation
            ' ImageIndex picks the icon from the tree's image list, with its own index for each
            ' kind (annotation 4, attribute 7, facet 8, documentation 5, app info 6, element 1,
            ' simple type 2, complex type 3).
            result.ImageIndex = 4
            result.SelectedImageIndex = 4
            node.Nodes.Add(result)
            ' select all objects
            Dim x As Schema.XmlSchemaObject
            ' An annotation's items are decoded under the new annotation node; the reflection loop
            ' at the end skips annotations so these items are not added twice.
            For Each x In annotation.Items
                DecodeSchema2(x, result)
            Next
        ElseIf Not attrib Is Nothing Then
            result = New TreeNode(attrib.QualifiedName.Name)
            result.Tag = attrib
            result.ImageIndex = 7
            result.SelectedImageIndex = 7
            node.Nodes.Add(result)
        ElseIf Not facet Is Nothing Then
            ' A facet is labelled with its ToString text and has no children of its own.
            result = New TreeNode(facet.ToString)
            result.Tag = facet
            result.ImageIndex = 8
            result.SelectedImageIndex = 8
            node.Nodes.Add(result)
        ElseIf Not documentation Is Nothing Then
            result = New TreeNode("___documentation___")
            result.Tag = documentation
            result.ImageIndex = 5
            result.SelectedImageIndex = 5
            node.Nodes.Add(result)
        ElseIf Not appinfo Is Nothing Then
            result = New TreeNode("___app info___")
            result.Tag = appinfo
            result.ImageIndex = 6
            result.SelectedImageIndex = 6
            node.Nodes.Add(result)
        ElseIf Not elem Is Nothing Then
            Dim smpltype As Schema.XmlSchemaSimpleType = Nothing
            Dim cmplxtype As Schema.XmlSchemaComplexType = Nothing
            Dim Result1 As TreeNode
            ' We have 3 possibilities: Attribute is SimpleType or Complex Type and something else (SchemaType contains description)!!
            Try
                ' For an element with an inline type, the type is decoded under result, which is
                ' still the caller's node. The returned type node is then renamed to the element's
                ' name, so the element itself gets no separate node.
                smpltype = DirectCast(elem.SchemaType, Schema.XmlSchemaSimpleType)
            Catch ex As Exception
            End Try
            Try
                cmplxtype = DirectCast(elem.SchemaType, Schema.XmlSchemaComplexType)
            Catch ex As Exception
            End Try
            If Not smpltype Is Nothing Then
                Result1 = DecodeSchema2(smpltype, result)
                Result1.Text = elem.Name
            ElseIf Not cmplxtype Is Nothing Then
                Result1 = DecodeSchema2(cmplxtype, result)
                Result1.Text = elem.Name
            Else
                ' An element without an inline type becomes a leaf labelled with its qualified
                ' name.
                result = New TreeNode(elem.QualifiedName.Name)
                result.Tag = elem
                result.ImageIndex = 1
                result.SelectedImageIndex = 1
                node.Nodes.Add(result)
            End If
        ElseIf Not Simpletype Is Nothing Then
            result = New TreeNode(Simpletype.QualifiedName.Name)
            result.Tag = Simpletype
            result.ImageIndex = 2
            result.SelectedImageIndex = 2
            node.Nodes.Add(result)
            Dim facets As Schema.XmlSchemaSimpleTypeRestriction = Nothing
            Try
                ' Only restriction content supplies facets; other simple type content adds no
                ' children here.
                facets = DirectCast(Simpletype.Content, Schema.XmlSchemaSimpleTypeRestriction)
            Catch ex As Exception
            End Try
            If Not facets Is Nothing Then
                Dim f As Schema.XmlSchemaFacet
                For Each f In facets.Facets
                    DecodeSchema2(f, result)
                Next
            End If
        ElseIf Not Complextype Is Nothing Then
            result = New TreeNode(Complextype.Name)
            result.Tag = Complextype
            result.ImageIndex = 3
            result.SelectedImageIndex = 3
            node.Nodes.Add(result)
            Dim sequence As Schema.XmlSchemaSequence = Nothing
            Dim c As Schema.XmlSchemaChoice = Nothing
            Try
                ' A sequence or a choice particle puts its items under the complex type node; any
                ' other particle adds none here. The type's attribute collection is reached by the
                ' reflection loop below.
                sequence = DirectCast(Complextype.Particle, Schema.XmlSchemaSequence)
            Catch ex As Exception
            End Try
            Try
                c = DirectCast(Complextype.Particle, Schema.XmlSchemaChoice)
            Catch ex As Exception
            End Try
            If Not sequence Is Nothing Then
                Dim o As Schema.XmlSchemaObject
                For Each o In sequence.Items
                    DecodeSchema2(o, result)
                Next
            ElseIf Not c Is Nothing Then
                For Each o As Schema.XmlSchemaObject In c.Items
                    DecodeSchema2(o, result)
                Next
            End If
        ElseIf Not Choice Is Nothing Then
            ' A choice met directly puts its items under result, which is still the caller's node,
            ' so the choice adds no level.
            Dim o As Schema.XmlSchemaObject
            For Each o In Choice.Items
                DecodeSchema2(o, result)
            Next
        End If
        ' Every XmlSchemaObjectCollection property of obj is walked as well, adding its items
        ' under result; an annotation's or a choice's items were walked above.
        For Each PropInfo In obj.GetType.GetProperties
            ' Matching is by the property type's full name. A nested object of an unlisted class,
            ' such as a sequence inside a choice, is flattened here: its Items collection is
            ' walked under the caller's node.
            If PropInfo.PropertyType.FullName = "System.Xml.Schema.XmlSchemaObjectCollection" And annotation Is Nothing And Choice Is Nothing Then
                collection = CType(PropInfo.GetValue(obj, Nothing), Schema.XmlSchemaObjectCollection)
                Dim o As Schema.XmlSchemaObject
                For Each o In collection
                    DecodeSchema2(o, result)
                Next
            End If
        Next
        ' Returns the node created for a handled kind, otherwise the node passed in; the element
        ' case relies on this to rename the type node it gets back.
        Return result
    End Function

    'Events for XML DataGrid
    'Row and cell changed ================================================
    Private Sub DGXML_CurrentCellChanged(sender As Object, e As EventArgs) Handles DGXML.CurrentCellChanged
        ' Compares the value stored for the cell being left (DGXMLrowNum, DGXMLcolNum) with what
        ' that cell holds now, to flag an edit. It then records the new cell and its value as the
        ' baseline for the next move. Any failure is swallowed and leaves the previous baseline.
        Try
            With DGXML
                Dim curCell As DataGridCell = .CurrentCell
                Dim R As Integer = curCell.RowNumber
                Dim C As Integer = curCell.ColumnNumber
                Dim CellText As String
                Dim ValueChanged As Boolean = False
                Try
                    ' A DBNull cell, or one that cannot be read, is treated as Nothing.
                    If IsDBNull(DGXML(DGXMLrowNum, DGXMLcolNum)) Then
                        CellText = Nothing
                    Else
                        CellText = DGXML(DGXMLrowNum, DGXMLcolNum)
                    End If
                Catch exc As Exception
                    CellText = Nothing
                End Try
                ' Nothing against Nothing counts as unchanged and Nothing against text as changed;
                ' otherwise the strings are compared, so a stored "abc" against a current "abd"
                ' sets the flag.
                If DGXMLCellValue Is Nothing Then
                    ValueChanged = CellText IsNot Nothing
                ElseIf CellText Is Nothing Then
                    ValueChanged = True
                Else
                    ValueChanged = (DGXMLCellValue <> CellText)
                End If
                If ValueChanged Then
                    ' DGXMLchanged is only set here; it is cleared when a tab change writes the
                    ' grid out.
                    DGXMLchanged = True
                End If
                DGXMLrowNum = R
                DGXMLcolNum = C
                curCell = New DataGridCell(DGXMLrowNum, DGXMLcolNum)
                .CurrentCell = curCell
                .Refresh()
                If IsDBNull(DGXML(DGXMLrowNum, DGXMLcolNum)) Then
                    DGXMLCellValue = Nothing
                Else
                    DGXMLCellValue = DGXML(DGXMLrowNum, DGXMLcolNum)
                End If
            End With
        Catch exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets the change baseline when the grid is given new data. With no DataMember or an empty
    ''' first table of ds there is no value to compare, and DGXMLrowNewNum follows the current row.
    ''' If anything fails, such as reading the current cell, the baseline is reset to row 0, column
    ''' 0.
    ''' </summary>
    Private Sub DGXML_DataSourceChanged(sender As Object, e As EventArgs) Handles DGXML.DataSourceChanged
        Try
            DGXMLrowNum = DGXML.CurrentCell.RowNumber
            DGXMLcolNum = DGXML.CurrentCell.ColumnNumber
            If DGXML.DataMember = "" Then
                DGXMLCellValue = Nothing
                DGXMLrowNewNum = DGXMLrowNum
            ElseIf ds.Tables(0).Rows.Count = 0 Then
                DGXMLCellValue = Nothing
                DGXMLrowNewNum = DGXMLrowNum
            ElseIf IsDBNull(DGXML(DGXMLrowNum, DGXMLcolNum)) Then
                DGXMLCellValue = Nothing
            Else
                DGXMLCellValue = DGXML(DGXMLrowNum, DGXMLcolNum)
            End If
        Catch exc As Exception
            DGXMLrowNum = 0
            DGXMLcolNum = 0
            DGXMLCellValue = Nothing
            DGXMLrowNewNum = DGXMLrowNum
        End Try
    End Sub


    'Validation of XML ================================================
    ' ReSharper disable once MethodTooLong
    Public Function ValidateXML(Optional ByVal showCorrect As Boolean = True) As Boolean
        ' With XMLvaldt off, nothing is checked and the function returns False, the default value.
        If Not XMLvaldt Then
            Exit Function
        End If
        Dim xmlF1 As Xml.XmlTextReader = Nothing
        Dim xmlF2 As Xml.XmlValidatingReader = Nothing
        Try
            ' The text is written to TempXML1.xml under AppPath in the system default encoding and
            ' read back, so the reader's line and position refer to the text box contents.
            Dim xmlPath As String = AppPath & "TempXML1.xml"
            System.IO.File.WriteAllText(xmlPath, rchTextBox.Text, System.Text.Encoding.Default)
            xmlF1 = New Xml.XmlTextReader(xmlPath)
            ' With no resolver, external DTDs or entities are not fetched.
            xmlF1.XmlResolver = Nothing
            xmlF2 = New Xml.XmlValidatingReader(xmlF1)
            With xmlF2
                ' ValidationType.None means only well-formedness is checked; no DTD or schema is
                ' applied.
                .ValidationType = Xml.ValidationType.None
                Try
                    While .Read
                    End While
                Catch ex As Xml.XmlException
                    .Close()
                    MessageBox.Show(Replace(ex.Message, "file 'file:///" & Replace(AppPath, "\", "/") & "TempXML1.xml'", "your XML"),
                                "XML Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    With rchTextBox
                        Dim iLength As Integer
                        Dim xmlLine As String = .Text
                        Dim i, j As Integer
                        For i = 0 To ex.LineNumber - 1
                            If i = ex.LineNumber - 1 Then
                                Exit For
                            End If
                            j = InStr(xmlLine, vbLf)
                            If j > 0 Then
                                xmlLine = Mid(xmlLine, j + 1)
                                iLength += j
                            End If
                        Next
                        .Refresh()
                        .SelectionStart = iLength + ex.LinePosition - 1
                        .SelectionLength = 1
                        ' XMLvalEr is raised around the red highlight so rchTextBox_TextChanged
                        ' does not store the recolouring as an undo step. Mono draws no back
                        ' colour, so the character itself is marked red.
                        XMLvalEr = True
                        .SelectionColor = System.Drawing.Color.Red
                        XMLvalEr = False
                        ' A non-zero errSelection tells rchTextBox_TextChanged to clear the red
                        ' mark on the next edit.
                        errSelection = .SelectionStart
                        .Focus()
                    End With
                    Return False
                End Try
                .Close()
            End With
            If showCorrect Then
                MessageBox.Show("XML is correct!", "XML Validation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return True
        Catch ex As Exception
            ' Reached when the file cannot be written or the reader cannot be created. Both
            ' readers are closed so the temporary file is released.
            If xmlF2 IsNot Nothing Then xmlF2.Close()
            If xmlF1 IsNot Nothing Then xmlF1.Close()
            MessageBox.Show(Replace(ex.Message, "file 'file:///" & Replace(AppPath, "\", "/") & "TempXML1.xml'", "your XML"),
                                "XML Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    'Change XML view mode
    Private Sub TabXML_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabXML.SelectedIndexChanged
        ' Hides the tree view's inline editor so it does not stay open over the new tab.
        XMLTrVw.TreeTextBox.Visible = False
        XMLTrVw.TextBoxLabel.Visible = False
        Refresh()
        ' The tab the user picked is kept in FirstTab and selected again after PopulateTabs
        ' reloads the views.
        FirstTab = TabXML.SelectedIndex
        ' The Edit menu's shortcuts serve the Script tab only; elsewhere the keys go to the tab's
        ' own boxes.
        MenuPopup(MenuItemEdit)
        Dim ChangeFile As String = AppPath
        ' Tab 1 is the text, tab 2 the structured tree and tab 3 the DataGrid. Only the first
        ' changed view found, in that order, is carried: it is written to a temporary file and all
        ' views are reloaded from it, with PopulateTabs told which view the file came from.
        If rchTextBox.Modified And TabXML.SelectedIndex <> 1 Then   'Change from Text
            'Validate XML text before closing
            If ValidateXML(showCorrect:=False) Then
                ChangeFile &= "TempTemp1.xml"
                Try
                    ' Kill throws when the file is locked, or when it does not exist yet. Either
                    ' case falls back to a name built from the time of day, e.g. 13:45:07.1234567
                    ' gives "Temp1345071234567.xml".
                    Kill(ChangeFile)
                Catch ex As Exception
                    ChangeFile = AppPath & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xml"
                End Try
                System.IO.File.WriteAllText(ChangeFile, rchTextBox.Text, System.Text.Encoding.Default)
                PopulateTabs(ChangeFile, 1, "")
                TabXML.SelectedIndex = FirstTab
            End If
        ElseIf XMLTrVw.Modified And TabXML.SelectedIndex <> 2 Then   'Change from Structured
            ChangeFile &= "TempTemp2.xml"
            ' The flag is cleared before writing, so a reload is not triggered again for the same
            ' edit.
            XMLTrVw.Modified = False
            Try
                Kill(ChangeFile)
            Catch ex As Exception
                ChangeFile = AppPath & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xml"
            End Try
            ' Only the data is written; SaveTopStrings then replaces the file's first line with
            ' the stored header lines.
            XMLTrVw.DataSet.WriteXml(ChangeFile, XmlWriteMode.IgnoreSchema)
            SaveTopStrings(ChangeFile)
            PopulateTabs(ChangeFile, 2, "")
            TabXML.SelectedIndex = FirstTab
        ElseIf DGXMLchanged And TabXML.SelectedIndex <> 3 Then  'Change from DataGrid
            ChangeFile &= "TempTemp3.xml"
            DGXMLchanged = False
            Try
                Kill(ChangeFile)
            Catch ex As Exception
                ChangeFile = AppPath & "Temp" & Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xml"
            End Try
            ' DataSource is called late-bound, so this works only when it is an object with a
            ' WriteXml(String, XmlWriteMode) method, such as a DataSet.
            DGXML.DataSource.WriteXml(ChangeFile, XmlWriteMode.IgnoreSchema)
            SaveTopStrings(ChangeFile)
            PopulateTabs(ChangeFile, 3, "")
            TabXML.SelectedIndex = FirstTab
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file into a string and drops everything up to and including the first line
    ''' feed. It then puts column 0 of each TopStringsEdit row in front, in row order, each followed
    ''' by a line feed. Example: rows "H1" and "H2" with file "A" LF "B" give "H1" LF "H2" LF "B". A
    ''' file with no line feed is left untouched, and any error is swallowed.
    ''' </summary>
    Private Sub SaveTopStrings(XMLName As String)
        Try
            Dim iFile As Integer = FreeFile()
            FileOpen(iFile, XMLName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
            Dim xmlBuff As String = New String(Chr(32), FileLen(XMLName))
            FileGet(iFile, xmlBuff)
            FileClose(iFile)
            If InStr(xmlBuff, vbLf) <= 0 Then
                Exit Sub
            End If
            xmlBuff = Mid(xmlBuff, InStr(xmlBuff, vbLf) + 1)
            Dim i As Integer
            For i = XMLTrVw.TopStringsEdit.GetLength(0) - 1 To 0 Step -1
                xmlBuff = XMLTrVw.TopStringsEdit(i, 0) & vbLf & xmlBuff
            Next
            Try
                ' The file is deleted before rewriting because binary FilePut does not truncate,
                ' and a longer old file would keep its trailing bytes.
                Kill(XMLName)
            Catch ex As Exception
            End Try
            FileOpen(iFile, XMLName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
            FilePut(iFile, xmlBuff)
            FileClose(iFile)
        Catch ex As Exception
        End Try
    End Sub

    'Events for XML text buffer
    Private Sub rchTextBox_SelectionChanged(sender As Object, e As EventArgs) Handles rchTextBox.SelectionChanged
        Try
            With rchTextBox
                ' Mono gives no data object for an empty clipboard.
                If Not Clipboard.GetDataObject Is Nothing AndAlso Clipboard.GetDataObject.GetDataPresent(DataFormats.Text) Then    'show paste icon
                    btnPaste.Image = StringImage(gifPaste)
                    btnPaste.Tag = "1"
                Else
                    btnPaste.Image = StringImage(gifPaste0)
                    btnPaste.Tag = ""
                End If
                If .SelectionLength > 0 Then    'show cut/copy icons
                    btnCut.Image = StringImage(gifCut)
                    btnCut.Tag = "1"
                    btnCopy.Image = StringImage(gifCopy)
                    btnCopy.Tag = "1"
                Else
                    btnCut.Image = StringImage(gifCut0)
                    btnCut.Tag = ""
                    btnCopy.Image = StringImage(gifCopy0)
                    btnCopy.Tag = ""
                End If
                ' The Edit menu's shortcuts follow at once: under Mono a key whose item is left
                ' disabled goes to the box's own rich-text paste, which adds a line break.
                MenuPopup(MenuItemEdit)
                ' The line number is 1-based. The column is SelectionStart minus the 1-based
                ' position of the last line feed before the caret, so it is zero-based: in "ab" LF
                ' "cd" with the caret after "c", 4 - 3 gives Col 1.
                Dim lNum As Integer = .GetLineFromCharIndex(.SelectionStart) + 1
                lblLineNumber.Text = "Ln " & lNum.ToString
                lblColNumber.Text = "Col " & CStr(.SelectionStart - InStrRev(Mid(.Text, 1, .SelectionStart), vbLf))
                ' Mid is 1-based, so this reads the character just before the caret. At
                ' SelectionStart 0, Mid throws and the Catch shows the bare label.
                lblAscii.Text = "ASCII " & CStr(Asc(Mid(.Text, .SelectionStart, 1)))
            End With
        Catch ex As Exception
            lblAscii.Text = "ASCII"
        End Try
    End Sub

    Private Sub rchTextBox_TextChanged(sender As Object, e As EventArgs) Handles rchTextBox.TextChanged
        With rchTextBox
            ' Undo keeps two snapshots: strUndo takes the previous text and strRedo the current
            ' one, so undo goes back one step. XMLvalEr is raised during the red highlighting so
            ' that recolouring is not kept.
            If Not XMLvalEr Then
                btnUndo.Image = StringImage(gifUndo)
                btnUndo.Tag = "1"
                strUndo = strRedo
                startUndo = startRedo
                strRedo = .Text
                startRedo = .SelectionStart
                ' Text set by code (replace, toolbar, undo) is an edit too, which a tab change
                ' carries only when Modified is set; loading clears it afterwards.
                .Modified = True
            End If
            ' Any edit after a validation error clears the red mark: the whole text takes the
            ' text colour again and is coloured anew.
            If errSelection > 0 Then
                errSelection = 0
                ' The caret position is kept across the colour reset so typing continues where it
                ' was.
                Dim SelStart As Integer
                SelStart = .SelectionStart
                .TextBackColorSet(System.Drawing.SystemColors.Window)
                .SelectionStart = SelStart
                ColorizeXML()
                .Focus()
            End If
        End With
    End Sub

    Private Sub btnValidate_Click(sender As Object, e As EventArgs) Handles btnValidate.Click
        ' Uses the default showCorrect, so a successful check is reported with a message box.
        ValidateXML()
    End Sub

    ''' <summary>
    ''' Scans the text one character at a time and colours runs with SystemColors.Highlight. A run
    ''' starts after each "&gt;" and after an opening quote, and a "&lt;" or a closing quote stops
    ''' it. Each run is coloured when the next run starts. In &lt;a x="1"&gt;t&lt;/a&gt;, "1" and
    ''' "t" are coloured. The user's selection is restored afterwards, and any failure is swallowed.
    ''' </summary>
    Private Sub ColorizeXML()
        Try
            With rchTextBox
                ' Text longer than 5000 characters is left uncoloured.
                If .Text.Length > 5000 Then
                    Exit Sub
                End If
                Dim SelStart, SelLength, CurPos, RunLength As Integer
                Dim ColorUse As Boolean
                SelStart = .SelectionStart
                SelLength = .SelectionLength
                ColorUse = False
                .Enabled = False
                For CurPos = 0 To .Text.Length - 1
                    If .Text.Substring(CurPos, 1) = "<" Then ColorUse = False
                    If .Text.Substring(CurPos, 1) = ">" Or
                        (Not ColorUse And .Text.Substring(CurPos, 1) = """") Then
                        ColorUse = True
                        .SelectionColor = SystemColors.Highlight
                        .SelectionStart = CurPos + 1
                        .SelectionLength = 0
                        RunLength = 0
                    Else
                        If ColorUse And .Text.Substring(CurPos, 1) = """" Then ColorUse = False
                        ' The run length is counted here: Mono reports a line feed in the selection
                        ' as two characters, so adding to SelectionLength overruns the run.
                        If ColorUse Then
                            RunLength += 1
                            .SelectionLength = RunLength
                        End If
                    End If
                Next
                .Enabled = True
                .SelectionStart = SelStart
                .SelectionLength = SelLength
                ' Modified stays as it is: a tab change carries the edited text only while it is
                ' set, and the loading code clears it itself.
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub rchTextBox_ModifiedChanged(sender As Object, e As EventArgs) Handles rchTextBox.ModifiedChanged
        ' Colours when Modified turns on, which rchTextBox_TextChanged does on the first edit
        ' after the flag was cleared.
        If rchTextBox.Modified Then
            ColorizeXML()
        End If
    End Sub

    'Save XML text file
    Public Sub Save(ByVal file As String)
        ' Written as plain text, so the colouring is not saved. The text is written itself, here and
        ' wherever the box is saved: Mono's SaveFile breaks word-wrapped lines and writes non-ASCII
        ' characters as "?".
        System.IO.File.WriteAllText(file, rchTextBox.Text, System.Text.Encoding.Default)
    End Sub

End Class
End Namespace
