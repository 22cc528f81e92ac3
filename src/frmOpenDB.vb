' Collects database connection details, turns them into an OLE DB connection string for the chosen
' database type, and tests it by opening and closing a connection. Load fills the fields from
' module-level globals, such as dbType, dbSaveInfo and db_UserName. The radio button handlers
' write the shared dbType as the user clicks, and the OK handler builds its string from that
' value. Only a successful test copies the fields back into the globals and sets ReturnCode.
' FormClosed puts back the opening dbType whenever no test succeeded, so Cancel, Escape and the
' link label leave the global type as it was.
Option Strict Off
Option Explicit On 
Namespace XMLConverter
Public Class frmOpenDB

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Becomes True only after a test connection opens. FormClosed reads it to decide whether to
    ''' keep the dbType chosen in the dialog.
    ''' </summary>
    Public ReturnCode As Boolean = False
    Private shownDbType As Integer      'the database type when the dialog opened, kept again unless a connection opens
    Private Sub frmOpenDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rbMySQL.Visible = bConsoleApp
        ' Setting Checked on the radio buttons below can raise their CheckedChanged handlers, and
        ' those handlers overwrite dbType. The value is therefore captured before those
        ' assignments.
        shownDbType = dbType
        rbOracle.Checked = (dbType = DatabaseType.Oracle)
        rbSQLServer.Checked = (dbType = DatabaseType.MSSQL)
        rbMySQL.Checked = (dbType = DatabaseType.MySQL)
        ' The catalog box and its label are enabled for any type whose enum value is greater than
        ' DatabaseType.Oracle.
        txbxInitCtlg.Enabled = dbType > DatabaseType.Oracle
        Label5.Enabled = dbType > DatabaseType.Oracle
        chbSaveInfo.Checked = dbSaveInfo
        ' With saving off, the globals are cleared as well as the boxes. A later failed test then
        ' refills the boxes from these empty globals.
        If dbSaveInfo = False Then
            db_UserName = ""
            db_Password = ""
            db_ConnStr = ""
            db_InitCtlg = ""
        End If
        txbxUserName.Text = db_UserName
        txbxPassword.Text = db_Password
        txbxConnStr.Text = db_ConnStr
        txbxInitCtlg.Text = db_InitCtlg
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strConnection As String
        Dim cnValidConnection As System.Data.OleDb.OleDbConnection
        Dim exErr As Exception
        ' Extra text for the error message: the MySQL provider install hint, or nothing.
        Dim strHint As String
        Dim strMess As String
        ' The user name and password go in double quotes, with any quote in them doubled, so a ;
        ' or = in them stays part of the value.
        If dbType = DatabaseType.Oracle Then
            ' As an example of the quoting, a password typed as x;y"z is sent as
            ' Password="x;y""z". The Oracle string has no catalog part, which matches the catalog
            ' box being disabled for that type.
            strConnection = "Provider=MSDAORA; Data Source=" _
                            & txbxConnStr.Text & "; User ID=""" & Replace(txbxUserName.Text, """", """""") _
                            & """; Password=""" & Replace(txbxPassword.Text, """", """""") & """;"
        ElseIf dbType = DatabaseType.MSSQL Then
            ' This branch alone sends the catalog box as Initial Catalog. The last branch sends
            ' the same box as Location.
            strConnection = "Provider=SQLOLEDB.1;Password=""" & _
                                                Replace(txbxPassword.Text, """", """""") & """;" & _
                                                "Persist Security Info=True;User ID=""" & _
                                                Replace(txbxUserName.Text, """", """""") & """;Initial Catalog=" & _
                                                txbxInitCtlg.Text & ";" & _
                                                 "Data Source=" & txbxConnStr.Text & _
                                                ";Extended Properties='Trusted_Connection=yes';"
        Else
            strConnection = "Provider=MySqlProv;Data Source=" & txbxConnStr.Text _
                            & ";Integrated Security=;Password=""" & Replace(txbxPassword.Text, """", """""") _
                            & """;User ID=""" & Replace(txbxUserName.Text, """", """""") _
                            & """;Location=" & txbxInitCtlg.Text _
                            & ";Extended Properties="

        End If
        ' The prompt text is kept so the failure path can put it back after the wait message.
        strMess = Label1.Text
        Label1.Text = "DATABASE OPENNING. PLEASE WAIT..."
        Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label1.BackColor = System.Drawing.SystemColors.ActiveCaption
        ' Open runs on the UI thread and blocks it, so the label is repainted now to show the wait
        ' message before the call.
        Label1.Refresh()
        Try
            ' The connection only proves that the details work. The string itself is not kept;
            ' only its pieces are stored in the globals below.
            cnValidConnection = New System.Data.OleDb.OleDbConnection(strConnection)
            cnValidConnection.Open()
            cnValidConnection.Close()
            ' dbType is set again from the radio buttons rather than trusting the value the
            ' handlers left.
            dbType = IIf(rbOracle.Checked, DatabaseType.Oracle, IIf(rbMySQL.Checked, DatabaseType.MySQL, DatabaseType.MSSQL))
            dbSaveInfo = chbSaveInfo.Checked
            ' For DatabaseType.Oracle the user name is stored in upper case. Every other type
            ' keeps it as typed.
            db_UserName = IIf(dbType = DatabaseType.Oracle, UCase(txbxUserName.Text), txbxUserName.Text)
            GlobModl.db_Password = txbxPassword.Text
            GlobModl.db_ConnStr = txbxConnStr.Text
            GlobModl.db_InitCtlg = txbxInitCtlg.Text
            ReturnCode = True
            Close()
        Catch exErr
            strHint = ""
            ' A provider name that appears in the error text is taken to mean the provider is
            ' missing, so the install hint is appended to the message.
            If InStr(exErr.Message, "MySqlProv") > 0 Then
                strHint = vbLf & "You must install MySQL OLEDB connection provider on this PC." _
                & vbLf & "Please refer to MySQL website and download the provider."
            End If
            Label1.Text = strMess
            Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
            Label1.BackColor = System.Drawing.SystemColors.Control
            ' The boxes are reloaded from the globals, which only a successful test writes. What
            ' the user typed is replaced by the last saved values, or by empty text when saving is
            ' off.
            txbxUserName.Text = GlobModl.db_UserName
            txbxPassword.Text = GlobModl.db_Password
            txbxConnStr.Text = GlobModl.db_ConnStr
            txbxInitCtlg.Text = GlobModl.db_InitCtlg
            Refresh()
            MessageBox.Show(exErr.Message & strHint, "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' ReturnCode is still False here, so FormClosed restores the opening dbType.
        Close()
    End Sub

    Private Sub frmOpenDB_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The radio buttons change dbType as they are clicked, so a close with no connection
        ' made puts the opening type back.
        If Not ReturnCode Then dbType = shownDbType
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Opens the local help page at one of its anchors through the shell's default handler.
        Process.Start("file:///" & AppPath & "XMLConverterDoc.htm#10")
    End Sub

    ''' <summary>
    ''' Enter and Escape act as the OK and Cancel buttons while this control has focus. Each radio
    ''' button and text box below repeats the same handler.
    ''' </summary>
    Private Sub rbOracle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbOracle.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    Private Sub rbSQLServer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbSQLServer.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    Private Sub rbMySQL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbMySQL.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    Private Sub txbxUserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxUserName.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    Private Sub txbxPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    Private Sub txbxConnStr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxConnStr.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    Private Sub txbxInitCtlg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxInitCtlg.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub

    Private Sub rbOracle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOracle.CheckedChanged
        lblMySQL.Visible = False
        ' Unchecking this button sets dbType to DatabaseType.MSSQL. dbType ends at whatever the
        ' last CheckedChanged handler to fire writes.
        dbType = IIf(rbOracle.Checked, DatabaseType.Oracle, DatabaseType.MSSQL)
        txbxInitCtlg.Enabled = Not rbOracle.Checked
        Label5.Enabled = Not rbOracle.Checked
    End Sub

    Private Sub rbSQLServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSQLServer.CheckedChanged
        lblMySQL.Visible = False
        ' Unchecking this button sets dbType to DatabaseType.Oracle, in the same way as the
        ' handler above.
        dbType = IIf(rbSQLServer.Checked, DatabaseType.MSSQL, DatabaseType.Oracle)
        txbxInitCtlg.Enabled = rbSQLServer.Checked
        Label5.Enabled = rbSQLServer.Checked
        Label5.Text = "Initial Catalog"
    End Sub

    Private Sub rbMySQL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMySQL.CheckedChanged
        If rbMySQL.Checked Then
            dbType = DatabaseType.MySQL
            txbxInitCtlg.Enabled = True
            Label5.Enabled = True
            lblMySQL.Visible = True
            ' The notice is docked to the bottom with a fixed height, so it covers the lower part
            ' of the dialog while this type is chosen.
            lblMySQL.Dock = DockStyle.Bottom
            lblMySQL.Height = 158
            lblMySQL.Text = "If you are really interested in ""MySQL to XML"" conversion please click and follow the link."
        Else
            lblMySQL.Visible = False
        End If
    End Sub

    Private Sub lblMySQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMySQL.Click
        Dim exErr As Exception
        Try
            Process.Start("http://www.drareren.example/XMLMySQLADO.htm")
            ' The dialog closes without setting ReturnCode, so FormClosed restores the opening
            ' dbType. If Process.Start throws, the dialog stays open and a message is shown
            ' instead.
            Close()
        Catch exErr
            MessageBox.Show("Internet connection problem!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
End Namespace
