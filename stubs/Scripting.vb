' Stand-in for the Windows Scripting Runtime's Scripting.FileSystemObject (a COM object that this
' machine does not have). CreateObject("Scripting.FileSystemObject") finds it by its ProgId. Only
' what the program calls: Drives indexed by letter and the Drive properties it reads, taken from
' the machine's real mounted drives, which get the letters C, D, ... in the order DriveInfo lists
' them.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting
    Public Enum DriveTypeConst
        UnknownType = 0
        Removable = 1
        Fixed = 2
        Remote = 3
        CDRom = 4
        RamDisk = 5
    End Enum

    Public Class FileSystemObject
        Public ReadOnly Property Drives() As Drives
            Get
                Return New Drives
            End Get
        End Property
    End Class

    <ProgId("Scripting.FileSystemObject"), ComVisible(True)>
    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

    Public Class Drives
        Private ReadOnly list As New Collections.Generic.List(Of Drive)

        Public Sub New()
            Dim letter As Integer = Asc("C")
            For Each info As DriveInfo In DriveInfo.GetDrives()
                If letter > Asc("Z") Then Exit For
                list.Add(New Drive(Chr(letter), info))
                letter += 1
            Next
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal key As Object) As Drive
            Get
                Dim letter As String = UCase(Left(CStr(key), 1))
                For Each d As Drive In list
                    If d.DriveLetter = letter Then Return d
                Next
                Throw New ArgumentException("Drive " & CStr(key) & " not found")
            End Get
        End Property
    End Class

    Public Class Drive
        Private ReadOnly letter As String
        Private ReadOnly info As DriveInfo

        Friend Sub New(ByVal driveLetter As String, ByVal driveInfo As DriveInfo)
            letter = driveLetter
            info = driveInfo
        End Sub

        Public ReadOnly Property DriveLetter() As String
            Get
                Return letter
            End Get
        End Property

        Public ReadOnly Property IsReady() As Boolean
            Get
                Return info.IsReady
            End Get
        End Property

        Public ReadOnly Property TotalSize() As Object
            Get
                Return CDbl(info.TotalSize)
            End Get
        End Property

        ''' <summary>The volume serial: a hash of the mount point, as Linux has no volume serial.</summary>
        Public ReadOnly Property SerialNumber() As Integer
            Get
                Dim h As Integer = 0
                For Each c As Char In info.Name
                    h = (h * 31 + AscW(c)) And &H7FFFFFFF
                Next
                Return h
            End Get
        End Property

        Public ReadOnly Property DriveType() As DriveTypeConst
            Get
                Select Case info.DriveType
                    Case IO.DriveType.Fixed : Return DriveTypeConst.Fixed
                    Case IO.DriveType.Removable : Return DriveTypeConst.Removable
                    Case IO.DriveType.Network : Return DriveTypeConst.Remote
                    Case IO.DriveType.CDRom : Return DriveTypeConst.CDRom
                    Case IO.DriveType.Ram : Return DriveTypeConst.RamDisk
                    Case Else : Return DriveTypeConst.UnknownType
                End Select
            End Get
        End Property
    End Class
End Namespace
