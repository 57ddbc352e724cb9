' Stand-in for the COM object "WScript.Shell" (Windows Script Host), with only what FormMain
' calls: ExpandEnvironmentStrings, and CreateShortcut with TargetPath, WindowStyle, IconLocation,
' WorkingDirectory and Save. A shortcut is kept as a small text file of Name=Value lines, which
' CreateShortcut of an existing file reads back.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Stubs
<ProgId("WScript.Shell")>
Public Class WScriptShell

    ''' <summary>
    ''' Replaces each %NAME% by the environment variable; a name that is not set stays as it is,
    ''' as on Windows. TEMP and TMP, which Windows always has, fall back to the system's temp folder.
    ''' </summary>
    Public Function ExpandEnvironmentStrings(ByVal Src As String) As String
        Return Regex.Replace(Src, "%([^%]+)%",
                             Function(m)
                                 Dim value = Environment.GetEnvironmentVariable(m.Groups(1).Value)
                                 If value Is Nothing AndAlso (m.Groups(1).Value.ToUpper = "TEMP" OrElse m.Groups(1).Value.ToUpper = "TMP") Then
                                     value = Path.GetTempPath().TrimEnd(Path.DirectorySeparatorChar)
                                 End If
                                 Return If(value, m.Value)
                             End Function)
    End Function

    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
        Return New WshShortcut(PathLink)
    End Function

End Class

Public Class WshShortcut
    Public TargetPath As String = ""
    Public WorkingDirectory As String = ""
    Public IconLocation As String = ""
    Public WindowStyle As Integer = 1
    Private ReadOnly LinkFile As String

    Friend Sub New(ByVal PathLink As String)
        LinkFile = FileOf(PathLink)
        If Not File.Exists(LinkFile) Then Exit Sub
        For Each line In File.ReadAllLines(LinkFile)
            Dim i = line.IndexOf("="c)
            If i < 0 Then Continue For
            Dim value = line.Substring(i + 1)
            Select Case line.Substring(0, i)
                Case "TargetPath" : TargetPath = value
                Case "WorkingDirectory" : WorkingDirectory = value
                Case "IconLocation" : IconLocation = value
                Case "WindowStyle" : Integer.TryParse(value, WindowStyle)
            End Select
        Next
    End Sub

    Public Sub Save()
        File.WriteAllLines(LinkFile, {"[Shortcut]", "TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory,
                                      "IconLocation=" & IconLocation, "WindowStyle=" & WindowStyle})
    End Sub

    ''' <summary>
    ''' Windows takes every backslash as a separator, Mono takes it as part of a name. The program
    ''' names a shortcut folder &amp; "\" &amp; name and finds it again with Directory.GetFiles(folder),
    ''' so when that folder exists the shortcut is kept in it; otherwise under the whole string, as
    ''' Mono's File calls with the same string see it.
    ''' </summary>
    Friend Shared Function FileOf(ByVal PathLink As String) As String
        Dim i = PathLink.LastIndexOf("\"c)
        If File.Exists(PathLink) OrElse i <= 0 OrElse Not Directory.Exists(PathLink.Substring(0, i)) Then Return PathLink
        Return Path.Combine(PathLink.Substring(0, i), PathLink.Substring(i + 1))
    End Function

End Class
End Namespace
