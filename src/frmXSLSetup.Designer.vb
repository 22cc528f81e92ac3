Namespace XMLConverter
Partial Class frmXSLSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlOddFClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxOddBClr As System.Windows.Forms.TextBox
    Friend WithEvents ButtonO3 As XMLConverter.XPButton
    Friend WithEvents pnlOddBClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleBClr As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As XMLConverter.XPButton
    Friend WithEvents txtbxTitleSize As System.Windows.Forms.TextBox
    Friend WithEvents txtbxOddStyle As System.Windows.Forms.TextBox
    Friend WithEvents txtbxOddSize As System.Windows.Forms.TextBox
    Friend WithEvents txtbxTitleStyle As System.Windows.Forms.TextBox
    Friend WithEvents ButtonO2 As XMLConverter.XPButton
    Friend WithEvents txtbxOddFClr As System.Windows.Forms.TextBox
    Friend WithEvents txtbxTitleFClr As System.Windows.Forms.TextBox
    Friend WithEvents ButtonO1 As XMLConverter.XPButton
    Friend WithEvents txtbxTitleFont As System.Windows.Forms.TextBox
    Friend WithEvents txtbxOddFont As System.Windows.Forms.TextBox
    Friend WithEvents pnlEvenBClr As System.Windows.Forms.Panel
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents ButtonE3 As XMLConverter.XPButton
    Friend WithEvents txtbxEvenBClr As System.Windows.Forms.TextBox
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents pnlEvenFClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxEvenStyle As System.Windows.Forms.TextBox
    Friend WithEvents txtbxEvenSize As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ButtonE2 As XMLConverter.XPButton
    Friend WithEvents txtbxEvenFClr As System.Windows.Forms.TextBox
    Friend WithEvents ButtonE1 As XMLConverter.XPButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtbxEvenFont As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar6 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pnlTitleBClr As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pnlTitleFClr As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Button1 As XMLConverter.XPButton
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents pnlBorderClr As System.Windows.Forms.Panel
    Friend WithEvents ButtonT2 As XMLConverter.XPButton
    Friend WithEvents txtbxBorderClr As System.Windows.Forms.TextBox
    Friend WithEvents pnlBgClr As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As XMLConverter.XPButton
    Friend WithEvents ProgressBar5 As System.Windows.Forms.ProgressBar
    Friend WithEvents ButtonT1 As XMLConverter.XPButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnCancel As XMLConverter.XPButton
    Friend WithEvents txtbxBgClr As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlBorderClrDrk As System.Windows.Forms.Panel
    Friend WithEvents btnOk As XMLConverter.XPButton
    Friend WithEvents ButtonT4 As XMLConverter.XPButton
    Friend WithEvents ProgressBar3 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtbxBorderClrDrk As System.Windows.Forms.TextBox
    Friend WithEvents pnlBorderClrLgt As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ButtonT3 As XMLConverter.XPButton
    Friend WithEvents txtbxBorderClrLgt As System.Windows.Forms.TextBox
    Friend WithEvents txtbxBorder As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtbxCellP As System.Windows.Forms.TextBox
    Friend WithEvents txtbxCellS As System.Windows.Forms.TextBox
    Friend WithEvents btnView As XMLConverter.XPButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chbx As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As XMLConverter.XPButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    ' PLACEHOLDER: to be written
    Private Sub InitializeComponent()
    End Sub
End Class
End Namespace
