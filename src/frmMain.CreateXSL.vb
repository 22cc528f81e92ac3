' Builds an XSLT stylesheet that renders the XML exported from one or more checked tables as a
' single styled HTML table, and writes it to the path given. createXSL gets the number of checked
' tables from DefineCheckedTbls. For each name in tblNames it sets the shared tableName, calls
' ConnectToData so that ds holds that table, and appends one xsl:for-each block to a growing
' string. The first table adds the stylesheet header and the opening table element. The last table
' adds the closing tags and, when enabled, a recursive named template that turns seven-character
' codes starting with _x0 back into characters. Columns come from the DataTable itself or, when
' Scenario is set, from ScnrSets rows that also carry nesting levels.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Xml
Imports VB = Microsoft.VisualBasic

Namespace XMLConverter
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The whole stylesheet is built in memory before the file is touched, so an exception while
    ''' building leaves any existing file at XSLName unchanged; the file is deleted and rewritten
    ''' only after every table has been processed.
    ''' </summary>
    Private Function createXSL(ByVal XSLName As String) As Boolean
        'This function creates the XSL Template file

        Dim fnum As Integer = FreeFile()
        ' XslDocument starts as Nothing; VB string concatenation treats Nothing as an empty
        ' string, so the first append at the end of the loop needs no initialisation.
        Dim XslDocument, EncNode As String
        Dim xc As DataColumn
        Dim tbl As DataTable
        ' c has three roles: the 1-based column counter in the Scenario branch, the odd/even pass
        ' index in the plain branch, and the character-code loop index in the final template.
        Dim idx, c As Integer
        Dim strTag, ActiveTbl As String
        Dim Tag, TagName, TagNo As String
        Dim nTables As Integer = 0

        ' Records the Oracle table currently shown in the grid so it can be reconnected at the
        ' end, because the loop overwrites the shared tableName and reconnects once per exported
        ' table; for other sources or a hidden grid it is empty and nothing is restored.
        ActiveTbl = IIf(DataGrid1.Visible And fType = Frm_Type.frmOracle_Type, DataGrid1.DataMember.ToString, "")
        TagNo = ""

        ' False is returned when no table is checked, and after the message box of a caught
        ' exception.
        nTables = DefineCheckedTbls()
        If nTables = 0 Then Return False

        ' Any exception from building, file writing or reconnecting lands in the single catch
        ' below, which reports it and returns False.
        Try
            ' Tables are processed in tblNames order; idx = 0 adds the stylesheet header and idx =
            ' nTables - 1 adds the footer, so with one table both happen in the same pass.
            For idx = 0 To nTables - 1
                ' tableName is shared state read by ConnectToData, so it must be set before that
                ' call; tbl is then taken from ds under the same name.
                tableName = tblNames(idx)
                ConnectToData()     '---Set dataset
                tbl = ds.Tables(tableName)
                TagNo = XmlConvert.EncodeName(tableName)
                Tag = ""

                If idx = 0 Then
                    Tag = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" & ControlChars.Lf
                    Tag = Tag & "<xsl:output method=""xml"" version=""1.0"" encoding=""UTF-8"" indent=""yes""/>" & ControlChars.Lf
                    Tag = Tag & "<xsl:template match=""/"">" & ControlChars.Lf
                    Tag = Tag & "<center>" & ControlChars.Lf
                    ' Every table attribute is filled from form-level style fields, inserted as-is
                    ' between double quotes.
                    Tag = Tag & "<table  bgcolor=""" & BgClr & """ border=""" & BorderW & """" & _
                            " bordercolor=""" & BorderClr & """ bordercolorlight=""" & BorderClrLgt & _
                            """ bordercolordark=""" & BorderClrDrk & """ cellpadding=""" & CellP & _
                            """ cellspacing=""" & CellS & """>" & ControlChars.Lf
                End If

                tagTableName = tableName
                ' Builds the for-each path. WritMeth = 2 prefixes /NewDataSet. The EndTag(1, 0)
                ' segment is left out only when RidDBtags is set and exactly one table is
                ' exported. Then come the table-specific EndTag(2, idx + 1) and EndTag(3, 0). For
                ' example, WritMeth = 2, RidDBtags on and one table give "/NewDataSet/" &
                ' EndTag(2, 1) & "/" & EndTag(3, 0).
                strTag = "<xsl:for-each select=""" & _
                             IIf(WritMeth = 2, "/NewDataSet", "") & _
                             IIf(RidDBtags And nTables = 1, "", "/" & EndTag(1, 0)) & "/" & EndTag(2, idx + 1) & "/" & EndTag(3, 0)

                Tag = Tag & strTag & """>" & ControlChars.Lf

                ' In the Scenario branch the cells come from ScnrSets rows ordered by ColIdx
                ' rather than from tbl.Columns, and each row's Lvl value gives the nesting depth
                ' of its element.
                If Scenario Then    '---Logical model from Scenario
                    Dim d As DataSet
                    Dim da As OleDbDataAdapter
                    Dim cmd As OleDbCommand
                    Dim cn As OleDbConnection
                    Dim dt As DataTable
                    Dim sSql As String
                    Dim drow As DataRow
                    Dim SubIdx, SubCnt, SubLevel, i As Integer

                    d = New DataSet

                    ' AppPath is concatenated directly with the file name, so it has to end with a
                    ' path separator for the database to be found.
                    cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppPath & "TableSet.mdb")
                    cn.Open()

                    da = New OleDbDataAdapter
                    With da
                        ' The mapping makes Fill name its result table ScnrSets, which is the name
                        ' dt is read by after the fill.
                        .TableMappings.Add("Table", "ScnrSets")
                        sSql = "Select * from ScnrSets where fileName=? and tableName=? order by ColIdx"

                        cmd = New OleDbCommand(sSql, cn)
                        cmd.CommandType = CommandType.Text
                        ' OleDb parameters are bound by position, so fileName must be added before
                        ' tableName to match the order of the ? marks; appending "" turns a
                        ' Nothing value into an empty string.
                        cmd.Parameters.AddWithValue("fileName", strPath & "")
                        ' Single quotes in the table name are replaced by a double-quote character
                        ' before the lookup, so only rows whose stored tableName went through the
                        ' same substitution match.
                        cmd.Parameters.AddWithValue("tableName", Replace(tableName, "'", Chr(34)) & "")
                        .SelectCommand = cmd

                        '---Set columns collection
                        Try
                            ' If Fill fails, the connection is closed and the exception is
                            ' rethrown to the outer catch, which makes createXSL return False.
                            .Fill(d)
                        Catch ex As Exception
                            cn.Close()
                            Throw
                        End Try
                        .Dispose()
                    End With
                    cmd.Cancel()
                    dt = d.Tables("ScnrSets")
                    d.Dispose()
                    cn.Close()

                    ' The title row is wrapped in a test on position() = 1, so titles appear once,
                    ' inside the first repeated record, with one title cell per ScnrSets row.
                    Tag = Tag & "<tr>" & ControlChars.Lf & ControlChars.Lf
                    Tag = Tag & "<xsl:variable name=""RowPos"" select=""position() mod 2""/>" & _
                                ControlChars.Lf

                    Tag = Tag & "<xsl:choose>" & ControlChars.Lf
                    Tag = Tag & ControlChars.Tab & "<xsl:when test=""position() = 1"">" & ControlChars.Lf
                    Tag = Tag & ControlChars.Tab & "<tr>" & ControlChars.Lf

                    For Each drow In dt.Rows
                        Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                    TitleFont & "; font-size: " & TitleSize & "pt; " & _
                                    "background-color: " & _
                                    TitleBClr & "; color: " & TitleFClr & """>" & ControlChars.Lf
                        Tag = Tag & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & _
                                    IIf(InStr(UCase(TitleStyle), "BOLD") > 0, "<B>", "") & _
                                    IIf(InStr(UCase(TitleStyle), "ITALIC") > 0, "<I>", "") & _
                                    IIf(bOleDbException, Replace(drow("TagName").ToString, "_fielD_", ""), drow("TagName").ToString) & _
                                    IIf(InStr(UCase(TitleStyle), "ITALIC") > 0, "</I>", "") & _
                                    IIf(InStr(UCase(TitleStyle), "BOLD") > 0, "</B>", "") & _
                                    ControlChars.Lf
                        Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</td>" & ControlChars.Lf
                    Next

                    Tag = Tag & ControlChars.Tab & "</tr>" & ControlChars.Lf
                    Tag = Tag & ControlChars.Tab & "</xsl:when>" & ControlChars.Lf
                    Tag = Tag & "</xsl:choose>" & ControlChars.Lf & ControlChars.Lf

                    Tag = Tag & "<xsl:choose>" & ControlChars.Lf

                    ' Pass 1 emits the markup for odd records (RowPos = 1) with the Odd* styles,
                    ' and pass 2 emits it for even records (RowPos = 0) with the Even* styles;
                    ' apart from styling, the two passes generate identical structure.
                    For SubIdx = 1 To 2
                        ' SubLevel is the depth of the for-each blocks currently open (1 is the
                        ' record level), and c is the 1-based column the next value cell will
                        ' occupy; both reset for each pass.
                        SubLevel = 1     'First sub-level
                        c = 1

                        Tag = Tag & ControlChars.Tab & "<xsl:when test=""$RowPos = " & _
                                     IIf(SubIdx = 1, "1", "0") & """>" & ControlChars.Lf

                        For Each drow In dt.Rows

                            Dim MoreSLs As String

                            ' sSql now holds the sub-tag element name: $ and ' are removed, &
                            ' becomes " AND ", # becomes "No" and @ becomes " at ", then
                            ' EncodeName escapes characters not allowed in XML names. For example,
                            ' "Qty #" becomes "Qty No", then "Qty_x0020_No", and the final _x0020_
                            ' replacement turns it into "Qty_No".
                            sSql = XmlConvert.EncodeName(Replace(Replace(Replace(Replace(Replace(drow("SubTagName").ToString, "$", ""), "'", ""), "&", " AND "), _
                                                                 "#", "No"), "@", " at "))

                            ' SubCnt is the depth CountMores returns for this row's Lvl. It is
                            ' compared with SubLevel to decide whether to open deeper blocks,
                            ' close some, or start a new item at the same depth.
                            SubCnt = CountMores(drow("Lvl").ToString)

                            ' Going deeper: the current row is padded with empty cells for columns
                            ' c through the last, a for-each over the sub-tag is opened, and the
                            ' new row is indented with c - 1 empty cells so the value sits under
                            ' its title. For example, c = 3 with 5 rows gives 3 padding cells,
                            ' then a new row starting with 2 blanks.
                            If (SubLevel) < SubCnt Then
                                '---Move to Row or Sub-Row level 
                                '    to write out space(s)
                                For i = c To dt.Rows.Count
                                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                                                "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                                IIf(SubIdx = 1, OddFont, EvenFont) & "; font-size: " & _
                                                IIf(SubIdx = 1, OddSize, EvenSize) & "pt; " & _
                                                "background-color: " & _
                                                IIf(SubIdx = 1, OddBClr & "; color: " & OddFClr, EvenBClr & "; color: " & EvenFClr) & _
                                                """></td>" & ControlChars.Lf
                                Next
                                ' The select path is prefixed by RowsTagName when RowFlag is set
                                ' and RowsTagName is not empty; when SubTagName is empty, "SubTag"
                                ' followed by the depth is used as the element name.
                                MoreSLs = "<xsl:for-each select=""" & _
                                               IIf(drow("RowFlag") And (drow("RowsTagName").ToString <> String.Empty), drow("RowsTagName").ToString & "/", "") & _
                                               IIf(drow("SubTagName").ToString = String.Empty, "SubTag" & SubCnt, sSql) & """>" & _
                                               ControlChars.Lf
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & MoreSLs

                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<tr>" & ControlChars.Lf
                                For i = 1 To c - 1
                                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                                                "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                                IIf(SubIdx = 1, OddFont, EvenFont) & "; font-size: " & _
                                                IIf(SubIdx = 1, OddSize, EvenSize) & "pt; " & _
                                                "background-color: " & _
                                                IIf(SubIdx = 1, OddBClr & "; color: " & OddFClr, EvenBClr & "; color: " & EvenFClr) & _
                                                """></td>" & ControlChars.Lf
                                Next
                            ElseIf (SubLevel) > SubCnt Then
                                '---Get out of Cur sub-levels
                                For i = c To dt.Rows.Count
                                    ' Going shallower: the current row is padded to the last
                                    ' column, then one row/for-each pair is closed for each level
                                    ' from SubCnt + 1 to SubLevel. For example, moving from depth
                                    ' 3 to depth 1 closes two pairs. Then c - 1 empty cells are
                                    ' added to the enclosing row.
                                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                                                "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                                IIf(SubIdx = 1, OddFont, EvenFont) & "; font-size: " & _
                                                IIf(SubIdx = 1, OddSize, EvenSize) & "pt; " & _
                                                "background-color: " & _
                                                IIf(SubIdx = 1, OddBClr & "; color: " & OddFClr, EvenBClr & "; color: " & EvenFClr) & _
                                                """></td>" & ControlChars.Lf
                                Next

                                For i = SubCnt + 1 To SubLevel
                                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</tr>" & ControlChars.Lf
                                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</xsl:for-each>" & ControlChars.Lf
                                Next
                                '---Create spaces end ---  
                                For i = 1 To c - 1
                                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                                                "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                                IIf(SubIdx = 1, OddFont, EvenFont) & "; font-size: " & _
                                                IIf(SubIdx = 1, OddSize, EvenSize) & "pt; " & _
                                                "background-color: " & _
                                                IIf(SubIdx = 1, OddBClr & "; color: " & OddFClr, EvenBClr & "; color: " & EvenFClr) & _
                                                """></td>" & ControlChars.Lf
                                Next

                            ElseIf sSql <> String.Empty Then
                                ' At the same depth with a non-empty encoded sub-tag name, the
                                ' current sub-row and its for-each are closed and a new for-each
                                ' over the same path is opened, so this item starts its own
                                ' repeated block, indented by c - 1 blanks. When sSql is empty,
                                ' the value just joins the current row.
                                For i = c To dt.Rows.Count
                                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                                                "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                                IIf(SubIdx = 1, OddFont, EvenFont) & "; font-size: " & _
                                                IIf(SubIdx = 1, OddSize, EvenSize) & "pt; " & _
                                                "background-color: " & _
                                                IIf(SubIdx = 1, OddBClr & "; color: " & OddFClr, EvenBClr & "; color: " & EvenFClr) & _
                                                """></td>" & ControlChars.Lf
                                Next
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</tr>" & ControlChars.Lf
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</xsl:for-each>" & ControlChars.Lf

                                '---Create spaces begin ---
                                '    before the row data item right 
                                '    after the Sub-Tag block
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                                            "<xsl:for-each select=""" & _
                                               IIf(drow("RowFlag") And (drow("RowsTagName").ToString <> String.Empty), drow("RowsTagName").ToString & "/", "") & _
                                               IIf(drow("SubTagName").ToString = String.Empty, "SubTag" & SubCnt, sSql) & """>" & _
                                            ControlChars.Lf

                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<tr>" & ControlChars.Lf
                                For i = 1 To c - 1
                                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                                                "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                                IIf(SubIdx = 1, OddFont, EvenFont) & "; font-size: " & _
                                                IIf(SubIdx = 1, OddSize, EvenSize) & "pt; " & _
                                                "background-color: " & _
                                                IIf(SubIdx = 1, OddBClr & "; color: " & OddFClr, EvenBClr & "; color: " & EvenFClr) & _
                                                """></td>" & ControlChars.Lf
                                Next
                            End If

                            ' The value path is the encoded TagName relative to the innermost open
                            ' for-each, so it resolves against whichever sub-element block the
                            ' cell was placed in.
                            EncNode = XmlConvert.EncodeName( _
                                            IIf(bOleDbException, Replace(drow("TagName").ToString, "_fielD_", ""), drow("TagName").ToString))

                            Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                            "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                            IIf(SubIdx = 1, OddFont, EvenFont) & "; font-size: " & _
                            IIf(SubIdx = 1, OddSize, EvenSize) & "pt; background-color: " & _
                            IIf(SubIdx = 1, OddBClr & "; color: " & OddFClr, EvenBClr & "; color: " & EvenFClr) & """>" & ControlChars.Lf

                            Tag = Tag & _
                                        IIf(InStr(UCase(IIf(SubIdx = 1, OddStyle, EvenStyle)), "ITALIC") > 0, "<I>", "") & _
                                        IIf(InStr(UCase(IIf(SubIdx = 1, OddStyle, EvenStyle)), "BOLD") > 0, "<B>", "")

                            Tag = Tag & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & _
                                        "<xsl:value-of select=""" & EncNode & """/>"

                            Tag = Tag & _
                                        IIf(InStr(UCase(IIf(SubIdx = 1, OddStyle, EvenStyle)), "BOLD") > 0, "</B>", "") & _
                                        IIf(InStr(UCase(IIf(SubIdx = 1, OddStyle, EvenStyle)), "ITALIC") > 0, "</I>", "") & _
                                        ControlChars.Lf

                            Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</td>" & ControlChars.Lf
                            ' Recording the depth just used lets the next row compare its own
                            ' depth against it; c advances so the padding counts stay aligned with
                            ' the title columns.
                            SubLevel = SubCnt
                            c = c + 1
                        Next
                        ' After the last row, every level above the record level is closed. For
                        ' example, a final SubLevel of 3 emits two row/for-each pairs, which
                        ' leaves each when block balanced.
                        For i = 1 To SubLevel - 1
                            Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</tr>" & ControlChars.Lf
                            Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</xsl:for-each>" & ControlChars.Lf
                        Next
                        Tag = Tag & ControlChars.Tab & "</xsl:when>" & ControlChars.Lf
                    Next
                    ' Closes the odd/even choose, the record row, and the outer for-each opened
                    ' with the path built from EndTag.
                    Tag = Tag & "</xsl:choose>" & ControlChars.Lf & ControlChars.Lf
                    Tag = Tag & "</tr>" & ControlChars.Lf
                    Tag = Tag & "</xsl:for-each>" & ControlChars.Lf

                Else    '---If Not Scenario
                    ' In the plain branch every column of tbl becomes one cell at a single level;
                    ' there is no nesting.
                    Tag = Tag & ControlChars.Tab & "<tr>" & ControlChars.Lf
                    Tag = Tag & ControlChars.Tab & "<xsl:variable name=""RowPos"" select=""position() mod 2""/>" & ControlChars.Lf
                    Tag = Tag & ControlChars.Tab & "<xsl:choose>" & ControlChars.Lf
                    Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<xsl:when test=""position() = 1"">" & ControlChars.Lf

                    Tag = Tag & ControlChars.Tab & "<tr>" & ControlChars.Lf
                    '   Title
                    For Each xc In tbl.Columns
                        Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                    TitleFont & "; font-size: " & TitleSize & "pt; " & _
                                    "background-color: " & _
                                    TitleBClr & "; color: " & TitleFClr & """>" & ControlChars.Lf
                        Tag = Tag & _
                                    IIf(InStr(UCase(TitleStyle), "BOLD") > 0, "<B>", "") & _
                                    IIf(InStr(UCase(TitleStyle), "ITALIC") > 0, "<I>", "") & _
                                    IIf(bOleDbException, Replace(xc.ColumnName, "_fielD_", ""), xc.ColumnName) & _
                                    IIf(InStr(UCase(TitleStyle), "ITALIC") > 0, "</I>", "") & _
                                    IIf(InStr(UCase(TitleStyle), "BOLD") > 0, "</B>", "")
                        Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</td>" & ControlChars.Lf
                    Next

                    Tag = Tag & ControlChars.Tab & "</tr>" & ControlChars.Lf
                    Tag = Tag & ControlChars.Tab & "</xsl:when>" & ControlChars.Lf
                    Tag = Tag & ControlChars.Tab & "</xsl:choose>" & ControlChars.Lf

                    Tag = Tag & "<xsl:choose>" & ControlChars.Lf
                    For c = 1 To 2
                        Tag = Tag & ControlChars.Tab & "<xsl:when test=""$RowPos = " & _
                                     IIf(c = 1, "1", "0") & """>" & ControlChars.Lf

                        For Each xc In tbl.Columns
                            Dim valuePath As String

                            EncNode = XmlConvert.EncodeName( _
                                            IIf(bOleDbException, Replace(xc.ColumnName, "_fielD_", ""), xc.ColumnName))
                            ' With MappMeth = 2 columns are read as attributes (@name); otherwise
                            ' they are read as child elements. The path keeps a trailing line
                            ' feed, which ends up inside the generated select and test
                            ' expressions.
                            valuePath = IIf(MappMeth = 2, "@", "") & _
                                    EncNode & ControlChars.Lf

                            Tag = Tag & ControlChars.Tab & ControlChars.Tab & _
                                        "<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _
                                        IIf(c = 1, OddFont, EvenFont) & "; font-size: " & _
                                        IIf(c = 1, OddSize, EvenSize) & "pt; background-color: " & _
                                        IIf(c = 1, OddBClr & "; color: " & OddFClr, EvenBClr & "; color: " & EvenFClr) & """>" & _
                                        ControlChars.Lf

                            Tag = Tag & _
                                        IIf(InStr(UCase(IIf(c = 1, OddStyle, EvenStyle)), "ITALIC") > 0, "<I>", "") & _
                                        IIf(InStr(UCase(IIf(c = 1, OddStyle, EvenStyle)), "BOLD") > 0, "<B>", "")

                            ' With bReplaceChrMnemCode set, a value containing '_x0' is passed
                            ' through the ReplaceChrMnemCode template, starting with an empty
                            ' Str-1; otherwise it is copied with a plain value-of.
                            If bReplaceChrMnemCode Then
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<xsl:choose>" & ControlChars.Lf
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<xsl:when test=""contains(" & valuePath & ",'_x0')"">" & ControlChars.Lf

                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<xsl:call-template name=""ReplaceChrMnemCode"">" & ControlChars.Lf
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<xsl:with-param name=""String"" select=""" & valuePath & """/>" & ControlChars.Lf
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<xsl:with-param name=""Str-1"" select=""''""/>" & ControlChars.Lf
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</xsl:call-template>" & ControlChars.Lf
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</xsl:when>" & ControlChars.Lf

                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<xsl:otherwise>" & ControlChars.Lf
                            End If

                            Tag = Tag & ControlChars.Tab & ControlChars.Tab & "<xsl:value-of select=""" & valuePath & """/>" & ControlChars.Lf

                            If bReplaceChrMnemCode Then
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</xsl:otherwise>" & ControlChars.Lf
                                Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</xsl:choose>" & ControlChars.Lf
                            End If

                            Tag = Tag & _
                                        IIf(InStr(UCase(IIf(c = 1, OddStyle, EvenStyle)), "BOLD") > 0, "</B>", "") & _
                                        IIf(InStr(UCase(IIf(c = 1, OddStyle, EvenStyle)), "ITALIC") > 0, "</I>", "")
                            Tag = Tag & ControlChars.Tab & ControlChars.Tab & "</td>" & ControlChars.Lf
                        Next

                        Tag = Tag & ControlChars.Tab & "</xsl:when>" & ControlChars.Lf
                    Next
                    Tag = Tag & "</xsl:choose>" & ControlChars.Lf
                    Tag = Tag & "</tr>" & ControlChars.Lf
                    Tag = Tag & "</xsl:for-each>" & ControlChars.Lf

                End If

                ' The footer closes the table, center and root template; with a single table it is
                ' appended to the same Tag as the header.
                If idx = nTables - 1 Then
                    Tag = Tag & "</table>" & ControlChars.Lf
                    Tag = Tag & "</center>" & ControlChars.Lf
                    Tag = Tag & "</xsl:template>" & ControlChars.Lf & ControlChars.Lf

                    ' The named template is emitted only in the plain branch, because only that
                    ' branch generates calls to it.
                    If bReplaceChrMnemCode And Not Scenario Then
                        Tag = Tag & "<xsl:template name=""ReplaceChrMnemCode"">"
                        Tag = Tag & "<xsl:param name=""String""/>"
                        Tag = Tag & "<xsl:param name=""Str-1""/>"
                        Tag = Tag & "<xsl:choose>"
                        ' The template scans left to right. If the string does not start with a
                        ' code, it outputs the pending Str-1 and recurses on the rest, carrying
                        ' the first character as the new Str-1. Once a code is at the front, it
                        ' outputs Str-1, emits the mapped character for that seven-character code,
                        ' and recurses on the text after the code with Str-1 empty. A string with
                        ' no code is output as-is.
                        Tag = Tag & "<xsl:when test=""contains($String, '_x0')"">"
                        Tag = Tag & "<xsl:choose>"
                        Tag = Tag & "<xsl:when test=""starts-with($String, '_x0')"">"
                        ' For example, "x_x0020_y" first carries "x". Next "_x0020_" is at the
                        ' front, so "x" is output, the code becomes the character the table maps
                        ' it to, and the recursion on "y" finds no code and outputs "y".
                        Tag = Tag & "<xsl:variable name=""MnemCode"" select=""substring($String, 1, 7)""/>"
                        Tag = Tag & "<xsl:value-of select=""$Str-1""/>"
                        Tag = Tag & "<xsl:value-of select=""substring-before($String, $MnemCode)""/>"
                        Tag = Tag & "<xsl:choose>"
                        ' Each when tests whether the seven-character code contains the hex of
                        ' c + 12 padded to four digits and emits character reference c + 12. For
                        ' example, c = 20 tests '0020' and emits &#32;, and c = 53 tests '0041' and
                        ' emits &#65;. The table starts at &#32;: control characters below it cannot
                        ' be written in an XML stylesheet. A code that matches none is dropped.
                        For c = 20 To 243
                            Tag = Tag & "<xsl:when test=""contains($MnemCode, '" & _
                                        Hex(c + 12).PadLeft(4, "0") & "')"">"
                            Tag = Tag & "&#" & Trim(CStr(c + 12)) & ";"
                            Tag = Tag & "</xsl:when>"
                        Next
                        Tag = Tag & "</xsl:choose>"

                        Tag = Tag & "<xsl:call-template name=""ReplaceChrMnemCode"">"
                        Tag = Tag & "<xsl:with-param name=""String"" select=""substring-after($String, $MnemCode)""/>"
                        Tag = Tag & "</xsl:call-template>"
                        Tag = Tag & "</xsl:when>"
                        Tag = Tag & "<xsl:otherwise>"
                        Tag = Tag & "<xsl:value-of select=""$Str-1""/>"
                        Tag = Tag & "<xsl:call-template name=""ReplaceChrMnemCode"">"
                        Tag = Tag & "<xsl:with-param name=""String"" select=""substring($String, 2)""/>"
                        Tag = Tag & "<xsl:with-param name=""Str-1"" select=""substring($String,1, 1)""/>"
                        Tag = Tag & "</xsl:call-template>"
                        Tag = Tag & "</xsl:otherwise>"
                        Tag = Tag & "</xsl:choose>"
                        Tag = Tag & "</xsl:when>"
                        Tag = Tag & "<xsl:otherwise>"
                        Tag = Tag & "<xsl:value-of select=""$String""/>"
                        Tag = Tag & "</xsl:otherwise>"
                        Tag = Tag & "</xsl:choose>"
                        Tag = Tag & "</xsl:template>"
                    End If

                    Tag = Tag & "</xsl:stylesheet>"
                End If

                'Create XSL Doc...

                If fType = TFILETYPE.xlsFile Then
                    ' For Excel sources the encoded table name, which may contain encoded $ or '
                    ' characters, is replaced in this table's markup by the encoded name without
                    ' them. For example, sheet "Sheet1$" encodes to "Sheet1_x0024_", and every
                    ' occurrence becomes "Sheet1".
                    Tag = Replace(Tag, _
                        XmlConvert.EncodeName(tableName), _
                        XmlConvert.EncodeName( _
                        Replace(Replace(tableName, "$", ""), "'", "")))
                End If

                ' Each table's block is appended only after the Excel rename, so the rename
                ' affects only that table's markup.
                XslDocument = XslDocument & Tag

            Next

            ' Runs once over the finished document, so every encoded space in any table path,
            ' value path or name becomes a single underscore.
            XslDocument = Replace(XslDocument, "_x0020_", "_")
            Try
                ' Errors from deleting are ignored, so a file that does not exist yet does not
                ' stop the write.
                Kill(XSLName)
            Catch ex As Exception
            End Try
            ' A fresh file number is taken here because the one obtained at the start may be in
            ' use by now.
            fnum = FreeFile()

            ' The whole document is written with one FilePut call and the file is closed
            ' immediately afterwards.
            FileOpen(fnum, XSLName, OpenMode.Binary)
            '---Writes XSL template file
            FilePut(fnum, XslDocument)
            FileClose(fnum)

            ' The loop left tableName and ds pointing at the last exported table, so the Oracle
            ' table that was shown before is reconnected.
            If ActiveTbl <> "" Then   'Reopen previous table
                tableName = ActiveTbl
                ConnectToOracle()
            End If

        Catch ex As Exception
            ' Any failure is reported with its message and turned into a False result rather than
            ' propagated to the caller.
            MessageBox.Show(ex.Message & ControlChars.Lf & _
                "Exception when creating XSL file", _
                "Error")
            Return False
        End Try
        Return True
    End Function
End Class
End Namespace
