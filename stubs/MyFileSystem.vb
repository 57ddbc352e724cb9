' Stand-in for My.Computer.FileSystem.CopyFile(source, target, UIOption, UICancelOption) of the VB
' runtime (FileSystemProxy), which fails under Mono's. My.Computer.FileSystem is shadowed by a
' class with the members the program calls: CopyFile copies by itself, RenameFile goes on to the
' runtime's own FileSystemProxy.
Imports System.IO
Imports Microsoft.VisualBasic.MyServices
Imports Microsoft.VisualBasic.FileIO

Namespace My
Partial Friend Class MyComputer
    Public Shadows ReadOnly Property FileSystem As Stubs.CopyingFileSystem
        Get
            Return New Stubs.CopyingFileSystem(MyBase.FileSystem)
        End Get
    End Property
End Class
End Namespace

Namespace Stubs
Friend Class CopyingFileSystem
    Private ReadOnly Proxy As FileSystemProxy

    Friend Sub New(ByVal Proxy As FileSystemProxy)
        Me.Proxy = Proxy
    End Sub

    ''' <summary>
    ''' Copies as the VB runtime does once its dialogs are answered: the target folder is made when
    ''' missing, and a file already there is replaced (the question AllDialogs asks, answered yes).
    ''' </summary>
    Public Sub CopyFile(ByVal sourceFileName As String, ByVal destinationFileName As String, ByVal showUI As UIOption, ByVal onUserCancel As UICancelOption)
        Dim folder = Path.GetDirectoryName(Path.GetFullPath(destinationFileName))
        Directory.CreateDirectory(folder)
        File.Copy(sourceFileName, destinationFileName, True)
    End Sub

    Public Sub RenameFile(ByVal file As String, ByVal newName As String)
        Proxy.RenameFile(file, newName)
    End Sub
End Class
End Namespace
