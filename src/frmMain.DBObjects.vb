' Lets the user create, alter and drop database objects that are listed in the target tree
' tvwData, and handles the button that collapses the source pane. CreateView adds a placeholder
' view node and opens the script editor; btnScript_Click then runs the edited script and records
' it as the saved text. The link between the two is a view number, kept in the node tag ("ViewN"),
' in lblScript.Tag and as the index into arrViewText, so CreateView must run before
' btnScript_Click can find its node. DeleteDBObject and CreateTable act on the same tree
' categories and on dbType. Each of the three methods that run SQL reopens the shared dsConn from
' strConn before its statement.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Namespace XMLConverter
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region "Creates a new view"
    ''' <summary>
    ''' Gets a name from the frmNewView dialog and adds an unsaved view node to the target tree. It
    ''' gives that node the next view number, then opens the script editor with a starting statement
    ''' for the current database type. No SQL runs here; the view exists only after btnScript_Click
    ''' succeeds.
    ''' </summary>
    Private Sub CreateView()

        Dim frmView As New frmNewView
        Dim iNewViewNode As Integer
        Dim newNode As TreeNode
        Dim iDBNode As Integer
        Dim iViewNo As Integer
        Dim viewNode As TreeNode

        'Displays the dialog to create a new view
        frmView.ShowDialog()
        frmView.Dispose()

        If frmView.frmReturn = True Then

            ' An empty name ends here. Otherwise the name gets an "A" prefix if it starts with a
            ' digit or underscore, and it is upper-cased for Oracle. For example, "9sales" becomes
            ' "A9SALES" on Oracle and "A9sales" on the other types.
            If frmView.NewViewName = String.Empty Then

                Exit Sub

            Else
                'Child to the NewView Form - 
                'Where dbType = 0 is an Oracle database (Upper case Table name)
                'Where dbType = 1 is a MS SQL database 
                'Where dbType = 2 is a MySQL database

                frmView.NewViewName = _
                IIf(InStr("0123456789_", Mid(frmView.NewViewName, 1, 1)) <> 0, "A", "") & _
                IIf((dbType = DatabaseType.Oracle), UCase(frmView.NewViewName), frmView.NewViewName)

                'Finds out the number of view objects in the target TreeView
                For Each newNode In tvwData.Nodes.Item(0).Nodes

                    ' Only the four object categories under the root node are scanned. The
                    ' duplicate test compares names without regard to case across all of them, so
                    ' a view cannot take the name of a table or synonym.
                    If newNode.Text = "Tables" Or _
                       newNode.Text = "Views" Or _
                       newNode.Text = "Synonyms" Or _
                       newNode.Text = "SQLViews" Then

                        iDBNode = newNode.Index

                        ' iViewNo and iDBNode are reset or overwritten for each matching category.
                        ' After the loop they hold the values from the last category visited, and
                        ' the new node goes under that category.
                        iViewNo = 0

                        If newNode.Text = "Views" Or _
                           newNode.Text = "SQLViews" Then

                            iNewViewNode = newNode.Index
                        End If

                        For Each viewNode In tvwData.Nodes.Item(0).Nodes.Item(iDBNode).Nodes

                            'Note: Object exists already
                            If UCase(viewNode.Text) = UCase(frmView.NewViewName) Then

                                MessageBox.Show("An object with this Name - '" & _
                                frmView.NewViewName & _
                                "' already exist in your " & _
                                IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " database", _
                                                IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " Database Error", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            Else
                                If newNode.Text = "Views" Or newNode.Text = "SQLViews" Then

                                    ' The tag has the form "View" plus a number, and Mid from
                                    ' position 5 drops the word. A tag "View7" gives "7", so
                                    ' iViewNo becomes 8. Because each child overwrites the value,
                                    ' the result follows the last child in the list, not the
                                    ' highest number.
                                    iViewNo = CInt(Trim(Mid(viewNode.Tag, 5))) + 1
                                End If
                            End If
                        Next
                    End If
                Next

                ' Preserve keeps the saved scripts of existing views while the array is sized so
                ' that index iViewNo exists.
                ReDim Preserve arrViewText(iViewNo)

                'Note: if the new view object has not already exists in the target tree,
                'then it should be added into the tree for creation
                newNode = New TreeNode(frmView.NewViewName)

                ' btnScript_Click looks for this exact tag, built from lblScript.Tag, to find the
                ' node again after the script runs.
                newNode.Tag = "View" & iViewNo
                ' An empty saved text makes any script the user types count as changed, which
                ' btnScript_Click requires before it runs anything.
                arrViewText(iViewNo) = ""

                newNode.ImageIndex = 8
                newNode.SelectedImageIndex = 8

                'Add to the target tree for new view creation
                tvwData.Nodes.Item(0).Nodes.Item(iDBNode).Nodes.Add(newNode)
                ' Nodes.Add appends at the end, so LastNode is the node just added and it is the
                ' one that gets checked.
                tvwData.Nodes.Item(0).Nodes.Item(iDBNode).Expand()
                tvwData.Nodes.Item(0).Nodes.Item(iDBNode).LastNode.Checked = True


                TabControl1.SelectedTab = TabPage2
                pnlScript.Visible = True

                btnScript.Visible = True
                lblScript.Text = "New View - " & frmView.NewViewName
                ' The view number is kept on the label. btnScript_Click reads it back as the
                ' arrViewText index and to rebuild the node tag.
                lblScript.Tag = iViewNo

                If (dbType = DatabaseType.Oracle) Then

                    ' Oracle starts with only the query, because btnScript_Click puts "Create or
                    ' replace View <name> as" in front of the editor text.
                    rchScript.Text = "select * from ..."

                ElseIf (dbType = DatabaseType.MSSQL) Then

                    ' For MS SQL Server the editor holds the whole statement, which is run
                    ' unchanged, with the view name in double quotes. For MySQL the editor keeps
                    ' whatever text it already had.
                    rchScript.Text = _
                    "create view " & Chr(34) & frmView.NewViewName & Chr(34) & " AS select * from ..."

                ElseIf (dbType = DatabaseType.MySQL) Then

                End If

                ' Fits the editor into the panel, leaving 23 pixels for the label and button row.
                rchScript.Height = pnlScript.Height - 23

                rchScript.Focus()
            End If
        End If
    End Sub
#End Region

#Region "Creates or alters views in target Database"
    ''' <summary>
    ''' Runs the script in the editor for the view numbered in lblScript.Tag, but only if the text
    ''' differs from the saved copy in arrViewText. On success the editor text becomes the new saved
    ''' copy. On any failure the editor is reset to the saved copy.
    ''' </summary>
    Private Sub btnScript_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScript.Click

        Dim frmIns As frmRegister
        Dim iViewNode As Integer
        Dim strViewStmt As String
        Dim newNode As TreeNode
        Dim viewNode As TreeNode

        ' When bConsoleAppExprd is set, the frmRegister dialog is shown and no SQL is run.
        If bConsoleAppExprd = True Then

            frmIns = New frmRegister()
            With frmIns
                .curAppName = "XML Converter"
                .frmNumber = "48572"
                .frmHeight = 1024
                .ShowDialog()
                .Dispose()
            End With

        Else

            ' Every step, including finding the node and running the statement, is inside this
            ' Try. An error anywhere reaches the handler that restores the editor text.
            Try
                'Makes sure that script is new or modified
                If rchScript.Text <> arrViewText(lblScript.Tag) Then

                    'Finds the node for the view in the target tree view
                    For Each newNode In tvwData.Nodes.Item(0).Nodes

                        ' The Exit For below leaves only the inner loop. The outer loop still
                        ' visits the remaining categories but tests only "Views" and "SQLViews".
                        If newNode.Text = "Views" Or newNode.Text = "SQLViews" Then

                            iViewNode = newNode.Index

                            For Each viewNode In tvwData.Nodes.Item(0).Nodes.Item(iViewNode).Nodes

                                ' lblScript.Tag holds the view number, so 8 is compared with the
                                ' tag "View8".
                                If viewNode.Tag = "View" & lblScript.Tag Then
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                    'Creates or alters the view for the target database
                    If (dbType = DatabaseType.Oracle) Then

                        ' For a node named EMPV and the editor text "select * from emp", this
                        ' gives "Create or replace View EMPV as select * from emp".
                        strViewStmt = _
                        "Create or replace View " & viewNode.Text & _
                        " as " & rchScript.Text

                    ElseIf (dbType = DatabaseType.MSSQL) Then

                        strViewStmt = rchScript.Text

                    ElseIf (dbType = DatabaseType.MySQL) Then

                        strViewStmt = rchScript.Text

                    End If

                    Try
                        ' Errors while opening the connection are swallowed. A bad connection
                        ' therefore fails at ExecuteNonQuery, where the outer handler shows the
                        ' message.
                        If dsConn IsNot Nothing Then dsConn.Close()
                        dsConn = New OleDbConnection(strConn)
                        dsConn.Open()
                    Catch exp As Exception
                    End Try

                    ' Create a OleDbCommand
                    Dim sqlCmd As New OleDbCommand(strViewStmt, dsConn)

                    With sqlCmd

                        ' Execute the OleDbCommand against the database
                        .ExecuteNonQuery()
                        Try
                            ' The Finally disposes the command even if Cancel throws.
                            .Cancel()
                        Catch expt As Exception
                        Finally
                            .Dispose()
                        End Try

                        If dbType = DatabaseType.Oracle Then

                            ' Oracle gets an explicit COMMIT on the same connection after the view
                            ' statement.
                            Dim oraComTableCommit As New OleDbCommand("COMMIT", dsConn)

                            ' Execute the OleDbCommand against the database
                            oraComTableCommit.ExecuteNonQuery()
                            oraComTableCommit.Cancel()

                        End If

                    End With


                    'Modifies the contents as saved in the view contents array
                    'Selects the view node in the target tree
                    arrViewText(lblScript.Tag) = rchScript.Text
                    ' The category node is selected first, so assigning the view node next is
                    ' always a change of selection, even if the view was already selected. The
                    ' fixed index is 3 for Oracle and 2 for the others.
                    tvwData.SelectedNode = tvwData.Nodes.Item(0).Nodes.Item(IIf(dbType = DatabaseType.Oracle, 3, 2))
                    tvwData.SelectedNode = viewNode

                    If dbType = DatabaseType.MSSQL Then

                        ' After a successful "CREATE VIEW ...", both the editor and the saved copy
                        ' are rewritten as "ALTER VIEW ...", because SQL Server rejects CREATE for
                        ' a view that already exists. "CREATE VIEW " is 12 characters, so Mid from
                        ' 13 keeps the rest: create view "v" AS select 1 becomes ALTER VIEW "v" AS
                        ' select 1. Both are changed the same way, so the script does not count as
                        ' edited.
                        If UCase(Mid(rchScript.Text, 1, 12)) = "CREATE VIEW " Then

                            arrViewText(lblScript.Tag) = _
                            "ALTER VIEW " & Mid(arrViewText(lblScript.Tag), 13)

                            rchScript.Text = "ALTER VIEW " & Mid(rchScript.Text, 13)

                            rchScript.Refresh()

                        End If

                    ElseIf (dbType = DatabaseType.MySQL) Then

                    End If
                End If
            Catch Excp As Exception

                ' For MySQL, only messages that contain one of the two provider codes get a
                ' message box; any other MySQL error is shown nothing. For the other types the raw
                ' message is shown.
                If (dbType = DatabaseType.MySQL) Then

                    If InStr(Excp.Message, "40E37") > 0 Then

                        MessageBox.Show("Datatypes such as TEXT and BLOB are not supported using this version" & vbLf & _
                        "or earlier versions of the OLEDB connection provider for MySQL", "MySQL Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    ElseIf InStr(Excp.Message, "40E14") > 0 Then

                        MessageBox.Show("You have an error in SELECT statement for your MySQL database query", "MySQL Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    End If

                Else

                    MessageBox.Show(Excp.Message, IIf(dbType = DatabaseType.Oracle, "Oracle", IIf(dbType = DatabaseType.MySQL, "MySQL", "MS SQL Server")) & " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If

                ' Throws away the failed edit by putting the last saved script back into the
                ' editor.
                rchScript.Text = arrViewText(lblScript.Tag)
                rchScript.Refresh()
            End Try

        End If

    End Sub
#End Region

#Region "Deletes a table or view object from the target selected database"
    ''' <summary>
    ''' Drops the object selected in the target tree after two confirmations, then removes its node.
    ''' objectType is 0 for a table and 1 for a view. With any other value sType stays unset and
    ''' neither drop branch runs.
    ''' </summary>
    Private Sub DeleteDBObject(Optional ByVal objectType As Integer = 0)

        Dim strObjectName As String
        Dim iResult As Integer
        Dim sType As String
        Dim strStatement As String

        'Object type to delete
        Select Case objectType
            Case 0
                sType = "Table"
            Case 1
                sType = "View"
        End Select

        'Gets the Object Name from the SelectedNode in the target tree
        Try

            ' With no node selected, the exception is swallowed and strObjectName stays Nothing.
            strObjectName = tvwData.SelectedNode.Text

        Catch ex As Exception

        End Try

        Try
            ' In VB, Nothing compares equal to "", so an empty or missing selection skips the
            ' whole delete.
            If Not (strObjectName = "") Then

                'Displays the confirmation message
                iResult = MessageBox.Show("Are you sure you want to delete the " & _
                strObjectName & " " & sType & " permanently?", _
                "Delete " & IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " " & sType, _
                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                'If user clicks on the 'Yes' button
                If iResult = vbYes Then

                    ' The second, YesNo warning is a further confirmation before anything is
                    ' dropped.
                    If MessageBox.Show("The " & strObjectName & " " & sType & " will be dropped permanently!", _
                    "Delete " & IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " " & sType, _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = vbYes Then

                        ' Per the comments in CreateView, Oracle and MS SQL Server sort below
                        ' MySQL in DatabaseType. So tables on every type, and views on those two,
                        ' are dropped with SQL. A MySQL view goes through the branch below
                        ' instead.
                        If (dbType < DatabaseType.MySQL And objectType = 1) Or objectType = 0 Then

                            ' For example, objectType 1 with the node "EMPV" builds "Drop View
                            ' EMPV".
                            strStatement = "Drop " & sType & " " & strObjectName

                            Try
                                If dsConn IsNot Nothing Then dsConn.Close()
                                dsConn = New OleDbConnection(strConn)
                                dsConn.Open()
                            Catch exp As Exception
                            End Try

                            ' Create a OleDbCommand
                            Dim sqlCmd As New OleDbCommand(strStatement, dsConn)

                            With sqlCmd

                                ' Execute the OleDbCommand against the database
                                .ExecuteNonQuery()
                                Try
                                    .Cancel()
                                Catch expt As Exception
                                Finally
                                    .Dispose()
                                End Try

                            End With

                        ElseIf (dbType = DatabaseType.MySQL And objectType = 1) Then

                            ' A MySQL view is a row of MySqlSet in TableSet.mdb (the tree's SQLViews
                            ' are read from it), so dropping it deletes that row.
                            Dim msCon As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppPath & "TableSet.mdb")
                            msCon.Open()
                            ' OleDb binds "?" placeholders by position, so the order of the three
                            ' AddWithValue calls must match DBName, host and ViewName.
                            Dim msCmd As New OleDbCommand("Delete from MySqlSet where DBName=? and host=? and ViewName=?", msCon)
                            ' If(x, "") passes an empty string when the value is Nothing, so the
                            ' parameter always has a value.
                            msCmd.Parameters.AddWithValue("DBName", If(DatabaseXMLName, ""))
                            msCmd.Parameters.AddWithValue("host", If(db_InitCtlg, ""))
                            msCmd.Parameters.AddWithValue("ViewName", strObjectName)
                            Try
                                msCmd.ExecuteNonQuery()
                            Finally
                                ' The Finally closes the Jet connection even when the delete
                                ' fails.
                                msCon.Close()
                            End Try

                        End If

                        'Removes the node from the target tree
                        tvwData.SelectedNode.Remove()
                        ' The node is removed only after the drop branch ends without an
                        ' exception. A failure jumps to the handler and leaves the tree as it was.
                        tvwData.Refresh()

                        'Displays confirmation message for successful operation
                        MessageBox.Show("The " & strObjectName & " has been dropped", _
                        "Delete " & IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " View", MessageBoxButtons.OK, MessageBoxIcon.Information)


                    End If

                ElseIf iResult = vbNo Then

                ElseIf iResult = vbCancel Then

                    ' No and Cancel end the same way: No falls through to the end of the method
                    ' and Cancel exits at once.
                    Exit Sub

                End If

            End If

        Catch Excp As Exception

            ' Failures of the drop or the Jet delete are reported with a caption for the current
            ' database type.
            MessageBox.Show(Excp.Message, IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub
#End Region

#Region "Creates a new table in the target database"
    ''' <summary>
    ''' Takes a CREATE TABLE script from the frmNewTable dialog and reads the table name from it. It
    ''' renames the table by the same rule as views and checks every category for the name. It then
    ''' runs the script, reopens the tree with OpenDB(True) and checks and expands the new table's
    ''' node.
    ''' </summary>
    Private Sub CreateTable()

        Dim frmTable As New frmNewTable
        Dim iDBNode As Integer
        Dim newNode As TreeNode
        Dim iX As Integer
        Dim iY As Integer
        Dim iZ As Integer
        Dim iTableNode As Integer
        Dim sqlCmd As OleDbCommand
        Dim TableNode As TreeNode
        Dim strTableName As String
        Dim strNewTableName As String
        Dim strTableStmt As String

        'Displays the dialog to create a new table
        frmTable.ShowDialog()
        frmTable.Dispose()

        Try

            If frmTable.frmReturn = True Then

                If Not (frmTable.NewTableScript = String.Empty) Then

                    ' The name is read only if the trimmed script starts with "CREATE ". It is the
                    ' text between "TABLE " and the next space. For "CREATE TABLE emp (id int)",
                    ' iY is 8, the text from position 14 is "emp (id int)", iZ is 4, and Mid(…,
                    ' 14, 4) trimmed gives "emp".
                    iX = InStr(UCase(Trim(frmTable.NewTableScript)), "CREATE ")

                    If iX = 1 Then

                        iY = InStr(UCase(Trim(frmTable.NewTableScript)), "TABLE ")

                        If iY > 0 Then
                            iZ = InStr(Trim(Mid(Trim(frmTable.NewTableScript), iY + 6)), " ")

                            If iZ > 0 Then

                                strTableName = Trim(Mid(Trim(frmTable.NewTableScript), iY + 6, iZ))


                            End If
                        End If

                    End If

                    ' If the script does not start with CREATE, has no "TABLE ", or has no space
                    ' after the name, strTableName stays empty and the script is rejected.
                    If strTableName = "" Then

                        MessageBox.Show("Not appropriate SQL statement!", _
                        IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                    'Child to the NewTable Form - 
                    'Where dbType = 0 is an Oracle database (Upper case Table name)
                    'Where dbType = 1 is a MS SQL database 
                    'Where dbType = 2 is a MySQL database
                    strNewTableName = _
                    IIf(InStr("0123456789_", Mid(strTableName, 1, 1)) <> 0, "A", "") & _
                    IIf((dbType = DatabaseType.Oracle), UCase(strTableName), strTableName)


                    'Finds out the number of 'Table' objects in the target TreeView
                    For Each newNode In tvwData.Nodes.Item(0).Nodes

                        ' As in CreateView, a name already used by any table, view, synonym or SQL
                        ' view, compared without regard to case, stops the creation.
                        If newNode.Text = "Tables" Or _
                           newNode.Text = "Views" Or _
                           newNode.Text = "Synonyms" Or _
                           newNode.Text = "SQLViews" Then

                            iDBNode = newNode.Index

                            If newNode.Text = "Tables" Then

                                ' iTableNode is the position of the "Tables" category. It stays 0
                                ' if no such category exists, and it is used after OpenDB to find
                                ' the new node.
                                iTableNode = newNode.Index

                            End If

                            For Each TableNode In tvwData.Nodes.Item(0).Nodes.Item(iDBNode).Nodes

                                'Note: Object exists already
                                If UCase(TableNode.Text) = UCase(strNewTableName) Then

                                    MessageBox.Show("An object with this Name - '" & _
                                    strNewTableName & _
                                    "' already exist in your " & _
                                    IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " database", _
                                                    IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " Database Error", _
                                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub

                                End If
                            Next
                        End If
                    Next

                    ' Only occurrences of the old name that have a space on both sides are
                    ' replaced, and the match is case-sensitive. On Oracle, "create table 1x (a
                    ' int)" becomes "create table A1X (a int)".
                    strTableStmt = Trim(Replace( _
                    frmTable.NewTableScript, " " & strTableName & " ", " " & strNewTableName & " "))


                    Try
                        If dsConn IsNot Nothing Then dsConn.Close()
                        dsConn = New OleDbConnection(strConn)
                        dsConn.Open()
                    Catch exp As Exception
                    End Try

                    ' Create a OleDbCommand
                    sqlCmd = New OleDbCommand(strTableStmt, dsConn)

                    With sqlCmd

                        ' ExecuteNonQuery the OleDbCommand against the database
                        .ExecuteNonQuery()

                        Try
                            .Cancel()
                        Catch ex As Exception
                        Finally
                            .Dispose()
                        End Try

                    End With

                    ' iTableNode was taken before this call, so the search below assumes "Tables"
                    ' is still at the same position under the root.
                    OpenDB(True)
                    ' OpenDB lists no MySQL tables, so there is no new table node to find.
                    If dbType = DatabaseType.MySQL Then Exit Sub

                    'Expands the table node right away
                    tvwData.Nodes.Item(0).Nodes.Item(iTableNode).Expand()
                    ' SQL Server tags carry the table's id ("Table1977058079"), so the tag prefix is matched.
                    For Each TableNode In tvwData.Nodes.Item(0).Nodes.Item(iTableNode).Nodes
                        ' Marks the first node whose tag starts with "Table" and whose text equals
                        ' the adjusted name, then stops.
                        If Mid(TableNode.Tag, 1, 5) = "Table" And TableNode.Text = strNewTableName Then
                            TableNode.Checked = True
                            TableNode.Expand()
                            Exit For
                        End If
                    Next
                Else

                    Exit Sub

                End If

            End If


        Catch Excp As Exception

            ' Uses the same MySQL code matching as btnScript_Click. Other types show the provider
            ' message under a generic "Not appropriate SQL statement!" line.
            If (dbType = DatabaseType.MySQL) Then

                If InStr(Excp.Message, "40E37") > 0 Then

                    MessageBox.Show("Datatypes such as TEXT and BLOB are not supported using this version" & vbLf & _
                    "or earlier versions of the OLEDB connection provider for MySQL", "MySQL Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                ElseIf InStr(Excp.Message, "40E14") > 0 Then

                    MessageBox.Show("You have an error in your MySQL database SELECT statement", "MySQL Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If

            Else

                MessageBox.Show("Not appropriate SQL statement!" & vbLf & Excp.Message, IIf((dbType = DatabaseType.Oracle), "Oracle", IIf((dbType = DatabaseType.MySQL), "MySQL", "MS SQL Server")) & " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End Try
    End Sub
#End Region

#Region "Counts what's inside the XML TAG and returns the number it '>' got inside"
    ''' <summary>
    ''' Counts the "&gt;" characters in Mores by restarting InStr one character after each match
    ''' until it returns 0. An empty string gives 0.
    ''' </summary>
    Private Function CountMores(ByVal Mores As String) As Integer

        Dim iPos, nMores As Integer

        iPos = 0
        nMores = 0

        Do While True

            ' For "<a><b/>", the matches are at positions 3 and 7, then 0, so the result is 2.
            iPos = InStr(iPos + 1, Mores, ">")

            If iPos = 0 Then
                Return nMores
            Else
                nMores = nMores + 1
            End If

        Loop

        Return CountMores

    End Function
#End Region

    ''' <summary>
    ''' Hides the source pane, its label and the splitter, and gives the whole client width to the
    ''' target pane.
    ''' </summary>
    Private Sub btnLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeft.Click

        pnlLeft.Visible = False
        btnLeft.Visible = False

        lblSource.Visible = False

        spltrCenter.Visible = False

        lblTarget.Left = 0
        pnlRight.Left = 0
        ' The new width is the form width minus the left and right edges, counted as twice the
        ' border width plus twice the frame border width.
        pnlRight.Width = Me.Width - (SystemInformation.BorderSize.Width * 2) - (SystemInformation.FrameBorderSize.Width * 2)
        btnRght.Enabled = False

        btnSourceTarget.Text = "Source"
        btnSourceTarget.Visible = True

        ' ToggleSourceTarget is set to 1 while btnSourceTarget, now captioned "Source", is shown.
        ToggleSourceTarget = 1

        ' Setting Visible to False does not change Width, so this still records the pane's width
        ' from before it was hidden.
        HiddenPnlWidth = pnlLeft.Width

    End Sub

End Class
End Namespace
