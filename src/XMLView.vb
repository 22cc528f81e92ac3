' Declares the state of a Windows Forms user control that works with XML: the child controls it
' hosts, a DataSet and XmlSchema for the loaded document, grid row, column and cell tracking,
' change and validation flags, undo and redo text with start positions, and string fields grouped
' in threes per toolbar action. Each control field is declared WithEvents, so any method in the
' class with a matching Handles clause is attached to that control's events when the field is
' assigned. Because the class is Partial, these fields are shared with every other part of XMLView
' in the namespace.
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema

Imports AxSHDocVw
Imports SHDocVw

Imports XMLConverter.clsColors
Imports XMLConverter.ClsForFonts


Namespace XMLConverter
Partial Public Class XMLView

    Inherits System.Windows.Forms.UserControl

    Friend WithEvents spltrCenter As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    ''' <summary>
    ''' cSize is Public, so code outside the control can read and overwrite it directly with no
    ''' checks.
    ''' </summary>
    Public cSize As System.Drawing.Size

#Region "Declaration of Variables"

    ''' <summary>
    ''' Dim at class level makes schema and the fields after it private; each keeps its default
    ''' value (Nothing, 0 or False) until assigned.
    ''' </summary>
    Dim schema As XmlSchema
    Dim fileName As String
    Dim ds As DataSet 'holds items from XML file

    'Grid Row Number
    Dim DGXMLrowNum As Integer
    'Grid Column Number
    Dim DGXMLcolNum As Integer
    'New Grid Row Number
    Dim DGXMLrowNewNum As Integer
    'Grid Cell Value
    Dim DGXMLCellValue As String
    Dim Dragging As Boolean
    ''' <summary>
    ''' One Dim line declares two separate Boolean fields, both starting as False.
    ''' </summary>
    Dim XMLvaldt, XMLvalEr As Boolean
    Dim DGXMLchanged As Boolean
    Dim frmWidth As Integer
 
    Dim pnlLWidth As Integer

    'for the find by Ctrl F command
    Dim errSelection As Integer
    Dim strUndo As String
    Dim strRedo As String
    Dim startUndo As Integer
    Dim startRedo As Integer

    ''' <summary>
    ''' components follows the Windows Forms designer pattern of a container that owns disposable
    ''' components, and stays Nothing until created.
    ''' </summary>
    Private components As System.ComponentModel.Container
#End Region


#Region " Public Constants and Properties "
    ''' <summary>
    ''' XMLfileName is Public, unlike the private fileName above, so callers outside the control can
    ''' set it directly.
    ''' </summary>
    Public XMLfileName As String

    Dim gif As String
    Dim gifE As String
    Dim gif1625 As String
    Dim gif1622 As String
    Dim gif776 As String
    Dim gif0 As String
    Dim gif1 As String
    Dim gif11 As String
    Dim gif10 As String
    Dim gif2 As String
    Dim gif20 As String
    Dim gif21 As String

    Dim gif3 As String
    Dim gif30 As String
    Dim gif31 As String
    Dim gif4 As String
    Dim gif40 As String
    Dim gif41 As String

    Dim gifCut As String
    Dim gifCut0 As String
    Dim gifCut1 As String
    Dim gifCopy As String
    Dim gifCopy0 As String
    Dim gifCopy1 As String
    Dim gifPaste As String
    Dim gifPaste0 As String
    Dim gifPaste1 As String
    Dim gifUndo As String
    Dim gifUndo0 As String
    Dim gifUndo1 As String
    Dim gifFind As String
    Dim gifFind0 As String
    Dim gifFind1 As String
    Dim gifReplace As String
    Dim gifReplace0 As String
    Dim gifReplace1 As String
    Dim gifFont As String
    Dim gifFont0 As String
    Dim gifFont1 As String


#End Region





    Friend WithEvents MenuItemEdit As System.Windows.Forms.MenuItem
    Friend WithEvents btnFind As System.Windows.Forms.PictureBox
    Friend WithEvents MenuEditUndo As System.Windows.Forms.MenuItem
    Friend WithEvents btnReplace As System.Windows.Forms.PictureBox
    Friend WithEvents MenuEdit_1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents MenuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditFind As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditFindNext As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' AxWebBrowser is the interop wrapper that hosts the Internet Explorer WebBrowser ActiveX
    ''' control inside a Windows Forms container.
    ''' </summary>
    Friend WithEvents IEXMLBrowser As AxSHDocVw.AxWebBrowser
    Friend WithEvents MenuEditValidate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditReplace As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditFont As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_3 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' menuEdit is the only Private WithEvents menu field; the MenuItem fields above are Friend, so
    ''' other code in the same assembly can reach them.
    ''' </summary>
    Private WithEvents menuEdit As System.Windows.Forms.ContextMenu
    Private WithEvents XMLTrVw As XMLConverter.DBTreeView
    Friend WithEvents btnPaste As System.Windows.Forms.PictureBox
    Friend WithEvents btnUndo As System.Windows.Forms.PictureBox
    Friend WithEvents btnFont As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTabXML As System.Windows.Forms.Panel
    Friend WithEvents lstbxHints As System.Windows.Forms.ListBox
    Friend WithEvents Seprtr1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Seprtr2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Seprtr3 As System.Windows.Forms.ProgressBar

End Class
End Namespace
