' Stand-in for the Windows shell's start of a file (Process.Start with UseShellExecute), which
' Mono does not do: the file is found under its Windows path as WshShortcut.FileOf finds a
' shortcut, and a Windows Installer package is handed to msiexec as its file type says on Windows.
' Names on PATH (appwiz.cpl, msiexec) start as they are. Within namespace DrasaVo it is found
' before System.Diagnostics.Process, so the program's calls stay as they are.
Namespace DrasaVo
Public Class Process
    Public StartInfo As New ProcessStartInfo

    Public Shared Function Start(ByVal FileName As String, Optional ByVal Arguments As String = "") As Diagnostics.Process
        Return New Process With {.StartInfo = New ProcessStartInfo(FileName, Arguments)}.Run()
    End Function

    Public Function Start() As Boolean
        Return Run() IsNot Nothing
    End Function

    Private Function Run() As Diagnostics.Process
        Dim File As String = Stubs.WshShortcut.FileOf(StartInfo.FileName)
        If File.EndsWith(".msi", StringComparison.OrdinalIgnoreCase) Then
            Return Diagnostics.Process.Start("msiexec", "/i """ & File & """ " & StartInfo.Arguments)
        End If
        Return Diagnostics.Process.Start(File, StartInfo.Arguments)
    End Function
End Class
End Namespace
