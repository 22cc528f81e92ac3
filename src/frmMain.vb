' Declares one part of the partial frmMain form: its control fields and a set of private working
' fields. No methods are defined here, so any code that reads or writes these fields must live in
' other parts of the same class. The System.Data.OleDb import lets the connection field below be
' typed as OleDbConnection without qualifying it.
Imports System.Data.OleDb

Namespace XMLConverter
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Every control field is declared WithEvents. Any method of this class that names one of them
    ''' in a Handles clause is attached to that control's events, and assigning a new instance to
    ''' the field moves the handler to the new instance.
    ''' </summary>
    Friend WithEvents btnSourceTarget As XPButton
    ''' <summary>
    ''' This field is Private, unlike most control fields here, which are Friend. Only code inside
    ''' frmMain can reach it, while the Friend fields are visible to the rest of the assembly.
    ''' </summary>
    Private WithEvents mnutvwData As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Also Private, so this view can be reached only through code in frmMain itself.
    ''' </summary>
    Private WithEvents XMLVw As XMLView
    Friend WithEvents btnRght As XPButton
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnLeft As XPButton
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents tlBtnIE As XPButton
    Friend WithEvents tlBtnXML As XPButton
    Friend WithEvents tlBtnXSD As XPButton
    Friend WithEvents tlBtnDTD As XPButton
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents tlBtnSave As XPButton
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents tlBtnDBOpen As XPButton
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents tlBtnFileOpen As XPButton
    Friend WithEvents prgrBar As System.Windows.Forms.ProgressBar
    Friend WithEvents tvwData As System.Windows.Forms.TreeView
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuDeleteTrigger As System.Windows.Forms.MenuItem
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents mnuCreateTrigger As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeletePackage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreatePackage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteFunction As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateFunction As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteProc As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateProc As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents spltrCenter As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteTable As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateTable As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents btnScript As XPButton
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents lblScript As System.Windows.Forms.Label
    Friend WithEvents MenuItemDatabase As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents rchScript As System.Windows.Forms.RichTextBox
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlScript As System.Windows.Forms.Panel
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents imgTreeList As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents lblPrg As System.Windows.Forms.Label
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation can be assigned to it. It
    ''' holds Nothing until some code sets it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

#Region " Code Declarations "

    ''' <summary>
    ''' A single Private statement declares all nine names as Integer. Each starts at 0, so code
    ''' that reads one before any assignment gets 0 rather than an error.
    ''' </summary>
    Private frmHeight, frmWidth, pnlLHeight, pnlLWidth, pnlRWidth, pnlsTop, WindState, WindTop, WindLeft As Integer

    Private DataGridRowSelected As Integer
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. The VB = operator treats Nothing and
    ''' "" as equal, so DatabaseXMLName = "" is True before any assignment, while a check with Is
    ''' Nothing tells the two apart.
    ''' </summary>
    Private DatabaseXMLName As String
    Private targetType As String
    Private tagTableName As String
    Private tagColumnName As String
    Private ColSort As Integer

    ''' <summary>
    ''' Starts as Nothing, so an instance must be created before any call on it. An OleDbConnection
    ''' stays open until Close or Dispose is called on it.
    ''' </summary>
    Private dsConn As OleDbConnection

    ''' <summary>
    ''' Four more Integers that start at 0 until assigned.
    ''' </summary>
    Private DGrowNum, DGcolNum, DGrowNewNum, HiddenPnlWidth As Integer
    Private DGCellValue As String
    ''' <summary>
    ''' Starts as False until some code sets it.
    ''' </summary>
    Private DGrowNew As Boolean

#End Region

End Class
End Namespace
