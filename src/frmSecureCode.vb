' Shows a registration dialog that builds a secure code from the first ready fixed drive and
' offers it to the user. On load, Encode fills HelpDoc from that drive's letter, total size and
' serial number. The form then puts HelpDoc in the text box and in the mail link's data. Both link
' labels open their link data with Process.Start. The caller must set curAppName and frmNumber
' before the form loads, because the label text and link data are built from them.
Option Explicit On 

Namespace XMLConverter


#Region " SecureCode Frm "
Public Class frmSecureCode

    Public curAppName As String
    Public frmNumber As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds HelpDoc in place. If no ready fixed drive is found it exits early and leaves HelpDoc
    ''' unchanged.
    ''' </summary>
    Private Sub Encode()
        Dim DriveLetter As String, Co As Integer, SerialNum, TotalSize As Long
        Dim CodeExists As Boolean
        Dim Fso As Scripting.FileSystemObject = New Scripting.FileSystemObjectClass
        Dim Fnd, Ljc As String

        CodeExists = False
        Fso = CreateObject("Scripting.FileSystemObject")

        If Fso.Drives.Count < 1 Then
            MessageBox.Show("Your system has no any drive!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Tries letters from A for Count + 1 letters. Drives raises an error for a letter with no
        ' drive, and the empty Catch skips it. The loop stops at the first ready fixed drive,
        ' leaving that drive's values in TotalSize and SerialNum.
        For Co = 65 To Fso.Drives.Count + 65
            Try
                DriveLetter = Fso.Drives(Chr(Co).ToString).DriveLetter
                If Fso.Drives(DriveLetter).IsReady Then
                    TotalSize = Fso.Drives(DriveLetter).TotalSize
                    ' Math.Abs keeps a minus sign out of the serial digit string read below.
                    SerialNum = Math.Abs(Fso.Drives(DriveLetter).SerialNumber)
                    If Fso.Drives(DriveLetter).DriveType = Scripting.DriveTypeConst.Fixed Then
                        CodeExists = True
                        Exit For
                    End If
                End If
            Catch ex As Exception
            End Try
        Next

        If Not CodeExists Then
            MessageBox.Show("Your system has no any HARD drive!" & vbLf & "(or your hard drive is not ready)", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The code starts with the letter after the drive letter, so drive C gives D.
        HelpDoc = Chr(Asc(DriveLetter) + 1)
        Fnd = TotalSize
        ' Reads the size digits from the left. A two-digit value 65-90 or 97-99 becomes that ASCII
        ' character. Otherwise a three-digit value 101-122 does. Otherwise one digit is copied as
        ' it is. For a size of 7012345, 70 gives F and the other digits pass through, which gives
        ' F12345.
        Do While Len(Fnd) > 0
            Ljc = CInt(Mid(Fnd, 1, 2))
            ' (100 * Month(Now)) / Month(Now) is always 100, whatever the month.
            If Ljc > 64 And Ljc < 91 Or Ljc > 96 And Ljc < ((100 * Month(Now)) / Month(Now)) Then
                Fnd = Mid(Fnd, 3)
                HelpDoc = HelpDoc & Chr(CInt(Ljc))
            Else
                Ljc = CInt(Mid(Fnd, 1, 3))
                If Ljc > ((100 * Month(Now)) / Month(Now)) And Ljc < ((123 * Month(Now)) / Month(Now)) Then
                    Fnd = Mid(Fnd, 4)
                    HelpDoc = HelpDoc & Chr(CInt(Ljc))
                Else
                    HelpDoc = HelpDoc & Mid(Fnd, 1, 1)
                    Fnd = Mid(Fnd, 2)
                End If
            End If
        Loop

        ' Appends Chr(100), the letter d, between the size part and the serial part.
        HelpDoc = HelpDoc & Chr(CInt((100 * Month(Now)) / Month(Now)))
        Fnd = ""
        ' Reverses the serial digits, so 1234 is read as 4321.
        For Co = 1 To Len(CStr(SerialNum))
            Fnd = Fnd & Mid(SerialNum, Len(CStr(SerialNum)) - Co + 1, 1)
        Next

        ' Applies the same mapping as the size loop to the reversed serial digits.
        Do While Len(Fnd) > 0
            Ljc = CInt(Mid(Fnd, 1, 2))
            If Ljc > 64 And Ljc < ((91 * Month(Now)) / Month(Now)) Or Ljc > 96 And Ljc < 100 Then
                Fnd = Mid(Fnd, 3)
                HelpDoc = HelpDoc & Chr(CInt(Ljc))
            Else
                Ljc = CInt(Mid(Fnd, 1, 3))
                If Ljc > 100 And Ljc < ((123 * Month(Now)) / Month(Now)) Then
                    Fnd = Mid(Fnd, 4)
                    HelpDoc = HelpDoc & Chr(CInt(Ljc))
                Else
                    HelpDoc = HelpDoc & Mid(Fnd, 1, 1)
                    Fnd = Mid(Fnd, 2)
                End If
            End If
        Loop
    End Sub

    Private Sub frmSecureCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "If you wish to legalize the " & curAppName & ", during Registration  you have to insert this Secure Code into order page. Then we shall send you registration info."

        ' Encode must run before HelpDoc is shown or put into the mail link.
        Encode()
        TextBox1.Text = HelpDoc
        ' Only the first 12 characters of the label act as the link. The link's data is the
        ' purchase address with frmNumber appended.
        LinkLabel1.Links.Add(0, 12, "http://www.regsoft.net/purchase.php3?productid=" & frmNumber)
        LinkLabel2.Links.Add(0, 32, "mailto:sales@vendor.example?subject=My Secure Code&body=My Secure Code for " & curAppName & " registration is " & HelpDoc)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        LinkLabel1.Links(LinkLabel1.Links.IndexOf(e.Link)).Visited = True
        Try
            ' Process.Start passes the link data to the system's default handler. Any failure is
            ' reported as a connection problem.
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
        Catch Exc As Exception
            MessageBox.Show("Internet connection problem!", curAppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the LinkLabel1 handler but opens a pre-filled mail message that carries the
    ''' secure code.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        LinkLabel2.Links(LinkLabel2.Links.IndexOf(e.Link)).Visited = True
        Try
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
        Catch Exc As Exception
            MessageBox.Show("Internet connection problem!", curAppName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try
    End Sub

End Class
#End Region

End Namespace
