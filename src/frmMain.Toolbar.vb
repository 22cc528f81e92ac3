' Handles the main form's toolbar. Each output button stores the output kind in targetType, runs
' the matching generator, and then clicks the source/target toggle when ToggleSourceTarget is 2.
' Schema output first collects the checked tables from the tree pane, then takes the schema of the
' shared dataset ds, rewrites its XML header and shows it in the XMLVw viewer while the progress
' bar advances. Saving and browser preview both need the viewer to be visible, and when
' bConsoleAppExprd is set they show a registration dialog instead.
Imports System.IO
Imports System.Xml
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data.OleDb
Imports SHDocVw
Imports Microsoft.Win32


Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Fills tblNames with the text of each checked node and returns how many were stored. For
    ''' source types below frmOracle_Type it looks at the root's direct children; otherwise it looks
    ''' only at children of the "Tables", "Views", "Synonyms" or "SQLViews" groups. For example, two
    ''' checked tables under Tables and one checked view under Views return 3.
    ''' </summary>
    Private Function DefineCheckedTbls() As Integer
        Dim i As Integer = 0
        ' One slot for every node of the tree, so every checked table, view or synonym fits.
        ' Only entries 0 to the returned count minus one are filled for this call.
        ReDim tblNames(tvwData.GetNodeCount(True))
        Dim n As Integer
        Dim nodeSub, child As TreeNode
        If fType < Frm_Type.frmOracle_Type Then
            For Each nodeSub In tvwData.Nodes(0).Nodes
                ' The child at index 0 is never collected, even when checked.
                If nodeSub.Index > 0 And nodeSub.Checked Then
                    tblNames(i) = nodeSub.Text
                    i = i + 1
                End If
            Next
        Else
            For Each nodeSub In tvwData.Nodes(0).Nodes
                If (nodeSub.Text = "Tables" Or nodeSub.Text = "Views" Or nodeSub.Text = "Synonyms" Or nodeSub.Text = "SQLViews") Then
                    n = nodeSub.Index
                    ' Walks the members of the matched group node, reached again through its
                    ' index.
                    For Each child In tvwData.Nodes(0).Nodes(n).Nodes
                        If child.Checked Then
                            tblNames(i) = child.Text
                            i = i + 1
                        End If
                    Next
                End If
            Next
        End If
        Return i
    End Function

    ''' <summary>
    ''' Builds the schema view. The checked-table count only decides whether to go on; the schema
    ''' text comes from whatever the dataset ds currently holds.
    ''' </summary>
    Private Sub createSchema()
        Dim tblCount As Integer
        Try
            ' When the tree has no nodes, TopNode is Nothing and reading its Text throws, so the
            ' catch doubles as the "no source open" check.
            Dim currentNode As String = tvwData.TopNode.Text
        Catch ex As Exception
            MessageBox.Show("Please open some Data Source before!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        tblCount = DefineCheckedTbls()
        If tblCount = 0 Then
            MessageBox.Show("Please check some table(s) in left pane!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' When the grid is hidden, the method stops without any message.
            If Not DataGrid1.Visible Then
                Exit Sub
            End If
            Try
                prgrBar.Visible = True
                lblPrg.Visible = True
                Me.Refresh()
                prgrBarValue(10)
                Dim tmpStr As String = ds.GetXmlSchema
                ' GetXmlSchema returns a string whose header declares utf-16, which would be wrong
                ' once saved as an ordinary file, so the encoding attribute is dropped.
                tmpStr = Replace(tmpStr, "<?xml version=""1.0"" encoding=""utf-16""?>", "<?xml version=""1.0""?>")
                prgrBarValue(70)
                If fType = TFILETYPE.xlsFile Then
                    ' For Excel sources the sheet name carries "$" or quotes, which EncodeName
                    ' escapes; e.g. "Sheet1$" appears as "Sheet1_x0024_" and is replaced by
                    ' "Sheet1".
                    tmpStr = Replace(tmpStr, XmlConvert.EncodeName(tableName), XmlConvert.EncodeName(Replace(Replace(tableName, "$", ""), "'", "")))
                End If
                XMLVw.rchTextBox.Font = New Font(EditFont, CInt(EditSize), XMLVw.FontValue(EditStyle))
                XMLVw.Visible = True
                XMLVw.XMLfileName = DatabaseXMLName
                XMLVw.PopulateTabs(tmpStr, 0, "xsd")
                prgrBarValue(90)
                Me.Refresh()
                prgrBarValue(100)
                prgrBar.Visible = False
                lblPrg.Visible = False
            Catch exp As Exception
                ' Hides the progress controls on failure so they are not left on screen.
                prgrBar.Visible = False
                lblPrg.Visible = False
                MessageBox.Show(exp.Message, "Error")
            End Try
        End If
    End Sub

    Private Sub SaveTarget()
        If Not XMLVw.Visible Then
            Exit Sub
        End If
        If bConsoleAppExprd Then
            Dim RegisterFrm As New frmRegister
            With RegisterFrm
                .curAppName = "XML Converter"
                .frmNumber = "48572"
                .frmHeight = 1024
                .ShowDialog()
                .Dispose()
            End With
        Else
            Try
                dlgSave.Title = "Save Data Target"
                ' The default name joins the table and the output kind, e.g. "Orders.xsd".
                dlgSave.FileName = tableName & "." & targetType
                ' Only the three known kinds set a filter; any other value keeps the previous
                ' filter.
                Select Case targetType
                    Case "dtd" : dlgSave.Filter = "Document type definition(*.dtd)|*." & targetType
                    Case "xsd" : dlgSave.Filter = "XML Schema Definition(*.xsd)|*." & targetType
                    Case "xml" : dlgSave.Filter = "XML Documets(*.xml)|*." & targetType
                End Select
                dlgSave.ShowDialog()
            Catch exp As Exception
                MessageBox.Show(exp.Message & ControlChars.Lf & "File cannot be saved!", "Error")
            End Try
        End If
    End Sub

    Private Sub IEViewXML()
        If Not XMLVw.Visible Then
            MessageBox.Show("Please create some output before!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If bConsoleAppExprd Then
            Dim RegisterFrm As New frmRegister
            With RegisterFrm
                .curAppName = "XML Converter"
                .frmNumber = "48572"
                .frmHeight = 1024
                .ShowDialog()
                .Dispose()
            End With
        Else
            Try
                ' AppPath is joined directly to "Temp.", so it must already end with a path
                ' separator; each kind reuses one temp file such as Temp.xml.
                XMLVw.Save(AppPath & "Temp." & targetType)
                ' Starting a file URL lets the shell open it with the program registered for that
                ' extension.
                System.Diagnostics.Process.Start("file:///" & AppPath & "Temp." & targetType)
            Catch exp As Exception
                MessageBox.Show(exp.Message & ControlChars.Lf & "Cannot show " & UCase(targetType) & " file by using your browser", "Error")
            End Try
        End If
    End Sub

#Region "ToolStrip Button Click Events"

    Private Sub tlBtnFileOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlBtnFileOpen.Click
        OpenFile()
    End Sub

    Private Sub tlBtnDBOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlBtnDBOpen.Click
        OpenDB(False)
    End Sub

    Private Sub tlBtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlBtnSave.Click
        SaveTarget()
    End Sub

    Private Sub tlBtnDTD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlBtnDTD.Click
        targetType = "dtd"
        createDTD()
        ' After output is generated, a toggle value of 2 switches the display by clicking the
        ' toggle button in code.
        If ToggleSourceTarget = 2 Then
            btnSourceTarget.PerformClick()
        End If
    End Sub

    Private Sub tlBtnXSD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlBtnXSD.Click
        targetType = "xsd"
        createSchema()
        If ToggleSourceTarget = 2 Then
            btnSourceTarget.PerformClick()
        End If
    End Sub

    Private Sub tlBtnXML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlBtnXML.Click
        targetType = "xml"
        createXML()
        If ToggleSourceTarget = 2 Then
            btnSourceTarget.PerformClick()
        End If
    End Sub

    Private Sub tlBtnIE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlBtnIE.Click
        IEViewXML()
    End Sub

#End Region

End Class
End Namespace
