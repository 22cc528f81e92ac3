' Lets the user choose the opening tag text for four nested XML levels (database, table, record,
' field), previews the resulting skeleton, and writes the choices into shared tag variables
' declared outside this form. Each level has a first box for a tag name, optionally ending in an
' attribute such as "name=", and a second box for a source placeholder; the two texts are joined
' to make the opening tag. Saved schemas are read from application settings into arSchTags. Each
' one is a ten-part string packed by GetSchemaString and unpacked by
' cbxSchema_SelectedIndexChanged in the same order. btnRefresh_Click rebuilds the preview using
' the closing names from tagEnds, and btnOk_Click validates the boxes, stores the values and
' closing-tag forms, and offers to save a new schema.
Namespace XMLConverter
Public Class frmTagSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Four spaces of indentation for each nesting level in the preview text.
    ''' </summary>
    Private sTab As String = New String(Chr(32), 4)
    ''' <summary>
    ''' Stays False while the load handler fills and selects cbxSchema, so that selection does not
    ''' unpack a schema over the current tag values.
    ''' </summary>
    Private bCbxSchema As Boolean = False
    ''' <summary>
    ''' Closing-tag names computed by tagEnds: the joined box text cut at its first space, so
    ''' attributes are dropped.
    ''' </summary>
    Private sDatabase As String
    Private sTable As String
    Private sRecord As String
    Private sField As String
    ''' <summary>
    ''' Rows of saved schemas: column 0 is the schema name shown in cbxSchema, column 1 is the
    ''' packed string from GetSchemaString. Nothing when no schema has been saved.
    ''' </summary>
    Private arSchTags As String(,)

    Private Sub frmTagSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim nCbxSchema As Integer = -1
        ' Packed form of the current tag values, compared with each saved schema to preselect the
        ' one that matches exactly.
        Dim sCurSchema As String = GetSchemaString()

        chbRidDBtags.Checked = RidDBtags
        FillTagBoxes()
        Try
            ' GetAllSettings returns Nothing when no schema was ever saved. LBound then throws,
            ' the Catch ends the update, and arSchTags stays Nothing, which btnOk_Click checks.
            arSchTags = GetAllSettings("XMLConverter", "XMLtagsSchemas")
            cbxSchema.BeginUpdate()
            For i = LBound(arSchTags, 1) To UBound(arSchTags, 1)
                cbxSchema.Items.Add(arSchTags(i, 0))
                If arSchTags(i, 1) = sCurSchema Then
                    nCbxSchema = i
                End If
            Next
            ' No saved schema matches, so a blank entry is added and selected. After the loop i is
            ' UBound + 1, which is that blank item's index when rows start at 0. For example,
            ' saved rows 0 to 2 leave i = 3.
            If nCbxSchema = -1 Then
                cbxSchema.Items.Add("")
                nCbxSchema = i
            End If
            cbxSchema.EndUpdate()
            ' bCbxSchema is still False, so this selection does not fire the unpacking code.
            cbxSchema.SelectedIndex = nCbxSchema
        Catch ex As Exception
            cbxSchema.EndUpdate()
        End Try

        ' Schema selection only takes effect from here on, after the initial preview is drawn from
        ' the current values.
        bCbxSchema = True
        btnRefresh.PerformClick()

    End Sub

    ''' <summary>
    ''' Rebuilds every combo box's preset choices, then selects the entries matching the current tag
    ''' variables. A first-column value that is not a preset is inserted at index 0 so it can still
    ''' be selected. Second-column boxes get no such insertion, so an unknown value gives index -1
    ''' and no selection.
    ''' </summary>
    Private Sub FillTagBoxes()
        cbxDatabase1.Text = ""
        'fill the Database1 combobox contents for selection
        cbxDatabase1.Items.Clear()
        cbxDatabase1.BeginUpdate()
        cbxDatabase1.Items.Add("database")
        cbxDatabase1.Items.Add("database name=")
        cbxDatabase1.Items.Add("")
        cbxDatabase1.EndUpdate()
        'add a custom value into Database1 combobox if needed
        If cbxDatabase1.Items.IndexOf(tag1Database) < 0 And tag1Database <> "" Then
            cbxDatabase1.BeginUpdate()
            cbxDatabase1.Items.Insert(0, tag1Database)
            cbxDatabase1.EndUpdate()
        End If

        cbxDatabase2.Text = ""
        'fill the Database2 combobox contents for selection
        cbxDatabase2.Items.Clear()
        cbxDatabase2.BeginUpdate()
        cbxDatabase2.Items.Add("SourceDBName")
        cbxDatabase2.Items.Add("")
        cbxDatabase2.EndUpdate()

        cbxTable1.Text = ""
        'fill the Table1 combobox contents for selection
        cbxTable1.Items.Clear()
        cbxTable1.BeginUpdate()
        cbxTable1.Items.Add("table")
        cbxTable1.Items.Add("table name=")
        cbxTable1.Items.Add("table number=")
        cbxTable1.Items.Add("")
        cbxTable1.EndUpdate()
        'add a custom value into Table1 combobox if needed
        If cbxTable1.Items.IndexOf(tag1Table) < 0 And tag1Table <> "" Then
            cbxTable1.BeginUpdate()
            cbxTable1.Items.Insert(0, tag1Table)
            cbxTable1.EndUpdate()
        End If

        cbxTable2.Text = ""
        'fill the Table2 combobox contents for selection
        cbxTable2.Items.Clear()
        cbxTable2.BeginUpdate()
        cbxTable2.Items.Add("SourceTableName")
        cbxTable2.Items.Add("SourceTableNumber")
        cbxTable2.Items.Add("")
        cbxTable2.EndUpdate()

        cbxRecord1.Text = ""
        'fill the Record1 combobox contents for selection
        cbxRecord1.Items.Clear()
        cbxRecord1.BeginUpdate()
        cbxRecord1.Items.Add("row")
        cbxRecord1.Items.Add("record")
        cbxRecord1.Items.Add("record number=")
        cbxRecord1.Items.Add("")
        cbxRecord1.EndUpdate()
        'add a custom value into Record1 combobox if needed
        If cbxRecord1.Items.IndexOf(tag1Record) < 0 And tag1Record <> "" Then
            cbxRecord1.BeginUpdate()
            cbxRecord1.Items.Insert(0, tag1Record)
            cbxRecord1.EndUpdate()
        End If

        cbxRecord2.Text = ""
        'fill the Record2 combobox contents for selection
        cbxRecord2.Items.Clear()
        cbxRecord2.BeginUpdate()
        cbxRecord2.Items.Add("SourceTableName")
        cbxRecord2.Items.Add("SourceRecordNumber")
        cbxRecord2.Items.Add("")
        cbxRecord2.EndUpdate()

        cbxField1.Text = ""
        'fill the Field1 combobox contents for selection
        cbxField1.Items.Clear()
        cbxField1.BeginUpdate()
        cbxField1.Items.Add("col")
        cbxField1.Items.Add("column")
        cbxField1.Items.Add("field")
        cbxField1.Items.Add("col name=")
        cbxField1.Items.Add("col number=")
        cbxField1.Items.Add("")
        cbxField1.EndUpdate()
        'add a custom value into Field1 combobox if needed
        If cbxField1.Items.IndexOf(tag1Field) < 0 And tag1Field <> "" Then
            cbxField1.BeginUpdate()
            cbxField1.Items.Insert(0, tag1Field)
            cbxField1.EndUpdate()
        End If

        cbxField2.Text = ""
        'fill the Field2 combobox contents for selection
        cbxField2.Items.Clear()
        cbxField2.BeginUpdate()
        cbxField2.Items.Add("SourceColName")
        cbxField2.Items.Add("SourceColNumber")
        cbxField2.Items.Add("")
        cbxField2.EndUpdate()

        cbxField3.Text = ""
        'fill the Field3 combobox contents for selection
        cbxField3.Items.Clear()
        cbxField3.BeginUpdate()
        cbxField3.Items.Add("DataType=")
        cbxField3.Items.Add("type=")
        cbxField3.Items.Add("")
        cbxField3.EndUpdate()
        'add a custom value into Field3 combobox if needed
        If cbxField3.Items.IndexOf(tag3Field) < 0 And tag3Field <> "" Then
            cbxField3.BeginUpdate()
            cbxField3.Items.Insert(0, tag3Field)
            cbxField3.EndUpdate()
        End If

        cbxField4.Text = ""
        'fill the Field4 combobox contents for selection
        cbxField4.Items.Clear()
        cbxField4.BeginUpdate()
        cbxField4.Items.Add("ColumnDataType")
        cbxField4.Items.Add("")
        cbxField4.EndUpdate()

        'adjust the ComboBoxes values
        cbxDatabase1.SelectedIndex = cbxDatabase1.Items.IndexOf(tag1Database)
        cbxDatabase2.SelectedIndex = cbxDatabase2.FindStringExact(tag2Database)

        cbxTable1.SelectedIndex = cbxTable1.Items.IndexOf(tag1Table)
        cbxTable2.SelectedIndex = cbxTable2.FindStringExact(tag2Table)

        cbxRecord1.SelectedIndex = cbxRecord1.Items.IndexOf(tag1Record)
        cbxRecord2.SelectedIndex = cbxRecord2.FindStringExact(tag2Record)

        cbxField1.SelectedIndex = cbxField1.Items.IndexOf(tag1Field)
        cbxField2.SelectedIndex = cbxField2.FindStringExact(tag2Field)
        cbxField3.SelectedIndex = cbxField3.Items.IndexOf(tag3Field)
        cbxField4.SelectedIndex = cbxField4.FindStringExact(tag4Field)

    End Sub

    'Database button clicked
    Private Sub btnDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatabase.Click
        ' Preset for a named database element; the preview becomes <database name=SourceDBName>.
        cbxDatabase1.SelectedIndex = cbxDatabase1.FindStringExact("database name=")
        ' Index 0 is "SourceDBName", the first item FillTagBoxes adds.
        cbxDatabase2.SelectedIndex = 0
        btnRefresh.PerformClick()
    End Sub

    'Table button clicked
    Private Sub btnTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTable.Click
        cbxTable1.SelectedIndex = cbxTable1.FindStringExact("table name=")
        cbxTable2.SelectedIndex = 0
        btnRefresh.PerformClick()
    End Sub

    'Record button clicked
    Private Sub btnRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecord.Click
        ' Empty first box plus index 0 ("SourceTableName") makes the placeholder itself the record
        ' element name.
        cbxRecord1.SelectedIndex = cbxRecord1.FindStringExact("")
        cbxRecord2.SelectedIndex = 0
        btnRefresh.PerformClick()
    End Sub

    Private Sub btnField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnField.Click
        ' Field3 and Field4 are cleared too, so the field tag gets no type attribute.
        cbxField1.SelectedIndex = cbxField1.FindStringExact("")
        cbxField2.SelectedIndex = 0
        cbxField3.SelectedIndex = cbxField3.FindStringExact("")
        cbxField4.SelectedIndex = cbxField4.FindStringExact("")
        btnRefresh.PerformClick()
    End Sub

    'Refresh button pressed
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' tagEnds must run first so the closing tags match the boxes as they are now, not as of
        ' the last refresh.
        tagEnds()
        rtbx.Text = "<" & Trim(cbxDatabase1.Text & cbxDatabase2.Text) & ">" & vbLf & sTab
        rtbx.Text &= "<" & Trim(cbxTable1.Text & cbxTable2.Text) & ">" & vbLf & sTab & sTab
        rtbx.Text &= "<" & Trim(cbxRecord1.Text & cbxRecord2.Text) & ">" & vbLf & sTab & sTab & sTab
        ' The type attribute is appended with a leading space only when Field3 plus Field4 is not
        ' blank. For example, "col name=" + "SourceColName" with "type=" + "ColumnDataType" gives
        ' <col name=SourceColName type=ColumnDataType>, closed by </col>.
        rtbx.Text &= "<" & Trim(cbxField1.Text & cbxField2.Text) & IIf(Trim(cbxField3.Text & cbxField4.Text) = "", "", " " & Trim(cbxField3.Text & cbxField4.Text)) & ">" & vbLf & sTab & sTab & sTab
        rtbx.Text &= "</" & sField & ">" & vbLf & sTab & sTab
        rtbx.Text &= "</" & sRecord & ">" & vbLf & sTab
        rtbx.Text &= "</" & sTable & ">" & vbLf
        rtbx.Text &= "</" & sDatabase & ">"

    End Sub

    'prepare tags end values
    Private Sub tagEnds()
        ' Each closing name is the trimmed joined text up to its first space. For example, "table
        ' name=SourceTableName" gives "table", while "SourceTableName" has no space and is kept
        ' whole.
        Dim nTmp As Integer

        sDatabase = Trim(cbxDatabase1.Text & cbxDatabase2.Text)
        sTable = Trim(cbxTable1.Text & cbxTable2.Text)
        sRecord = Trim(cbxRecord1.Text & cbxRecord2.Text)
        sField = Trim(cbxField1.Text & cbxField2.Text)

        'remove possible tags attributes
        If sDatabase <> "" Then
            nTmp = InStr(Trim(sDatabase), " ")
            If nTmp > 0 Then sDatabase = Trim(Mid(Trim(sDatabase), 1, nTmp - 1))
        End If
        If sTable <> "" Then
            nTmp = InStr(Trim(sTable), " ")
            If nTmp > 0 Then sTable = Trim(Mid(Trim(sTable), 1, nTmp - 1))
        End If
        If sRecord <> "" Then
            nTmp = InStr(Trim(sRecord), " ")
            If nTmp > 0 Then sRecord = Trim(Mid(Trim(sRecord), 1, nTmp - 1))
        End If
        If sField <> "" Then
            nTmp = InStr(Trim(sField), " ")
            If nTmp > 0 Then sField = Trim(Mid(Trim(sField), 1, nTmp - 1))
        End If
    End Sub

    'OK. Close the window and save the settings
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim nTmp As Integer
        Dim i As Integer, nRetV As Integer
        Dim sRes As String, sSchema As String, nCbxSchema As Integer

        'control the correctness of the tags syntax

        'default values protection
        If cbxDatabase1.Text = "" And cbxDatabase2.Text = "" Then
            MessageBox.Show("Database setting boxes cannot be empty both!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxDatabase1.Select()
            Exit Sub
        End If
        If cbxTable1.Text = "" And cbxTable2.Text = "" Then
            MessageBox.Show("Table setting boxes cannot be empty both!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxTable1.Select()
            Exit Sub
        End If
        If cbxRecord1.Text = "" And cbxRecord2.Text = "" Then
            MessageBox.Show("Record setting boxes cannot be empty both!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxRecord1.Select()
            Exit Sub
        End If
        If cbxField1.Text = "" And cbxField2.Text = "" Then
            MessageBox.Show("Field setting boxes cannot be empty both!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxField1.Select()
            Exit Sub
        End If
        ' A first box containing a space must end in "=" or a double quote (the set searched by
        ' InStr), so that the placeholder is appended as an attribute value. For example,
        ' "database name" fails and gets "=" appended, so pressing OK again accepts "database
        ' name=".
        If InStr(Trim(cbxDatabase1.Text), " ") > 0 And InStr("=""", Microsoft.VisualBasic.Right(Trim(cbxDatabase1.Text), 1)) = 0 Then
            MessageBox.Show("Syntax error in Database Tag definition!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxDatabase1.Text &= "="
            cbxDatabase1.Select()
            Exit Sub
        End If
        If InStr(Trim(cbxTable1.Text), " ") > 0 And InStr("=""", Microsoft.VisualBasic.Right(Trim(cbxTable1.Text), 1)) = 0 Then
            MessageBox.Show("Syntax error in Table Tag definition!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxTable1.Text &= "="
            cbxTable1.Select()
            Exit Sub
        End If
        If InStr(Trim(cbxRecord1.Text), " ") > 0 And InStr("=""", Microsoft.VisualBasic.Right(Trim(cbxRecord1.Text), 1)) = 0 Then
            MessageBox.Show("Syntax error in Record Tag definition!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxRecord1.Text &= "="
            cbxRecord1.Select()
            Exit Sub
        End If
        If InStr(Trim(cbxField1.Text), " ") > 0 And InStr("=""", Microsoft.VisualBasic.Right(Trim(cbxField1.Text), 1)) = 0 Then
            MessageBox.Show("Syntax error in Field Tag definition!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxField1.Text &= "="
            cbxField1.Select()
            Exit Sub
        End If
        ' And binds tighter than Or, so this check runs when Field3 is non-blank, or when Field3
        ' is blank but Field4 is set. It then requires Field3 to have no space and to end in "=".
        ' A Field4 without a Field3 therefore always fails, while "type=" passes and "data type="
        ' fails.
        If (Trim(cbxField3.Text) = "" And Trim(cbxField4.Text) <> "" Or Trim(cbxField3.Text) <> "") And _
            (InStr(Trim(cbxField3.Text), " ") > 0 Or Microsoft.VisualBasic.Right(Trim(cbxField3.Text), 1) <> "=") Then
            MessageBox.Show("Syntax error in Field Tag definition!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxField3.Select()
            Exit Sub
        End If

        'save the values into global variables
        tag1Database = cbxDatabase1.Text
        tag2Database = cbxDatabase2.Text

        tag1Table = cbxTable1.Text
        tag2Table = cbxTable2.Text

        tag1Record = cbxRecord1.Text
        tag2Record = cbxRecord2.Text

        tag1Field = cbxField1.Text
        tag2Field = cbxField2.Text
        tag3Field = cbxField3.Text
        tag4Field = cbxField4.Text

        'save the tags end values into global variables
        tagEnds()
        tagEndDatabase = sDatabase
        ' When the placeholder appears in the closing name, the text before it is kept and the
        ' placeholder is wrapped in "|" marks. For example, Record1 "" with Record2
        ' "SourceTableName" gives "|SourceTableName|", while "database name=" plus "SourceDBName"
        ' closes as "database" and is left unchanged.
        If Trim(cbxDatabase2.Text) <> "" And InStr(sDatabase, cbxDatabase2.Text) > 0 Then
            nTmp = InStr(sDatabase, cbxDatabase2.Text)
            tagEndDatabase = Mid(sDatabase, 1, nTmp - 1) & "|" & Trim(cbxDatabase2.Text) & "|"
        End If

        tagEndTable = sTable
        If Trim(cbxTable2.Text) <> "" And InStr(sTable, cbxTable2.Text) > 0 Then
            nTmp = InStr(sTable, cbxTable2.Text)
            tagEndTable = Mid(sTable, 1, nTmp - 1) & "|" & Trim(cbxTable2.Text) & "|"
        End If

        tagEndRecord = sRecord
        If Trim(cbxRecord2.Text) <> "" And InStr(sRecord, cbxRecord2.Text) > 0 Then
            nTmp = InStr(sRecord, cbxRecord2.Text)
            tagEndRecord = Mid(sRecord, 1, nTmp - 1) & "|" & Trim(cbxRecord2.Text) & "|"
        End If

        tagEndField = sField
        If Trim(cbxField2.Text) <> "" And InStr(sField, cbxField2.Text) > 0 Then
            nTmp = InStr(sField, cbxField2.Text)
            tagEndField = Mid(sField, 1, nTmp - 1) & "|" & Trim(cbxField2.Text) & "|"
        End If

        RidDBtags = chbRidDBtags.Checked

        ' Saved schemas are matched by their packed contents, not by name, so identical settings
        ' are not offered for saving again.
        sSchema = GetSchemaString()
        nCbxSchema = -1
        If Not arSchTags Is Nothing Then
            For i = LBound(arSchTags, 1) To UBound(arSchTags, 1)
                If arSchTags(i, 1) = sSchema Then
                    nCbxSchema = i
                    Exit For
                End If
            Next
        End If
        If nCbxSchema = -1 Then
            ' The DialogResult is converted to Integer and then compared with the DialogResult
            ' members in each Case.
            nRetV = CInt(MessageBox.Show("Would you like to save the new XML Tags Schema?!", "XML Converter", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
            Select Case nRetV
                Case DialogResult.Yes
                    'Ask save name
                    sRes = InputBox("Please enter a Name of the new XML Tags Setup Schema:", "Save the new XML Tags Schema", "New XML Tags Schema")
                    ' An empty name, which InputBox also returns when its own Cancel is pressed,
                    ' leaves the form open without saving.
                    If sRes = "" Then Exit Sub
                    ' Stored in the same settings section that the load handler reads, so the
                    ' schema is listed the next time this form opens.
                    SaveSetting("XMLConverter", "XMLtagsSchemas", sRes, sSchema)
                Case DialogResult.No
                ' No means close without saving; Cancel keeps the form open.
                Case DialogResult.Cancel
                    Exit Sub
            End Select
        End If

        Me.Close()

    End Sub

    'Cancel
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        'the help Htm file use
        Process.Start("file:///" & AppPath & "XMLConverterDoc.htm")
    End Sub

    ''' <summary>
    ''' Packs the ten shared tag values in a fixed order, each followed by its own terminator Chr(1)
    ''' to Chr(10). The unpacking in cbxSchema_SelectedIndexChanged depends on this exact order. For
    ''' example, tag1Database "database" with tag2Database "SourceDBName" begins "database" &amp;
    ''' Chr(1) &amp; "SourceDBName" &amp; Chr(2).
    ''' </summary>
    Private Function GetSchemaString() As String

        GetSchemaString = tag1Database & Chr(1) & tag2Database & Chr(2) & _
                          tag1Table & Chr(3) & tag2Table & Chr(4) & _
                          tag1Record & Chr(5) & tag2Record & Chr(6) & _
                          tag1Field & Chr(7) & tag2Field & Chr(8) & _
                          tag3Field & Chr(9) & tag4Field & Chr(10)

    End Function

    ''' <summary>
    ''' Unpacks the selected saved schema straight into the shared tag variables, so the choice
    ''' takes effect even if the form is later cancelled.
    ''' </summary>
    Private Sub cbxSchema_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSchema.SelectedIndexChanged
        Dim nFrom As Integer
        Dim nTo As Integer
        Dim sSchema As String

        If bCbxSchema Then
            ' The blank entry added on load has no row. Setting index 0 fires this handler again
            ' to load row 0, and the outer call then repeats the same work.
            If cbxSchema.SelectedIndex > UBound(arSchTags, 1) Then
                cbxSchema.SelectedIndex = 0
            End If
            sSchema = arSchTags(cbxSchema.SelectedIndex, 1)
            ' Each value runs from just after the previous terminator up to its own one. For
            ' example, "db" & Chr(1) & "X" & Chr(2) gives nTo = 3 and Mid(s, 1, 2) = "db", then
            ' nFrom = 4, nTo = 5 and Mid(s, 4, 1) = "X".
            nTo = InStr(sSchema, Chr(1))
            nFrom = 1
            tag1Database = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(2))
            tag2Database = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(3))
            tag1Table = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(4))
            tag2Table = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(5))
            tag1Record = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(6))
            tag2Record = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(7))
            tag1Field = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(8))
            tag2Field = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(9))
            tag3Field = Mid(sSchema, nFrom, nTo - nFrom)
            nFrom = nTo + 1
            nTo = InStr(sSchema, Chr(10))
            tag4Field = Mid(sSchema, nFrom, nTo - nFrom)

            ' Rebuilds the boxes from the newly loaded values, inserting any custom first-column
            ' text, then redraws the preview.
            FillTagBoxes()
            btnRefresh.PerformClick()
        End If
    End Sub
End Class
End Namespace
