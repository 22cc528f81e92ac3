Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.IO
Imports VB = Microsoft.VisualBasic

Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '*****************************************************************************************
    ' Module   	: Text_to_Access
    ' Purpose: This routine takes text and parses it into a format to correctly load
    '          within an Access database.  It will add an underscore to the end of the table
    '          name if the table cannot be created under its first name.
    '*****************************************************************************************
    Public Function Txt2Mdb() As Boolean

        Dim col_names() As String       'column names
        Dim Field() As String           'insert values of each row
        Dim cellValues(,) As String     'holds all values in text file by row and column
        Dim Separator As String         'holds value of delimeter during and after gathering
        Dim Line As String              'temp string to store each line of input
        Dim rowCount As Long, colCount As Long    'row and column counts
        Dim strSQL As String            'sql statement
        Dim ret As String               'holds text results from input file
        Dim bQualified As Boolean       'indicates text qualifiers are used
        Dim tmpstr As String            'temp string for holding data
        Dim colName As String           'holds column name
        Dim LenValues() As String       'holds max size of fields within column
        Dim mytype() As String          'holds type to create table with
        Dim t1 As Integer, t2 As Integer    'locations of separators in a row
        Dim colType As String
        Dim WhiteSpc As Long
        Dim i As Integer
        Dim iPos As Long                'position in text / column index
        Dim colPos As Long              'position in line
        Dim iFound As Long              'offset of the next line end or delimiter
        Dim row As Integer
        Dim fileLength As Long
        Dim LineLen As Long
        Dim ColomnNo As Integer
        Dim rowNo As Integer
        Dim Txt_File As String
        Dim dbCmd As System.Data.OleDb.OleDbCommand

        'make Table name - no periods allowed
        Dim DatabaseDBName As String

        '*****************************
        'A.Get table name
        '*****************************

        DatabaseDBName = DatabaseXMLName                               'start with full name

        ' Strips only the last extension, so "sales.2020.csv" gives "sales.2020". A name with no
        ' period is kept whole.
        iPos = InStrRev(DatabaseDBName, ".")                           'spot last period (or 0)
        If iPos > 0 Then DatabaseDBName = VB.Left(DatabaseDBName, iPos - 1)

        ' RightFieldName trims the name and cuts it to 63 characters. It drops $, #, period and
        ' comma, and turns any other character that is not a letter or digit into "_". For
        ' example, "sales.2020" becomes "sales2020".
        DatabaseDBName = RightFieldName(DatabaseDBName)                'allowed name

        '*****************************
        'B.File to string
        '*****************************
        Dim iFTSfile As Integer

        '   1.Read file
        Txt_File = strPath                                              'path & "filename"
        ' The file is opened and closed at once only to check that it can be read. A failure here
        ' returns False without showing any message.
        iFTSfile = FreeFile()
        Try
            FileOpen(iFTSfile, Txt_File, OpenMode.Input)
            FileClose(iFTSfile)
        Catch FileOpenErr As Exception
            Txt2Mdb = False
            Exit Function
        End Try

        '   2. If file is empty, alert and clear up
        fileLength = FileLen(Txt_File)
        ' An empty file is reported and stops the conversion before anything is read or created.
        If fileLength = 0 Then
            MessageBox.Show(strPath + " file is empty!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        '   3. Fill file object with spaces the size of the document
        ret = Space(FileLen(Txt_File))

        ' FileGet on a string reads as many characters as the string already holds, which is why
        ' ret was first filled with spaces to the file's length.
        Try
            '   4. Load file data into object
            iFTSfile = FreeFile()
            FileOpen(iFTSfile, Txt_File, OpenMode.Binary)
            FileGet(iFTSfile, ret)
            FileClose(iFTSfile)

            '   5. Add line feed to end of file
            If VB.Right(ret, 1) <> Chr(10) Then ret = ret & Chr(10)

            '   6. Strip File
            'pass 1 - strip macchars
            Line = Replace(Replace(Replace(Replace(ret, "'", """"), Chr(146), """"), Chr(160) & vbCr, ""), vbCr & Chr(7), "")

            ' The length check guards the Mid calls below from running on an empty buffer.
            If (Len(Line) > 0) Then
                ' When the first two characters have these codes, they are replaced by "- ".
                If (Asc(Mid(Line, 1, 1)) = 63 AndAlso Asc(Mid(Line, 2, 1)) = 160) Then
                    Line = "- " & Mid(Line, 3)
                End If
            End If

            'pass2 - line feeds to cr's 
            Line = Replace(Line, vbCrLf, vbLf)
            ' After CRLF has become LF, any lone CR also becomes LF, so every line in ret now ends
            ' with exactly one LF. The other Replace calls change or remove single characters.
            ret = Replace(Replace(Replace(Replace(Replace(Line, vbCr, vbLf), Chr(150), "-"), Chr(133), "..."), Chr(160), ""), Chr(151), "-")
        Catch FileReadErr As Exception
            ' Any read or replace failure returns False without a message.
            Txt2Mdb = False
            Exit Function
        End Try

        '*****************************
        'C.Pick delimiters and assign
        '     -determine delimiter character
        '     -count rows and columns
        '     -split every line into its column values
        '*****************************

        rowCount = 0
        ' colCount starts at 1 because n separators on a line mean n + 1 columns.
        colCount = 1
        ReDim cellValues(0 To 0, 0 To 1)
        ' "TAB", in any case and with surrounding spaces, means the tab character. Any other value
        ' of DelimitedChr is used as the separator exactly as given.
        Separator = IIf(Trim(UCase(DelimitedChr)) = "TAB", Chr(9), DelimitedChr) '(comma)
        bQualified = False

        Try
            ' Only delimited files are split here. For a fixed-width file, rowCount stays 0 and
            ' section E inserts whole lines instead.
            If Delimited = True Then
                'a. Count the lines
                iPos = 1
                ' Counts the LFs. Because ret always ends with LF, this equals the number of
                ' lines. For example, "a,b" LF "c,d" LF gives 2.
                Do
                    iFound = InStr(Mid(ret, iPos), vbLf)
                    If iFound = 0 Then Exit Do
                    iPos = iPos + iFound
                    rowCount = rowCount + 1
                Loop

                If rowCount > 0 Then
                    'first line
                    iFound = InStr(ret, vbLf)
                    ' The first line alone, without its LF, decides the column count for every
                    ' row.
                    Line = Replace(Mid(ret, 1, iFound - 1), vbLf, "")

                    'Test 1
                    iPos = 1
                    ' Each separator found on the first line adds a column, so "a,b,c" gives
                    ' colCount 3.
                    Do
                        iFound = InStr(Mid(Line, iPos), Separator)
                        If iFound = 0 Then Exit Do

                        'Check for text qualifier
                        Try
                            ' Qualified means the first character of the line matches both the
                            ' character just before the separator and the character at the start
                            ' of the field. The last separator tested decides the result. For
                            ' example, on the line "x","y", the test at iPos 1 compares characters
                            ' 1, 3 and 1, and finds all three are quotes.
                            bQualified = Mid(Line, 1, 1) = Mid(Line, iPos + iFound - 2, 1) And Mid(Line, iPos, 1) = Mid(Line, 1, 1)
                        Catch
                            bQualified = False
                        End Try

                        iPos = iPos + iFound

                        colCount = colCount + 1
                    Loop

                    ' With no separator found, the last three letters of the path pick a comma for
                    ' CSV or a tab for TXT, and the count is taken again. Any other extension
                    ' keeps the separator and still finds one column.
                    If colCount = 1 Then
                        If (UCase(Mid(strPath, Len(strPath) - 2)) = "CSV") Then Separator = ","
                        If (UCase(Mid(strPath, Len(strPath) - 2)) = "TXT") Then Separator = vbTab

                        'Test 2
                        iPos = 1
                        Do
                            iFound = InStr(Mid(Line, iPos), Separator)
                            If iFound = 0 Then Exit Do

                            'Check for text qualifier
                            Try
                                bQualified = Mid(Line, 1, 1) = Mid(Line, iPos + iFound - 2, 1) And Mid(Line, iPos, 1) = Mid(Line, 1, 1)
                            Catch
                                bQualified = False
                            End Try
                            iPos = iPos + iFound

                            colCount = colCount + 1
                        Loop
                    End If


                    ' Both bounds are one more than needed, so cellValues has spare room in each
                    ' direction.
                    ReDim cellValues(0 To rowCount, 0 To colCount)

                    'b. Split each line into its columns
                    rowNo = 0
                    iPos = 1
                    Do
                        iFound = InStr(Mid(ret, iPos), vbLf)
                        If iFound = 0 Then Exit Do
                        ' Each line is cut out without its LF.
                        Line = Replace(Mid(ret, iPos, iFound - 1), vbLf, "")
                        ' A separator is appended if missing, so the last field is ended like the
                        ' others.
                        If VB.Right(Line, Len(Separator)) <> Separator Then Line = Line & Separator

                        ColomnNo = 0
                        colPos = 1
                        Do
                            Try
                                WhiteSpc = InStr(Mid(Line, colPos), Separator)
                                If WhiteSpc = 0 Then Exit Do

                                ' With qualifiers, the first and last character of each field are
                                ' skipped. For example, on the line "ab","c", the first separator
                                ' is at offset 5, so Mid(Line, 2, 2) gives ab.
                                cellValues(rowNo, ColomnNo) = Mid(Line, colPos + IIf(bQualified, 1, 0), WhiteSpc - 1 - IIf(bQualified, 2, 0))
                                colPos = colPos + WhiteSpc
                                ColomnNo = ColomnNo + 1
                            Catch

                                ' Any field that cannot be cut, or a column index beyond the
                                ' array, ends the split of that row. Its remaining cells stay
                                ' Nothing.
                                Exit Do
                            End Try
                        Loop

                        iPos = iPos + iFound
                        rowNo = rowNo + 1
                    Loop
                End If
            End If
        Catch CCTestErr As Exception
            Txt2Mdb = False
            Exit Function
        End Try

        '*****************************
        'D.Column names and length
        '    -determine data type
        '    -determine max length
        '*****************************

        ReDim Field(0 To rowCount)
        ' These arrays are sized colCount + 1, matching cellValues. LenValues starts as Nothing,
        ' which CInt reads as 0.
        ReDim LenValues(0 To colCount)
        ReDim col_names(0 To colCount)
        ReDim mytype(0 To colCount)

        Try
            Refresh()
            ' Progress is set to 20 once parsing is done.
            prgrBarValue(20)

            'Copy empty DB to program loc
            Dim SourceFile As New System.IO.FileInfo(AppPath & "TEMP_XLS.mdb")
            ' A stale TEMP_XLS.mdb is deleted. Any failure to delete is ignored, because CopyTo
            ' below overwrites the file anyway.
            If SourceFile.Exists Then
                Try
                    Kill(AppPath & "TEMP_XLS.mdb")
                Catch File_Not_Found As Exception
                End Try
            End If

            Dim sourceFile2 As New System.IO.FileInfo(AppPath & "AccessXML.dll")
            ' The copied file becomes TEMP_XLS.mdb, which section E opens as the Jet database.
            ' Without it, the function returns False.
            If Not sourceFile2.Exists Then
                MessageBox.Show("The 'AccessXML.dll' library does not exist!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                sourceFile2.CopyTo(AppPath & "TEMP_XLS.mdb", True)
            End If

        Catch mDBErr As Exception      'Fail--
            MessageBox.Show(mDBErr.Message, "Error")
            Return False
        End Try

        'E.Create the table and load the rows
        Try
            Refresh()
            prgrBarValue(30)

            Dim conn As System.Data.OleDb.OleDbConnection

            ' The connection opens the fresh copy through the Jet 4.0 OLE DB provider.
            conn = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & AppPath & "TEMP_XLS.mdb")
            conn.Open()

            Refresh()
            prgrBarValue(50)

            strSQL = "Create table " & DatabaseDBName & " ("

            ' A fixed-width file gets a single Text(255) column named like the table. The arrays
            ' are filled so that the retry after a create failure can rebuild the same column.
            If Delimited = False Then
                strSQL = strSQL & DatabaseDBName & " Text(255)"
                'the one column, for the name-clash retry below
                col_names(0) = DatabaseDBName
                mytype(0) = "Text"
                LenValues(0) = "255"
            Else

                If rowCount <> 0 Then
                    'for consistent field names when no headers are provided--
                    If allowHdr = False Then
                        ' Without headers, columns are named F1, F2 and so on, by position.
                        For iPos = 0 To colCount - 1
                            col_names(iPos) = "F" & iPos + 1
                        Next iPos
                    End If

                    '1.Loop down the rows
                    For row = 1 To CInt(rowCount)
                        '2.Loop across the columns
                        For iPos = 0 To colCount - 1
                            'a. Spot a field, then polish it
                            Try
                                ' Rows run from 1, but cellValues is indexed from 0. An index
                                ' outside the array falls to the Catch and gives an empty value.
                                tmpstr = cellValues(row - 1, iPos)
                                tmpstr = Replace(Replace(Replace(tmpstr, Chr(146), "'"), Chr(180), "'"), Chr(150), "-")
                                ' Each single quote gets Chr(29) in front of it.
                                tmpstr = Replace(tmpstr, "'", Chr(29) & "'")
                                ' Each double quote becomes Chr(28) followed by a single quote.
                                tmpstr = Replace(tmpstr, """", Chr(28) & "'")
                                'Hidden times on reformatted money
                                If InStr(tmpstr, "12:00:00 AM") > 1 Then tmpstr = Trim(Replace(tmpstr, "12:00:00 AM", ""))
                            Catch
                                tmpstr = ""
                            End Try

                            'b.Column headers (only if row = 1)
                            If row = 1 And allowHdr Then
                                ' An empty header cell gets its positional name, F plus the column
                                ' number.
                                If tmpstr = "" Then
                                    col_names(iPos) = "F" & iPos + 1
                                Else
                                    col_names(iPos) = RightFieldName(tmpstr)
                                    ' A header equal to any other column's name gets "_F" plus its
                                    ' position. For example, two columns named Price at positions
                                    ' 0 and 2 give Price and Price_F3.
                                    For i = 0 To colCount - 1
                                        If Not i = iPos And col_names(i) = col_names(iPos) Then
                                            col_names(iPos) = col_names(iPos) & "_F" & iPos + 1
                                            Exit For
                                        End If
                                    Next i
                                End If
                            Else
                                'c.Column types (all rows)
                                If tmpstr <> "" Then
                                    ' The first non-empty value fixes the type. It is Date if
                                    ' CDate succeeds, otherwise Long if CLng succeeds, otherwise
                                    ' Text. For example, "abc" makes the column Text.
                                    If mytype(iPos) = "" Then
                                        Try
                                            'Format evaluation is column and row based
                                            Dim testDate As Date = CDate(tmpstr)
                                            mytype(iPos) = "Date"
                                        Catch
                                            Try
                                                Dim testNumber As Double = CLng(tmpstr)
                                                mytype(iPos) = "Long"
                                            Catch
                                                mytype(iPos) = "Text"
                                            End Try
                                        End Try
                                    Else
                                        'Doesn't reevaluate after determination--
                                        Try
                                            ' A later value can only demote the column to Text,
                                            ' when it fails the check for the current type. Once a
                                            ' column is Text it stays Text.
                                            If mytype(iPos) = "Long" Then
                                                Dim checkNumber As Double = CLng(tmpstr)
                                            Else
                                                If mytype(iPos) = "Date" Then
                                                    Dim checkDate As Date = CDate(tmpstr)
                                                Else
                                                    Dim checkText As String = tmpstr.ToString
                                                End If
                                            End If
                                        Catch
                                            mytype(iPos) = "Text"
                                        End Try

                                    End If

                                Else
                                    ' An empty value in a column that is still untyped makes the
                                    ' column Text for good.
                                    If mytype(iPos) = "" Then mytype(iPos) = "Text"
                                End If

                                'd.Add max length value
                                If VB.Len(tmpstr) > CInt(LenValues(iPos)) Then LenValues(iPos) = VB.Len(tmpstr)

                                ' Each value becomes "value" followed by ", ". An empty value
                                ' becomes Null instead, so empty cells are stored as nulls.
                                tmpstr = """" & tmpstr & """" & ", "

                                If tmpstr = """"", " Then
                                    tmpstr = "Null, "
                                End If

                                ' The header row never reaches this line when allowHdr is set. So
                                ' Field(0) stays empty in that case, and the inserts below start
                                ' at row 2.
                                Field(row - 1) = Field(row - 1) & "$^´@%" & tmpstr
                            End If
                        Next iPos
                    Next row
                End If

                For iPos = 0 To colCount - 1
                    colName = col_names(iPos)

                    ' A column whose values were all empty gets size 1 instead of 0.
                    LenValues(iPos) = IIf(CInt(LenValues(iPos)) = 0, "1", LenValues(iPos))

                    ' Columns typed Long are created as Double.
                    If mytype(iPos) = "Long" Then
                        colType = "Double"
                    ElseIf mytype(iPos) = "Text" Then
                        colType = "Text(" & Trim(LenValues(iPos)) & ")"
                    Else
                        colType = mytype(iPos)
                    End If

                    ' Any column longer than 255 characters becomes Memo, whatever its type. For
                    ' example, Text values up to 300 characters long give Memo.
                    If CInt(LenValues(iPos)) > 255 Then
                        colType = "Memo"
                    End If

                    ' A comma goes after every column definition except the last. The closing
                    ' bracket is added below.
                    strSQL = strSQL & colName & " " & colType & IIf(iPos = (colCount - 1), "", ", ")
                Next iPos
            End If

            '4. Complete the Create Table statement...
            strSQL = strSQL & ")"

            '5. Create table string to database from field_array
            Try
                dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, conn)
                ' An OleDbException from this statement, such as a table name that already exists,
                ' leads to one retry under a new name.
                dbCmd.ExecuteNonQuery()      'Add table
                dbCmd.Cancel()
            Catch dadErr As System.Data.OleDb.OleDbException    'name-exists error
                Try
                    ' Setting bOleDbException records that the retry happened.
                    bOleDbException = True
                    ' The retry appends "_" to the table name, so Sales becomes Sales_. Every
                    ' later insert uses this new name.
                    DatabaseDBName = DatabaseDBName & "_"      'Second try creates a different table name
                    strSQL = "Create table " & DatabaseDBName & " ("

                    For iPos = 0 To colCount - 1
                        ' Column names shorter than 57 characters also get "_fielD_", so Price
                        ' becomes Price_fielD_. Inserts give values by position, so the renamed
                        ' columns still match.
                        colName = col_names(iPos) & IIf(col_names(iPos).ToString.Length < 57, "_fielD_", "")

                        LenValues(iPos) = IIf(CInt(LenValues(iPos)) = 0, "1", LenValues(iPos))

                        If mytype(iPos) = "Long" Then
                            colType = "Double"
                        ElseIf mytype(iPos) = "Text" Then
                            colType = "Text(" & Trim(LenValues(iPos)) & ")"
                        Else
                            colType = mytype(iPos)
                        End If

                        If CInt(LenValues(iPos)) > 255 Then colType = "Memo"

                        ' In this retry the closing bracket is added with the last column, because
                        ' the statement is built here in full.
                        strSQL = strSQL & colName & " " & colType & IIf(iPos = (colCount - 1), ")", ", ")
                    Next iPos

                    dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, conn)
                    dbCmd.ExecuteNonQuery()      'Add table
                    dbCmd.Cancel()
                Catch err11 As Exception
                    ' If the retry also fails, the connection is closed and the function returns
                    ' False.
                    conn.Close()
                    MessageBox.Show(err11.Message, "Error")
                    Txt2Mdb = False
                    Exit Function
                End Try
            Catch err12 As Exception
                ' Any failure other than OleDbException on the first attempt ends the conversion.
                conn.Close()
                MessageBox.Show(err12.Message, "Error")
                Txt2Mdb = False
                Exit Function
            End Try

            ' A fixed-width file stores each line as one row of the single column.
            If Delimited = False Then

                'A. Loop down the lines of the file
                iPos = 1
                Do
                    iFound = InStr(Mid(ret, iPos), vbLf)
                    If iFound = 0 Then Exit Do
                    ' Also stops once the position passes the original file length. That length
                    ' can differ from ret's after the replacements in B.
                    If iPos > fileLength Then Exit Do
                    Line = Replace(Mid(ret, iPos, iFound - 1), vbLf, "")

                    'B. Read line length
                    LineLen = Len(Line)

                    ' A line no longer than WordWdth goes in whole, between single quotes. Single
                    ' quotes from the file were already turned into double quotes in B.
                    If LineLen <= WordWdth Then
                        strSQL = "Insert into " & DatabaseDBName & " values (" & "'" & Line & "')"
                        Try
                            dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, conn)
                            dbCmd.ExecuteNonQuery()

                            dbCmd.Cancel()
                        Catch err2 As Exception
                            conn.Close()
                            MessageBox.Show(err2.Message, "Error")
                            Txt2Mdb = False
                            Exit Function
                        End Try
                    Else
                        'Split long lines into pieces, breaking at a space where possible
                        colPos = 1
                        WhiteSpc = WordWdth
                        Do While colPos <= LineLen
                            'Find next nearest space

                            WhiteSpc = WordWdth
                            ' Each piece is cut at WordWdth when the piece ends in a space or a
                            ' space follows it. Otherwise it is cut after the last space in the
                            ' piece, unless that space falls before half of WordWdth, in which
                            ' case it is cut at WordWdth anyway. For example, with width 10,
                            ' "hello world again" gives the pieces "hello ", "world " and "again".
                            If Not (VB.Right(Mid(Line, colPos, WhiteSpc), 1) = " " Or Mid(Line, colPos + WhiteSpc, 1) = " ") Then
                                WhiteSpc = InStrRev(Mid(Line, colPos, WhiteSpc), " ")
                                If WhiteSpc = 0 Or WhiteSpc < CInt(WordWdth / 2) Then WhiteSpc = WordWdth
                            End If

                            strSQL = "Insert into " & DatabaseDBName & " values (" & "'" & Mid(Line, colPos, WhiteSpc) & "')"
                            Try
                                dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, conn)
                                dbCmd.ExecuteNonQuery()

                                dbCmd.Cancel()
                            Catch err3 As Exception
                                conn.Close()
                                MessageBox.Show(err3.Message, "Error")
                                Txt2Mdb = False
                                Exit Function
                            End Try

                            'After success, increment counter
                            colPos = colPos + WhiteSpc
                        Loop
                    End If

                    ' Moves past this line's LF to the start of the next line.
                    iPos = iPos + iFound
                Loop
            ElseIf rowCount <> 0 Then
                ' With headers, row 1 held the column names, so inserts start at row 2.
                For row = CInt(IIf(allowHdr, 2, 1)) To CInt(rowCount)

                    strSQL = "Insert into " & DatabaseDBName & " values ("
                    For iPos = 1 To colCount

                        ' Each value in Field starts with the five-character marker, so t1 is 1
                        ' while values remain. The search for t2 starts at 5 to find the next
                        ' marker. When there is none, t2 is set to just past the end.
                        t1 = InStr(Field(row - 1), "$^´@%")
                        If t1 = 0 Then Exit For
                        t2 = InStr(5, Field(row - 1), "$^´@%")
                        If t2 = 0 Then t2 = Len(Field(row - 1)) + 1

                        ' Takes the text between the two markers, then drops everything before the
                        ' next marker, so the next pass reads the following value.
                        tmpstr = Mid(Field(row - 1), t1 + 5, t2 - t1 - 5)
                        Field(row - 1) = Mid(Field(row - 1), t2)

                        strSQL = strSQL & tmpstr

                    Next iPos

                    ' Removes the trailing ", " of the last value and closes the values list.
                    strSQL = Mid(strSQL, 1, Len(strSQL) - 2) & ")"
                    Try
                        dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, conn)
                        dbCmd.ExecuteNonQuery()

                        dbCmd.Cancel()
                    Catch nDelimErr As Exception
                        ' A failed row insert closes the connection and returns False without a
                        ' message. Rows already inserted stay in the table.
                        conn.Close()
                        Txt2Mdb = False
                        Exit Function
                    End Try
                Next row
            End If

            conn.Close()
        Catch dbErr As Exception
            MessageBox.Show(dbErr.Message, "Error")
            Txt2Mdb = False
            Exit Function
        End Try

        ' Reached only when the table was created and every row was inserted.
        Txt2Mdb = True

    End Function

End Class
End Namespace
