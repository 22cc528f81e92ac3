' Holds the program's shared settings and working state as public module fields, which any code in
' the namespace can read or change without naming the module. The fields cover conversion and
' output options, colours and fonts for title, odd and even rows, tag templates for database,
' table, record and field elements, find and replace state, editor font, database connection
' details and the application folder. A module is shared, so each field has a single instance for
' the whole run. Changing a value here affects every later reader of it.
Option Explicit On 

Imports VB = Microsoft.VisualBasic

Namespace XMLConverter
Module GlobModl
	Public fType As Integer
	Public WritMeth As Integer = 1
	Public MappMeth As Integer = 1
	Public strConn, strPath As String
	''' <summary>
	''' New String(0) {} makes a one-element array whose only slot holds Nothing, so these lists
	''' start with length 1, not 0, and code that counts entries must allow for that slot.
	''' </summary>
	Public arrSheetsList() As String = New String(0) {}
	Public arrTrggText() As String = New String(0) {}
	Public arrProcText() As String = New String(0) {}
	Public arrViewText() As String = New String(0) {}
	Public tableName As String
	Public bClose As Boolean = False
	Public XlsConvertMode As Boolean = True
	Public allowXSL As Boolean = False
	Public SetTransX As Boolean = True
	Public Scenario As Boolean = False
  Public EncodeLow As Boolean = False
	Public EmptyTags As Boolean = False
  Public RidDBtags As Boolean = True
  Public allowHdr As Boolean = False
  Public FastXls As Boolean = False
	Public UTF8 As Boolean = True
	Public OpenFiltIn As Integer = 1
  Public WordWdth As Integer = 80
  Public Delimited As Boolean = False
  Public DelimitedChr As String = ";"

	Public TitleFont As String = "Courier, sans-serif"
	Public TitleFClr As String = "black"
	Public TitleBClr As String = "lightblue"
	Public TitleStyle As String = "Regular"
	''' <summary>
	''' Sizes here are kept as text such as "8", not numbers, and must be converted before any
	''' numeric use.
	''' </summary>
	Public TitleSize As String = "8"

	Public OddFont As String = "Courier, sans-serif"
	Public OddFClr As String = "darkblue"
	Public OddBClr As String = "E9E9E9"
	Public OddStyle As String = "Regular"
	Public OddSize As String = "8"

	Public EvenFont As String = "Courier, sans-serif"
	Public EvenFClr As Object = "black"
	Public EvenBClr As Object = "white"
	Public EvenStyle As String = "Regular"
	Public EvenSize As String = "8"

	Public BgClr As String = "white"
	Public BorderClr As String = "black"
	Public BorderClrLgt As String = "white"
  Public BorderClrDrk As String = "white"
  
  Public BorderW As String = "0"
  Public CellP As String = "1"
  Public CellS As String = "2"

  Public bReplaceChrMnemCode As Boolean = False

	Public tag1Database As String = "database name="
	Public tag2Database As String = "SourceDBName"
	Public tagEndDatabase As String = "database"

  Public tag1Table As String = "table name="
  Public tag2Table As String = "SourceTableName"
	Public tagEndTable As String = "table"

	''' <summary>
	''' Record and field tags start out empty, and their end tags wrap the name in pipe characters,
	''' unlike the database and table end tags.
	''' </summary>
	Public tag1Record As String = ""
  Public tag2Record As String = "SourceTableName"
  Public tagEndRecord As String = "|SourceTableName|"

  Public tag1Field As String = ""
  Public tag2Field As String = "SourceColName"
  Public tag3Field As String = ""
  Public tag4Field As String = ""
  Public tagEndField As String = "|SourceColName|"

  Public FindTop As Integer = 200
  Public FindLeft As Integer = 300
  Public F3pres As Boolean = False
  Public FindCase As Boolean = False
  Public FindUp As Boolean = False
  Public FindFound As Boolean = False
  Public FindMode As Integer = 0

  Public FindString As String
  Public FindReplaceString As String
  Public FindList As String = ""
  Public FindReplaceList As String = ""

  Public FindLast As Integer
 
  Public EditFont As String = "Courier, sans-serif"
  Public EditStyle As String = "Regular"
  Public EditSize As String = "8"

  Public Enum dbTypeEnum
    ORA = 0
    MySQL = 2
  End Enum
  ''' <summary>
  ''' dbType is a plain Integer, so it is not limited to the values of dbTypeEnum.
  ''' </summary>
  Public dbType As Integer = DatabaseType.Oracle
  Public db_UserName As String = ""
  Public db_Password As String = ""
  Public db_ConnStr As String = ""
  Public db_InitCtlg As String = ""
  Public dbSaveInfo As Boolean = False
  Public FirstTab As Integer = 1

  Public bOleDbException As Boolean = False
  ''' <summary>
  ''' Removes the executable's name, in both its long and short file-name forms, leaving the folder
  ''' with its trailing separator, for example "C:\Apps\XMLConverter.exe" gives "C:\Apps\".
  ''' </summary>
  Public AppPath As String = VB.Replace(VB.Replace(Application.ExecutablePath, "XMLConverter.exe", ""), "XMLCON~1.EXE", "")
  Public bConsoleApp As Boolean = True
  Public bConsoleAppExprd As Boolean = False

  Public RegTitle1 As String
  Public RegTitle2 As String
  Public RegTitle3 As String
  Public RegTitle4 As String
  Public bRegTitle As Boolean = False

  Public SQLScript As String = "Create Table ..."
  Public HelpDoc As String = "Df32215552d4563EB2"
End Module
End Namespace
