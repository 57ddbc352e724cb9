' Stand-in for the COM object "Scripting.FileSystemObject" (Scripting Runtime), with only what
' FormMain.GetFreeSpace and System_Info.GetDriveSerial call: Drives (IsReady, DriveLetter,
' FreeSpace) and GetDrive(...).SerialNumber. Linux has one tree instead of drive
' letters: its root is the one drive, with "/" as its letter (the first character of a full path,
' as GetFreeSpace compares it); "C:", the Windows system drive, names it too.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Stubs
<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    Public ReadOnly Property Drives As FsoDrive()
        Get
            Return {New FsoDrive()}
        End Get
    End Property

    Public Function GetDrive(ByVal DriveSpec As String) As FsoDrive
        Dim spec = DriveSpec.TrimEnd("\"c, "/"c).ToUpper
        If spec = "" OrElse spec = "C" OrElse spec = "C:" Then Return New FsoDrive()
        ' Windows answers a drive that is not there with error 68, "Device unavailable".
        Throw New IOException("Device unavailable: " & DriveSpec)
    End Function

End Class

Public Class FsoDrive
    Private ReadOnly Root As New DriveInfo("/")

    Public ReadOnly Property DriveLetter As String = "/"

    Public ReadOnly Property IsReady As Boolean
        Get
            Return Root.IsReady
        End Get
    End Property

    Public ReadOnly Property FreeSpace As Long
        Get
            Return Root.AvailableFreeSpace
        End Get
    End Property

    <DllImport("libc")>
    Private Shared Function statvfs(ByVal path As String, <Out> ByVal buf As Long()) As Integer
    End Function

    ''' <summary>
    ''' The file system's own id (statvfs f_fsid, made from the ext4 UUID), its low 32 bits as the
    ''' Windows volume serial; /etc/machine-id where the file system has none.
    ''' </summary>
    Public ReadOnly Property SerialNumber As Integer
        Get
            Dim buf(15) As Long
            ' On 64-bit Linux f_fsid is the ninth field of struct statvfs.
            If statvfs("/", buf) = 0 AndAlso buf(8) <> 0 Then Return BitConverter.ToInt32(BitConverter.GetBytes(buf(8)), 0)
            Return Convert.ToInt32(File.ReadAllText("/etc/machine-id").Substring(0, 8), 16)
        End Get
    End Property

End Class
End Namespace
