'Use this imports to easy define the options.
Imports System.Security.Cryptography
Imports System.Management

'Define the namespace
Namespace DrasaVo
''' <summary>
''' All information are stored in a System_Info Module
''' </summary>
Module System_Info


    ''' <summary>
    ''' Query from the system
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetProcessorId() As String
        'The processor unique id
        Dim processorId As String = String.Empty
        'Define a query
        Dim query As New SelectQuery("Win32_processor")
        'Define ManagementObjectSearcher with the query
        Dim search As New ManagementObjectSearcher(query)
        Dim info As ManagementObject

        'Suitable for more than one processor
        For Each info In search.Get()
            ' Each pass overwrites the value, so with several processors the last one listed is
            ' kept.
            processorId = info("processorId").ToString()
        Next

        'Return system processor id
        Return processorId
    End Function

    Friend Function GetMACAddress() As String
        Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        Dim MACAddress As String = String.Empty
        For Each mo As ManagementObject In moc
            ' Only the first IP-enabled adapter's address is kept. The result stays empty if there
            ' is none.
            If MACAddress.Equals(String.Empty) Then
                If CBool(mo("IPEnabled")) Then
                    MACAddress = mo("MacAddress").ToString()
                End If
                mo.Dispose()
            End If
            ' Colons are stripped, e.g. "00:1A:2B:3C:4D:5E" becomes "001A2B3C4D5E".
            MACAddress = MACAddress.Replace(":", String.Empty)
        Next
        Return MACAddress
    End Function

    Friend Function GetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String
        ' The letter is given without a colon, e.g. "D" queries deviceid="D:".
        Dim disk As New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
        disk.Get()
        Return disk("VolumeSerialNumber").ToString()
    End Function


    Function GetDriveSerial()
        Try
            ' This is a late-bound COM call. Any failure, such as a missing drive, returns "E404"
            ' instead of throwing.
            Dim cfs = CreateObject("Scripting.FileSystemObject").GetDrive("C:")
            Return CStr(cfs.SerialNumber)
        Catch ex As Exception
            Return "E404"
        End Try
    End Function

    Friend Function GetMotherBoardID() As String
        'The motherboard unique id
        Dim motherBoardId As String = String.Empty
        'Define a query
        Dim query As New SelectQuery("Win32_BaseBoard")
        'Define ManagementObjectSearcher with the query
        Dim search As New ManagementObjectSearcher(query)
        Dim info As ManagementObject

        ' As with the processor, the last board listed wins, and the result is empty when none is
        ' found.
        For Each info In search.Get()
            motherBoardId = info("SerialNumber").ToString()
        Next

        'Return system motherboard id
        Return motherBoardId
    End Function

End Module
End Namespace
