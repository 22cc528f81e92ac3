' Turns each table checked in the left pane into XML, joins them into one file, Temp.xml in
' AppPath, and shows it in the viewer. For each table, ConnectToData fills ds for
' GlobModl.tableName. A copy gets the chosen column mapping and is written by the DataSet writer.
' The text is then read back and reworked as strings: root, table, row and column tags are renamed
' through StartTag and EndTag at levels 1 to 4, and in a scenario the columns are wrapped in
' nested groups read from ScnrSets. Every search relies on the writer's layout: rows two spaces
' deep, columns four, lines ended by CR LF.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports System.Data.OleDb
Imports System.IO

Namespace XMLConverter
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works only on text: each step finds a tag by its exact indent and line end and replaces it,
    ''' so the layout written to the temporary file must stay as it is. Any error after the first
    ''' two checks reaches the last handler, which hides the progress bar and shows the message.
    ''' </summary>
    Private Sub createXML()
        Dim NodeName, tmpstr, ws, gridTable As String
        Dim k, j, i, cntRec, cntRecL, lastLev, tblCount, ncnt As Integer
        Try
            ' Only used to see that a source is loaded: if reading the top node's text fails, the
            ' method stops with a prompt.
            NodeName = tvwData.TopNode.Text
        Catch ex As Exception
            MessageBox.Show("Please open some Data Source before!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
        ' DefineCheckedTbls gives the number of checked tables; the loops read their names from
        ' tblNames by index 0 to tblCount - 1.
        tblCount = DefineCheckedTbls()
        If tblCount = 0 Then
            MessageBox.Show("Please check some table(s) in left pane!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            Dim setColumn As DataColumn
            Dim cellText, dataPath, groupTags, newTagName As String
            Dim strXML As String
            Dim h As Integer
            Dim rowSource, rowDest As DataRow
            Dim rowLev, Secun, RelRownum, curLev As Integer
            Dim dsNew As DataSet
            Dim objCommand As OleDbCommand
            Dim OleDbConnection As OleDbConnection
            Dim OleDbDataAdapter As OleDbDataAdapter
            Dim dsV As DataSet
            Dim ShName, RowName As String
            Dim scnrTable As DataTable
            Dim XSLName As String
            Dim flag As Boolean
            Dim kL, pos As Integer
            Dim newTag As String
            Dim nr As Integer
            Dim Header, strRd As String
            Dim ciFile As FileStream
            Dim temp1 As DataSet
            Dim tempXMLReader As XmlTextReader
            Dim aLL(,) As String
            Dim aL As Integer
            Dim i1 As Integer
            ' When the grid is visible and GlobModl.fType is frmOracle_Type, its table name is
            ' kept so it can be reloaded at the end, because the per-table loop leaves
            ' GlobModl.tableName on the last checked table.
            gridTable = IIf(DataGrid1.Visible And GlobModl.fType = Frm_Type.frmOracle_Type, DataGrid1.DataMember.ToString, "")
            ' aLL holds, per scenario level, the open sub-tag name in column 1 and the row wrapper
            ' name in column 2; a scenario table resizes it once its deepest level is known.
            ReDim aLL(1, 2)
            prgrBar.Visible = True
            lblPrg.Visible = True
            Refresh()
            prgrBarValue(10)
            ' With the default tags and no scenario each table is one progress step; otherwise
            ' every row of every table is counted, which connects to each table once beforehand.
            If GlobModl.tag1Record = "" And GlobModl.tag2Record = "SourceTableName" And GlobModl.tag1Field = "" And GlobModl.tag2Field = "SourceColName" And GlobModl.tag3Field = "" And GlobModl.tag4Field = "" And GlobModl.Scenario = False Then
                cntRecL = tblCount
            Else
                For k = 0 To tblCount - 1
                    GlobModl.tableName = tblNames(k)
                    Call ConnectToData()
                    cntRecL = cntRecL + ds.Tables(GlobModl.tableName).Rows.Count
                Next k
            End If
            ' Scaled so cntRec / cntRecL covers the 90 units above the starting 10. The Integer
            ' result is rounded: 450 rows give 5, but 45 or fewer give 0, and the Double division
            ' by 0 then gives infinity, so the progress checks never pass.
            cntRecL = cntRecL / 90
            ' The stylesheet is only offered with the default field tags: a custom tag1Field or
            ' tag2Field turns allowXSL off for this run, else its setting stands.
            GlobModl.allowXSL = IIf(GlobModl.tag1Field <> "" Or GlobModl.tag2Field <> "SourceColName", False, GlobModl.allowXSL)
            ' The stylesheet is written after the tables' passes (and their scenarios): createXSL
            ' connects to every checked table in turn and leaves ds, tableName and tagTableName on
            ' the last one.
            XSLName = DatabaseXMLName & ".xsl"
            For k = 0 To tblCount - 1
                If GlobModl.tag1Record = "" And GlobModl.tag2Record = "SourceTableName" And GlobModl.tag1Field = "" And GlobModl.tag2Field = "SourceColName" And GlobModl.Scenario = False Then
                    cntRec = cntRec + 1
                    ' In the default case progress moves once per table; otherwise it moves once
                    ' per row in the row loop.
                    If cntRec / cntRecL < 90 Then prgrBarValue(10 + (cntRec) / cntRecL)
                End If
                ' Every table is written to the same temporary file, read back and deleted before
                ' the next one.
                dataPath = AppPath & "TempXML.xml"
                GlobModl.tableName = tblNames(k)
                ' Named as the table's tags are below: no $ or apostrophe, encoded, a space as _.
                newTagName = newTagName + Replace(XmlConvert.EncodeName(Replace(Replace(GlobModl.tableName, "$", ""), "'", "")), "_x0020_", "_") + ", "
                ' Loads the table into ds; everything that follows for this table reads
                ' ds.Tables(GlobModl.tableName).
                Call ConnectToData()
                If GlobModl.Scenario Then
                    ' A scenario that cannot be built stops the whole run with the viewer cleared
                    ' and hidden.
                    If Not createScenario() Then
                        prgrBar.Visible = False
                        XMLVw.rchTextBox.Text = ""
                        XMLVw.Visible = False
                        Exit Sub
                    End If

                    dsV = New DataSet
                    ' Reads this file's and table's scenario columns from TableSet.mdb in AppPath,
                    ' ordered by ColIdx; the level changes and the column numbers given in the row
                    ' loop follow this order.
                    OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppPath & "TableSet.mdb")
                    OleDbConnection.Open()
                    OleDbDataAdapter = New OleDbDataAdapter()
                    OleDbDataAdapter.TableMappings.Add("Table", "ScnrSets")
                    objCommand = New OleDbCommand("Select * from ScnrSets where fileName=? and tableName=? order by ColIdx", OleDbConnection)
                    objCommand.CommandType = CommandType.Text
                    objCommand.Parameters.AddWithValue("@fileName", strPath)
                    ' The table name is matched with each apostrophe turned into a double quote.
                    objCommand.Parameters.AddWithValue("@tableName", Replace(GlobModl.tableName, "'", """"))
                    OleDbDataAdapter.SelectCommand = objCommand
                    Try
                        OleDbDataAdapter.Fill(dsV)
                    Catch ex8 As Exception
                        ' The connection is closed before the error goes on to the outer handler.
                        OleDbConnection.Close()
                        Throw
                    End Try
                    OleDbDataAdapter.Dispose()
                    OleDbDataAdapter = Nothing
                    objCommand.Cancel()
                    scnrTable = dsV.Tables("ScnrSets")
                    dsV.Dispose()
                    OleDbConnection.Close()
                    aL = 1
                    nr = 1
                    For Each rowSource In scnrTable.Rows
                        ' CountMores turns each Lvl entry into a level number; the deepest one
                        ' sizes aLL, whose first index is the level.
                        Secun = CountMores(rowSource("Lvl").ToString)
                        If Secun > nr Then nr = Secun
                    Next rowSource
                    ' ReDim without Preserve empties every entry, so no group names carry over
                    ' from the previous table.
                    ReDim aLL(nr, 2)
                End If
                dsNew = ds.Clone
                ' With EmptyTags or EncodeLow the copy is rebuilt by hand, every column as String,
                ' so markers can be placed inside the values; otherwise an exact copy keeps types
                ' and values.
                If GlobModl.EmptyTags Or GlobModl.EncodeLow Then
                    dsNew = ds.Clone()
                    Dim dtOr As DataTable = ds.Tables.Item(GlobModl.tableName)
                    Dim dtD As DataTable = dsNew.Tables.Item(GlobModl.tableName)
                    ' The clone has no rows yet, so its column types can still be changed.
                    For Each setColumn In dtD.Columns
                        setColumn.DataType = System.Type.GetType("System.String")
                    Next setColumn
                    For Each rowSource In dtOr.Rows
                        rowDest = dtD.NewRow
                        For Each setColumn In dtOr.Columns
                            ' Chr(28) and Chr(29) mark nulls and escaped characters, and the
                            ' replacements after the header is built look for them as &#x1C; and
                            ' &#x1D;. A double quote becomes Chr(28) plus an apostrophe so it can
                            ' be told apart from a real apostrophe, which gets Chr(29).
                            ' Only EmptyTags writes a null: else it stays null and is left out.
                            If rowSource.IsNull(setColumn) And Not GlobModl.EmptyTags Then Continue For
                            cellText = IIf(rowSource.IsNull(setColumn), "Null" & Chr(28), rowSource(setColumn).ToString)
                            If GlobModl.EncodeLow Then
                                ' Putting Chr(29) in front lets the later replacements turn only
                                ' the data's line feeds, slashes and hyphens into character
                                ' references, leaving the markup's own untouched.
                                cellText = Replace(cellText, Chr(10), Chr(29) & Chr(10))
                                cellText = Replace(cellText, "/", Chr(29) & "/")
                                cellText = Replace(cellText, "-", Chr(29) & "-")
                                cellText = Replace(cellText, "'", Chr(29) & "'")
                                cellText = Replace(cellText, Chr(34), Chr(28) & "'")
                            End If
                            rowDest(setColumn.ColumnName) = cellText
                        Next setColumn
                        dtD.Rows.Add(rowDest)
                    Next rowSource
                    ' AcceptChanges marks the added rows unchanged, so a DiffGram (WritMeth 3)
                    ' lists them as current rows with no inserted flag.
                    dsNew.AcceptChanges()
                    dsNew.GetChanges()
                Else
                    dsNew = ds.Copy()
                End If
                ' One mapping is applied to every column, but for MappMeth 3. A MappMeth outside 1
                ' to 4 keeps the mapping as copied.
                For Each setColumn In dsNew.Tables.Item(GlobModl.tableName).Columns
                    Select Case GlobModl.MappMeth
                        Case 1
                            setColumn.ColumnMapping = MappingType.Element
                        Case 2
                            setColumn.ColumnMapping = MappingType.Attribute
                        Case 3
                            ' A table takes one content column, and only once its other columns
                            ' are attributes: the last column is the row's content.
                            setColumn.ColumnMapping = IIf(setColumn.Ordinal < setColumn.Table.Columns.Count - 1, MappingType.Attribute, MappingType.SimpleContent)
                        Case 4
                            setColumn.ColumnMapping = MappingType.Hidden
                    End Select
                Next setColumn
                Refresh()
                ' Written as WriteXml(dataPath) writes it, but with CR LF line ends on every
                ' platform, as the searches below expect.
                Dim sw As New StreamWriter(dataPath)
                sw.NewLine = vbCrLf
                sw.Write("<?xml version=""1.0"" standalone=""yes""?>" & vbCrLf)
                Dim xw As New XmlTextWriter(sw)
                xw.Formatting = Formatting.Indented
                ' WritMeth 3 writes a DiffGram; the other listed methods write plain data and
                ' differ only in the later text steps. A value outside 1 to 5 leaves just the
                ' declaration line in the file.
                Select Case WritMeth
                    Case 1
                        dsNew.WriteXml(xw, XmlWriteMode.IgnoreSchema)
                    Case 2
                        dsNew.WriteXml(xw, XmlWriteMode.IgnoreSchema)
                    Case 3
                        dsNew.WriteXml(xw, XmlWriteMode.DiffGram)
                    Case 4
                        dsNew.WriteXml(xw, XmlWriteMode.IgnoreSchema)
                    Case 5
                        dsNew.WriteXml(xw, XmlWriteMode.IgnoreSchema)
                End Select
                xw.Close()
                ' The file is read whole into a string of its byte length; deleting it frees the
                ' name for the next table, and a failed delete is ignored.
                Header = New String(" ", FileLen(dataPath))
                kL = FreeFile()
                FileOpen(kL, dataPath, OpenMode.Binary)
                FileGet(kL, Header)
                FileClose(kL)
                Try
                    Kill(dataPath)
                Catch ex2 As Exception
                End Try
                ' Drops the 38-character declaration and its CR, so Header starts at the LF before
                ' the root tag.
                Header = Mid(Header, 40)
                ' The DataSet's root start tag ends at the first >. With no rows it is
                ' self-closed: for LF, <Data />, > is at 9, the name is read from 3 for 9 - 5 = 4
                ' characters, and the whole becomes the table's level-2 tag.
                pos = InStr(Header, ">")
                If pos > 0 Then
                    If Mid(Header, pos - 2, 2) = " /" Then
                        tagTableName = Mid(Header, 3, pos - 5)
                        Header = "<" & StartTag(2, (k + 1), "") & " /" & Mid(Header, pos)
                    Else
                        pos = InStr(Header, ">")
                        If pos > 0 Then
                            ' A DiffGram's root is no table: the table tag takes the table's name
                            ' and keeps the root's namespaces, which its rows' attributes use.
                            i = InStr(Mid(Header, 3, pos - 3), " ")
                            tagTableName = IIf(i > 0, XmlConvert.EncodeName(GlobModl.tableName), Mid(Header, 3, pos - 3))
                            ' Mid from 2 + i takes the root's text from its first space to just
                            ' before >, its attributes, so they move onto the new table tag.
                            strRd = "<" & StartTag(2, (k + 1), "") & IIf(i > 0, Mid(Header, 2 + i, pos - 2 - i), "") & ">"
                            ' WritMeth 5 puts createTransX's text, taken from the viewer box,
                            ' after the table tag and wraps the rows in a dataset element, closed
                            ' before the table's end tag.
                            If WritMeth = 5 Then
                                createTransX(GlobModl.tableName)
                                strRd = strRd & Chr(10) & XMLVw.rchTextBox.Text & Chr(10) & "<dataset>" & Chr(10)
                            End If
                            Header = strRd & Mid(Header, pos + 1)
                        End If
                    End If
                End If
                ' The last end tag in the text is the DataSet root's; it becomes the table's
                ' level-2 end tag.
                pos = InStrRev(Header, "</")
                If pos > 0 Then
                    Header = Mid(Header, 1, pos - 1) & IIf(WritMeth = 5, "</dataset>" & Chr(10), "") & "</" & EndTag(2, k + 1) & ">"
                End If
                ' Only the first table gets the file's head, built by prepending in turn the root
                ' start tag, the comment, the stylesheet instruction and the declaration, so the
                ' file reads in the reverse order. With RidDBtags and one table the root is left
                ' out and the table tag is the root.
                If k = 0 Then
                    Header = IIf(RidDBtags And tblCount = 1, "", "<" & StartTag(1, 0, "") & ">" & Chr(10)) & Header & Chr(10)
                End If
                If k = 0 Then
                    ' The comment is added only for the console app and not for WritMeth 2.
                    Header = IIf(bConsoleApp = True And Not WritMeth = 2, "<!-- This XML file is generated by DrareRen XML Converter evaluation version -->" & Chr(10), "") & Header & Chr(10)
                End If
                If k = 0 And allowXSL = True Then
                    Header = "<?xml-stylesheet type=""text/xsl"" href=""" & XSLName & """?>" & Chr(10) & Header & Chr(10)
                End If
                If k = 0 Then
                    Header = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes"" ?>" & Chr(10) & Header & Chr(10)
                End If
                ' The last table closes the root, again left out when RidDBtags applies to a
                ' single table.
                If k = (tblCount - 1) Then
                    Header = Header & Chr(10) & IIf(RidDBtags And tblCount = 1, "", "</" & EndTag(1, 0) & ">")
                End If
                ' Tags carry the encoded full table name; here they lose $ and apostrophes,
                ' matching the name added to newTagName.
                Header = Replace(Header, XmlConvert.EncodeName(GlobModl.tableName), XmlConvert.EncodeName(Replace(Replace(GlobModl.tableName, "$", ""), "'", "")))
                If Not FastXls Then
                    ' With bOleDbException set and FastXls off, the _fielD_ text is removed from
                    ' the names in the tags.
                    If bOleDbException Then
                        Header = Replace(Header, "_fielD_", "")
                    End If
                End If
                ' The writer emits the marker characters as the references &#x1C; and &#x1D;, so
                ' they are matched in that form and swapped for entity or character references.
                Header = Replace(Header, "&#x1C;'", "&quot;")
                Header = Replace(Header, "&#x1D;'", "&apos;")
                If EncodeLow Then
                    Header = Replace(Header, "&#x1D;" & Chr(10), "&#10;")
                    Header = Replace(Header, "&#x1D;/", "&#47;")
                    Header = Replace(Header, "&#x1D;-", "&#45;")
                End If
                If EmptyTags Then
                    ' The null marker and its text are removed, so a null column appears as an
                    ' empty tag.
                    Header = Replace(Header, "Null&#x1C;", "")
                End If
                ' i1 is the position just before the table's end tag, found under its cleaned
                ' name.
                i1 = InStrRev(Header, "</" & Replace(EndTag(2, k + 1), XmlConvert.EncodeName(GlobModl.tableName), XmlConvert.EncodeName(Replace(Replace(GlobModl.tableName, "$", ""), "'", "")))) - 1
                ' Rows and columns are renamed only with a scenario or a non-default record or
                ' field tag; with the defaults the writer's names stand.
                If i1 > 0 And (Scenario = True Or Not (GlobModl.tag1Record = "" And GlobModl.tag2Record = "SourceTableName" And GlobModl.tag1Field = "" And GlobModl.tag2Field = "SourceColName" And GlobModl.tag3Field = "" And GlobModl.tag4Field = "")) Then
                    ' For a table tag with nothing after its name, j lands two past the tag name,
                    ' on the LF of the CR LF after >, so tmpstr, the rows up to the end tag,
                    ' begins with the LF every row search expects.
                    j = InStr(Header, "<" & StartTag(2, k + 1, "")) + Len("<" & StartTag(2, k + 1, "")) + 2
                    tmpstr = Mid(Header, j, i1 - j)
                    tagTableName = XmlConvert.EncodeName(Replace(Replace(GlobModl.tableName, "$", ""), "'", ""))
                    ' ncnt numbers the rows from 1 for their level-3 tags; ws gathers the
                    ' rewritten rows.
                    ncnt = 1
                    ws = ""
                    Do
                        ' Progress moves once per row here.
                        cntRec = cntRec + 1
                        If cntRec / cntRecL < 90 Then prgrBarValue(10 + (cntRec) / cntRecL)
                        If Len(tmpstr) < 2 Then
                            Exit Do
                        End If
                        ' Each pass cuts one row off the front of tmpstr; when no row start is
                        ' left, the loop ends.
                        rowLev = InStr(Mid(tmpstr, 1), Chr(10) & "  <" & tagTableName)
                        If rowLev = 0 Then
                            Exit Do
                        End If
                        ' If the next row is self-closed, its text runs from the start of tmpstr.
                        ' For a row named R, the search text LF, two spaces, <R /> has 8
                        ' characters, so RelRownum is 9 and takes in the CR; it then moves to 10,
                        ' so the next cut begins at the LF.
                        RelRownum = InStr(Mid(tmpstr, 1), Chr(10) & "  <" & tagTableName & " />")
                        If RelRownum = rowLev Then
                            RelRownum = Len(Chr(10) & "  <" & tagTableName & " />") + 1
                            strRd = Mid(tmpstr, 1, RelRownum) & IIf(MappMeth = 1, "", Chr(10))
                            strRd = Replace(strRd, Chr(10) & "  <" & tagTableName & " /", Chr(10) & "  <" & StartTag(3, ncnt, "") & " /")
                            RelRownum = RelRownum + 1
                        Else
                            ' In element mapping a row runs to its own end tag; RelRownum lands on
                            ' the CR after it, so the next cut begins with that CR and a LF is
                            ' added to close strRd.
                            If MappMeth = 1 Then
                                Try
                                    rowLev = InStr(Mid(tmpstr, 1), Chr(10) & "  </" & tagTableName & ">")
                                    RelRownum = rowLev + Len(Chr(10) & "  </" & tagTableName & ">")
                                    strRd = Mid(tmpstr, 1, RelRownum) & Chr(10)
                                    strRd = Replace(strRd, Chr(10) & "  <" & tagTableName & ">", Chr(10) & "  <" & StartTag(3, ncnt, "") & ">")
                                    strRd = Replace(strRd, Chr(10) & "  </" & tagTableName & ">", Chr(10) & "  </" & EndTag(3, ncnt) & ">")
                                    ' Secun numbers the row's columns from 1 for their level-4
                                    ' tags.
                                    Secun = 1
                                    If GlobModl.Scenario Then

                                        ' lastLev starts at level 1, the row's own depth; flag
                                        ' stays True while every column so far in this row is
                                        ' empty.
                                        lastLev = 1
                                        flag = True
                                        For Each rowSource In scnrTable.Rows
                                            curLev = CountMores(rowSource("Lvl").ToString)
                                            ' ShName and RowName are cleaned alike: $ and
                                            ' apostrophes dropped, then & becomes AND, # becomes
                                            ' No and @ becomes at, then the name is encoded. For
                                            ' example A&B becomes A_x0020_AND_x0020_B, whose
                                            ' encoded spaces later turn into _.
                                            tagColumnName = XmlConvert.EncodeName(rowSource("ColumnName").ToString)
                                            ShName = XmlConvert.EncodeName(Replace(Replace(Replace(Replace(Replace(rowSource("SubTagName").ToString, "$", ""), "'", ""), "&", " AND "), "#", "No"), "@", " at "))
                                            ' A row without RowFlag set gets an empty wrapper
                                            ' name, so its group has no wrapper tag.
                                            RowName = IIf(rowSource("RowFlag"), XmlConvert.EncodeName(Replace(Replace(Replace(Replace(Replace(Replace(rowSource("RowsTagName").ToString, "$", ""), "'", ""), "&", " AND "), "#", "No"), "@", " at "), " ", "_")), "")
                                            groupTags = ""
                                            ' Going deeper opens the row wrapper, if any, and the
                                            ' sub-tag for the new level before this column. Going
                                            ' shallower closes each level from lastLev down to curLev
                                            ' + 1. On the same level, a new sub-tag name closes
                                            ' the old group and opens the new one.
                                            If lastLev < curLev Then
                                                ' A level with no sub-tag name gets SubTag plus its
                                                ' number, such as SubTag2 for level 2.
                                                aLL(curLev, 1) = IIf(rowSource("SubTagName").ToString = String.Empty, "SubTag" & CStr(curLev), ShName)
                                                aLL(curLev, 2) = RowName
                                                If aLL(curLev, 2) <> String.Empty Then
                                                    ' Group tags are indented two spaces per level: from
                                                    ' level 1 they open at 4 spaces, and the level's
                                                    ' columns then sit at 6.
                                                    groupTags = vbLf & Space((lastLev - 1) * 2 + 4) & "<" & aLL(curLev, 2) & ">"
                                                End If
                                                groupTags = groupTags & vbLf & Space((lastLev - 1) * 2 + 4) & "<" & aLL(curLev, 1) & ">"
                                                ' Both forms of the column's start tag are matched,
                                                ' with content and self-closed, so the groups open
                                                ' before either.
                                                strRd = Replace(strRd, vbLf & "    <" & tagColumnName & ">", groupTags & vbLf & "    <" & tagColumnName & ">")
                                                strRd = Replace(strRd, vbLf & "    <" & tagColumnName & " />", groupTags & vbLf & "    <" & tagColumnName & " />")
                                            ElseIf lastLev > curLev Then
                                                ' Each closed level emits its sub-tag end, then its
                                                ' wrapper end, at that level's indent: going from
                                                ' level 3 to 1, level 3 closes at 6 spaces and level
                                                ' 2 at 4.
                                                For nr = lastLev To curLev + 1 Step -1
                                                    groupTags = groupTags & vbLf & Space((nr - 2) * 2 + 4) & "</" & aLL(nr, 1) & ">"
                                                    If aLL(nr, 2) <> String.Empty Then
                                                        groupTags = groupTags & vbLf & Space((nr - 2) * 2 + 4) & "</" & aLL(nr, 2) & ">"
                                                    End If
                                                Next nr
                                                strRd = Replace(strRd, vbLf & "    <" & tagColumnName & ">", groupTags & vbLf & "    <" & tagColumnName & ">")
                                                strRd = Replace(strRd, vbLf & "    <" & tagColumnName & " />", groupTags & vbLf & "    <" & tagColumnName & " />")
                                            ElseIf aLL(curLev, 1) <> ShName And ShName <> String.Empty Then
                                                ' The wrapper is swapped only when the new row name
                                                ' differs and is not empty; otherwise the old
                                                ' wrapper stays open.
                                                groupTags = vbLf & Space((curLev - 2) * 2 + 4) & "</" & aLL(curLev, 1) & ">"
                                                If aLL(curLev, 2) <> RowName And RowName <> String.Empty Then
                                                    If aLL(curLev, 2) <> String.Empty Then
                                                        groupTags = groupTags & vbLf & Space((curLev - 2) * 2 + 4) & "</" & aLL(curLev, 2) & ">"
                                                    End If
                                                    If RowName <> String.Empty Then
                                                        groupTags = groupTags & vbLf & Space((curLev - 2) * 2 + 4) & "<" & RowName & ">"
                                                        aLL(curLev, 2) = RowName
                                                    End If
                                                End If
                                                groupTags = groupTags & vbLf & Space((curLev - 2) * 2 + 4) & "<" & ShName & ">"
                                                strRd = Replace(strRd, vbLf & "    <" & tagColumnName & ">", groupTags & vbLf & "    <" & tagColumnName & ">")
                                                strRd = Replace(strRd, vbLf & "    <" & tagColumnName & " />", groupTags & vbLf & "    <" & tagColumnName & " />")
                                                aLL(curLev, 1) = ShName
                                            End If
                                            lastLev = curLev
                                            ' When a RowFlag column is reached and all earlier
                                            ' columns of this row were empty, the row's text is
                                            ' cut to start at this level's sub-tag. The last lines
                                            ' of ws are dropped if they close the previous row,
                                            ' the enclosing level's wrapper or sub-tag, or this
                                            ' level's wrapper, so the group continues inside the
                                            ' previous row's open elements.
                                            If flag And rowSource("RowFlag") And Len(ws) > 0 Then
                                                nr = InStr(strRd, "<" & aLL(lastLev, 1) & ">")
                                                If nr > 0 Then
                                                    strRd = Space((lastLev - 2) * 2 + 4) & Mid(strRd, nr)
                                                    ' Each check takes the last line of ws, which begins
                                                    ' after the last LF before ws's final LF, and keeps
                                                    ' ws only up to that LF when the line holds the tag
                                                    ' sought.
                                                    nr = InStrRev(Mid(ws, 1, Len(ws) - 1), Chr(10))
                                                    If nr > 0 And InStr(Mid(ws, nr), Chr(10) & "  </" & EndTag(3, ncnt - 1) & ">") > 0 Then ws = Mid(ws, 1, nr)
                                                    If aLL(lastLev - 1, 2) <> String.Empty Then
                                                        nr = InStrRev(Mid(ws, 1, Len(ws) - 1), Chr(10))
                                                        If nr > 0 And InStr(Mid(ws, nr), "  </" & aLL(lastLev - 1, 2) & ">") > 0 Then ws = Mid(ws, 1, nr)
                                                    End If
                                                    nr = InStrRev(Mid(ws, 1, Len(ws) - 1), Chr(10))
                                                    If nr > 0 And InStr(Mid(ws, nr), "  </" & aLL(lastLev - 1, 1) & ">") > 0 Then ws = Mid(ws, 1, nr)
                                                    If aLL(lastLev, 2) <> String.Empty Then
                                                        nr = InStrRev(Mid(ws, 1, Len(ws) - 1), Chr(10))
                                                        If nr > 0 And InStr(Mid(ws, nr), "  </" & aLL(lastLev, 2) & ">") > 0 Then ws = Mid(ws, 1, nr)
                                                    End If
                                                End If
                                            End If
                                            ' A column is empty when its start tag is followed at
                                            ' once by an end tag or is self-closed; one column
                                            ' with content turns flag off for the rest of the row.
                                            flag = (InStr(strRd, Chr(10) & "    <" & tagColumnName & "></") > 0 Or InStr(strRd, Chr(10) & "    <" & tagColumnName & " />") > 0) And flag
                                            If Not FastXls Then
                                                If bOleDbException Then
                                                    tagColumnName = Replace(tagColumnName, "_fielD_", "")
                                                End If
                                            End If
                                            newTag = tagColumnName
                                            ' tagColumnName now holds the scenario's TagName;
                                            ' after the loop the last row's value marks where the
                                            ' closing tags go.
                                            tagColumnName = rowSource("TagName").ToString
                                            ' The column is renamed to its level-4 tag, indented
                                            ' two more spaces per level above 1; the end tag loses
                                            ' its CR in the rename.
                                            strRd = Replace(strRd, Chr(10) & "    <" & newTag & ">", Chr(10) & Space((lastLev - 1) * 2) & "    <" & StartTag(4, Secun, rowSource("ColDataType").ToString) & ">")
                                            strRd = Replace(strRd, Chr(10) & "    <" & newTag & " />", Chr(10) & Space((lastLev - 1) * 2) & "    <" & StartTag(4, Secun, rowSource("ColDataType").ToString) & " />")
                                            strRd = Replace(strRd, "</" & newTag & ">" & Chr(13) & Chr(10), "</" & EndTag(4, Secun) & ">" & Chr(10))
                                            Secun = Secun + 1
                                        Next rowSource
                                        groupTags = ""
                                        ' Every level still open at the row's end is closed,
                                        ' deepest first, after the last column.
                                        For nr = lastLev To 1 Step -1
                                            If aLL(nr, 1) <> String.Empty Then
                                                groupTags = groupTags & vbLf & Space((nr - 2) * 2 + 4) & "</" & aLL(nr, 1) & ">"
                                            End If
                                            If aLL(nr, 2) <> String.Empty Then
                                                groupTags = groupTags & vbLf & Space((nr - 2) * 2 + 4) & "</" & aLL(nr, 2) & ">"
                                            End If
                                        Next nr
                                        If Not groupTags = "" Then
                                            strRd = Replace(strRd, "</" & tagColumnName & ">" & Chr(10), "</" & tagColumnName & ">" & groupTags & Chr(10))
                                            strRd = Replace(strRd, "    <" & tagColumnName & " />", "    <" & tagColumnName & " />" & groupTags)
                                        End If
                                    Else
                                        ' Without a scenario each ds column is renamed in table
                                        ' order, with its type name, such as System.Int32, passed
                                        ' to StartTag.
                                        For Each setColumn In ds.Tables.Item(GlobModl.tableName).Columns
                                            tagColumnName = XmlConvert.EncodeName(setColumn.ColumnName)
                                            If Not FastXls Then
                                                If bOleDbException Then
                                                    tagColumnName = Replace(tagColumnName, "_fielD_", "")
                                                End If
                                            End If
                                            strRd = Replace(strRd, Chr(10) & "    <" & tagColumnName & ">", Chr(10) & "    <" & StartTag(4, Secun, setColumn.DataType.ToString) & ">")
                                            strRd = Replace(strRd, Chr(10) & "    <" & tagColumnName & " />", Chr(10) & "    <" & StartTag(4, Secun, setColumn.DataType.ToString) & " />")
                                            strRd = Replace(strRd, "</" & tagColumnName & ">" & Chr(13) & Chr(10), "</" & EndTag(4, Secun) & ">" & Chr(10))
                                            Secun = Secun + 1
                                        Next setColumn
                                    End If
                                Catch ex1 As Exception
                                    ' A failure is shown, but the row still goes into ws with the
                                    ' renaming done so far, and the loop goes on.
                                    MessageBox.Show(ex1.Message, "XML creating Scenario Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End Try
                            Else
                                ' Attribute rows are found by the row's start tag and a space; the
                                ' search starts at 3 to pass the current row's own start, so
                                ' rowLev + 2 is the LF of the next row, and the cut ends on that
                                ' LF.
                                rowLev = InStr(Mid(tmpstr, 3), Chr(10) & "  <" & tagTableName & " ")
                                RelRownum = rowLev + 2
                                ' With no next row, the rest of tmpstr is this row; RelRownum is
                                ' then 2, and the next pass finds no further row start and ends.
                                strRd = IIf(rowLev = 0, Mid(tmpstr, 1), Mid(tmpstr, 1, RelRownum))
                                ' The StartTag text is reduced to one name-shaped token: quotes
                                ' and ? are removed, and spaces and = become underscores. A row
                                ' with content (MappMeth 3) has an end tag, renamed to the same.
                                If InStr(strRd, "  <" & tagTableName & " ") > 0 Then strRd = Replace(strRd, "</" & tagTableName & ">", "</" & Replace(Replace(Replace(StartTag(3, ncnt, ""), """", ""), " ", "_"), "=", "_") & ">")
                                strRd = Replace(strRd, "  <" & tagTableName & " ", "  <" & Replace(Replace(Replace(StartTag(3, ncnt, ""), """", ""), " ", "_"), "=", "_") & " ")
                                Secun = 1
                                For Each setColumn In ds.Tables.Item(GlobModl.tableName).Columns
                                    tagColumnName = XmlConvert.EncodeName(setColumn.ColumnName)
                                    ' Each attribute name becomes the column's StartTag text,
                                    ' reduced to one token and numbered by Secun in the table's
                                    ' column order.
                                    strRd = Replace(strRd, String.Concat(" ", tagColumnName, "=", """"), String.Concat(" ", Replace(Replace(Replace(Replace(StartTag(4, Secun, setColumn.DataType.ToString), """", ""), " ", "_"), "=", "_"), "?", ""), "=", """"))
                                    Secun = Secun + 1
                                Next setColumn
                            End If
                        End If
                        ' ws gets the row, tmpstr loses it, and ncnt moves to the next row number.
                        ws = ws + strRd
                        tmpstr = Mid(tmpstr, RelRownum)
                        ncnt = ncnt + 1
                    Loop
                    ' The cuts above leave CR LF (and, for MappMeth 1, CR) where one row joins the
                    ' next or the rows end: only there is it removed, so a value keeps its own line
                    ' breaks. The next row's start is added for the search and cut off again.
                    ws = Replace(ws & Chr(10) & "  <", Chr(13) & Chr(10) & IIf(MappMeth = 1, Chr(13), "") & Chr(10) & "  <", Chr(10) & "  <")
                    ws = Mid(ws, 1, Len(ws) - 4)
                    ' The reworked rows replace the original text between the table's start and
                    ' end tags; WritMeth 5 closes its dataset element before the end tag.
                    Header = Mid(Header, 1, j - 1) & ws & IIf(WritMeth = 5, Chr(10) & "</dataset>" & Chr(10), "") & Mid(Header, i1)
                End If
                ' Each table's text is appended in turn; the first carries the file's head and the
                ' last closes the root.
                strXML = strXML & Header & Chr(10)
            Next k
            ' The stylesheet is written to AppPath under the name the stylesheet instruction
            ' points to.
            If allowXSL = True Then Call createXSL(AppPath & XSLName)
            ' Encoded spaces become _ and encoded question marks are dropped, across the whole
            ' text.
            strXML = Replace(Replace(strXML, "_x0020_", "_"), "_x003F_", "")
            ' A midnight time following a value is removed from element text and attribute values,
            ' so such values keep only their date part.
            strXML = Replace(Replace(strXML, " 12:00:00 AM<", "<"), " 12:00:00 AM""", """")
            ' The old file is deleted first, since a binary write over it would leave any longer
            ' old content after the new text.
            Try
                Kill(AppPath & "Temp.xml")
            Catch ex3 As Exception
            End Try
            ' Unless UTF8 is set, DecodeUTF8's result is what gets saved.
            If Not UTF8 Then
                strXML = DecodeUTF8(strXML)
            End If
            h = FreeFile()
            FileOpen(h, AppPath & "Temp.xml", OpenMode.Binary)
            FilePut(h, strXML)
            FileClose(h)
            If WritMeth = 2 Then
                Try
                    ' WritMeth 2 reloads the joined text into a DataSet and writes it back with an
                    ' inline schema; a failed reload means the chosen tags do not give data the
                    ' DataSet can read, and the user is asked to change them.
                    temp1 = New DataSet
                    ciFile = New FileStream(AppPath & "Temp.xml", FileMode.Open)
                    tempXMLReader = New XmlTextReader(ciFile)
                    ' With no resolver set, no external resource the text refers to is fetched
                    ' during the reload.
                    tempXMLReader.XmlResolver = Nothing
                    Call temp1.ReadXml(tempXMLReader)
                    tempXMLReader.Close()
                    Try
                        Kill(AppPath & "Temp.xml")
                    Catch ex5 As Exception
                    End Try
                    temp1.WriteXml(AppPath & "Temp.xml", XmlWriteMode.WriteSchema)
                    ciFile.Close()
                    ' The DataSet keeps no processing instruction: the stylesheet's goes back in
                    ' after the declaration.
                    If allowXSL = True Then
                        strRd = File.ReadAllText(AppPath & "Temp.xml")
                        ' Only the first ?>, the end of the declaration, gets the instruction
                        ' after it.
                        File.WriteAllText(AppPath & "Temp.xml", Replace(strRd, "?>", "?>" & Chr(10) & "<?xml-stylesheet type=""text/xsl"" href=""" & XSLName & """?>", 1, 1))
                    End If
                    temp1.Clear()
                Catch ex4 As Exception
                    ' The reader was made on this stream: closing it frees Temp.xml.
                    If Not ciFile Is Nothing Then ciFile.Close()
                    prgrBar.Visible = False
                    lblPrg.Visible = False
                    MessageBox.Show(ex4.Message & Chr(10) & "Please adjust your XML tags schema.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End Try
            End If
            If WritMeth = 4 Then
                ' The viewer box's text, after createDTD, supplies the element declarations put
                ' into the DOCTYPE.
                Call createDTD()
                Header = New String(" ", FileLen(AppPath & "Temp.xml"))
                h = FreeFile()
                FileOpen(h, AppPath & "Temp.xml", OpenMode.Binary)
                FileGet(h, Header)
                FileClose(h)
                Try
                    Kill(AppPath & "Temp.xml")
                Catch ex7 As Exception
                End Try
                i = InStr(Header, Chr(10))
                If i > 0 Then
                    ' The DTD goes right after the first line, the XML declaration. The root
                    ' element is declared to hold any number of the table sequence, with the
                    ' trailing ", " cut from newTagName, so "A, B, " gives ((A, B)*). Its encoded
                    ' spaces become _ as they did in the tags.
                    Header = Mid(Header, 1, i) & "<!DOCTYPE DTDSchema [" & Chr(10) & IIf(RidDBtags And tblCount = 1, "", "<!ELEMENT " & EndTag(1, 0) & " ((" & Mid(newTagName, 1, Len(newTagName) - 2) & ")*)>" & Chr(10)) & Replace(XMLVw.rchTextBox.Text, "_x0020_", "_") & "]>" & Chr(10) & Mid(Header, i + 1)
                    h = FreeFile()
                    FileOpen(h, AppPath & "Temp.xml", OpenMode.Binary)
                    FilePut(h, Header)
                    FileClose(h)
                End If
            End If
            Refresh()
            prgrBarValue(98)
            Try
                Dim strArr(,) As String
                Dim cB As Integer
                Dim tstR As String
                ' Reads the saved key-value pairs under XMLConverter, Micros, and runs the first
                ' one whose key begins with 1. Any failure, including having no saved entries,
                ' skips this step.
                strArr = GetAllSettings("XMLConverter", "Micros")
                For cB = (LBound(strArr, 1)) To (UBound(strArr, 1))
                    If Mid(strArr(cB, 0), 1, 1) = "1" Then
                        tstR = Replace(strArr(cB, 1), "*", " ")
                        tstR = Mid(tstR, InStr(tstR, " | ") + 3)
                        ' The value uses * for spaces, and the command is whatever follows its
                        ' first " | ". The file path is passed with its spaces as |, and the call
                        ' waits up to 100 seconds.
                        Shell(tstR & " " & Replace(AppPath & "Temp.xml", " ", "|"), AppWinStyle.NormalFocus, True, 100000)
                        Exit For
                    End If
                Next
            Catch ex6 As Exception
            End Try
            Refresh()
            prgrBarValue(100)
            ' The viewer gets the configured font and loads Temp.xml into its tabs, with
            ' DatabaseXMLName as its file name.
            XMLVw.rchTextBox.Font = New Font(EditFont, CInt(EditSize), XMLVw.FontValue(EditStyle))
            XMLVw.Visible = True
            XMLVw.XMLfileName = DatabaseXMLName
            XMLVw.PopulateTabs(AppPath & "Temp.xml", 0, "")
            prgrBar.Visible = False
            lblPrg.Visible = False
            ' Reloads the grid's table, because every table pass changed GlobModl.tableName and
            ' ds.
            If Not gridTable = "" Then
                GlobModl.tableName = gridTable
                Call ConnectToOracle()
            End If
        Catch ex As Exception
            prgrBar.Visible = False
            lblPrg.Visible = False
            MessageBox.Show(ex.Message, "XML creating Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
	End Sub
End Class
End Namespace
