' Turns an Excel workbook into tables of a scratch Access database, with helpers for names and
' types. Xls2Mdb first reads every sheet into memory, then copies a template file over
' TEMP_XLS.mdb and opens it through Jet OLE DB. For each sheet it builds a CREATE TABLE and
' parameterized INSERTs. RightFieldName and CellColName supply its table and column names, so
' their output must stay valid Jet identifiers. SheetsList scans the raw bytes of an .xls file for
' sheet names into arrSheetsList, and XlsColDataType maps provider type names to integer codes;
' neither is called from Xls2Mdb.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace XMLConverter
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Matching is case-insensitive through UCase. Codes beyond the three listed: 0 long text, 4
	''' variant or unknown (also the default), 5 boolean, 6 byte or binary, 7 GUID, 8 time and
	''' timestamp, 9 for CY. For example "adInteger" becomes "ADINTEGER" and gives 3.
	''' </summary>
	Public Function XlsColDataType(ByVal ColType As String) As Integer
        'Funkcja zamiana typu kolumny z tekstu na Xls
        'Var.: ColType - Typ kolumny
        'Ret.:1-Tekst,2-Data,3-Liczba
		
        
        XlsColDataType = 4
        Select Case VB.UCase(ColType)
            Case Is = "WLONGVARCHAR", "LONGVARCHAR", "ADLONGVARCHAR", "ADLONGVARWCHAR"
                XlsColDataType = 0
            Case Is = "STRING", "CHAR", "WVARCHAR", "WSTR", "STR", "BSTR", _
                "ADBSTR", "ADCHAPTER", "ADCHAR", "ADVARWCHAR", "ADWCHAR", "ADVARCHAR"
                XlsColDataType = 1
            Case Is = "DATETIME", "DATE", "DBDATE", "ADDATE", "ADDBDATE"
                XlsColDataType = 2
            Case Is = "CY"
                XlsColDataType = 9
            Case Is = "I2", "I4", "I8", "NUMERIC", "R4", "R8", "DOUBLE", "SINGLE", "UI2", _
                "INT16", "INT32", "INT64", "UI4", "UI8", "DECIMAL", _
                "ADBIGINT", "ADCURRENCY", "ADDECIMAL", "ADDOUBLE", "ADINTEGER", "ADVARNUMERIC", _
                "ADSINGLE", "ADSMALLINT", "ADNUMERIC", "ADUNSIGNEDBIGINT", _
                "ADUNSIGNEDINT", "ADUNSIGNEDSMALLINT", "ADUNSIGNEDTINYINT", "ADTINYINT"
                XlsColDataType = 3
            Case Is = "EMPTY", "ERROR", "HCHAPTER", "IDISPATCH", "IUNKNOWN", "NULL", "PROPVARIANT", _
                "UDT", "VARIANT", "VARNUMERIC", "ADARRAY", "ADEMPTY", "ADIUNKNOWN", "ADIDISPATCH", _
                "ADPROPVARIANT", "ADUSERDEFINED", "ADVARIANT"
                XlsColDataType = 4
            Case Is = "BOOLEAN", "BOOL", "ADBOOLEAN"
                XlsColDataType = 5
            Case Is = "BYTE", "BYTES", "I1", "UI1", "ADBINARY", "ADLONGVARBINARY", "ADVARBINARY"
                XlsColDataType = 6
            Case Is = "GUID", "ADERROR", "ADGUID"
                XlsColDataType = 7
            Case Is = "DBTIME", "DBTIMESTAMP", "FILETIME", "ADDBTIME", "ADDBTIMESTAMP", "ADFILETIME"
                XlsColDataType = 8
            Case Else
                XlsColDataType = 4
        End Select
	End Function
	
    
	''' <summary>
	''' Converts a 1-based column number to sheet letters by splitting it into a leading digit and a
	''' base-26 remainder that runs 1..26 rather than 0..25. With at most two letters this covers 1
	''' to 702 ("ZZ").
	''' </summary>
	Public Function CellColName(ByVal ColNum As Integer) As String
        'Funkcja wyliczaj¹ca nazwê kolumny arkusza
        'Var.: ColNum - Nr kolumny
		
        Dim RemCol As Integer
        Dim DivresCol As Integer

        DivresCol = Int((ColNum - (ColNum Mod 26)) / 26)
        RemCol = ColNum Mod 26
        ' A zero remainder means the last letter is Z, so one is borrowed from the leading digit:
        ' 26 gives Div 1, Rem 0, then Rem 26, Div 0, so "Z"; 52 gives "AZ".
        If RemCol = 0 Then
            RemCol = 26
            DivresCol = DivresCol - 1
        End If
        ' For 28: Rem 2, Div 1, so "A" & "B" = "AB". A zero leading digit gives a single letter.
        CellColName = CStr(IIf(DivresCol = 0, "", Chr(64 + DivresCol)) + Chr(64 + RemCol))

	End Function
	
	
	''' <summary>
	''' Only ASCII letters and digits survive; $ # . and comma are dropped and any other character
	''' becomes an underscore, so "Net sales $" gives "Net_sales_". Blank input, or input made only
	''' of dropped characters, returns "", which Xls2Mdb replaces with column letters.
	''' </summary>
	Public Function RightFieldName(ByVal StrName As String) As String
        'Funkcja wycinaj¹ca niedopuszczalne znaki nazwy kolumny
        'Var.: StrName - Nazwa pola
        Dim N As Integer
        Dim intChar As Integer
        Dim strChar As String
        Dim StrResult As String

        StrResult = ""

        ' Each character maps to at most one, so capping here keeps the result within 63
        ' characters.
        StrName = Mid(Trim(StrName), 1, 63)
        For N = 1 To Len(StrName)
            strChar = Mid(StrName, N, 1)
            If (strChar = "$") Or (strChar = "#") Or (strChar = ".") Or (strChar = ",") Then
                strChar = ""
            Else
                intChar = Asc(strChar)
                If Not ((intChar >= 48 And intChar <= 57) Or (intChar >= 65 And intChar <= 90) Or (intChar >= 97 And intChar <= 122)) Then
                    strChar = "_"
                End If
            End If
            StrResult = StrResult & strChar
        Next N
        RightFieldName = Mid(StrResult, 1, 63)

	End Function
	
	
	''' <summary>
	''' Reads the whole file as one binary string and locates the sheet list by byte markers.
	''' Returns the number of names kept: 0 for non-xls files, when no marker is found, or after an
	''' error, which is shown in a message box.
	''' </summary>
	Public Function SheetsList() As Integer
        'Procedura odczytuj¹ca listê arkuszy w hierarchicznym pliku
        Dim fileStr As String
        Dim FileNo As Integer
        Dim k As Integer

        SheetsList = 0

        If fType <> TFILETYPE.xlsFile Then Exit Function

        Try
            Dim intSheetsCount As Integer = 0
            Dim Pos0 As Integer
            Dim fPos As Integer

            ' Builds a 20-character marker: Chr(11) and seven zeros, repeated twice, then four
            ' more bytes.
            Dim MaskSN As String = Chr(11)
            For k = 1 To 7
                MaskSN = MaskSN & Chr(0)
            Next k
            MaskSN = MaskSN & MaskSN & Chr(&H1E) & Chr(&H10) & Chr(0) & Chr(0)

            Dim band As Integer


            'Przygotuj tablicê na d³ugoœæ pliku
            fileStr = New String(" "c, FileLen(strPath))
            'Odczytaj plik do strumienia
            FileNo = FreeFile()
            FileOpen(FileNo, strPath, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
            FileGet(FileNo, fileStr)
            FileClose(FileNo)

            'Odczytaj pozycjê listy
            Pos0 = InStr(fileStr, MaskSN)

            'Jeœli za specyfikacj¹ arkuszy jest tekst druku, przesuñ na arkusze
            If Pos0 = 0 Then
                ' Falls back to the marker's last 12 characters. If the byte 8 places earlier is
                ' Chr(11), it steps back so Pos0 points where the full marker would start.
                Pos0 = InStr(fileStr, Mid(MaskSN, 9))
                If Pos0 > 0 Then
                    If Mid(fileStr, Pos0 - 8, 1) = Chr(11) Then Pos0 = Pos0 - 8
                End If
            End If

            If Pos0 > 0 Then
                'Odczyta³eœ pozycjê Specyfikacji Arkuszy
                MaskSN = Chr(&H0) & Chr(&HC) & Chr(&H10) & Chr(&H0) & Chr(&H0)
                ' fPos is relative to Pos0. So the block taken below starts at Pos0+21 and runs
                ' fPos-21 characters: from after the count byte up to the end pattern.
                fPos = InStr(Mid(fileStr, Pos0), MaskSN)
                If fPos > 0 Then
                    ' The byte right after the 20-character marker is read as the sheet count.
                    intSheetsCount = Asc(Mid(fileStr, Pos0 + 20, 1))
                    MaskSN = Mid(fileStr, Pos0 + 21, fPos - 21)

                    'Wyczyœæ mask# z nieistotnych znaków
                    For k = 1 To 64
                        ' Each run of a zero, a byte 1..64 and three zeros becomes a Chr(2)
                        ' separator, so names can be split below.
                        MaskSN = Replace(MaskSN, Chr(0) & Chr(k) & Chr(0) & Chr(0) & Chr(0), Chr(2))
                    Next k
                    ' Real spaces are parked as Chr(10) before zero bytes become spaces, so Trim
                    ' strips only filler; each name turns Chr(10) back into a space.
                    MaskSN = Trim(Replace(Replace(MaskSN, Chr(32), Chr(10)), Chr(0), Chr(32)))
                    ' Text from this summary marker on is cut off so it is not read as a sheet
                    ' name.
                    k = InStr(MaskSN, Chr(5) & " D o c u m e n t S u m m a r")
                    If k > 0 Then
                        MaskSN = Mid(MaskSN, 1, k - 1)
                    End If
                    ReDim arrSheetsList(intSheetsCount - 1)
                    k = 0
                    ' Each pass takes the text between one Chr(2) and the next, then cuts MaskSN
                    ' to start at that next separator; the last name runs to the end and ends the
                    ' loop. Names containing "Print_" are blanked and uncounted, and k stays put
                    ' so the slot is reused.
                    Do
                        band = InStr(MaskSN, Chr(2))
                        If band > 0 Then
                            'Wyci¹gnij nazwê arkusza
                            fPos = InStr(Mid(MaskSN, band + 1), Chr(2))
                            If fPos > 0 Then
                                arrSheetsList(k) = Replace(Trim(Mid(MaskSN, band + 1, fPos - 1)), Chr(10), Chr(32))
                                MaskSN = Mid(MaskSN, band + fPos)
                            Else
                                arrSheetsList(k) = Replace(Trim(Mid(MaskSN, band + 1)), Chr(10), Chr(32))
                                If InStr(arrSheetsList(k), "Print_") > 0 Then
                                    intSheetsCount = intSheetsCount - 1
                                    arrSheetsList(k) = ""
                                End If
                                Exit Do
                            End If
                        End If
                        If InStr(arrSheetsList(k), "Print_") > 0 Then
                            intSheetsCount = intSheetsCount - 1
                            arrSheetsList(k) = ""
                        Else
                            k = k + 1
                        End If
                    Loop
                End If
            End If
            SheetsList = intSheetsCount
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            SheetsList = 0
        End Try
    End Function
	
    
    '*****************************************************************************************
    ' Xls2Mdb: the detailed converting mode. Each sheet of the workbook becomes a table of a
    ' fresh TEMP_XLS.mdb whose columns are all text, so a column that mixes numbers, dates and
    ' text keeps every value. Column names come from the first row when allowHdr is on, else
    ' from the sheet's column letters. Returns False when the workbook cannot be read.
    '*****************************************************************************************
    Public Function Xls2Mdb() As Boolean
        Dim sheetNames As New ArrayList     'name of each sheet
        Dim sheetRows As New ArrayList      'rows of each sheet, each row an array of cell texts
        Dim rows As ArrayList
        Dim cells() As String
        Dim col_names() As String
        Dim col_types() As String
        Dim tblName As String
        Dim strSQL As String
        Dim colCount As Integer
        Dim i, k, n As Integer
        Dim xr As ExcelDataReader.IExcelDataReader
        Dim fs As System.IO.FileStream
        Dim dbCmd As System.Data.OleDb.OleDbCommand

        '-- read every sheet, every cell as text
        Try
            ' FileShare.ReadWrite lets the workbook be read while another program holds it open.
            fs = New System.IO.FileStream(strPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Try
                xr = ExcelDataReader.ExcelReaderFactory.CreateReader(fs)
                ' Do...Loop While stores the first sheet before NextResult moves on; sheetNames
                ' and sheetRows stay parallel by index.
                Do
                    rows = New ArrayList
                    Do While xr.Read()
                        ReDim cells(xr.FieldCount - 1)
                        For i = 0 To xr.FieldCount - 1
                            ' Every value is kept as text; cells whose text is empty are stored as
                            ' DBNull at insert time.
                            cells(i) = CStr(xr.GetValue(i))
                        Next i
                        rows.Add(cells)
                    Loop
                    sheetNames.Add(xr.Name)
                    sheetRows.Add(rows)
                Loop While xr.NextResult()
                xr.Close()
            Finally
                fs.Close()
            End Try
        Catch ex As Exception
            ' A read failure returns False without a message, unlike the database steps below.
            Return False
        End Try

        Try
            Refresh()
            prgrBarValue(20)

            'Copy empty DB to program loc
            If System.IO.File.Exists(AppPath & "TEMP_XLS.mdb") Then
                Try
                    Kill(AppPath & "TEMP_XLS.mdb")
                Catch File_Not_Found As Exception
                End Try
            End If

            ' AccessXML.dll serves as the empty database template that is copied to TEMP_XLS.mdb
            ' and then opened through Jet.
            Dim oSourceFile As New System.IO.FileInfo(AppPath & "AccessXML.dll")
            If Not oSourceFile.Exists Then
                MessageBox.Show("The 'AccessXML.dll' library does not exist!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            oSourceFile.CopyTo(AppPath & "TEMP_XLS.mdb", True)
        Catch mDBErr As Exception
            MessageBox.Show(mDBErr.Message, "Error")
            Return False
        End Try

        Dim conn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & AppPath & "TEMP_XLS.mdb")
        Try
            Refresh()
            prgrBarValue(30)
            conn.Open()
            Refresh()
            prgrBarValue(50)

            For n = 0 To sheetNames.Count - 1
                rows = sheetRows(n)
                colCount = 0
                ' The column count is taken from the first row's array.
                If rows.Count > 0 Then colCount = UBound(rows(0)) + 1
                '-- an empty sheet has no column to make a table of
                If colCount > 0 Then
                    ReDim col_names(colCount - 1)
                    ReDim col_types(colCount - 1)
                    For i = 0 To colCount - 1
                        ' Without a header col_names(i) is still Nothing, which VB compares equal
                        ' to "", so column letters are used.
                        If allowHdr Then col_names(i) = RightFieldName(rows(0)(i))
                        If col_names(i) = "" Then col_names(i) = CellColName(i + 1)
                        ' Each name is checked against earlier columns once: two "Qty" headers
                        ' give "Qty" and "Qty_B". The suffixed name is not checked again.
                        For k = 0 To i - 1
                            If col_names(k) = col_names(i) Then
                                col_names(i) = col_names(i) & "_" & CellColName(i + 1)
                                Exit For
                            End If
                        Next k
                        ' A column becomes Memo if any cell, the header row included, is longer
                        ' than 255 characters.
                        col_types(i) = "Text(255)"
                        For k = 0 To rows.Count - 1
                            If Len(rows(k)(i)) > 255 Then col_types(i) = "Memo"
                        Next k
                    Next i

                    tblName = RightFieldName(sheetNames(n))
                    strSQL = "Create table " & tblName & " ("
                    For i = 0 To colCount - 1
                        ' Builds, for example, "Create table Sheet1 (Name Text(255), Notes Memo)".
                        strSQL = strSQL & col_names(i) & " " & col_types(i) & IIf(i = colCount - 1, ")", ", ")
                    Next i
                    Try
                        dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, conn)
                        dbCmd.ExecuteNonQuery()      'Add table
                        dbCmd.Cancel()
                    Catch dadErr As System.Data.OleDb.OleDbException    'name-exists error
                        bOleDbException = True
                        tblName = tblName & "_"      'Second try creates a different table name
                        strSQL = "Create table " & tblName & " ("
                        For i = 0 To colCount - 1
                            strSQL = strSQL & col_names(i) & IIf(col_names(i).Length < 57, "_fielD_", "") & " " & col_types(i) & IIf(i = colCount - 1, ")", ", ")
                        Next i
                        dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, conn)
                        dbCmd.ExecuteNonQuery()
                        dbCmd.Cancel()
                    End Try

                    '-- the rows, the first one left out when it holds the column names
                    strSQL = "Insert into " & tblName & " values (?" & Replace(Space(colCount - 1), " ", ", ?") & ")"
                    ' When allowHdr is on, row 0 supplied the column names and is not inserted.
                    For k = IIf(allowHdr, 1, 0) To rows.Count - 1
                        cells = rows(k)
                        dbCmd = New System.Data.OleDb.OleDbCommand(strSQL, conn)
                        For i = 0 To colCount - 1
                            ' An empty text becomes DBNull, so the field is stored as null rather
                            ' than as an empty string.
                            dbCmd.Parameters.AddWithValue("@p" & i, IIf(cells(i) = "", DBNull.Value, cells(i)))
                        Next i
                        dbCmd.ExecuteNonQuery()
                        dbCmd.Cancel()
                    Next k
                End If
            Next n
            conn.Close()
        Catch dbErr As Exception
            ' The connection is closed on the error path too, so it is not left open on
            ' TEMP_XLS.mdb.
            conn.Close()
            MessageBox.Show(dbErr.Message, "Error")
            Return False
        End Try

        Return True
    End Function

End Class
End Namespace
