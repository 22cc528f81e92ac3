Imports System.IO
Imports System.Xml

Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "DOC 2 MDB"

    ''' <summary>
    ''' Reads the whole file at strPath into one string and cuts out the text block that lies
    ''' between two marker byte sequences. It cleans that block into vbLf-terminated lines, copies
    ''' AccessXML.dll to TEMP_XLS.mdb under AppPath, and creates a one-column table there. Each line
    ''' is inserted as a row, and longer lines are split to GlobModl.WordWdth first. Any failure
    ''' shows a message and returns False.
    ''' </summary>
    Public Function Doc2Mdb() As Boolean
        Dim strSearch As String
        Dim startPos As Long
        Dim oFileLen As Long
        Dim returnString As String
        Dim counter As Long
        Dim end1, codeBegin As Long
        Dim cleanText As String
        Dim tblName As String
        Dim fileN As Integer
        Dim oFile As System.IO.FileInfo = Nothing
        Dim oSourceFile As System.IO.FileInfo = Nothing
        Dim n, n2, rowLen, codeEnd As Long
        Dim sql As String

        '-- strip ALL but the original table and column names
        tblName = DatabaseXMLName

        ' strSearch must start empty, because PadLeft(92, vbNullChar) then yields exactly 92 nulls
        ' for the first marker search.
        strSearch = ""
        ' Keeps only the text before the last dot, so "a.b.c" gives position 4 and becomes "a.b".
        ' A name with no dot is kept whole.
        startPos = InStrRev(tblName, ".")

        If startPos > 0 Then
            tblName = Strings.Left(tblName, startPos - 1)
        End If

        ' The result names both the new table and its only column (see the Create table
        ' statement).
        tblName = RightFieldName(tblName)

        Try
            ' The file length is kept because the row loop also uses it as an upper bound.
            oFileLen = FileLen(strPath)

            If oFileLen = 0 Then
                MessageBox.Show(strPath & " file is empty!", "Error", _
                                 MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' The buffer is sized to the file length, so the binary FileGet reads the whole file
            ' into one string. The file number is closed right after the read.
            returnString = New String(" ", FileLen(strPath))
            fileN = FreeFile()
            FileOpen(fileN, strPath, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
            FileGet(fileN, returnString)
            FileClose(fileN)

            '-- look for the start of the actual data
            '-- ugly check for old and new version (search for specific delimiters)
            startPos = InStr(returnString, vbNullChar & Chr(148) & vbBack & strSearch.PadLeft(92, vbNullChar))

            ' The first marker is 3 characters plus 92 nulls, 95 in all, so adding 95 puts
            ' startPos on the first character after it.
            If startPos > 0 Then
                '-- new version data
                startPos = startPos + 95
                ' counter is the length of the block: the end marker's position within the
                ' remainder, minus 1. A missing end marker gives -1, and a marker right at
                ' startPos gives 0, so both fail the check below.
                counter = InStr(Mid(returnString, startPos), Chr(24) & vbNullChar & Chr(161) & Chr(1) & vbNullChar & Chr(164) & Chr(208) & "/" & Chr(165) & Chr(224) & "=" & Chr(166)) - 1

                If counter <= 0 Then
                    Return False
                End If
            Else
                '-- find end of table
                strSearch = ""
                ' The end of the table is 30 nulls, a type code and two nulls. Codes 4, 3, 5, 6
                ' and 7 are tried in that order, and the first one found wins.
                strSearch = strSearch.PadLeft(30, vbNullChar) & Chr(4) & vbNullChar & vbNullChar

                ' This is the second start marker; data begins 6 characters later, just past it.
                startPos = InStr(returnString, Chr(2) & vbNullChar & Chr(217) & vbNullChar & vbNullChar & vbNullChar)

                If startPos = 0 Then
                    '-- ugliest check for possible old version (search for a "specific" picture ObjectData OLEobject)
                    startPos = InStr(returnString, vbNullChar & Chr(1) & vbNullChar & vbNullChar & Chr(28) & vbNullChar & Chr(217) & vbNullChar & vbNullChar & vbNullChar)

                    ' With neither start marker present, the file is not in a recognised layout.
                    If startPos = 0 Then
                        Return False
                    End If

                    '-- old format data is on top of a multi-table level
                    '-- so just move a safe distance beyond it
                    startPos = startPos + 410 + 396
                Else
                    ' Skips the 6-character start marker.
                    startPos = startPos + 6
                End If

                ' Here counter is the 1-based position of the terminator, not a length. The cut
                ' block therefore ends with the terminator's first character, a null that the next
                ' step strips.
                counter = InStr(Mid(returnString, startPos), strSearch)

                ' The terminators are only tried in turn when the previous one was absent.
                If counter = 0 Then
                    strSearch = ""
                    strSearch = strSearch.PadLeft(30, vbNullChar) & Chr(3) & vbNullChar & vbNullChar
                    counter = InStr(Mid(returnString, startPos), strSearch)

                    If counter = 0 Then
                        strSearch = ""
                        strSearch = strSearch.PadLeft(30, vbNullChar) & Chr(5) & vbNullChar & vbNullChar
                        counter = InStr(Mid(returnString, startPos), strSearch)

                        If counter = 0 Then
                            strSearch = ""
                            strSearch = strSearch.PadLeft(30, vbNullChar) & Chr(6) & vbNullChar & vbNullChar
                            counter = InStr(Mid(returnString, startPos), strSearch)
                            If counter = 0 Then
                                strSearch = ""
                                strSearch = strSearch.PadLeft(30, vbNullChar) & Chr(7) & vbNullChar & vbNullChar
                                counter = InStr(Mid(returnString, startPos), strSearch)

                                If counter = 0 Then
                                    ' None of the five terminators were found.
                                    Return False
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Takes counter characters from startPos, drops every null and turns CR into LF. For
            ' example, "A", null, "B", CR becomes "AB" followed by LF.
            returnString = Replace(Replace(Mid(returnString, startPos, counter), vbNullChar, ""), vbCr, vbLf)

            ' The row loop only emits a line when it finds a vbLf. Without this, a final
            ' unterminated line would be lost.
            If Strings.Right(returnString, 1) <> vbLf Then
                returnString = returnString & vbLf
            End If

            ' replace quotes and strip control characters
            cleanText = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(returnString, "'", Chr(34)), Chr(146), Chr(34)), Chr(160) & vbCr, ""), vbCr & Chr(7), ""), Chr(7), vbLf), vbBack, ""), Chr(25) & " ", Chr(34)), Chr(28), ""), Chr(29), "")

            ' Asc raises an error on an empty string, so the first-character check needs text to
            ' look at.
            If Len(cleanText) > 0 Then
                ' When the text starts with character codes 63 then 160, those two characters
                ' become "- ".
                If CStr(Asc(Mid(cleanText, 1, 1))) = "63" AndAlso CStr(Asc(Mid(cleanText, 2, 1))) = "160" Then
                    cleanText = "- " & Mid(cleanText, 3)
                End If
            End If

            '-- a record is terminated with vbLf
            returnString = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(cleanText, vbCr, ""), Chr(150), "-"), Chr(183) & Chr(240), "*"), Chr(133), "..."), Chr(160), ""), Chr(1), ""), Chr(151), "-"), Chr(147), Chr(34)), Chr(148), Chr(34))

            ' data has been cleaned of max sql characters and the end of each field (vbLf) is denoted

        Catch ex As Exception
            ' Read failures end here, before TEMP_XLS.mdb is touched.
            MessageBox.Show(ex.Message, "Error")
            Return False
        End Try

        Try
            Me.Refresh()  '-- update

            prgrBarValue(20)

            oFile = New System.IO.FileInfo(AppPath & "TEMP_XLS.mdb")

            ' Delete errors are ignored, because the copy below overwrites with True anyway.
            If oFile.Exists Then
                Try
                    FileSystem.Kill(AppPath & "TEMP_XLS.mdb")
                Catch _ex As Exception
                End Try
            End If

            ' AccessXML.dll is the template database. It is copied to TEMP_XLS.mdb and opened
            ' through the Jet provider.
            oSourceFile = New System.IO.FileInfo(AppPath & "AccessXML.dll")

            If Not oSourceFile.Exists Then
                MessageBox.Show("The 'AccessXML.dll' library does not exist!", "XML Converter", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            oSourceFile.CopyTo(AppPath & "TEMP_XLS.mdb", True)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            Return False
        End Try

        Try
            Me.Refresh()  '-- update

            prgrBarValue(30)

            Dim myOSconnection As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & AppPath & "TEMP_XLS.mdb")

            myOSconnection.Open()

            Me.Refresh()  '-- update

            prgrBarValue(50)
            ' The name is concatenated into the SQL, not bound. Text(255) caps each stored value
            ' at 255 characters.
            sql = "Create table " & tblName & " (" & tblName & " Text(255))"

            Try
                ' A failed CREATE, for example when the table name is not valid, closes the
                ' connection and returns False.
                Dim myOSCommand As New System.Data.OleDb.OleDbCommand(sql, myOSconnection)
                myOSCommand.ExecuteNonQuery()
                myOSCommand.Cancel()
            Catch ep As Exception
                myOSconnection.Close()
                MessageBox.Show(ep.Message, "Error")
                Return False
            End Try

            Dim rowStr As String

            '-- iterate through returnString (xls data)
            counter = 1

            ' The loop has no condition and ends only through Exit Do. counter is the 1-based
            ' start of the current line in returnString.
            Do While 1

                ' end1 is the line length including its vbLf. With remaining text "ab", LF, "cd",
                ' LF, end1 is 3, the row is "ab", and counter moves 3 ahead to "cd".
                end1 = InStr(Mid(returnString, counter), vbLf)

                If end1 = 0 Then
                    Exit Do
                End If

                ' This also bounds the loop by the original file length in bytes.
                If counter + 1 > oFileLen Then Exit Do

                '-- strip arbitrary formatting charactors
                rowStr = Replace(Mid(returnString, counter, end1 - 1), vbLf, "")

                '-- ascii char 19 <D13> is code for subscripted(?) superscripted(?) text begin
                '-- ascii char 20 <D14> is code for subscripted(?) superscripted(?) text end
                '-- remove all text between these codes

                codeBegin = InStr(rowStr, Chr(19) & " ")   '-- find begin code
                ' Only the first begin/end pair in a row is handled. The cut runs from the begin
                ' code through the end code, and every Chr(21) is then removed. For example, "x",
                ' Chr(19), " y", Chr(20), "z" becomes "xz".
                If codeBegin > 0 Then
                    codeEnd = InStr(rowStr, Chr(20))   '-- find end code

                    If codeEnd > codeBegin Then   '-- make sure it is right
                        '-- remove text between the begin and end codes
                        rowStr = Replace(Mid(rowStr, 1, codeBegin - 1) & Mid(rowStr, codeEnd + 1), Chr(21), "")
                    End If
                End If

                ' ascii char 21 <D15> is code for subscripted(?) superscripted(?) text end

                rowLen = Len(rowStr)
                ' A row no longer than WordWdth is stored whole; a longer row is split below.
                If rowLen <= GlobModl.WordWdth Then
                    ' OleDb binds "?" by position, so the "@rowText" name is only a label.
                    sql = "Insert into " & tblName & " values (?)"

                    Try

                        Dim myOSCommand As New System.Data.OleDb.OleDbCommand(sql, myOSconnection)
                        myOSCommand.Parameters.AddWithValue("@rowText", rowStr)
                        myOSCommand.ExecuteNonQuery()
                        myOSCommand.Cancel()

                    Catch ep As Exception
                        myOSconnection.Close()
                        MessageBox.Show(ep.Message, "Error")
                        Return False
                    End Try
                Else

                    ' split the line at word breaks into pieces no wider than the allowed width

                    n = 1
                    ' n is the 1-based start of the next chunk and n2 is its length.
                    n2 = GlobModl.WordWdth

                    Do While n <= rowLen
                        n2 = GlobModl.WordWdth

                        ' A full-width chunk is kept when it ends in a space or the next character
                        ' is one. Otherwise the cut moves back to the chunk's last space. With
                        ' WordWdth 10 and "hello wonderful world", the chunks are "hello " (last
                        ' space at 6), then "wonderful " (ends in a space), then "world".
                        If Not (Strings.Right(Mid(rowStr, n, n2), 1) = " " Or Mid(rowStr, n + n2, 1) = " ") Then
                            n2 = InStrRev(Mid(rowStr, n, n2), " ")

                            ' A space found in the first half of the chunk, or none at all, forces
                            ' a hard cut at full width. CInt rounds half to even, so a width of 15
                            ' gives 8 as the threshold.
                            If n2 = 0 Or n2 < CInt(GlobModl.WordWdth / 2) Then
                                n2 = GlobModl.WordWdth
                            End If
                        End If

                        ' appears to insert the above data into a mdb file

                        sql = "Insert into " & tblName & " values (?)"

                        Try
                            Dim myOSCommand As New System.Data.OleDb.OleDbCommand(sql, myOSconnection)
                            ' Mid stops at the end of the string, so the last chunk can be shorter
                            ' than n2.
                            myOSCommand.Parameters.AddWithValue("@rowText", Mid(rowStr, n, n2))
                            myOSCommand.ExecuteNonQuery()
                            myOSCommand.Cancel()

                        Catch ep As Exception
                            myOSconnection.Close()
                            MessageBox.Show(ep.Message, "Error")
                            Return False
                        End Try

                        ' The next chunk starts right after this one, so no characters are skipped
                        ' or repeated.
                        n = (n + n2)
                    Loop
                End If
                ' Skips past the line and its vbLf.
                counter = counter + end1
            Loop

            myOSconnection.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            Return False
        End Try

        ' Every line was stored without an error.
        Return True

    End Function

    ''' <summary>
    ''' Mirrors a group node's check state onto its children. allChecked, allViewChecked and
    ''' allSynonymChecked record each group's last state. Each flag is set before the children
    ''' change, so the AfterCheck events those child changes raise find no mismatch on the group.
    ''' </summary>
    Private Sub tvwData_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwData.AfterCheck

        Dim node As TreeNode
        Dim aNode As TreeNode
        Dim vDbs As TreeNode
        Dim vSyns As TreeNode

        ' For form types below frmOracle_Type, checking or unchecking the root copies that state
        ' to all its direct children. The child at index 0 is then always left unchecked.
        If (fType < Frm_Type.frmOracle_Type) And ((tvwData.Nodes.Item(0).Checked And Not allChecked) Or (Not tvwData.Nodes.Item(0).Checked And allChecked)) Then
            allChecked = tvwData.Nodes.Item(0).Checked
            For Each node In tvwData.Nodes.Item(0).Nodes
                node.Checked = allChecked

                If node.Index = 0 Then
                    node.Checked = False
                End If
            Next
            Exit Sub
        End If

        ' Each group test fires only when the node's state differs from its flag, so a repeated
        ' event with the same state changes nothing.
        If e.Node.Text = "Tables" And ((e.Node.Checked And Not allChecked) Or (Not e.Node.Checked And allChecked)) Then
            allChecked = e.Node.Checked
            For Each aNode In e.Node.Nodes
                aNode.Checked = allChecked
            Next
        End If

        If e.Node.Text = "Views" And ((e.Node.Checked And Not allViewChecked) Or (Not e.Node.Checked And allViewChecked)) Then

            allViewChecked = e.Node.Checked
            For Each aNode In e.Node.Nodes
                aNode.Checked = allViewChecked
            Next
        End If

        If e.Node.Text = "Synonyms" And ((e.Node.Checked And Not allSynonymChecked) Or (Not e.Node.Checked And allSynonymChecked)) Then

            allSynonymChecked = e.Node.Checked
            For Each vSyns In e.Node.Nodes
                vSyns.Checked = allSynonymChecked
            Next
        End If

        ' This group shares allViewChecked with "Views".
        If e.Node.Text = "SQLViews" And ((e.Node.Checked And Not allViewChecked) Or (Not e.Node.Checked And allViewChecked)) Then

            allViewChecked = e.Node.Checked
            For Each vDbs In e.Node.Nodes
                vDbs.Checked = allViewChecked
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds the opening tag for level 1 (database), 2 (table), 3 (record) or 4 (field) from the
    ''' configured GlobModl pieces. The second piece names the value to insert, either a source name
    ''' or a number. For example, "&lt;table name=" with "SourceTableName" and table "A&amp;B" gives
    ''' &lt;table name="AAndB".
    ''' </summary>
    Private Function StartTag(ByVal tagLevel As Integer, Optional ByVal argNum As Integer = 0, Optional ByVal dType As String = "") As String
        Dim tagInfo, tempTag1, tempTag2 As String
        Select Case tagLevel
            Case 1
                tempTag1 = Trim(GlobModl.tag1Database)
                tempTag2 = Trim(GlobModl.tag2Database)
            Case 2
                tempTag1 = Trim(GlobModl.tag1Table)
                tempTag2 = Trim(GlobModl.tag2Table)
            Case 3
                tempTag1 = Trim(GlobModl.tag1Record)
                tempTag2 = Trim(GlobModl.tag2Record)
            Case 4
                tempTag1 = Trim(GlobModl.tag1Field)
                tempTag2 = Trim(GlobModl.tag2Field)
        End Select

        ' With an empty second piece, no name or number is added.
        If tempTag2 <> "" Then
            Select Case tagLevel
                Case 1
                    tagInfo = Replace(XmlConvert.DecodeName(DatabaseXMLName), "&", "And")
                Case 2
                    If InStr(tempTag2, "SourceTableName") > 0 Then
                        tagInfo = Replace(XmlConvert.DecodeName(tagTableName), "&", "And")
                    ElseIf InStr(tempTag2, "SourceTableNumber") > 0 Then
                        ' Assigning the integer to the String tagInfo turns 3 into "3".
                        tagInfo = argNum
                    End If
                Case 3
                    If InStr(tempTag2, "SourceTableName") > 0 Then
                        tagInfo = Replace(XmlConvert.DecodeName(tagTableName), "&", "And")
                    ElseIf InStr(tempTag2, "SourceRecordNumber") > 0 Then
                        tagInfo = argNum
                    End If
                Case 4
                    If InStr(tempTag2, "SourceColName") > 0 Then
                        tagInfo = Replace(XmlConvert.DecodeName(tagColumnName), "&", "And")
                    ElseIf InStr(tempTag2, "SourceColNumber") > 0 Then
                        tagInfo = argNum
                    End If
            End Select

            ' A trailing "=" means an attribute, so the raw value goes in quotes. Otherwise the
            ' value is appended as an XML-encoded name.
            If Strings.Right(tempTag1, 1) = "=" Then
                tempTag1 = tempTag1 & """" & tagInfo & """"
            Else
                tempTag1 = tempTag1 & XmlConvert.EncodeName(tagInfo)
            End If
        End If

        ' The extra field pieces are used only at level 4. Their "ColumnDataType" placeholder
        ' becomes the quoted type with everything up to the first dot removed, so "System.Int32"
        ' becomes "Int32".
        Dim tempTag3 As String = Trim(GlobModl.tag3Field) & Trim(GlobModl.tag4Field)

        If tagLevel = 4 And tempTag3 <> "" Then

            If InStr(tempTag3, "ColumnDataType") > 0 Then
                dType = IIf((InStr(dType, ".") > 0), Mid(dType, InStr(dType, ".") + 1), dType)
                tempTag3 = Replace(tempTag3, "ColumnDataType", """" & dType & """")
            End If

            tempTag1 = tempTag1 & " " & tempTag3
        End If

        ' An attribute left without a value gets empty quotes, so name= becomes name="".
        If Strings.Right(tempTag1, 1) = "=" Then
            tempTag1 = tempTag1 & """"""
        End If

        Return Trim(tempTag1)
    End Function

    ''' <summary>
    ''' Builds the closing tag for the same four levels. The text before the first "|" is kept, and
    ''' the rest is replaced by the encoded name or number. For example, "&lt;/|SourceTableName"
    ''' with table Orders gives "&lt;/Orders". When "|" is present but no key matches, the tag is
    ''' returned unchanged.
    ''' </summary>
    Private Function EndTag(ByVal tagLevel As Integer, Optional ByVal argNum As Integer = 0) As String
        Dim eTag As String

        Select Case tagLevel
            Case 1
                eTag = Trim(GlobModl.tagEndDatabase)
            Case 2
                eTag = Trim(GlobModl.tagEndTable)
            Case 3
                eTag = Trim(GlobModl.tagEndRecord)
            Case 4
                eTag = Trim(GlobModl.tagEndField)
        End Select

        If InStr(eTag, "|") > 0 Then
            Select Case tagLevel
                Case 1
                    eTag = Mid(eTag, 1, InStr(eTag, "|") - 1) & System.Xml.XmlConvert.EncodeName(Replace(XmlConvert.DecodeName(DatabaseXMLName), "&", "And"))
                Case 2
                    If InStr(eTag, "SourceTableName") > 0 Then
                        eTag = Mid(eTag, 1, InStr(eTag, "|") - 1) & System.Xml.XmlConvert.EncodeName(Replace(XmlConvert.DecodeName(tagTableName), "&", "And"))
                    ElseIf InStr(eTag, "SourceTableNumber") > 0 Then
                        ' XmlConvert.EncodeName escapes a leading digit, so the number 3 becomes
                        ' "_x0033_".
                        eTag = Mid(eTag, 1, InStr(eTag, "|") - 1) & XmlConvert.EncodeName(argNum)
                    End If
                Case 3
                    If InStr(eTag, "SourceTableName") > 0 Then
                        eTag = Mid(eTag, 1, InStr(eTag, "|") - 1) & XmlConvert.EncodeName(Replace(XmlConvert.DecodeName(tagTableName), "&", "And"))
                    ElseIf InStr(eTag, "SourceRecordNumber") > 0 Then
                        eTag = Mid(eTag, 1, InStr(eTag, "|") - 1) & XmlConvert.EncodeName(argNum)
                    End If
                Case 4
                    If InStr(eTag, "SourceColName") > 0 Then
                        eTag = Mid(eTag, 1, InStr(eTag, "|") - 1) & XmlConvert.EncodeName(Replace(XmlConvert.DecodeName(tagColumnName), "&", "And"))
                    ElseIf InStr(eTag, "SourceColNumber") > 0 Then
                        eTag = Mid(eTag, 1, InStr(eTag, "|") - 1) & XmlConvert.EncodeName(argNum)
                    End If
            End Select
        End If

        Return Trim(eTag)
    End Function
#End Region

End Class
End Namespace
