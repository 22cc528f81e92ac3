' Loads a source table into a data set over OLE DB and drives the main form's startup, resizing
' and save handling. ConnectToData and ConnectToOracle each close any previous connection, open a
' new one from strConn, and refill the shared data set under the name in tableName, which other
' form code then reads. Load sets the layout from stored sizes, shows a modal front dialog and
' then restores the window state. After the XML view is saved, the saved file is scanned for a
' stylesheet processing instruction whose path is handed to createXSL.
Imports System.Char
Imports System.Math
Imports System.Data
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports Scripting
Imports Microsoft.Win32.Registry

Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub ConnectToData()
        Dim comm As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim selStr As String
        Dim aNode As TreeNode
        Try
            If dsConn IsNot Nothing Then dsConn.Close()
            dsConn = New OleDbConnection(strConn)
            da = New OleDbDataAdapter
            ' Mapping the adapter's default "Table" name to tableName makes Fill create the table
            ' under that name, so it can be looked up as ds.Tables(tableName).
            da.TableMappings.Add("Table", tableName)
            dsConn.Open()
            If dbType = DatabaseType.MySQL And fType = Frm_Type.frmMySQL_Type Then
                selStr = "SELECT * FROM " & tableName
                ' look if it is MS Access query
                For Each aNode In tvwData.Nodes(0).Nodes(2).Nodes
                    If aNode.Text = tableName Then
                        ' A node under the third child of the tree's first root whose text matches
                        ' the table supplies its own SQL from arrViewText. The index is the node's
                        ' Tag from the fifth character on, so a Tag of "xxxx12" gives "12".
                        selStr = arrViewText(Mid(aNode.Tag, 5))
                        Exit For
                    End If
                Next
                comm = New OleDbCommand(selStr, dsConn)
            Else
                ' Brackets are placed around the name for every type except frmOracle_Type and
                ' frmMySQL_Type, so a name such as "Sheet1$" becomes "SELECT * FROM [Sheet1$]".
                comm = New OleDbCommand("SELECT * FROM " & IIf(fType <> Frm_Type.frmOracle_Type And fType <> Frm_Type.frmMySQL_Type, "[", "") & tableName & IIf(fType <> Frm_Type.frmOracle_Type And fType <> Frm_Type.frmMySQL_Type, "]", ""), dsConn)
            End If
            comm.CommandType = CommandType.Text
            da.SelectCommand = comm
            ds = New DataSet(tableName)
            da.Fill(ds)
        Catch ex As System.Exception
            ' The callers read and bind ds.Tables(tableName): a failed load leaves it empty.
            ds = New DataSet(tableName)
            ds.Tables.Add(tableName)
            If fType = Frm_Type.frmMySQL_Type Then
                ' The provider error codes are matched as substrings of the message text. Other
                ' errors for this type show the provider's message.
                If InStr(ex.Message, "40E37") > 0 Then
                    MessageBox.Show("Datatypes such as TEXT and BLOB are not supported using this version" & vbLf & "or earlier versions of the OLEDB connection provider for MySQL", "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ElseIf InStr(ex.Message, "40E14") > 0 Then
                    MessageBox.Show("You have a syntax error in SELECT statement for your MySQL database query", "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show(ex.Message, "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            ElseIf fType = TFILETYPE.xlsFile Then
                If InStr(UCase(ex.Message), "TOO MANY FIELDS") > 0 Then
                    ' The "$" is removed so that a name like "Data$" is shown as "Data".
                    MessageBox.Show(UCase(ex.Message) & vbLf & "You have defined too many columns in your Excel Source " & Replace(tableName, "$", "") & " file." & vbLf & "Please open that file in MS Excel and eliminate unnecessary OR EMPTY fields. " & "XML Converter can open data source with maximum 256 columns only. " & "Probably your Excel file contents empty tail columns. Just select them and delete.", "Excel Source file Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show(ex.Message, "Excel Source file Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else
                MessageBox.Show(ex.Message, "Source file Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub ConnectToOracle()
        Dim comm As OleDbCommand
        Dim da As OleDbDataAdapter
        ' Obtain a data adapter object. ADO.NET
        ' uses the data adapter to transfer data to and from the data set.
        If dsConn IsNot Nothing Then dsConn.Close()
        dsConn = New OleDbConnection(strConn)
        da = New OleDbDataAdapter
        da.TableMappings.Add("Table", tableName)
        ' Obtain a connection.
        dsConn.Open()
        ' Use the data adapter to select data from the data store and
        ' create a table in the data set.
        Try
            ' The first attempt also selects ROWID. If this query or its Fill fails, the Catch
            ' block reloads with a plain SELECT *.
            comm = New OleDbCommand("SELECT t.*, ROWID FROM " & tableName & " t", dsConn)
            comm.CommandType = CommandType.Text
            da.SelectCommand = comm
            ds = New DataSet(tableName)
            da.Fill(ds)
            ' Prefix records which query filled the table: "Table" when the ROWID column is
            ' present and an empty string otherwise.
            ds.Tables(tableName).Prefix = "Table"
        Catch ex As System.Exception
            comm = New OleDbCommand("SELECT * FROM " & tableName, dsConn)
            comm.CommandType = CommandType.Text
            da.SelectCommand = comm
            ds = New DataSet(tableName)
            ' This second Fill is outside any Try, so an error here propagates to the caller.
            da.Fill(ds)
            ds.Tables(tableName).Prefix = ""
        End Try
    End Sub

    Private Sub dlgSave_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSave.FileOk
        Dim XmlTextReader As XmlTextReader
        If bConsoleApp Then
            ' The reminder is shown before the save and does not prevent it.
            MessageBox.Show("Just a reminder that you are using evaluation version of DrareRen XML Converter." & vbLf & "It is fully functional, " & "but can be executed with this message only." & vbLf & vbLf & "If you like this software please buy retail version." & vbLf & vbLf & "File: '" & dlgSave.FileName & "' is saved", "Please register", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' save the XML data into a file
        XMLVw.Save(dlgSave.FileName)
        ' give user appropriate XSL warnings
        If allowXSL And targetType = "xml" Then
            XmlTextReader = Nothing
            Try
                XmlTextReader = New XmlTextReader(dlgSave.FileName)
                Dim xslCount As Integer = 0
                ' Read in the XML nodes in the doc
                While XmlTextReader.Read
                    Select Case XmlTextReader.NodeType
                        Case XmlNodeType.Attribute, XmlNodeType.Element, XmlNodeType.Entity
                            ' Only the prolog is examined: the scan stops at the first element,
                            ' attribute or entity node.
                            Exit While
                        Case XmlNodeType.Whitespace
                        Case XmlNodeType.ProcessingInstruction
                            Dim i As Integer = InStr(UCase(XmlTextReader.Value), "HREF")
                            If i > 0 Then
                                Dim j As Integer = InStr(UCase(XmlTextReader.Value), ".XSL")
                                If j > 0 Then
                                    ' The text from just after "HREF" up to the end of ".XSL" is
                                    ' cut out and stripped of "=", quotes, spaces and apostrophes.
                                    ' For the value type="text/xsl" href="style.xsl", i is 17 and
                                    ' j is 28. Mid therefore takes 11 characters from position 21,
                                    ' ="style.xsl, which is cleaned to style.xsl.
                                    Dim XSLfile As String = Replace(Replace(Replace(Replace(Mid(XmlTextReader.Value, i + 4, j - i), "=", ""), Chr(34), ""), " ", ""), "'", "")
                                    ' Removing the saved file's own name, as returned by Dir, from
                                    ' its full path leaves the folder. If the stylesheet path does
                                    ' not already contain that folder, the folder is put in front
                                    ' of it; otherwise the stylesheet path is passed unchanged.
                                    createXSL(IIf(InStr(UCase(XSLfile), UCase(Replace(dlgSave.FileName, Dir(dlgSave.FileName), ""))) = 0, Replace(dlgSave.FileName, Dir(dlgSave.FileName), XSLfile), XSLfile))
                                    Exit While
                                End If
                            End If
                            xslCount += 1
                        Case Else
                            xslCount += 1
                    End Select
                End While
            Catch ex As Exception
            End Try
            XmlTextReader.Close()
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' The layout is skipped while the form is hidden, for example during Load before the form
        ' is shown.
        If Me.Visible Then
            Try
                pnlRight.Top = pnlsTop
                pnlLeft.Top = pnlsTop
                spltrCenter.Top = pnlsTop

                pnlLeft.Left = 0
                ' The panel height is the client height below pnlsTop after the border, frame, 3D
                ' border, caption and menu heights are subtracted.
                pnlLeft.Height = Me.Height - pnlsTop - SystemInformation.BorderSize.Height - SystemInformation.FrameBorderSize.Height - SystemInformation.Border3DSize.Height - SystemInformation.CaptionHeight - SystemInformation.MenuHeight
                pnlRight.Height = pnlLeft.Height


                ' This keeps the proportional width below from dividing by zero.
                If frmWidth <= 0 Then frmWidth = 1

                ' A value of 1 collapses the left panel and a value of 2 collapses the right
                ' panel, giving the other panel the full width inside the borders.
                If ToggleSourceTarget = 1 Then
                    pnlLeft.Width = 0
                    pnlRight.Width = Me.Width - SystemInformation.BorderSize.Width * 2 - SystemInformation.FrameBorderSize.Width * 2 - 2
                ElseIf ToggleSourceTarget = 2 Then
                    pnlRight.Width = 0
                    pnlLeft.Width = Me.Width - SystemInformation.BorderSize.Width * 2 - SystemInformation.FrameBorderSize.Width * 2 - 2
                Else
                    ' The left panel keeps its stored share of the stored form width. For example,
                    ' 300 / 800 * 1200 gives 450 when the form grows to 1200.
                    pnlLeft.Width = pnlLWidth / frmWidth * Me.Width
                    pnlRight.Width = Me.Width - pnlLeft.Width - SystemInformation.BorderSize.Width * 2 - SystemInformation.FrameBorderSize.Width * 2 - 2
                End If
                lblSource.Width = pnlLeft.Width
                lblTarget.Width = pnlRight.Width

                prgrBar.Left = 417
                prgrBar.Width = Me.Width - prgrBar.Left - 16

                ' The three pixels between the panels hold the splitter, which sits two pixels
                ' left of the right panel.
                pnlRight.Left = pnlLeft.Width + 3
                lblTarget.Left = pnlRight.Left
                spltrCenter.Height = pnlRight.Height
                spltrCenter.Left = pnlRight.Left - 2
                ' The script box fills its panel minus a fixed 23 pixels. The same rule is applied
                ' again when the script tab becomes visible.
                rchScript.Height = pnlScript.Height - 23

                btnLeft.Left = spltrCenter.Left - 15
                btnRght.Left = Me.Width - SystemInformation.BorderSize.Width * 2 - SystemInformation.FrameBorderSize.Width * 2 - 15
                btnSourceTarget.Top = Me.Height - SystemInformation.BorderSize.Height * 2 - SystemInformation.FrameBorderSize.Height * 2 - SystemInformation.CaptionHeight - SystemInformation.MenuHeight - btnSourceTarget.Height
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub TabPage2_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabPage2.VisibleChanged
        rchScript.Height = pnlScript.Height - 23
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pnlRight.Visible = True
        ' XMLVw is hosted in the right panel and takes that panel's size.
        pnlRight.Controls.Add(XMLVw)
        XMLVw.cSize = pnlRight.Size
        ' The Edit menu goes in at the second position.
        MainMenu1.MenuItems.Add(1, XMLVw.MenuItemEdit)
        Dim mnu As MenuItem
        For Each mnu In MenuItemDatabase.MenuItems
            ' Clones are added because a menu item can belong to only one menu. The originals stay
            ' under the Database menu.
            mnutvwData.MenuItems.Add(mnu.CloneMenu())
        Next mnu
        MenuItem15.Visible = False
        prgrBar.Visible = False
        lblPrg.Visible = False
        prgrBar.Maximum = 100
        ' The stored form and panel sizes are applied only after SetVariables has run.
        SetVariables()
        Me.Height = frmHeight
        Me.Width = frmWidth
        pnlLeft.Height = pnlLHeight
        pnlLeft.Width = pnlLWidth
        pnlRight.Width = pnlRWidth

        Dim frm As New frmFront()
        ' The front dialog is modal, so the checks that follow run only after it has closed.
        frm.ShowDialog(Me)
        frm.Dispose()
        ' Closing from Load ends startup when bClose has been set.
        If bClose Then Close()

        ' The stored window state and position are applied only after the dialog, so they take
        ' effect on the form as it is first shown.
        Me.WindowState = WindState
        Me.Top = WindTop
        Me.Left = WindLeft
        btnSourceTarget.Visible = False
    End Sub

End Class
End Namespace
