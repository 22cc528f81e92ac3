' Loads the program's persisted options, window layout, XSL styling, find lists, database
' connection details and XML tag strings from the per-user Visual Basic settings store into fields
' of frmMain. Every value follows one pattern: GetSetting reads the key, a missing value is
' replaced by a default that is written straight back with SaveSetting, and the result is
' converted and assigned, so after one call every key read here exists in the store. Flags become
' True only for the exact text "1", and counts and sizes go through CInt. The styling, find and
' connection keys fall back on whatever the matching field already holds, so those fields must be
' set before SetVariables runs. It also derives pnlsTop from two control heights, so the form's
' controls must exist first, and it seeds three schema strings that it saves but loads into no
' field.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Keys are handled one after another in a fixed order. A CInt failure on a corrupted numeric
	''' value throws and stops the method at that point, so every later field keeps whatever it held
	''' before the call. The method assigns no result, so callers use it only for its effects.
	''' </summary>
	Public Function SetVariables()

        Dim sKey As String

		'allowXSL variable
		'
		sKey = GetSetting("XMLConverter", "Options", "allowXSL")
		' GetSetting was given no default here, so a key that was never saved comes back as an
		' empty string; a value deliberately saved as empty is treated the same way and replaced.
		' Example on first run: nothing is stored, sKey becomes "1", "1" is written, and allowXSL
		' ends up True.
		If sKey = "" Then
			sKey = "1"
			SaveSetting("XMLConverter", "Options", "allowXSL", sKey)
        End If
        ' Only the exact string "1" gives True; "0", "true", "yes" or " 1" all give False, so
        ' whatever writes these flag keys must store "1" or "0".
        allowXSL = (sKey = "1")



        'SetTransX variable
		'
		sKey = GetSetting("XMLConverter", "Options", "SetTransX")
		If sKey = "" Then
			sKey = "1"
			SaveSetting("XMLConverter", "Options", "SetTransX", sKey)
        End If
        SetTransX = (sKey = "1")



        'Scenario variable
		'
		sKey = GetSetting("XMLConverter", "Options", "Scenario")
		If sKey = "" Then
			sKey = "0"
			SaveSetting("XMLConverter", "Options", "Scenario", sKey)
        End If

        ' Unlike allowXSL and SetTransX, this flag defaults to "0", so on first run Scenario is
        ' False.
        Scenario = (sKey = "1")

        'EncodeLow variable
        '
        sKey = GetSetting("XMLConverter", "Options", "EncodeLow")
        If sKey = "" Then
            sKey = "0"
            SaveSetting("XMLConverter", "Options", "EncodeLow", sKey)
        End If

        EncodeLow = (sKey = "1")

        'Delimited variable
        '
        sKey = GetSetting("XMLConverter", "Options", "Delimited")
        If sKey = "" Then
            sKey = "0"
            SaveSetting("XMLConverter", "Options", "Delimited", sKey)
        End If

        Delimited = (sKey = "1")

        'DelimitedChr variable
        '
        sKey = GetSetting("XMLConverter", "Options", "DelimitedChr")
        If sKey = "" Then
            ' The delimiter is kept as raw text rather than a flag. Because empty reads as
            ' missing, an empty delimiter cannot be kept: it comes back as ";" on the next load.
            sKey = ";"
            SaveSetting("XMLConverter", "Options", "DelimitedChr", sKey)
        End If

        DelimitedChr = sKey

        'EmptyTags variable
        '
        sKey = GetSetting("XMLConverter", "Options", "EmptyTags")
        If sKey = "" Then
            sKey = "0"
            SaveSetting("XMLConverter", "Options", "EmptyTags", sKey)
        End If

        EmptyTags = (sKey = "1")

        'WritMeth variable
        '
        sKey = GetSetting("XMLConverter", "Options", "WritMeth")
        If sKey = "" Then
            sKey = "1"
            SaveSetting("XMLConverter", "Options", "WritMeth", sKey)
        End If

        ' CInt parses the stored text, so "1" gives 1, while non-numeric text such as "abc" raises
        ' an exception that nothing here catches.
        WritMeth = CInt(sKey)

        'MappMeth variable
        '
        sKey = GetSetting("XMLConverter", "Options", "MappMeth")
        If sKey = "" Then
            sKey = "1"
            SaveSetting("XMLConverter", "Options", "MappMeth", sKey)
        End If

        MappMeth = CInt(sKey)

        'WordWdth variable
        '
        sKey = GetSetting("XMLConverter", "Options", "WordWdth")
        If sKey = "" Then
            sKey = "80"
            SaveSetting("XMLConverter", "Options", "WordWdth", sKey)
        End If

        WordWdth = CInt(sKey)


        'RidDBtags variable
        '
        sKey = GetSetting("XMLConverter", "Options", "RidDBtags")
        If sKey = "" Then
            sKey = "1"
            SaveSetting("XMLConverter", "Options", "RidDBtags", sKey)
        End If

        RidDBtags = (sKey = "1")


        '
        'Set up the pnlsTop...
        pnlsTop = lblSource.Height + pnlTop.Height

        'OpenFiltIn form parameter variables
        '
        sKey = GetSetting("XMLConverter", "Positions", "OpenFiltIn")
        ' pnlsTop, set just above, adds lblSource.Height and pnlTop.Height as they are at call
        ' time; with heights of 20 and 30 it becomes 50, and later resizing of those controls does
        ' not change it. OpenFiltIn is stored under Positions rather than Options.
        If sKey = "" Then
            sKey = "1"
            SaveSetting("XMLConverter", "Positions", "OpenFiltIn", sKey)
        End If

        OpenFiltIn = CInt(sKey)

        'Main form parameter variables
        'frmHeight
        sKey = GetSetting("XMLConverter", "Positions", "frmHeight")
        If sKey = "" Then
            ' The layout defaults form one set: 356 high and 624 wide for the form, 268 for
            ' pnlLHeight, and 310 and 303 for the two panel widths, which together give 613. Each
            ' key is stored separately, so a saved width can sit alongside a default height.
            sKey = "356"
            SaveSetting("XMLConverter", "Positions", "frmHeight", sKey)
        End If

        frmHeight = CInt(sKey)

        'frmWidth
        sKey = GetSetting("XMLConverter", "Positions", "frmWidth")
        If sKey = "" Then
            sKey = "624"
            SaveSetting("XMLConverter", "Positions", "frmWidth", sKey)
        End If

        frmWidth = CInt(sKey)

        'pnlLHeight
        sKey = GetSetting("XMLConverter", "Positions", "pnlLHeight")
        If sKey = "" Then
            sKey = "268"
            SaveSetting("XMLConverter", "Positions", "pnlLHeight", sKey)
        End If

        pnlLHeight = CInt(sKey)

        'pnlLWidth
        sKey = GetSetting("XMLConverter", "Positions", "pnlLWidth")
        If sKey = "" Then
            sKey = "310"
            SaveSetting("XMLConverter", "Positions", "pnlLWidth", sKey)
        End If

        pnlLWidth = CInt(sKey)

        'pnlRWidth
        sKey = GetSetting("XMLConverter", "Positions", "pnlRWidth")
        If sKey = "" Then
            sKey = "303"
            SaveSetting("XMLConverter", "Positions", "pnlRWidth", sKey)
        End If

        pnlRWidth = CInt(sKey)

        'WindState
        sKey = GetSetting("XMLConverter", "Positions", "WindState")
        If sKey = "" Then
            sKey = "0"
            SaveSetting("XMLConverter", "Positions", "WindState", sKey)
        End If

        WindState = CInt(sKey)

        'WindTop
        sKey = GetSetting("XMLConverter", "Positions", "WindTop")
        If sKey = "" Then
            ' WindTop and WindLeft both default to 80.
            sKey = "80"
            SaveSetting("XMLConverter", "Positions", "WindTop", sKey)
        End If

        WindTop = CInt(sKey)

        'WindLeft
        sKey = GetSetting("XMLConverter", "Positions", "WindLeft")
        If sKey = "" Then
            sKey = "80"
            SaveSetting("XMLConverter", "Positions", "WindLeft", sKey)
        End If

        WindLeft = CInt(sKey)

        'Excel conversion mode
        sKey = GetSetting("XMLConverter", "Positions", "XlsConvertMode")
        ' Although it is a conversion flag, XlsConvertMode is read from the Positions section, not
        ' Options, so code that saves it must use the same section or its change will not be seen
        ' here.
        If sKey = "" Then
            sKey = "1"
            SaveSetting("XMLConverter", "Positions", "XlsConvertMode", sKey)
        End If

        XlsConvertMode = (sKey = "1")

        'allowHdr variable
        '
        sKey = GetSetting("XMLConverter", "Options", "allowHdr")
        If sKey = "" Then
            sKey = "1"
            SaveSetting("XMLConverter", "Options", "allowHdr", sKey)
        End If

        allowHdr = (sKey = "1")
        'FastXls variable
        '
        sKey = GetSetting("XMLConverter", "Options", "FastXls")
        If sKey = "" Then
            sKey = "1"
            SaveSetting("XMLConverter", "Options", "FastXls", sKey)
        End If

        FastXls = (sKey = "1")

        'UTF8 variable
        '
        sKey = GetSetting("XMLConverter", "Options", "UTF8")
        If sKey = "" Then
            sKey = "1"
            SaveSetting("XMLConverter", "Options", "UTF8", sKey)
        End If

        UTF8 = (sKey = "1")

        'Editor's appearance
        '
        sKey = GetSetting("XMLConverter", "XSLSetup", "EditFont")
        If sKey = "" Then
            ' From here on most defaults are the field's current value rather than a literal, so
            ' on first run the preset value of EditFont is both kept and saved. If that preset is
            ' empty, an empty string is saved, the key keeps reading as missing, and the field
            ' keeps its preset on every load.
            sKey = EditFont
            SaveSetting("XMLConverter", "XSLSetup", "EditFont", sKey)
        End If

        EditFont = sKey

        ' Under Option Strict Off the text is converted implicitly to each field's declared type
        ' on assignment, so a stored value that does not fit that type raises an error at the
        ' assignment.
        sKey = GetSetting("XMLConverter", "XSLSetup", "EditStyle")
        If sKey = "" Then
            sKey = EditStyle
            SaveSetting("XMLConverter", "XSLSetup", "EditStyle", sKey)
        End If

        EditStyle = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "EditSize")
        If sKey = "" Then
            sKey = EditSize
            SaveSetting("XMLConverter", "XSLSetup", "EditSize", sKey)
        End If

        EditSize = sKey

        ' Each find list is stored whole as a single string value under the Find section; nothing
        ' here splits or checks it.
        sKey = GetSetting("XMLConverter", "Find", "FindList")
        If sKey = "" Then
            sKey = FindList
            SaveSetting("XMLConverter", "Find", "FindList", sKey)
        End If

        FindList = sKey

        sKey = GetSetting("XMLConverter", "Find", "FindReplaceList")
        If sKey = "" Then
            sKey = FindReplaceList
            SaveSetting("XMLConverter", "Find", "FindReplaceList", sKey)
        End If

        FindReplaceList = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "TitleFont")
        If sKey = "" Then
            sKey = TitleFont
            SaveSetting("XMLConverter", "XSLSetup", "TitleFont", sKey)
        End If

        TitleFont = sKey

        ' Colours are read and stored as text, exactly as saved, with no validation in this
        ' method.
        sKey = GetSetting("XMLConverter", "XSLSetup", "TitleFClr")
        If sKey = "" Then
            sKey = TitleFClr
            SaveSetting("XMLConverter", "XSLSetup", "TitleFClr", sKey)
        End If

        TitleFClr = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "TitleBClr")
        If sKey = "" Then
            sKey = TitleBClr
            SaveSetting("XMLConverter", "XSLSetup", "TitleBClr", sKey)
        End If

        TitleBClr = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "TitleStyle")
        If sKey = "" Then
            sKey = TitleStyle
            SaveSetting("XMLConverter", "XSLSetup", "TitleStyle", sKey)
        End If

        TitleStyle = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "TitleSize")
        If sKey = "" Then
            sKey = TitleSize
            SaveSetting("XMLConverter", "XSLSetup", "TitleSize", sKey)
        End If

        TitleSize = sKey

        'Flex: Odd Rows Apearance
        '
        sKey = GetSetting("XMLConverter", "XSLSetup", "OddFont")
        If sKey = "" Then
            sKey = OddFont
            SaveSetting("XMLConverter", "XSLSetup", "OddFont", sKey)
        End If

        OddFont = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "OddFClr")
        If sKey = "" Then
            sKey = OddFClr
            SaveSetting("XMLConverter", "XSLSetup", "OddFClr", sKey)
        End If

        OddFClr = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "OddBClr")
        If sKey = "" Then
            sKey = OddBClr
            SaveSetting("XMLConverter", "XSLSetup", "OddBClr", sKey)
        End If

        OddBClr = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "OddStyle")
        If sKey = "" Then
            sKey = OddStyle
            SaveSetting("XMLConverter", "XSLSetup", "OddStyle", sKey)
        End If

        OddStyle = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "OddSize")
        If sKey = "" Then
            sKey = OddSize
            SaveSetting("XMLConverter", "XSLSetup", "OddSize", sKey)
        End If

        OddSize = sKey

        'Flex: Even Rows Apearance
        '
        sKey = GetSetting("XMLConverter", "XSLSetup", "EvenFont")
        If sKey = "" Then
            sKey = EvenFont
            SaveSetting("XMLConverter", "XSLSetup", "EvenFont", sKey)
        End If

        EvenFont = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "EvenFClr")
        If sKey = "" Then
            sKey = EvenFClr
            SaveSetting("XMLConverter", "XSLSetup", "EvenFClr", sKey)
        End If

        EvenFClr = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "EvenBClr")
        If sKey = "" Then
            sKey = EvenBClr
            SaveSetting("XMLConverter", "XSLSetup", "EvenBClr", sKey)
        End If

        EvenBClr = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "EvenStyle")
        If sKey = "" Then
            sKey = EvenStyle
            SaveSetting("XMLConverter", "XSLSetup", "EvenStyle", sKey)
        End If

        EvenStyle = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "EvenSize")
        If sKey = "" Then
            sKey = EvenSize
            SaveSetting("XMLConverter", "XSLSetup", "EvenSize", sKey)
        End If

        EvenSize = sKey

        'Flex: Table's Apearance
        '
        sKey = GetSetting("XMLConverter", "XSLSetup", "BgClr")
        If sKey = "" Then
            sKey = BgClr
            SaveSetting("XMLConverter", "XSLSetup", "BgClr", sKey)
        End If

        BgClr = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "BorderClr")
        If sKey = "" Then
            sKey = BorderClr
            SaveSetting("XMLConverter", "XSLSetup", "BorderClr", sKey)
        End If

        BorderClr = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "BorderClrLgt")
        If sKey = "" Then
            sKey = BorderClrLgt
            SaveSetting("XMLConverter", "XSLSetup", "BorderClrLgt", sKey)
        End If

        BorderClrLgt = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "BorderClrDrk")
        If sKey = "" Then
            sKey = BorderClrDrk
            SaveSetting("XMLConverter", "XSLSetup", "BorderClrDrk", sKey)
        End If

        BorderClrDrk = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "BorderW")
        If sKey = "" Then
            sKey = BorderW
            SaveSetting("XMLConverter", "XSLSetup", "BorderW", sKey)
        End If

        BorderW = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "CellP")
        If sKey = "" Then
            sKey = CellP
            SaveSetting("XMLConverter", "XSLSetup", "CellP", sKey)
        End If

        CellP = sKey

        sKey = GetSetting("XMLConverter", "XSLSetup", "CellS")
        If sKey = "" Then
            sKey = CellS
            SaveSetting("XMLConverter", "XSLSetup", "CellS", sKey)
        End If

        CellS = sKey

        ' Unlike its neighbours in XSLSetup, this key has a literal default of "0" and is read as
        ' a flag, so it is False until "1" is saved.
        sKey = GetSetting("XMLConverter", "XSLSetup", "bReplaceChrMnemCode")
        If sKey = "" Then
            sKey = "0"
            SaveSetting("XMLConverter", "XSLSetup", "bReplaceChrMnemCode", sKey)
        End If

        bReplaceChrMnemCode = (sKey = "1")

        'dbType variable
        sKey = GetSetting("XMLConverter", "ConnectDB", "dbType")
        If sKey = "" Then
            sKey = "0"
            SaveSetting("XMLConverter", "ConnectDB", "dbType", sKey)
        End If

        ' dbType defaults to 0 and goes through CInt, so it is subject to the same conversion
        ' failure as the other numeric keys.
        dbType = CInt(sKey)

        'db_UserName variable
        sKey = GetSetting("XMLConverter", "ConnectDB", "db_UserName")
        ' The connection keys default to the fields' presets and are saved and reloaded like any
        ' other text key.
        If sKey = "" Then
            sKey = db_UserName
            SaveSetting("XMLConverter", "ConnectDB", "db_UserName", sKey)
        End If

        db_UserName = sKey

        'db_Password variable
        sKey = GetSetting("XMLConverter", "ConnectDB", "db_Password")
        If sKey = "" Then
            sKey = db_Password
            SaveSetting("XMLConverter", "ConnectDB", "db_Password", sKey)
        End If

        db_Password = sKey

        'db_ConnStr variable
        sKey = GetSetting("XMLConverter", "ConnectDB", "db_ConnStr")
        If sKey = "" Then
            sKey = db_ConnStr
            SaveSetting("XMLConverter", "ConnectDB", "db_ConnStr", sKey)
        End If

        db_ConnStr = sKey

        'db_InitCtlg variable
        sKey = GetSetting("XMLConverter", "ConnectDB", "db_InitCtlg")
        If sKey = "" Then
            sKey = db_InitCtlg
            SaveSetting("XMLConverter", "ConnectDB", "db_InitCtlg", sKey)
        End If

        db_InitCtlg = sKey

        'dbSaveInfo variable
        sKey = GetSetting("XMLConverter", "ConnectDB", "dbSaveInfo")
        If sKey = "" Then
            sKey = "0"
            SaveSetting("XMLConverter", "ConnectDB", "dbSaveInfo", sKey)
        End If

        ' dbSaveInfo is only loaded here; the db_ keys above are read whatever its value is.
        dbSaveInfo = (sKey = "1")

        'User specified tags and strings
        '
        sKey = GetSetting("XMLConverter", "XMLtags", "tag1Database", "qwe_(7&_25")
        ' GetSetting is given the marker text as its default, so a missing key returns the marker
        ' instead of an empty string. This lets a tag deliberately saved as empty stay empty,
        ' which the empty-string checks above cannot do; only a missing key, or one holding
        ' exactly the marker, falls back to the field's preset.
        If sKey = "qwe_(7&_25" Then
            sKey = tag1Database
            SaveSetting("XMLConverter", "XMLtags", "tag1Database", sKey)
        End If

        tag1Database = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tag2Database", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tag2Database
            SaveSetting("XMLConverter", "XMLtags", "tag2Database", sKey)
        End If

        tag2Database = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tagEndDatabase", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tagEndDatabase
            SaveSetting("XMLConverter", "XMLtags", "tagEndDatabase", sKey)
        End If

        tagEndDatabase = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tag1Table", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tag1Table
            SaveSetting("XMLConverter", "XMLtags", "tag1Table", sKey)
        End If

        tag1Table = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tag2Table", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tag2Table
            SaveSetting("XMLConverter", "XMLtags", "tag2Table", sKey)
        End If

        tag2Table = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tagEndTable", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tagEndTable
            SaveSetting("XMLConverter", "XMLtags", "tagEndTable", sKey)
        End If

        tagEndTable = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tag1Record", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tag1Record
            SaveSetting("XMLConverter", "XMLtags", "tag1Record", sKey)
        End If

        tag1Record = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tag2Record", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tag2Record
            SaveSetting("XMLConverter", "XMLtags", "tag2Record", sKey)
        End If

        tag2Record = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tagEndRecord", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tagEndRecord
            SaveSetting("XMLConverter", "XMLtags", "tagEndRecord", sKey)
        End If

        tagEndRecord = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tag1Field", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tag1Field
            SaveSetting("XMLConverter", "XMLtags", "tag1Field", sKey)
        End If

        tag1Field = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tag2Field", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tag2Field
            SaveSetting("XMLConverter", "XMLtags", "tag2Field", sKey)
        End If

        tag2Field = sKey

        ' tag3Field and tag4Field use different marker text, but each compares against the same
        ' text it passed as the default, so they behave exactly like the other tag keys.
        sKey = GetSetting("XMLConverter", "XMLtags", "tag3Field", "qwe_(7&_35")
        If sKey = "qwe_(7&_35" Then
            sKey = tag3Field
            SaveSetting("XMLConverter", "XMLtags", "tag3Field", sKey)
        End If

        tag3Field = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tag4Field", "qwe_(7&_45")
        If sKey = "qwe_(7&_45" Then
            sKey = tag4Field
            SaveSetting("XMLConverter", "XMLtags", "tag4Field", sKey)
        End If

        tag4Field = sKey

        sKey = GetSetting("XMLConverter", "XMLtags", "tagEndField", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            sKey = tagEndField
            SaveSetting("XMLConverter", "XMLtags", "tagEndField", sKey)
        End If

        tagEndField = sKey

        '
        'XML Schema definitions
        '

        sKey = GetSetting("XMLConverter", "XMLtagsSchemas", "Default Schema", "qwe_(7&_25")
        ' Schema entries are only seeded: a missing entry is built and saved, but sKey is copied
        ' into no field, and an existing entry is left untouched by this method. The text
        ' alternates literal pieces with Chr(1) through Chr(10), each used once in ascending
        ' order, with some markers next to each other and nothing between them.
        If sKey = "qwe_(7&_25" Then
            sKey = "database name=" & Chr(&H1) & "SourceDBName" & Chr(&H2) & "table name=" & _
            Chr(&H3) & "SourceTableName" & Chr(&H4) & Chr(&H5) & "SourceTableName" & Chr(&H6) & Chr(&H7) & "SourceColName" & _
            Chr(&H8) & Chr(&H9) & Chr(&HA)
            SaveSetting("XMLConverter", "XMLtagsSchemas", "Default Schema", sKey)
        End If

        sKey = GetSetting("XMLConverter", "XMLtagsSchemas", "Schema for Excel workbooks", "qwe_(7&_25")
        ' The Excel entry uses the same ten markers in the same places as the default schema, with
        ' "workbook name=" and "worksheet name=" in place of the database and table labels.
        If sKey = "qwe_(7&_25" Then
            sKey = "workbook name=" & Chr(&H1) & "SourceDBName" & Chr(&H2) & "worksheet name=" & _
            Chr(&H3) & "SourceTableName" & Chr(&H4) & Chr(&H5) & "SourceTableName" & Chr(&H6) & Chr(&H7) & "SourceColName" & _
            Chr(&H8) & Chr(&H9) & Chr(&HA)
            SaveSetting("XMLConverter", "XMLtagsSchemas", "Schema for Excel workbooks", sKey)
        End If

        sKey = GetSetting("XMLConverter", "XMLtagsSchemas", "TransX tags Schema", "qwe_(7&_25")
        If sKey = "qwe_(7&_25" Then
            ' The TransX entry keeps the same marker order but fills different gaps: "row" sits
            ' between Chr(4) and Chr(5), nothing between Chr(5) and Chr(6), and "col name="
            ' between Chr(6) and Chr(7).
            sKey = "database name=" & Chr(&H1) & "SourceDBName" & Chr(&H2) & "table name=" & _
            Chr(&H3) & "SourceTableName" & Chr(&H4) & "row" & Chr(&H5) & Chr(&H6) & "col name=" & Chr(&H7) & _
            "SourceColName" & Chr(&H8) & Chr(&H9) & Chr(&HA)
            SaveSetting("XMLConverter", "XMLtagsSchemas", "TransX tags Schema", sKey)
        End If


    End Function
End Class
End Namespace
