' Provides the activation form that checks this machine against a key file on the update server
' and tells the main form which product, if any, is unlocked. On load it restores the saved
' version choice and device number, then runs the check when a ping succeeds. The check downloads
' "<device number>.ini" and reads its HashCode. It tries that value against each product hash from
' ListInfo and stores the matching product id in FormMain.MySoftware, where 0 means not activated.
' On success it also records which languages the server offers for that product.
Imports System.Management
Imports Ionic.Zip

Namespace DrasaVo
Public Class FormSecurity
    ''' <summary>
    ''' Public, so code outside the form can set it; when True the form closes itself once the
    ''' load-time check finishes.
    ''' </summary>
    Public AutoClose = False
    Dim DeviceKey = ""
    ''' <summary>
    ''' Rebuilt from MainUrl plus the selected version path and a trailing slash each time the
    ''' version may have changed.
    ''' </summary>
    Dim MyNumbersUrl = ""
    Dim MainUrl = "ftp://user@updates.example/UpdateMV/DrasaVo/Numbers/Up"
    Private Sub ButtonUseKey_Click(sender As System.Object, e As System.EventArgs) Handles ButtonUseKey.Click
        AutoClose = True
        CheckPresenceDeviceKey(True)
    End Sub

    Private Sub FormSecurity_Closing(sender As System.Object, e As System.EventArgs) Handles Me.Closing
        ' A MySoftware of 0 at close means no product matched, so the status line explains why: no
        ' ping or an invalid key.
        If FormMain.MySoftware = 0 Then
            If FormMain.GetPing = False Then
                FormMain.LabelStatus.Text = My.Resources.MyStrings.ListNoInternet + " (No Ping!)"
            Else
                FormMain.LabelStatus.Text = My.Resources.MyStrings.KeyInvalid
            End If
        End If
    End Sub

    Private Sub FormSecurity_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim myVal As Integer = 0
        myVal = ComboBoxVersionGetVersion() 'Récupère la valeur à afficher
        ' The stored value is a combo index, not text; 1 is used when nothing has been saved yet.
        ComboBoxVersion.SelectedIndex = myVal 'Sélectionne la valeur dans la combobox

        MyNumbersUrl = MainUrl + FormMain.GlobalVersionPathWay + "/"
        TextBoxDeviceNumber.Text = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "DeviceNumber", "") 'Load old Device Number ;-)
        If FormMain.GetPing = False Then
            'No Internet... No Download list ;-(
            If AutoClose = True Then
                Me.Close()
            Else
                MsgBox(My.Resources.MyStrings.NoInternet + " (No Ping!)")
            End If

        Else
            ' Runs without UserAsked, so an empty device number exits quietly instead of showing a
            ' message.
            CheckPresenceDeviceKey()
            If AutoClose = True Then
                Me.Close()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Looks the device number up on the licence server and sets FormMain's product, version path
    ''' and languages. UserAsked is True when the button was pressed, so an empty number is told.
    ''' </summary>
    Sub CheckPresenceDeviceKey(Optional ByVal UserAsked As Boolean = False)
        ' The version path must be taken from the combo before the URL is rebuilt, otherwise the
        ' key file would be fetched from the previously selected version folder.
        FormMain.GlobalVersionPathWay = ComboBoxVersion.Text
        ComboBoxVersionSetVersion(ComboBoxVersion.SelectedIndex)
        MyNumbersUrl = MainUrl + FormMain.GlobalVersionPathWay + "/"

        ' An empty number stops here, before it is saved or downloaded, and leaves MySoftware as
        ' it was.
        If TextBoxDeviceNumber.Text = "" Then
            If UserAsked Then MsgBox(My.Resources.MyStrings.InsertKey)
            Exit Sub
        End If
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "DeviceNumber", TextBoxDeviceNumber.Text)

        ' For device number "A12" the file is fetched from MyNumbersUrl & "A12.ini" and saved as
        ' WorkLocation\A12.ini.
        Dim KeyFile As String = FormMain.WorkLocation & "\" & TextBoxDeviceNumber.Text & ".ini"
        Try
            Using Client As New Net.WebClient
                Client.Credentials = New Net.NetworkCredential(FormMain.WebClientName, FormMain.WebClientPassword)
                Client.DownloadFile(MyNumbersUrl & TextBoxDeviceNumber.Text & ".ini", KeyFile)
            End Using
            DeviceKey = ReadINI(KeyFile, "SoftwareProperty", "HashCode")
            FormMain.MySoftware = GetTrueIDSoftware(GetProductKey(), DeviceKey)
        Catch ex As Exception
            FormMain.MySoftware = 0
            FormMain.LabelStatus.Text = My.Resources.MyStrings.ServerSleepOrNoKey
            FormMain.ButtonOnOff(False)
            Exit Sub
        End Try

        If FormMain.MySoftware = 0 Then
            FormMain.LabelStatus.Text = My.Resources.MyStrings.KeyInvalid
            FormMain.ButtonOnOff(False)
        Else
            FormMain.LabelStatus.Text = My.Resources.MyStrings.SoftActivirt & ListInfo.GetProgrammName(FormMain.MySoftware, "Deutsch")
            FormMain.ButtonOnOff(True)
            ' Runs only after MySoftware is non-zero, because the language URLs are built from
            ' that product id.
            CheckAvailableLng()
        End If
    End Sub

    ' "True" or "False" for each language in which the update server holds the product.
    Sub CheckAvailableLng()
        ' Each result is stored as the text of the Boolean returned by CheckIfFtpFileExists.
        FormMain.DeLng = FormMain.CheckIfFtpFileExists(ListInfo.GetUrlDataAppConfig(FormMain.MySoftware, "Deutsch", FormMain.GlobalVersionPathWay, FormMain.Beta)).ToString
        FormMain.EngLng = FormMain.CheckIfFtpFileExists(ListInfo.GetUrlDataAppConfig(FormMain.MySoftware, "English", FormMain.GlobalVersionPathWay, FormMain.Beta)).ToString
    End Sub

    Function GetProductKey()
        ' Combines the processor id and the C: volume serial, so the same key file only matches on
        ' this machine.
        Return System_Info.GetProcessorId + " - " + System_Info.GetVolumeSerial("C")
    End Function

    Function CheckActivation(ProductKey, ActivationKey, Hash)
        ' Activation holds when the decrypted activation key equals this machine's product key.
        If ProductKey = Crypt.DecrypttHash(ActivationKey, Hash) Then
            CheckActivation = True
        Else
            CheckActivation = False
        End If
    End Function

    Sub ComboBoxVersionSetVersion(ByVal id)
        ' Stores the combo's index, which the load handler reads back through
        ' ComboBoxVersionGetVersion.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "LTSVersion", id)
    End Sub

    Function ComboBoxVersionGetVersion()
        Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "LTSVersion", 1)
    End Function

    ''' <summary>
    ''' Hashes 1 to 14 are tried in order and the first match wins. If hash 3 matches, 3 is returned
    ''' and 4 to 14 are never tried. When none match it returns 0, which callers treat as not
    ''' activated.
    ''' </summary>
    Function GetTrueIDSoftware(MachineID, IniHash)
        ' Return Identifiant if detection by products ID
        If CheckActivation(MachineID, IniHash, ListInfo.GetHash(1)) = True Then
            GetTrueIDSoftware = 1
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(2)) = True Then
            GetTrueIDSoftware = 2
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(3)) = True Then
            GetTrueIDSoftware = 3
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(4)) = True Then
            GetTrueIDSoftware = 4
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(5)) = True Then
            GetTrueIDSoftware = 5
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(6)) = True Then
            GetTrueIDSoftware = 6
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(7)) = True Then
            GetTrueIDSoftware = 7
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(8)) = True Then
            GetTrueIDSoftware = 8
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(9)) = True Then
            GetTrueIDSoftware = 9
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(10)) = True Then
            GetTrueIDSoftware = 10
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(11)) = True Then
            GetTrueIDSoftware = 11
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(12)) = True Then
            GetTrueIDSoftware = 12
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(13)) = True Then
            GetTrueIDSoftware = 13
        ElseIf CheckActivation(MachineID, IniHash, ListInfo.GetHash(14)) = True Then
            GetTrueIDSoftware = 14
        Else
            GetTrueIDSoftware = 0
        End If
    End Function

    Private Sub LabelKeyInfo_Click(sender As System.Object, e As System.EventArgs) Handles LabelKeyInfo.Click

    End Sub

    Private Sub LabelLang_Click(sender As System.Object, e As System.EventArgs) Handles LabelLang.Click

    End Sub

    Private Sub ComboBoxVersion_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxVersion.SelectedIndexChanged

    End Sub
End Class
End Namespace
