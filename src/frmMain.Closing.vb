' When the form closes, this code saves the user's options, window layout, XSL styling, find
' history, database connection fields and XML tag templates with SaveSetting under the
' XMLConverter application name, then deletes temp files from the application folder. All values
' come from form-level fields that the rest of the form keeps current, and setting bClose skips
' the whole save. Decode is separate: it unpacks a drive size and serial number from HelpDoc and
' compares them with the real drive to decide whether the installation is authorized. A menu
' handler opens a code-entry form.
Namespace XMLConverter
Partial Public Class frmMain 
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region


    'ver 1.2 N1

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim PrevWindowState As Integer
        PrevWindowState = Me.WindowState

        ' With bClose set, nothing is saved and no temp files are deleted.
        If bClose = True Then Exit Sub
        Me.WindowState = 0
        ' Each Boolean option is stored as the string "1" or "0".
        SaveSetting("XMLConverter", "Options", "allowXSL", CStr(IIf(allowXSL = True, "1", "0")))
        SaveSetting("XMLConverter", "Options", "SetTransX", CStr(IIf(SetTransX = True, "1", "0")))

        SaveSetting("XMLConverter", "Options", "Scenario", CStr(IIf(Scenario = True, "1", "0")))
        SaveSetting("XMLConverter", "Options", "EncodeLow", CStr(IIf(EncodeLow = True, "1", "0")))
        SaveSetting("XMLConverter", "Options", "Delimited", CStr(IIf(Delimited = True, "1", "0")))
        SaveSetting("XMLConverter", "Options", "DelimitedChr", DelimitedChr)
        SaveSetting("XMLConverter", "Options", "EmptyTags", CStr(IIf(EmptyTags = True, "1", "0")))
        SaveSetting("XMLConverter", "Options", "RidDBtags", CStr(IIf(RidDBtags = True, "1", "0")))
        ' WritMeth and MappMeth are numeric and are stored as their CStr text.
        SaveSetting("XMLConverter", "Options", "WritMeth", CStr(WritMeth))
        SaveSetting("XMLConverter", "Options", "MappMeth", CStr(MappMeth))
        SaveSetting("XMLConverter", "Options", "allowHdr", CStr(IIf(allowHdr = True, "1", "0")))
        SaveSetting("XMLConverter", "Options", "FastXls", CStr(IIf(FastXls = True, "1", "0")))
        SaveSetting("XMLConverter", "Options", "UTF8", CStr(IIf(UTF8 = True, "1", "0")))
        SaveSetting("XMLConverter", "Options", "WordWdth", CStr(WordWdth))


        ' When one panel is collapsed, its width is reset to HiddenPnlWidth and the other panel
        ' gets the rest before the widths are saved. For example, with ToggleSourceTarget 1,
        ' Me.Width 1000 and HiddenPnlWidth 300, pnlLWidth is saved as 300 and pnlRWidth as 700.
        ' Any other value saves the widths as they are shown.
        If ToggleSourceTarget = 1 Then
            pnlLeft.Width = HiddenPnlWidth
            pnlRight.Width = Me.Width - HiddenPnlWidth
        ElseIf ToggleSourceTarget = 2 Then
            pnlRight.Width = HiddenPnlWidth
            pnlLeft.Width = Me.Width - HiddenPnlWidth
        End If


        SaveSetting("XMLConverter", "Positions", "frmHeight", CStr(Me.Height))
        SaveSetting("XMLConverter", "Positions", "frmWidth", CStr(Me.Width))
        SaveSetting("XMLConverter", "Positions", "pnlLHeight", CStr(pnlLeft.Height))
        SaveSetting("XMLConverter", "Positions", "pnlLWidth", CStr(pnlLeft.Width))
        SaveSetting("XMLConverter", "Positions", "pnlRWidth", CStr(pnlRight.Width))
        ' The state captured on entry is saved here, because Me.WindowState is always Normal by
        ' this point.
        SaveSetting("XMLConverter", "Positions", "WindState", CStr(PrevWindowState))
        SaveSetting("XMLConverter", "Positions", "WindTop", CStr(Me.Top))
        SaveSetting("XMLConverter", "Positions", "WindLeft", CStr(Me.Left))

        ' This mode flag is kept in the Positions section, not Options.
        SaveSetting("XMLConverter", "Positions", "XlsConvertMode", CStr(IIf(XlsConvertMode = True, "1", "0")))

        SaveSetting("XMLConverter", "XSLSetup", "EditFont", EditFont)
        SaveSetting("XMLConverter", "XSLSetup", "EditStyle", EditStyle)
        SaveSetting("XMLConverter", "XSLSetup", "EditSize", EditSize)

        SaveSetting("XMLConverter", "Find", "FindList", FindList)
        SaveSetting("XMLConverter", "Find", "FindReplaceList", FindReplaceList)

        SaveSetting("XMLConverter", "XSLSetup", "TitleFont", TitleFont)
        SaveSetting("XMLConverter", "XSLSetup", "TitleFClr", TitleFClr)
        SaveSetting("XMLConverter", "XSLSetup", "TitleBClr", TitleBClr)
        SaveSetting("XMLConverter", "XSLSetup", "TitleStyle", TitleStyle)
        SaveSetting("XMLConverter", "XSLSetup", "TitleSize", TitleSize)

        SaveSetting("XMLConverter", "XSLSetup", "OddFont", OddFont)
        SaveSetting("XMLConverter", "XSLSetup", "OddFClr", OddFClr)
        SaveSetting("XMLConverter", "XSLSetup", "OddBClr", OddBClr)
        SaveSetting("XMLConverter", "XSLSetup", "OddStyle", OddStyle)
        SaveSetting("XMLConverter", "XSLSetup", "OddSize", OddSize)

        SaveSetting("XMLConverter", "XSLSetup", "EvenFont", EvenFont)
        SaveSetting("XMLConverter", "XSLSetup", "EvenFClr", CStr(EvenFClr))
        SaveSetting("XMLConverter", "XSLSetup", "EvenBClr", CStr(EvenBClr))
        SaveSetting("XMLConverter", "XSLSetup", "EvenStyle", EvenStyle)
        SaveSetting("XMLConverter", "XSLSetup", "EvenSize", EvenSize)

        SaveSetting("XMLConverter", "XSLSetup", "BgClr", BgClr)
        SaveSetting("XMLConverter", "XSLSetup", "BorderClr", BorderClr)
        SaveSetting("XMLConverter", "XSLSetup", "BorderClrLgt", BorderClrLgt)
        SaveSetting("XMLConverter", "XSLSetup", "BorderClrDrk", BorderClrDrk)
        SaveSetting("XMLConverter", "XSLSetup", "BorderW", BorderW)
        SaveSetting("XMLConverter", "XSLSetup", "CellP", CellP)
        SaveSetting("XMLConverter", "XSLSetup", "CellS", CellS)


        ' This flag goes in the XSLSetup section with the styling values above.
        SaveSetting("XMLConverter", "XSLSetup", "bReplaceChrMnemCode", CStr(IIf(bReplaceChrMnemCode = True, "1", "0")))


        SaveSetting("XMLConverter", "ConnectDB", "dbType", CStr(dbType))
        SaveSetting("XMLConverter", "ConnectDB", "db_UserName", db_UserName)
        ' The password is never kept in the settings, where it would be plain text: it is typed again
        ' after a restart.
        SaveSetting("XMLConverter", "ConnectDB", "db_Password", "")
        SaveSetting("XMLConverter", "ConnectDB", "db_ConnStr", db_ConnStr)
        SaveSetting("XMLConverter", "ConnectDB", "db_InitCtlg", db_InitCtlg)
        ' Only this flag is saved here; the user name, connection string and catalog above are
        ' written whatever its value.
        SaveSetting("XMLConverter", "ConnectDB", "dbSaveInfo", CStr(IIf(dbSaveInfo = True, "1", "0")))

        ' The database, table, record and field tag pieces are saved one by one under XMLtags.
        SaveSetting("XMLConverter", "XMLtags", "tag1Database", tag1Database)
        SaveSetting("XMLConverter", "XMLtags", "tag2Database", tag2Database)
        SaveSetting("XMLConverter", "XMLtags", "tagEndDatabase", tagEndDatabase)
        SaveSetting("XMLConverter", "XMLtags", "tag1Table", tag1Table)
        SaveSetting("XMLConverter", "XMLtags", "tag2Table", tag2Table)
        SaveSetting("XMLConverter", "XMLtags", "tagEndTable", tagEndTable)
        SaveSetting("XMLConverter", "XMLtags", "tag1Record", tag1Record)
        SaveSetting("XMLConverter", "XMLtags", "tag2Record", tag2Record)
        SaveSetting("XMLConverter", "XMLtags", "tagEndRecord", tagEndRecord)
        SaveSetting("XMLConverter", "XMLtags", "tag1Field", tag1Field)
        SaveSetting("XMLConverter", "XMLtags", "tag2Field", tag2Field)
        SaveSetting("XMLConverter", "XMLtags", "tag3Field", tag3Field)
        SaveSetting("XMLConverter", "XMLtags", "tag4Field", tag4Field)
        SaveSetting("XMLConverter", "XMLtags", "tagEndField", tagEndField)

        Dim fName As String
DeleteTemp:



        ' AppPath is joined directly to the pattern, so it must already end with a path separator.
        fName = Dir(AppPath & "temp*.*")
        ' Each pass deletes one matching file and jumps back to call Dir with the pattern again,
        ' rather than Dir() with no pattern, because the folder has changed. The loop ends when no
        ' temp file is left.
        If fName <> "" Then
            Try
                Kill((AppPath & fName))
            Catch ex As System.Exception
                ' Leaving on the first failed delete matters: looping again would make Dir return
                ' the same file and loop forever. Any remaining temp files stay.
                Exit Sub
            End Try
            GoTo DeleteTemp
        Else
            Exit Sub
        End If


    End Sub

    Private Function Decode() As Boolean
        Dim fso As New Scripting.FileSystemObject()
        Dim i As Integer
        Dim Needle, ASC_hold, name_Drive, hdd_Serial, decodeLine As String
        ' Setting False first means every early Exit Function below reports the check as failed.
        Decode = False

        ' This late-bound object replaces the instance created on the line above.
        fso = CType(CreateObject("Scripting.FileSystemObject"), Scripting.FileSystemObject)

        'The Drive Needle is get from System Info  -  Drives 
        Try
            ' The drive letter is the character one code below HelpDoc's first character; for
            ' example, "D" would give drive "C". If no such drive exists, the message is shown and
            ' the function returns False.
            name_Drive = CType(fso.Drives(Chr(CInt(Asc(Mid(HelpDoc, 1, 1))) - 1).ToString), Scripting.Drive).DriveLetter
        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show("This software is not valid for your computer!" & vbLf & "Probably, you have changed configuration of your computer.", "XML Converter: NOT AUTHORIZED INSTALLATION!", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)

            Exit Function
        End Try

        ' The drive must be ready and, checked next, a fixed drive; otherwise a message is shown
        ' and the result is False.
        If fso.Drives(name_Drive).IsReady = False Then
            System.Windows.Forms.MessageBox.Show("Your system is not ready!", "XML Converter: NOT AUTHORIZED INSTALLATION!", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End If

        If fso.Drives(name_Drive).DriveType <> Scripting.DriveTypeConst.Fixed Then
            System.Windows.Forms.MessageBox.Show("Your system is not ready! There is not HARD drive!", "XML Converter: NOT AUTHORIZED INSTALLATION!", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End If
        '-------------------------------------------------------------------

        decodeLine = Mid(HelpDoc, 2)
        Needle = ""
        ' This reads the first part of the rest of HelpDoc, up to a character with code 100. Each
        ' letter A-Z or a-z is added as its decimal code, so "A" adds "65", and any other
        ' character is added as is. Code 100 is a lowercase letter, so it can only act as the
        ' separator here.
        While Len(decodeLine) > 0
            ASC_hold = Asc(Mid(decodeLine, 1, 1))
            decodeLine = Mid(decodeLine, 2)
            If ASC_hold = 100 Then
                Exit While
            End If

            If ((ASC_hold > 64) And (ASC_hold < 91)) Or ((ASC_hold > 96) And (ASC_hold < 123)) Then
                Needle = Needle & ASC_hold
            Else
                Needle = Needle & Chr(ASC_hold)
            End If
        End While

        ' The second part is read the same way, up to the next code 100 or the end of the string.
        hdd_Serial = ""
        While Len(decodeLine) > 0
            ASC_hold = Asc(Mid(decodeLine, 1, 1))
            decodeLine = Mid(decodeLine, 2)
            If ASC_hold = 100 Then
                Exit While
            End If

            If ((ASC_hold > 64) And (ASC_hold < 91)) Or ((ASC_hold > 96) And (ASC_hold < 123)) Then
                hdd_Serial = hdd_Serial & ASC_hold
            Else
                hdd_Serial = hdd_Serial & Chr(ASC_hold)
            End If
        End While

        ' The second part is stored reversed, so it is flipped back here; for example, "123"
        ' becomes "321".
        decodeLine = ""
        For i = 1 To Len(hdd_Serial)
            decodeLine = decodeLine & Mid(hdd_Serial, Len(hdd_Serial) - i + 1, 1)
        Next

        ' The result is True only when the first part, read as a Long, equals the drive's
        ' TotalSize and the reversed second part equals the absolute value of the drive's
        ' SerialNumber.
        Decode = CBool(CLng(Needle) = fso.Drives(name_Drive).TotalSize And (decodeLine = CStr(Math.Abs(fso.Drives(name_Drive).SerialNumber))))

    End Function

    ''' <summary>
    ''' Opens frmSecureCode without blocking, after setting its application name and form number.
    ''' </summary>
    Private Sub MenuItem15_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItem15.Click
        Dim frmCode As New frmSecureCode
        frmCode.curAppName = "XML Converter"
        frmCode.frmNumber = "48572"
        frmCode.Show()
    End Sub

End Class
End Namespace
