' Builds a DTD for each table checked in the tree view and shows the combined text in the XML
' viewer. For each table it opens an OLE DB reader and reads the column schema from it. createDTD
' takes the number of checked tables from DefineCheckedTbls, reads their names from tblNames, and
' sets the shared tableName field on each pass. createScenario later reads tableName to pass a
' MySQL view's SQL to the scenario dialog.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Namespace XMLConverter
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
	Private Sub createDTD()
		Dim topText As String
		Try
			' With an empty tree TopNode is Nothing, so reading Text throws and the catch reports
			' that no source is open.
			topText = tvwData.TopNode.Text
		Catch excep As Exception
			MessageBox.Show("Please open some Data Source before!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End Try
		Dim intCheck As Integer = DefineCheckedTbls
		Dim cntr As Integer
		If intCheck = 0 Then
			MessageBox.Show("Please check some table(s) in left pane!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End If
		
		Dim rs As DataTable
		Dim rw As DataRow
		Dim myStrTbleDTD, myStrTbleDTDConst As String
		Dim myStrTbleDTDColumn As String
		Dim strTypCol As String
		Dim DTDScript As String = ""
		Dim ColSize As Integer
		Dim myConTbleDTD As OleDbConnection = Nothing
		Try
			prgrBar.Visible = True ''''''''''' Show Progress Bar
			lblPrg.Visible = True
			Me.Refresh()
			Call prgrBarValue(10)
			
			For cntr = 0 To intCheck - 1
				tableName = tblNames(cntr)
				' Wraps the name in square brackets except for the Oracle and MySQL form types.
				myStrTbleDTD = "SELECT * FROM " & IIf(fType <> Frm_Type.frmOracle_Type And fType <> Frm_Type.frmMySQL_Type, "[", "") & tableName & IIf(fType <> Frm_Type.frmOracle_Type And fType <> Frm_Type.frmMySQL_Type, "]", "")
				myConTbleDTD = New OleDbConnection(strConn)
				If dbType = DatabaseType.MySQL And fType = Frm_Type.frmMySQL_Type Then
					Dim oNode As TreeNode
					' For MySQL views, the query is replaced by the stored view text. The index
					' into arrViewText is the node's Tag from its fifth character on.
					For Each oNode In tvwData.Nodes(0).Nodes(2).Nodes
						If oNode.Text = tableName Then
							myStrTbleDTD = arrViewText(CInt(Mid(CStr(oNode.Tag), 5)))
							Exit For
						End If
					Next
				End If
				Dim myCmdTbleDTD As New OleDbCommand(myStrTbleDTD, myConTbleDTD)
				myConTbleDTD.Open()
				Dim myRdrTbleDTD As OleDbDataReader = myCmdTbleDTD.ExecuteReader
				rs = myRdrTbleDTD.GetSchemaTable()
				' Produces a wrapper element plus a row element listing the columns. For example,
				' table Orders with columns "Order ID" and "Qty?" gives "<!ELEMENT  Orders.table
				' (Orders)+ >" and "<!ELEMENT  Orders  (Order_ID, Qty, ".
				myStrTbleDTDConst = "<!ELEMENT  " & XmlConvert.EncodeName(tableName) & ".table ("
				myStrTbleDTDConst = myStrTbleDTDConst & XmlConvert.EncodeName(tableName) & ")+ > " & vbNewLine
				myStrTbleDTDConst = myStrTbleDTDConst & "<!ELEMENT  " & XmlConvert.EncodeName(tableName) & "  ("
				For Each rw In rs.Rows
					For Each col As DataColumn In rs.Columns
						If col.ColumnName = "ColumnName" Then
							myStrTbleDTDConst = myStrTbleDTDConst & Replace(Replace(rw(col).ToString(), " ", "_"), "?", "") & ", "
						End If
					Next
				Next
				Call Refresh()
				Call prgrBarValue(50)
				' Drops the trailing ", " left by the loop above and closes the content model.
				myStrTbleDTDConst = Mid(myStrTbleDTDConst, 1, Len(myStrTbleDTDConst) - 2) & ") >"
				For Each rw In rs.Rows
					For Each col As DataColumn In rs.Columns
						If col.ColumnName = "ColumnName" Then myStrTbleDTDColumn = Replace(Replace(rw(col).ToString(), " ", "_"), "?", "")
						If col.ColumnName = "ColumnSize" Then ColSize = CInt(rw(col))
						' Skips the first seven characters of the type name, so "System.Int32"
						' becomes "Int32". A code from XlsColDataType outside 0–9 leaves that
						' short name as the Type value.
						If col.ColumnName = "DataType" Then strTypCol = Mid(rw(col).ToString(), 8)
					Next
					myStrTbleDTDConst = myStrTbleDTDConst & vbNewLine & "<!ELEMENT  " & myStrTbleDTDColumn & "  (#PCDATA) >"
					myStrTbleDTDConst = myStrTbleDTDConst & vbNewLine & "<!ATTLIST " & myStrTbleDTDColumn & vbNewLine & vbTab
					Select Case XlsColDataType(strTypCol)
						Case 0
							strTypCol = "text"
						Case 1
							strTypCol = "text"
						Case 2
							strTypCol = "date"
						Case 3
							strTypCol = "number"
						Case 4
							strTypCol = "Null"
						Case 5
							strTypCol = "logical"
						Case 6
							strTypCol = "byte"
						Case 7
							strTypCol = "guid"
						Case 8
							strTypCol = "time"
						Case 9
							strTypCol = "decimal"
					End Select
					' Each column gets Type and Size attributes declared as CDATA.
					myStrTbleDTDConst = myStrTbleDTDConst & "Type CDATA  """ & strTypCol & """" & vbNewLine
					myStrTbleDTDConst = myStrTbleDTDConst & vbTab & "Size CDATA  """ & CStr(ColSize) & """>" & vbNewLine
				Next
				Call Refresh()
				Call prgrBarValue(90)
				' For Excel sheets, every occurrence of the encoded table name in this table's
				' text is replaced by the name without "$" and "'".
				If fType = TFILETYPE.xlsFile Then myStrTbleDTDConst = Replace(myStrTbleDTDConst, XmlConvert.EncodeName(tableName), XmlConvert.EncodeName(Replace(Replace(tableName, "$", ""), "'", "")))
				DTDScript = DTDScript & myStrTbleDTDConst
				myRdrTbleDTD.Close()
				myConTbleDTD.Close()
			Next
			Call Refresh()
			Call prgrBarValue(100)
			prgrBar.Visible = False ''''''''''' Hide Progress Bar
			lblPrg.Visible = False
			' Applies the editor font settings before the DTD is loaded into the viewer.
			XMLVw.rchTextBox.Font = New Font(EditFont, CInt(EditSize), XMLVw.FontValue(EditStyle))
			XMLVw.Visible = True
			XMLVw.XMLfileName = DatabaseXMLName
			XMLVw.PopulateTabs(DTDScript, 0, "dtd")
		Catch myerror As Exception
			' A failed table must not leave its connection open.
			If Not myConTbleDTD Is Nothing Then myConTbleDTD.Close()
			prgrBar.Visible = False ''''''''''' Hide Progress Bar
			lblPrg.Visible = False
			MessageBox.Show(myerror.Message, "Error")
		End Try
	End Sub
	
	Private Function createScenario() As Boolean
		Try
			Dim myScn As New frmScenario
			' Only for a MySQL source, the dialog gets the view text of the node matching the
			' current tableName.
			If dbType = DatabaseType.MySQL And fType = Frm_Type.frmMySQL_Type Then
				Dim oNode As TreeNode
				For Each oNode In tvwData.Nodes(0).Nodes(2).Nodes
					If oNode.Text = tableName Then
						myScn.conSQLStr = arrViewText(CInt(Mid(CStr(oNode.Tag), 5)))
						Exit For
					End If
				Next
			End If
			myScn.ShowDialog()
			myScn.Dispose()
			Call Refresh()
			' Returns the dialog's frmReturn; any exception returns False after showing its
			' message.
			createScenario = myScn.frmReturn
		Catch myerror As Exception
			MessageBox.Show(myerror.Message, "Error")
			createScenario = False
		End Try
	End Function
	
End Class
End Namespace
