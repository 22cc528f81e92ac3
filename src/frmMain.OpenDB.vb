' Builds the database tree for the main form. It reads the connection settings held in form-level
' fields (dbType, db_ConnStr, db_UserName, db_Password, db_InitCtlg). For Oracle or SQL Server it
' opens an OLE DB connection, queries the catalog and adds nodes for tables, views and, on Oracle,
' synonyms, procedures, functions, packages and triggers. For MySQL no server query runs here:
' view definitions are read from a local Access file instead. View, procedure and trigger source
' text goes into arrViewText, arrProcText and arrTrggText. The number in each node's tag is that
' node's index into these arrays. The progress bar is stepped from 10 to 100 as each stage
' finishes.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Scripting
Imports VBIDE

Namespace XMLConverter
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' When mode is False, the open dialog is shown first and DatabaseXMLName is rebuilt from the
	''' chosen settings. When mode is True, the current settings and name are reused, and only the
	''' status text changes to "REOPENNING".
	''' </summary>
	Private Sub OpenDB(Optional ByVal mode As Boolean = False)
		
		
		Dim dbAdapter As Data.OleDb.OleDbDataAdapter
		Dim dbConnection As Data.OleDb.OleDbConnection
		Dim sSQL As String
		Dim aRow As DataRow
		
		' This starts as an empty table, so for MySQL, where no table query runs, the table loop
		' adds no nodes and SheetsCount starts at 0.
		Dim mydsa As New DataTable
		
		Dim nNode As TreeNode
		Dim myds As DataSet
		Dim fmOpenDB As frmOpenDB
		
		Dim myCommand As OleDbCommand
		Dim iCount As Integer
		Dim SysTable As String
		Dim bIsAccess As Boolean
		Dim strProv As String
		Dim dbCon As OleDbConnection
		Dim msFile As IO.FileInfo
		Dim msCmd As OleDbCommand
		Dim strSql As String
		Dim dllFile As IO.FileInfo
		Dim sOldVal As String
		
		' The second tab page is re-added if it was removed earlier, so it is present before the
		' tree is rebuilt.
		If Not ((Me.TabControl1.Controls.Contains(Me.TabPage2))) Then
			Me.TabControl1.Controls.Add(Me.TabPage2)
		End If
		
		Try
			
			If Not mode Then
				fmOpenDB = New frmOpenDB
				fmOpenDB.ShowDialog()
				fmOpenDB.Dispose()
				Me.Refresh()
				' If the dialog reports failure, the method leaves before the progress bar is
				' shown and before the tree is touched, so the previous tree stays.
				If Not fmOpenDB.ReturnCode Then Exit Sub
				
				' The name shows on the root node and in the status label. For example, connection
				' "srv" and user "scott" give "srv.scott".
				DatabaseXMLName = db_ConnStr & "." & db_UserName
			End If
			
			prgrBar.Visible = True
			lblPrg.Visible = True
			Me.lblSource.Text = "DATABASE " & IIf(mode, "RE", "") & "OPENNING. PLEASE WAIT..."
			Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
			Me.lblSource.BackColor = System.Drawing.SystemColors.ActiveCaption
			Me.Refresh()
			prgrBarValue(10)
			
			' Only the connection string and form type are chosen here. For MySQL the string is
			' built, but no connection is opened with it in this method.
			If dbType = DatabaseType.Oracle Then
				
				fType = Frm_Type.frmOracle_Type
				strConn = "Provider=MSDAORA; Data Source=" & db_ConnStr & "; " & "User ID=" & db_UserName & "; Password=" & db_Password & ";"
			ElseIf dbType = DatabaseType.MSSQL Then  
				fType = Frm_Type.frmMSSQL_Type
				strConn = "Provider=SQLOLEDB.1;Password=" & db_Password & ";" & "Persist Security Info=True;User ID=" & db_UserName & ";Initial Catalog=" & db_InitCtlg & ";" & "Data Source=" & db_ConnStr & ";Extended Properties='Trusted_Connection=yes';"
				' Appends the catalog to the name, or "Master" when none is given, once per dialog
				' open. Example: "srv.sa" with catalog "Northwind" becomes "srv.sa.Northwind".
				If Not mode Then DatabaseXMLName = DatabaseXMLName & IIf(Mid(DatabaseXMLName, 1, 1) = ".", "", ".") & IIf(db_InitCtlg = "", "Master", db_InitCtlg)
			ElseIf dbType = DatabaseType.MySQL Then 
				fType = Frm_Type.frmMySQL_Type
				strConn = "Provider=MySqlProv;Data Source=" & db_ConnStr & ";Integrated Security=;Password=" & db_Password & ";User ID=" & db_UserName & ";Location=" & db_InitCtlg & ";Extended Properties="
			End If
			
			tvwData.ContextMenu = mnutvwData
			
			Me.Refresh()
			prgrBarValue(20)
			
			myds = New DataSet
			
			' For MySQL, dbConnection stays Nothing. Every later use of it is therefore guarded by
			' a dbType check, and so is the Catch block.
			If dbType = DatabaseType.MySQL Then
				
			Else
				dbConnection = New OleDbConnection(strConn)
				
				DataGrid1.Visible = False
				XMLVw.Visible = False
				lblTarget.Text = "Target"
				
				dbConnection.Open()
				
				Me.Refresh()
				prgrBarValue(30)
				
				dbAdapter = New Data.OleDb.OleDbDataAdapter()
				
				With dbAdapter
					
					' Set up the DataAdapter here - include table mappings.
					
					.TableMappings.Add("Table", "all_tables")
					
					' Oracle lists the tables owned by the login user, and SQL Server lists user
					' tables from sysobjects. The results are stored under the name "all_tables"
					' through the table mapping.
					If dbType = DatabaseType.Oracle Then
						strSql = "select table_name from all_tables where owner=?"
					ElseIf dbType = DatabaseType.MSSQL Then 
						strSql = "select name,id from sysobjects where type='U'"
					End If
					
					myCommand = New OleDbCommand(strSql, dbConnection)
					' OLE DB binds "?" markers by position, so the parameter name is not used. A
					' Nothing user name is sent as an empty string.
					If dbType = DatabaseType.Oracle Then myCommand.Parameters.AddWithValue("owner", If(db_UserName, ""))
					myCommand.CommandType = CommandType.Text
					.SelectCommand = myCommand
					' Fill the DataSet here
					.Fill(myds)
					.Dispose()
					
				End With
				
				' Accept changes here so the DataSet knows what has taken place since Fill was called.
				myds.AcceptChanges()
				
				mydsa = myds.Tables("all_tables")
				
			End If
			
			' Clear the contents of the TreeView Control
			tvwData.ImageList = imgTreeList
			' Redraw is suspended while many nodes are added. EndUpdate runs both on success and
			' in the Catch block, so painting always resumes.
			tvwData.BeginUpdate()
			tvwData.Nodes.Clear()
			
			' Add the root node of the TreeView
			nNode = New TreeNode(DatabaseXMLName)
			' The root's children are later reached by position, so the order of creation fixes
			' their indexes. For Oracle these are 0 Properties, 1 Tables, 2 Synonyms, 3 Views, 4
			' Stored Procedures, 5 Functions, 6 Packages and 7 Triggers. For the other types they
			' are 0 Properties, 1 Tables and 2 Views.
			nNode.Tag = "Root"
			nNode.ImageIndex = 0
			tvwData.Nodes.Add(nNode)
			
			Me.Refresh()
			prgrBarValue(40)
			nNode = New TreeNode("Properties")
			nNode.ImageIndex = 1
			nNode.SelectedImageIndex = 1
			nNode.Tag = "DBProperties"
			tvwData.Nodes(0).Nodes.Add(nNode)
			
			nNode = New TreeNode("Tables")
			nNode.ImageIndex = 2
			nNode.SelectedImageIndex = 2
			nNode.Tag = "DBTables"
			tvwData.Nodes(0).Nodes.Add(nNode)
			
			If dbType = DatabaseType.Oracle Then
				nNode = New TreeNode("Synonyms")
				nNode.ImageIndex = 4
				nNode.SelectedImageIndex = 4
				nNode.Tag = "DBSynonyms"
				tvwData.Nodes(0).Nodes.Add(nNode)
			End If
			
			' For MySQL the node reads "SQLViews", because the prefix is joined without a space.
			nNode = New TreeNode(IIf(dbType = DatabaseType.MySQL, "SQL", "") & "Views")
			nNode.ImageIndex = 4
			nNode.SelectedImageIndex = 4
			nNode.Tag = "DBViews"
			tvwData.Nodes(0).Nodes.Add(nNode)
			
			If dbType = DatabaseType.Oracle Then
				nNode = New TreeNode("Stored Procedures")
				nNode.ImageIndex = 6
				nNode.SelectedImageIndex = 6
				nNode.Tag = "DBStored Procedures"
				tvwData.Nodes(0).Nodes.Add(nNode)
				
				nNode = New TreeNode("Functions")
				nNode.ImageIndex = 6
				nNode.SelectedImageIndex = 6
				nNode.Tag = "DBFunctions"
				tvwData.Nodes(0).Nodes.Add(nNode)
				
				nNode = New TreeNode("Packages")
				nNode.ImageIndex = 6
				nNode.SelectedImageIndex = 6
				nNode.Tag = "DBPackages"
				tvwData.Nodes(0).Nodes.Add(nNode)
				
				nNode = New TreeNode("Triggers")
				nNode.ImageIndex = 6
				nNode.SelectedImageIndex = 6
				nNode.Tag = "DBTriggers"
				tvwData.Nodes(0).Nodes.Add(nNode)
			End If
			
			' Add the database type node to the Properties node
			nNode = New TreeNode("DataBase Type=" & IIf(dbType = DatabaseType.Oracle, "Oracle", IIf(dbType = DatabaseType.MySQL, "MySQL", "SQL Server")))
			nNode.Tag = "DBType"
			nNode.ImageIndex = 1
			nNode.SelectedImageIndex = 1
			tvwData.Nodes(0).Nodes(0).Nodes.Add(nNode)
			nNode = New TreeNode("DataBase Name=" & DatabaseXMLName)
			nNode.Tag = "DBName"
			nNode.ImageIndex = 1
			nNode.SelectedImageIndex = 1
			tvwData.Nodes(0).Nodes(0).Nodes.Add(nNode)
			If dbType <> DatabaseType.MySQL Then
				' ServerVersion can only be read on an open connection, which is why this runs
				' before the Close near the end.
				nNode = New TreeNode("Server Version=" & dbConnection.ServerVersion)
				nNode.Tag = "DBServer"
				nNode.ImageIndex = 1
				nNode.SelectedImageIndex = 1
				tvwData.Nodes(0).Nodes(0).Nodes.Add(nNode)
			End If
			
			Me.Refresh()
			prgrBarValue(50)
			
			' The Tables node was emptied by the Clear above, so iCount always equals the index of
			' the table node just added. Nodes(iCount) then reaches that same node to add its
			' children.
			iCount = 0
			For Each aRow In mydsa.Rows
				
				' The SQL Server query returns "name". DataRow lookup falls back to a
				' case-insensitive match, so "NAME" finds it.
				SysTable = aRow.Item(IIf(dbType = DatabaseType.Oracle, "TABLE_NAME", "NAME"))
				nNode = New TreeNode(SysTable)
				If dbType = DatabaseType.MSSQL Then
					' On SQL Server the tag carries the sysobjects id. For example, id 117 gives
					' the tag "Table117".
					nNode.Tag = "Table" & aRow.Item("id")
				Else
					nNode.Tag = "Table"
				End If
				nNode.ImageIndex = 2
				nNode.SelectedImageIndex = 2
				tvwData.Nodes(0).Nodes(1).Nodes.Add(nNode)
				
				nNode = New TreeNode("Fields")
				nNode.Tag = "Fields_" & SysTable
				nNode.ImageIndex = 7
				nNode.SelectedImageIndex = 7
				tvwData.Nodes(0).Nodes(1).Nodes(iCount).Nodes.Add(nNode)
				
				' Constraint and index children are added only when the type is not SQL Server.
				' Oracle gets "Indexes", and any other type gets "Index".
				If dbType <> DatabaseType.MSSQL Then
					nNode = New TreeNode("Constraints")
					nNode.Tag = "Constraints_" & SysTable
					nNode.ImageIndex = 5
					nNode.SelectedImageIndex = 5
					tvwData.Nodes(0).Nodes(1).Nodes(iCount).Nodes.Add(nNode)
					
					nNode = New TreeNode("Index" & IIf(dbType = DatabaseType.Oracle, "es", ""))
					nNode.Tag = "Indexes_" & SysTable
					nNode.ImageIndex = 3
					nNode.SelectedImageIndex = 3
					tvwData.Nodes(0).Nodes(1).Nodes(iCount).Nodes.Add(nNode)
				End If
				
				nNode = New TreeNode("Properties")
				nNode.Tag = "Properties_" & SysTable
				nNode.ImageIndex = 1
				nNode.SelectedImageIndex = 1
				tvwData.Nodes(0).Nodes(1).Nodes(iCount).Nodes.Add(nNode)
				
				iCount = iCount + 1
			Next aRow
			
			Me.Refresh()
			prgrBarValue(60)
			
			' SheetsCount starts as the table count, and the view counts are added to it further
			' down.
			SheetsCount = mydsa.Rows.Count
			If dbType = DatabaseType.Oracle Then
				
				With dbAdapter
					
					' Set up the DataAdapter here - include table mappings.
					
					.TableMappings.Add("Table", "all_synonyms")
					
					strSql = "select * from all_synonyms where owner='PUBLIC' or " & "owner=? order by synonym_name"
					myCommand = New OleDbCommand(strSql, dbConnection)
					myCommand.Parameters.AddWithValue("owner", If(db_UserName, ""))
					myCommand.CommandType = CommandType.Text
					.SelectCommand = myCommand
					' Fill the DataSet here
					.Fill(myds)
					.Dispose()
					
				End With
				
				' Accept changes here so the DataSet knows what has taken place since Fill was called.
				myds.AcceptChanges()
				
				mydsa = myds.Tables("all_synonyms")
				
				For Each aRow In mydsa.Rows
					
					SysTable = aRow.Item("SYNONYM_NAME")
					' Synonym names that contain "/" are skipped. The others go under child 2,
					' which is Synonyms on Oracle.
					If InStr(SysTable, "/") = 0 Then
						nNode = New TreeNode(SysTable)
						nNode.Tag = "Synonym"
						nNode.ImageIndex = 2
						nNode.SelectedImageIndex = 2
						tvwData.Nodes(0).Nodes(2).Nodes.Add(nNode)
					End If
					
				Next aRow
				
				Me.Refresh()
				prgrBarValue(70)
			End If
			
			If dbType <> DatabaseType.MySQL Then
				With dbAdapter
					
					' Set up the DataAdapter here - include table mappings.
					
					.TableMappings.Add("Table", "all_views")
					
					If dbType = DatabaseType.Oracle Then
						strSql = "select * from all_views where owner=? order by view_name"
					Else
						' This joins each view in sysobjects with its text in syscomments, so
						' every row carries both a name and a definition.
						strSql = "select a.name,b.text from sysobjects a, syscomments b " & "where a.type='V' and a.id=b.id"
					End If
					myCommand = New OleDbCommand(strSql, dbConnection)
					If dbType = DatabaseType.Oracle Then myCommand.Parameters.AddWithValue("owner", If(db_UserName, ""))
					myCommand.CommandType = CommandType.Text
					.SelectCommand = myCommand
					' Fill the DataSet here
					.Fill(myds)
					.Dispose()
					
				End With
				
				' Accept changes here so the DataSet knows what has taken place since Fill was called.
				myds.AcceptChanges()
				
				mydsa = myds.Tables("all_views")
				
				iCount = 0
				' ReDim with the row count n gives slots 0 to n. Slot iCount holds the text for
				' the node tagged "View" & iCount.
				ReDim arrViewText(mydsa.Rows.Count)
				For Each aRow In mydsa.Rows
					
					SysTable = aRow.Item(IIf(dbType = DatabaseType.Oracle, "VIEW_NAME", "name"))
					nNode = New TreeNode(SysTable)
					nNode.Tag = "View" & CStr(iCount)
					nNode.ImageIndex = 8
					nNode.SelectedImageIndex = 8
					' Views sit at child 3 on Oracle, after Synonyms, and at child 2 otherwise.
					tvwData.Nodes(0).Nodes(IIf(dbType = DatabaseType.Oracle, 3, 2)).Nodes.Add(nNode)
					
					arrViewText(iCount) = aRow.Item("Text")
					' For types whose enum value is above Oracle's, the first 12 characters are
					' replaced. For example, "CREATE VIEW dbo.v AS ..." becomes "ALTER VIEW dbo.v
					' AS ...".
					If dbType > DatabaseType.Oracle Then
						arrViewText(iCount) = "ALTER VIEW " & Mid(arrViewText(iCount), 13)
					End If
					
					iCount = iCount + 1
				Next aRow
				SheetsCount = SheetsCount + mydsa.Rows.Count
			Else
				If dbType = DatabaseType.MySQL Then
					' bIsAccess records whether each step so far has worked: the file exists,
					' MySqlSet can be queried, and matching rows were found. Any failure skips the
					' steps after it.
					bIsAccess = True
					myds = New DataSet
					dbAdapter = New OleDbDataAdapter
					
					strProv = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
						   "Data Source=" & AppPath & "TableSet.mdb"
					dbCon = New OleDbConnection(strProv)
					
					sSQL = "Select * from MySqlSet"
					
					msFile = New IO.FileInfo(AppPath & "TableSet.mdb")
					
					' If TableSet.mdb is missing, it is created by copying AccessXML.dll from the
					' application folder. If that file is also absent, an error box is shown and
					' no views are loaded.
					If Not (msFile.Exists()) Then
						dllFile = New IO.FileInfo(AppPath & "AccessXML.dll")
						If Not (dllFile.Exists()) Then
							MessageBox.Show("The 'AccessXML.dll' library does not exist!", "XML Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
							bIsAccess = False
						Else
							dllFile.CopyTo(AppPath & "TableSet.mdb", True)
						End If
					End If
					
					If bIsAccess Then
						
						bIsAccess = True
						
						dbCon.Open()
						
						Try
							msCmd = New OleDbCommand(sSQL, dbCon)
							
							' The query is run only to check that MySqlSet exists. An exception
							' from it clears bIsAccess.
							msCmd.ExecuteNonQuery()
							msCmd.Cancel()
						Catch ex As Exception
							bIsAccess = False
						End Try
						
						If bIsAccess Then
							
							Try
								With dbAdapter
									' Set up the DataAdapter here - include table mappings.
									
									.TableMappings.Add("Table", "MySqlSet")
									' Rows are matched on DatabaseXMLName and on db_InitCtlg as
									' the host. A Nothing value is sent as an empty string.
									sSQL = "Select * from MySqlSet where DBName=? and " & _
																			  "host=?"
									msCmd = New OleDbCommand(sSQL, dbCon)
									msCmd.Parameters.AddWithValue("DBName", If(DatabaseXMLName, ""))
									msCmd.Parameters.AddWithValue("host", If(db_InitCtlg, ""))
									msCmd.CommandType = CommandType.Text
									.SelectCommand = msCmd
									' Fill the DataSet here
									.Fill(myds)
									.Dispose()
									msCmd.Cancel()
								End With
								' Views are loaded only when at least one matching row was found.
								' Zero rows simply leaves the SQLViews node empty.
								bIsAccess = (myds.Tables("MySqlSet").Rows.Count > 0)
								' Accept changes here so the DataSet knows what has taken place since Fill was called.
								myds.AcceptChanges()
								
							Catch ex As Exception
								bIsAccess = False
							End Try
							
							If bIsAccess Then
								mydsa = myds.Tables("MySqlSet")
								
								iCount = 0
								ReDim arrViewText(mydsa.Rows.Count)
								
								For Each aRow In mydsa.Rows
									
									nNode = New TreeNode(aRow.Item("ViewName"))
									nNode.Tag = "View" & CStr(iCount)
									nNode.ImageIndex = 8
									nNode.SelectedImageIndex = 8
									' Child 2 is the SQLViews node for MySQL, and the stored query
									' text goes to the array slot with the same index as the tag.
									tvwData.Nodes(0).Nodes(2).Nodes.Add(nNode)
									
									arrViewText(iCount) = aRow.Item("Query")
									
									iCount = iCount + 1
								Next aRow
								
								SheetsCount = SheetsCount + mydsa.Rows.Count
							End If
						End If
						' The Access connection is closed here, inside the branch that opened it.
						dbCon.Close()
						
					End If
				End If
			End If
			Me.Refresh()
			prgrBarValue(80)
			
			If dbType = DatabaseType.Oracle Then
				
				With dbAdapter
					
					' Set up the DataAdapter here - include table mappings.
					
					.TableMappings.Add("Table", "all_packs")
					
					' Ordering by type, name and line keeps each object's source lines together
					' and in order. The loop below depends on this to join them.
					strSql = "select * from all_source where owner=? order by type,name,line"
					myCommand = New OleDbCommand(strSql, dbConnection)
					myCommand.Parameters.AddWithValue("owner", If(db_UserName, ""))
					myCommand.CommandType = CommandType.Text
					.SelectCommand = myCommand
					' Fill the DataSet here
					.Fill(myds)
					.Dispose()
					
				End With
				
				' Accept changes here so the DataSet knows what has taken place since Fill was called.
				myds.AcceptChanges()
				
				mydsa = myds.Tables("all_packs")
				
				iCount = 0
				' Indexing starts at 1 because iCount is raised before storing. For example,
				' PROCEDURE P with 3 lines gets the tag "Pack1", and arrProcText(1) holds the 3
				' lines joined. The next object gets "Pack2".
				ReDim arrProcText(mydsa.Rows.Count)
				For Each aRow In mydsa.Rows
					
					SysTable = aRow.Item("NAME")
					' A change in Type+Name marks a new object. sOldVal starts as Nothing, which
					' compares as "", so the first row always starts an object.
					If sOldVal <> aRow.Item("Type") + SysTable Then
						' now we are looking for the separate items
						sOldVal = aRow.Item("Type") + SysTable
						nNode = New TreeNode(SysTable)
						nNode.Tag = "Pack" & CStr(iCount + 1)
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						' PROCEDURE goes to child 4 and FUNCTION to child 5. Every other source
						' type goes to child 6, Packages.
						If aRow.Item("Type") = "PROCEDURE" Then
							tvwData.Nodes(0).Nodes(4).Nodes.Add(nNode)
						ElseIf aRow.Item("Type") = "FUNCTION" Then 
							tvwData.Nodes(0).Nodes(5).Nodes.Add(nNode)
						Else
							tvwData.Nodes(0).Nodes(6).Nodes.Add(nNode)
						End If
						iCount = iCount + 1
						arrProcText(iCount) = aRow.Item("Text")
						
					Else
						' A row that continues the current object adds its text to that object's
						' slot.
						arrProcText(iCount) = arrProcText(iCount) + aRow.Item("Text")
					End If
					
				Next aRow
				
				Me.Refresh()
				prgrBarValue(90)
				
				With dbAdapter
					
					' Set up the DataAdapter here - include table mappings.
					
					.TableMappings.Add("Table", "all_triggers")
					
					' user_triggers lists only the current login's triggers, so this query takes
					' no owner parameter.
					strSql = "select * from user_triggers"
					myCommand = New OleDbCommand(strSql, dbConnection)
					myCommand.CommandType = CommandType.Text
					.SelectCommand = myCommand
					' Fill the DataSet here
					.Fill(myds)
					.Dispose()
					
				End With
				
				' Accept changes here so the DataSet knows what has taken place since Fill was called.
				myds.AcceptChanges()
				
				mydsa = myds.Tables("all_triggers")
				
				iCount = 0
				ReDim arrTrggText(mydsa.Rows.Count)
				
				For Each aRow In mydsa.Rows
					
					' Each detail sits in its own Try, so a missing column or a failed
					' concatenation skips only that one child node and the loop continues.
					Try
						SysTable = aRow.Item("trigger_NAME")
						nNode = New TreeNode(SysTable)
						nNode.Tag = "Trigger" & CStr(iCount)
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Type: " + aRow.Item("TRIGGER_TYPE"))
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Event: " + aRow.Item("TRIGGERING_EVENT"))
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Table owner: " + aRow.Item("TABLE_OWNER"))
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Object type: " & aRow.Item("BASE_OBJECT_TYPE").ToString)
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Table name: " + aRow.Item("TABLE_NAME"))
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Column name: " & aRow.Item("COLUMN_NAME").ToString)
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Referencing names: " & aRow.Item("REFERENCING_NAMES").ToString)
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						' The WHEN clause node is added only when the clause has text.
						If aRow.Item("WHEN_CLAUSE").ToString <> String.Empty Then
							nNode = New TreeNode("WHEN clause: " & aRow.Item("WHEN_CLAUSE").ToString)
							nNode.ImageIndex = 8
							nNode.SelectedImageIndex = 8
							tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
						End If
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Status: " & aRow.Item("Status").ToString)
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Description: " & aRow.Item("Description").ToString)
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						nNode = New TreeNode("Action type: " & aRow.Item("Action_type").ToString)
						nNode.ImageIndex = 8
						nNode.SelectedImageIndex = 8
						tvwData.Nodes(0).Nodes(7).Nodes(iCount).Nodes.Add(nNode)
					Catch ex As Exception
					End Try
					
					Try
						' The trigger body is stored at the same index as the number in the
						' "Trigger" tag.
						arrTrggText(iCount) = aRow.Item("Trigger_Body")
					Catch ex As Exception
					End Try
					
					iCount = iCount + 1
					
				Next aRow
				
			End If
			' The status colors set at the start are put back before the final label text is
			' written.
			Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
			Me.lblSource.BackColor = System.Drawing.SystemColors.Control
			
			Me.Refresh()
			prgrBarValue(100)
			
			' Only Oracle and SQL Server opened dbConnection, so only they close it here.
			If dbType <> DatabaseType.MySQL Then
				' Close the connection
				dbConnection.Close()
			End If
			
			tvwData.EndUpdate()
			
			' Expand the root node by default
			tvwData.Nodes(0).Expand()
			
			Me.lblSource.Text = "Source: " & IIf(fType = Frm_Type.frmOracle_Type, "Oracle", IIf(fType = Frm_Type.frmMySQL_Type, "MySQL", "SQL Server")) & " - " & DatabaseXMLName
			prgrBar.Visible = False
			lblPrg.Visible = False
		Catch ex As Exception
			' A failed open must not leave the tree unpainted nor the connection open.
			tvwData.EndUpdate()
			' dbConnection is Nothing for MySQL, and also when the failure happened before it was
			' created. Hence the check.
			If Not dbConnection Is Nothing Then dbConnection.Close()
			prgrBar.Visible = False
			lblPrg.Visible = False
			Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
			Me.lblSource.BackColor = System.Drawing.SystemColors.Control
			Me.Refresh()
			MessageBox.Show(ex.Message, "Error")
		End Try
		
	End Sub
End Class
End Namespace
