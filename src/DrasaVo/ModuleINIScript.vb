Imports System.Runtime.InteropServices

Namespace DrasaVo
Module ModuleINIScript

    ''' <summary>
    ''' The return value is checked against 1 in WriteINI to decide whether to show the failure
    ''' message.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    '-------------------------------------------
    ' WriteINI procedure writes the val variable to the PathToINI file in [sPart] section with sName as a key.
    ' A missing file or section is created.
    '-------------------------------------------
    Sub WriteINI(ByVal PathToINI As String, ByVal sPart As String, ByVal sName As String, ByVal val As String)
        Dim result As Integer
        On Error GoTo ErrorHandler

        result = WritePrivateProfileString(sPart, sName, val, PathToINI)
        ' Failure is reported only by a message box, so callers get no error and carry on.
        If (result <> 1) Then
            MsgBox("WriteINI cannot write data in INI file:" & vbCrLf & PathToINI & vbCrLf & "-------------------" & vbCrLf & "[" & sPart & "]" & vbCrLf & sName & "=" & val)
        End If
        Exit Sub
' Runtime errors jump here and are reported by a message box.
ErrorHandler:
        MsgBox("WriteINI:" & vbCrLf & "#" & Err.Number & " " & Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
                                                                                                     ByVal lpKeyName As String, _
                                                                                                     ByVal lpDefault As String, _
                                                                                                     ByVal lpReturnedString As String, _
                                                                                                     ByVal nSize As Integer, _
                                                                                                     ByVal lpFileName As String) As Integer

    '-------------------------------------------
    ' ReadINI procedure reads data from the PathToINI file of [sPart] section with sName as a key and returns the data.
    ' Returns [DefVal] if the value is empty.
    '-------------------------------------------
    Function ReadINI(ByVal PathToINI As String, ByVal sPart As String, ByVal sName As String, Optional ByVal DefVal As String = "") As String
        Dim res As Integer
        Dim val As String

        On Error GoTo ErrorHandler
        ' The API fills this preallocated buffer; passing 255 as the size leaves room for the
        ' terminating null, so longer values come back cut short.
        val = Space(256)
        ' An empty default makes a missing key return 0 characters.
        res = GetPrivateProfileString(sPart, sName, "", val, 255, PathToINI)
        ' res is the count of characters copied, so this drops the unused padding, e.g. "abc"
        ' gives res 3 and "abc".
        val = Left(val, res)
        ' A key that is present but empty is treated like a missing one, and the default is saved
        ' to the file. With an empty DefVal nothing is written.
        If (val = "" AndAlso DefVal <> "") Then
            WriteINI(PathToINI, sPart, sName, DefVal)
            val = DefVal
        End If
        Return val

' Reached only on error, after which the function returns Nothing.
ErrorHandler:
        MsgBox("Функция ReadINI привела к ошибке:" & vbCrLf & "#" & Err.Number & " " & Err.Description, MsgBoxStyle.Critical)
    End Function

End Module
End Namespace
