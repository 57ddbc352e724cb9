Imports System.Globalization
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Text
Imports Ionic.Zip
Imports System.IO
Imports System.Threading
Imports System.Net

Namespace DrasaVo
''' <summary>
''' Main window of the update manager. It downloads a per-product config.ini and compares its
''' Version with the version stored in the registry. It then downloads a password-protected zip,
''' backs up the user database file, extracts the zip over the install folder on a worker thread,
''' and restores the database. After that it writes the new version to the registry and rebuilds the
''' shortcuts. It can also take a local .dat file, download a full install pack, or update itself
''' through the Windows Installer.
''' </summary>
Public Class FormMain
    ''' <summary>
    ''' Registry key path read from RegistryProperties/PathPropertiesRegistry in config.ini. Its
    ''' "Base" value gives the install folder. Its "Meta Run String" value names the program file
    ''' that must exist before an update is allowed.
    ''' </summary>
    Private ProgrammInstallPath
    ''' <summary>
    ''' Password assigned to every ZipFile opened here before entries are extracted or rewritten.
    ''' </summary>
    Private ZipPassword As Object = "<ZIP_PASSWORD>"
    Public TempValue
    ''' <summary>
    ''' Product index passed to ListInfo to build every server URL and the program name. While it is
    ''' 0, the start-up timer leaves the update controls disabled.
    ''' </summary>
    Public MySoftware As Object = 0
    Private objFSO = CreateObject("Scripting.FileSystemObject")
    Public wshShell = CreateObject("WScript.Shell")
    ''' <summary>
    ''' Expanded through the WScript shell. VB runs field initialisers in declaration order, so
    ''' wshShell must be declared above this field, and this field above the path fields that are
    ''' built from it.
    ''' </summary>
    Public WorkLocation As Object = wshShell.ExpandEnvironmentStrings("%TEMP%")
    ''' <summary>
    ''' Parent folder of the temporary backup folder that holds the copy of BASEUSER.FDB while an
    ''' update runs.
    ''' </summary>
    Public LocationForBackup As Object = "C:\Users\Public\Desktop"

    ''' <summary>
    ''' Where the self-update MSI is saved before msiexec is started on it.
    ''' </summary>
    Private MySoftwareLocation As Object = WorkLocation & "\DrasaVo.msi"
    ''' <summary>
    ''' Where the server's version text for the self-update is saved; DeleteVersionFile removes it
    ''' before each check.
    ''' </summary>
    Private MySoftwareVersionLocation As Object = WorkLocation & "\AppVersion.txt"
    ''' <summary>
    ''' Where the full install pack is downloaded before it is unzipped.
    ''' </summary>
    Private MyInstallPackLocation As Object = WorkLocation & "\InstallPack.dat"

    ''' <summary>
    ''' Where Downloadinfo saves the product's config.ini. SearchUpdate, GetUpdateversion,
    ''' DeleteAllLnk and CreateShortcut all read their settings from this one file.
    ''' </summary>
    Private VersionDataAppConfigLocation As Object = WorkLocation & "\Config.ini"
    ''' <summary>
    ''' Zip that MyExtract opens. SearchUpdate sets it to Data.dat in %TEMP%; the offline handler
    ''' sets it to the file the user picked.
    ''' </summary>
    Private InstallDataAppLocation As Object

    ''' <summary>
    ''' True when the user started the install with the hotkey. WC_DownloadFileCompleted then does
    ''' not call GetForStartInstallWork a second time.
    ''' </summary>
    Private StartInstallManuall As Boolean = False

    ''' <summary>
    ''' FTP credentials from the settings, given to each WebClient and FTP request in this form.
    ''' </summary>
    Public WebClientName As String = My.Settings.FTPusername
    Public WebClientPassword As String = My.Settings.FTPpassword

    Private SoftwareListing As New Collection
    ''' <summary>
    ''' Config.ini used by MyExtract when it removes old shortcuts. The offline flow sets it; when
    ''' it is empty, MyExtract falls back to Config.ini in %TEMP%.
    ''' </summary>
    Private ConfigFileDirectory As Object = ""

    ''' <summary>
    ''' Server location of the version text compared against this program's own assembly version.
    ''' </summary>
    Private MyVersionURL As Object = My.Settings.FTPVersion
    ''' <summary>
    ''' Server location of the MSI that MeUpdate installs when the server version is newer.
    ''' </summary>
    Private MySoftwareURL As Object = My.Settings.FTPadresse

    ''' <summary>
    ''' Extra path parts passed to every ListInfo URL builder together with the language and
    ''' product.
    ''' </summary>
    Public GlobalVersionPathWay As Object = ""
    ''' <summary>
    ''' Set by SetBeta to "/Beta" or "", so beta users get URLs that differ by that part.
    ''' </summary>
    Public Beta As Object = ""

    ''' <summary>
    ''' Key polled by TimerKeybordMonitoring while the data file downloads; pressing it offers to
    ''' start the install early.
    ''' </summary>
    Public ButtonPressStartInstall As Keys = Keys.F11
    ''' <summary>
    ''' Culture from the settings. FormMain_Load treats the invariant culture as "no language chosen
    ''' yet".
    ''' </summary>
    Public Cult As CultureInfo = My.Settings.SoftwareLngVersion

    ''' <summary>
    ''' Registry key paths and value names read from config.ini by SearchUpdate or the offline
    ''' handler. MyExtract writes MyNewVersion and OfficialName under them on the worker thread
    ''' after extraction.
    ''' </summary>
    Private UninstallPropertiesRegistry
    Private UninstallPropertiesRegistryID
    Private PathOfficialNameValue
    Private MyNewVersion
    Private InstallPropertiesRegistry
    Private InstallPropertiesID
    Private PathVersionValue
    Private OfficialName
    ''' <summary>
    ''' Backup folder, set to LocationForBackup plus a fixed subfolder before each install and
    ''' removed by RestoreBase once the copy is back.
    ''' </summary>
    Private DirToCopyBackup As String
    ''' <summary>
    ''' Install folder taken from the registry "Base" value. It is both the extraction target and
    ''' the location of the user database.
    ''' </summary>
    Private ProgrammPath As String

    ''' <summary>
    ''' Availability flags kept as the strings "True"/"False", not Booleans. GetAvailableLng and
    ''' SetLng compare them as text.
    ''' </summary>
    Public DeLng As Object = "False"
    Public EngLng As Object = "False"

    ''' <summary>
    ''' Windows error codes returned by Windows Installer enumeration: 0 success, 234 buffer too
    ''' small, 259 end of list, 87 bad argument, 1610 bad configuration.
    ''' </summary>
    Public Enum MSI_ERROR As Integer
        ERROR_SUCCESS = 0
        ERROR_MORE_DATA = 234
        ERROR_NO_MORE_ITEMS = 259
        ERROR_INVALID_PARAMETER = 87
        ERROR_BAD_CONFIGURATION = 1610
    End Enum
    ''' <summary>
    ''' Windows Installer call that writes the product code at the given index into the buffer and
    ''' returns one of the MSI_ERROR codes.
    ''' </summary>
    <DllImport("msi.dll", SetLastError:=True)>
    Private Shared Function MsiEnumProducts(iProductIndex As Integer, lpProductBuf As StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Returns a short whose sign bit is set while the key is held, so a negative result means
    ''' "down now". The timer tick treats 0 as released.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function GetAsyncKeyState(ByVal vKey As Keys) As Short
    End Function

    ''' <summary>
    ''' Async client for the update zip. Its DownloadProgressChanged and DownloadFileCompleted
    ''' handlers drive the progress bar and then the install.
    ''' </summary>
    Private WithEvents WC As New WebClient
    ''' <summary>
    ''' Whole-megabyte counts from zip extraction progress. The worker thread writes them and
    ''' SetProgressBars reads them on the UI thread.
    ''' </summary>
    Private PgCount As Integer
    Private PgValue As Integer
    ''' <summary>
    ''' Thread running MyExtract so the window keeps painting during extraction. It is a foreground
    ''' thread, so a running extraction keeps the process alive.
    ''' </summary>
    Private _workerThread As Threading.Thread
    ''' <summary>
    ''' Separate async client for the install pack, so its completion handler starts the pack unzip
    ''' rather than the update install.
    ''' </summary>
    Private WithEvents WCInstallPack As New WebClient
    ''' <summary>
    ''' Set by the install-pack worker thread once the installer is launched.
    ''' TimerControlCloseProgram polls it on the UI thread and closes the form there.
    ''' </summary>
    Private CloseProgram As Object = False
    ''' <summary>
    ''' Latch that makes one key press raise only one dialog; it is cleared when the key reads as
    ''' released.
    ''' </summary>
    Private KeyboardMonitoringControl As Object = False

    ''' <summary>
    ''' Culture is set on the thread before InitializeComponent, so designer-loaded resources and
    ''' My.Resources strings come out in the chosen language.
    ''' </summary>
    Public Sub New()
        System.Threading.Thread.CurrentThread.CurrentUICulture = My.Settings.SoftwareLngVersion
        System.Threading.Thread.CurrentThread.CurrentCulture = My.Settings.SoftwareLngVersion
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Start-up order: beta flag, connectivity text, modal security dialog, language prompt, config
    ''' check, and finally a timer that runs the self-update check and enables the controls.
    ''' </summary>
    <STAThread>
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Must run before GetUpdateversion because Beta becomes part of the config URL.
        SetBeta()
        If GetPing() = False Then
            LabelStatus.Text = My.Resources.MyStrings.NoInternet
        Else
            LabelStatus.Text = My.Resources.MyStrings.Updating
        End If


        ' Controls stay off during the security dialog and the checks; TimerDelayStart_Tick turns
        ' them back on.
        ButtonOnOff(False)
        ' AutoClose and ShowDialog block here until the security form closes, so everything below
        ' waits for it.
        My.Forms.FormSecurity.AutoClose = True
        My.Forms.FormSecurity.StartPosition = FormStartPosition.CenterScreen

        My.Forms.FormSecurity.ShowDialog()

        ' Invariant culture in the settings means no language has been chosen yet.
        If Cult.NativeName = CultureInfo.InvariantCulture.NativeName Then
            SetLng()
        End If

        ' While MySoftware is 0, the update actions stay disabled.
        If MySoftware = 0 Then
            ButtonOnOff(False)
        End If


        ' Uses Downloadinfo(2), so a missing config only adds a note to the status line instead of
        ' showing a message box.
        GetUpdateversion()
        ' The self-update check and the final enabling of controls are left to the timer tick, so
        ' the window can appear first.
        TimerDelayStart.Enabled = True
        GetAvailableLng()
    End Sub

    Public Sub SetBeta()

        ' A missing BETA value falls back to False, so beta mode needs the registry value
        ' explicitly set to True.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "BETA", False) = True Then
            Beta = "/Beta"
            LabelTest.Visible = True
        Else
            Beta = ""
            LabelTest.Visible = False
        End If

    End Sub

    Public Sub GetAvailableLng()
        ' And binds tighter than Or, so this reads as (English missing and English chosen) or
        ' (German missing and German chosen). For example, EngLng "False" with en-GB in the
        ' settings forces a language prompt and a restart.
        If EngLng = "False" And CultureInfo.GetCultureInfo("en-GB").NativeName = My.Settings.SoftwareLngVersion.NativeName Or DeLng = "False" And CultureInfo.GetCultureInfo("de-DE").NativeName = My.Settings.SoftwareLngVersion.NativeName Then
            MsgBox(My.Resources.MyStrings.MoustRestart)
            TimerDelayStart.Enabled = False
            SetLng()
            ' Restart runs the application again, so the culture chosen in SetLng is applied by
            ' the constructor.
            Application.Restart()
        End If
    End Sub


    Public Sub SetLng()

        ' Both languages available: OK opens the settings dialog to choose one, and Cancel keeps
        ' the current thread culture and records "Deutsch" in the registry.
        If DeLng = "True" And EngLng = "True" Then
            Dim dlgResult As DialogResult = MessageBox.Show("Please choose your preferred language." & vbCrLf & "Bitte wählen Sie Ihre bevorzugte Sprache.", Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName), MessageBoxButtons.OKCancel,
                                      MessageBoxIcon.Information)
            If dlgResult = Windows.Forms.DialogResult.OK Then
                My.Forms.FormSettings.StartPosition = FormStartPosition.CenterScreen
                My.Forms.FormSettings.ShowDialog()
            ElseIf (dlgResult = Windows.Forms.DialogResult.No) Or (dlgResult = Windows.Forms.DialogResult.Cancel) Then
                MsgBox(My.Resources.MyStrings.DefaultLanguage & " " & Thread.CurrentThread.CurrentCulture.NativeName)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "LanguageForSoftware", "Deutsch")
            End If
        ElseIf DeLng = "True" And EngLng = "False" Then
            ' Only one language is available, so the settings are set to it without asking.
            My.Settings.SoftwareLngVersion = CultureInfo.GetCultureInfo("de-DE")
        ElseIf DeLng = "False" And EngLng = "True" Then
            My.Settings.SoftwareLngVersion = CultureInfo.GetCultureInfo("en-GB")


        End If

    End Sub


    ''' <summary>
    ''' Finds the free bytes on the drive whose letter equals the first character of VolumePath, by
    ''' scanning the FileSystemObject drives. Drives that are not ready are skipped, and the result
    ''' is 0 when no drive letter matches.
    ''' </summary>
    Public Function GetFreeSpace(VolumePath)

        Dim FindDriveLetter As Object = VolumePath(0)
        Dim Drive As Object = Nothing

        Dim FreeSpace As Long = 0
        For Each Drive In CreateObject("Scripting.FileSystemObject").Drives
            If Drive.IsReady Then
                If Drive.DriveLetter = FindDriveLetter Then
                    ' FileSystemObject FreeSpace is the space available to the current user.
                    FreeSpace = CLng(Drive.FreeSpace)
                End If
            End If
        Next
        Return FreeSpace
    End Function

    ''' <summary>
    ''' Opened from the menu, the security dialog stays until the user closes it (AutoClose False).
    ''' The preloader image shows while it is open.
    ''' </summary>
    Private Sub SicherheitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SicherheitToolStripMenuItem.Click
        My.Forms.FormSecurity.AutoClose = False
        My.Forms.FormSecurity.StartPosition = FormStartPosition.CenterParent
        PictureBoxStatus.Image = My.Resources.preloader03
        My.Forms.FormSecurity.ShowDialog()
        PictureBoxStatus.Image = My.Resources.Main_Logo
    End Sub

    Private Sub MaineSoftwareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MaineSoftwareToolStripMenuItem.Click
        MsgBox(My.Application.Info.AssemblyName & ": " & My.Application.Info.Version.ToString)
    End Sub

    Private Sub EinstellungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenToolStripMenuItem.Click
        My.Forms.FormSettings.ShowDialog()
    End Sub

    ''' <summary>
    ''' Switches the product update actions together and resets the bar to 0 of 100. The self-update
    ''' menu item is always left enabled, so the program can still update itself when product
    ''' actions are off.
    ''' </summary>
    Public Sub ButtonOnOff(ByVal OffOn As Boolean)
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = 100
        UpdateMaineSoftwareToolStripMenuItem.Enabled = OffOn
        EntfernenDesProgrammsToolStripMenuItem.Enabled = OffOn
        NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem.Enabled = OffOn
        ButtonUpdate.Enabled = OffOn
        AktualisierungDrasaVoToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns True without pinging when the PING registry flag is set. Otherwise it needs an
    ''' available network and a ping reply from a public host. Any exception, such as a name lookup
    ''' failure, counts as offline.
    ''' </summary>
    Public Function GetPing()
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "PING", False) = True Then
            Return True
        Else
            Try
                If My.Computer.Network.IsAvailable AndAlso My.Computer.Network.Ping("www.google.de") Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception

                Return False
            End Try
        End If

    End Function

    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem.Click
        Close()
    End Sub


    Private Sub ButtonUpdate_Click(sender As Object, e As EventArgs) Handles ButtonUpdate.Click
        ' Cleared so the download-completed handler starts the install itself.
        StartInstallManuall = False
        ButtonOnOff(False)
        SearchUpdate()
    End Sub

    ''' <summary>
    ''' Gate before the update download. The config must download, the program file must exist, and
    ''' the %TEMP% drive must hold the database size plus 700 MB. When the versions already match,
    ''' the user has to confirm a reinstall.
    ''' </summary>
    Public Sub SearchUpdate()
        ' The online path always extracts from Data.dat in %TEMP%; the offline handler puts its
        ' own file here instead.
        InstallDataAppLocation = WorkLocation & "\Data.dat"

        If Downloadinfo(1) <> True Then
            ButtonOnOff(True)
            Exit Sub

        Else
            ' All registry paths and names are re-read from the just-downloaded config. MyExtract
            ' and CreateShortcut later rely on these fields.
            ProgrammInstallPath = ReadINI(VersionDataAppConfigLocation, "RegistryProperties", "PathPropertiesRegistry")
            ' "Base" value of the product key; an empty string if it is missing.
            ProgrammPath = My.Computer.Registry.GetValue(ProgrammInstallPath, "Base", "")

            UninstallPropertiesRegistry = ReadINI(VersionDataAppConfigLocation, "RegistryProperties", "UninstallPropertiesRegistry")
            UninstallPropertiesRegistryID = ReadINI(VersionDataAppConfigLocation, "RegistryPropertiesValue", "UninstallPropertiesRegistryID")
            MyNewVersion = ReadINI(VersionDataAppConfigLocation, "SoftwareValues", "Version")
            InstallPropertiesRegistry = ReadINI(VersionDataAppConfigLocation, "RegistryProperties", "InstallPropertiesRegistry")
            InstallPropertiesID = ReadINI(VersionDataAppConfigLocation, "RegistryPropertiesValue", "InstallPropertiesID")
            PathVersionValue = ReadINI(VersionDataAppConfigLocation, "RegistryProperties", "PathVersionValue")
            OfficialName = ReadINI(VersionDataAppConfigLocation, "SoftwareValues", "OfficialName")
            PathOfficialNameValue = ReadINI(VersionDataAppConfigLocation, "RegistryProperties", "PathOfficialNameValue")

            ' Backup folder under the public desktop, used by StartWork and RestoreBase.
            DirToCopyBackup = LocationForBackup & "\%Baseuser Backup"

            ' Missing program file means the product is not installed where the registry says, so
            ' the update stops here.
            If Not File.Exists(My.Computer.Registry.GetValue(ProgrammInstallPath, "Meta Run String", "")) Then
                MsgBox(My.Resources.MyStrings.NeedRestartSoftware)
                ButtonOnOff(True)
                Exit Sub

            Else

                Try
                    ' Path joined with no separator, so the Base value is expected to end in a
                    ' backslash. FileInfo.Length throws when the file is absent.
                    Dim info As New FileInfo(ProgrammPath & "base\BASEUSER.FDB")
                    Dim UserbaseSize As Long = info.Length

                    ' Required GB = (database MB + 700) / 1024. A 300 MB database needs (300 +
                    ' 700) / 1024 ≈ 0.98 GB, and with 0.5 GB free on the %TEMP% drive the update
                    ' stops. Free space is bytes divided by 1024 three times.
                    If GetFreeSpace(WorkLocation) / 1024 / 1024 / 1024 < ((UserbaseSize / 1024 / 1024 + 700) / 1024) Then
                        MsgBox(My.Resources.MyStrings.NoSpaceInDisk & OfficialName & " " & MyNewVersion & My.Resources.MyStrings.NoSpaceInDisk1 & vbNewLine & My.Resources.MyStrings.NoSpaceInDisk2 & Math.Round((UserbaseSize / 1024 / 1024 + 700) / 1024, 2) & My.Resources.MyStrings.NoSpaceInDisk3)
                        ButtonOnOff(True)
                        Exit Sub
                    End If

                Catch ex As Exception
                    ' Any error in the size check, such as a missing database file, only shows its
                    ' message; the update then continues without the check.
                    MsgBox(ex.Message)
                End Try
            End If

            LabelStatus.Text = My.Resources.MyStrings.MackeConfig
            ProgressBar1.Visible = True
            PictureBoxStatus.Image = My.Resources.preloader05
            ProgressBar1.Style = ProgressBarStyle.Marquee
            LabelStatus.Text = My.Resources.MyStrings.TestInternet
            ' Sleeps on the UI thread, so the window does not repaint during this half second.
            System.Threading.Thread.Sleep(500)

            ' The config Version is compared as text with the value in the uninstall key; an
            ' absent value reads as "". Equal means already current, but OK still reinstalls.
            If MyNewVersion = My.Computer.Registry.GetValue(UninstallPropertiesRegistry & UninstallPropertiesRegistryID, PathVersionValue, "") Then
                Dim dlgResult As DialogResult = MessageBox.Show(My.Resources.MyStrings.HaveActualVersion & OfficialName & " - " & MyNewVersion & My.Resources.MyStrings.HaveActualVersion1, Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName), MessageBoxButtons.OKCancel,
                                   MessageBoxIcon.Question)
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    DownloadDataFile()
                ElseIf (dlgResult = Windows.Forms.DialogResult.No) Or (dlgResult = Windows.Forms.DialogResult.Cancel) Then

                    ProgressBar1.Value = 0
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    ProgressBar1.Visible = False
                    PictureBoxStatus.Image = My.Resources.Main_Logo
                    ButtonOnOff(True)
                    Exit Sub
                End If

            Else

                ' Versions differ, including the case where the registry has no version, so the
                ' download starts straight away.
                DownloadDataFile()
            End If

        End If


    End Sub

#Region "Download/FTP ------------------------------------------------------------------------------------------"


    ''' <summary>
    ''' Starts the async download of the update zip and enables the hotkey poll so the install can
    ''' be started by hand. The URL depends on the culture; for a culture other than German or
    ''' English no download starts.
    ''' </summary>
    Public Sub DownloadDataFile()
        TimerKeybordMonitoring.Enabled = True
        PictureBoxStatus.Image = My.Resources.preloader04
        ProgressBar1.Style = ProgressBarStyle.Marquee

        ' Credentials must be set before DownloadFileAsync for FTP authentication.
        WC.Credentials = New System.Net.NetworkCredential(WebClientName, WebClientPassword)

        If My.Settings.SoftwareLngVersion.NativeName = CultureInfo.GetCultureInfo("de-DE").NativeName Then
            WC.DownloadFileAsync(New Uri(ListInfo.GetUrlDataApp(MySoftware, "Deutsch", GlobalVersionPathWay, Beta)), InstallDataAppLocation)
        ElseIf My.Settings.SoftwareLngVersion.NativeName = CultureInfo.GetCultureInfo("en-GB").NativeName Then
            WC.DownloadFileAsync(New Uri(ListInfo.GetUrlDataApp(MySoftware, "English", GlobalVersionPathWay, Beta)), InstallDataAppLocation)
        End If

    End Sub

    Private Sub WC_DownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles WC.DownloadProgressChanged
        ' Raises Maximum when the percentage exceeds it, so assigning Value never goes out of
        ' range.
        If ProgressBar1.Maximum < e.ProgressPercentage Then
            ProgressBar1.Maximum = e.ProgressPercentage
        End If
        ProgressBar1.Value = e.ProgressPercentage
        Try
            ' Integer KB first, then MB, then rounded: 5,500,000 bytes gives 5371 KB, which is
            ' about 5.25 MB and shows as 5.
            LabelStatus.Text = My.Resources.MyStrings.Download & Math.Round(e.BytesReceived \ 1024 / 1024) & My.Resources.MyStrings.Download1
        Catch ex As Exception
        End Try

    End Sub

    Private Sub WC_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles WC.DownloadFileCompleted
        ' Only a download without error, and not already started by hotkey, moves on to the
        ' install. An error or cancel ends the flow here.
        If (e.Error Is Nothing) And (StartInstallManuall <> True) Then
            ProgressBar1.Value = ProgressBar1.Maximum
            GetForStartInstallWork()
        End If
    End Sub

    ''' <summary>
    ''' Shared install entry for the download-completed handler and the hotkey. It stops key
    ''' polling, resets the bar, waits 1.5 s on the UI thread, then runs StartWork.
    ''' </summary>
    Public Sub GetForStartInstallWork()
        TimerKeybordMonitoring.Enabled = False
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = 100
        Refresh()
        ' Fixed German text, not a resource, so it shows in every culture.
        LabelStatus.Text = "Bereit zur Installation!"
        PictureBoxStatus.Image = My.Resources.preloader07

        System.Threading.Thread.Sleep(1500)
        StartWork()
    End Sub

    ''' <summary>
    ''' Backs up BASEUSER.FDB from the install folder before extraction. It creates the backup
    ''' folder or removes a stale copy first, so the copy never asks to overwrite, then hands over
    ''' to Restore.
    ''' </summary>
    Public Sub StartWork()

        Try

            If Not Directory.Exists(DirToCopyBackup) Then
                Directory.CreateDirectory(DirToCopyBackup)
            Else
                If File.Exists(DirToCopyBackup & "\BASEUSER.FDB") Then
                    File.Delete(DirToCopyBackup & "\BASEUSER.FDB")
                End If
            End If

            LabelStatus.Text = My.Resources.MyStrings.BackupBaseuser
            ' AllDialogs shows the shell copy progress. With DoNothing, a user cancel does not
            ' throw, so the update can go on with no backup.
            My.Computer.FileSystem.CopyFile(
                                          ProgrammPath & "\Base\BASEUSER.FDB",
                                        DirToCopyBackup & "\BASEUSER.FDB",
                                        FileIO.UIOption.AllDialogs,
                                        FileIO.UICancelOption.DoNothing)

        Catch ex As Exception

            Dim result As System.Windows.Forms.DialogResult
            ' A top-most owner keeps the error box in front of other windows; Using disposes the
            ' hidden owner afterwards.
            Dim owner = New Form With {.TopMost = True}
            Using (owner)
                result = MessageBox.Show(owner, ex.Message & My.Resources.MyStrings.ErrorClickToContinue, Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName), MessageBoxButtons.OKCancel,
                                 MessageBoxIcon.Error)

                ' OK continues the update even though the backup failed; Cancel closes the main
                ' form and stops.
                If result = DialogResult.OK Then
                ElseIf (result = DialogResult.No) Or (result = DialogResult.Cancel) Then
                    Me.Close()
                    Exit Sub
                End If

            End Using

        End Try

        System.Threading.Thread.Sleep(1000)
        ' Extraction starts only after the backup step, so RestoreBase has a copy to bring back.
        Restore()

    End Sub

    ''' <summary>
    ''' Adds the sizes of every file under Path, recursively. GetFiles throws if any subfolder
    ''' cannot be read.
    ''' </summary>
    Public Function FolderSize(ByVal Path As String) As Long
        Dim RetVal As Long

        For Each File As String In Directory.GetFiles(Path, "*", SearchOption.AllDirectories)
            RetVal += New FileInfo(File).Length
        Next
        Return RetVal

    End Function

    ''' <summary>
    ''' Runs MyExtract on a new thread; the short sleep only delays its start.
    ''' </summary>
    Public Sub Restore()
        ProgressBar1.Style = ProgressBarStyle.Blocks
        _workerThread = New System.Threading.Thread(AddressOf MyExtract)
        _workerThread.Name = My.Resources.MyStrings.UnZip

        System.Threading.Thread.Sleep(500)
        _workerThread.Start()
    End Sub

    ''' <summary>
    ''' Raised by the zip library on the worker thread. Byte counts become whole megabytes, with one
    ''' extra on the total so Maximum is never 0: 25,000,000 bytes total gives 24, and 12,000,000
    ''' transferred gives 11.
    ''' </summary>
    Private Sub MyExtractProgress(sender As Object, e As ExtractProgressEventArgs)

        PgCount = CInt(e.TotalBytesToTransfer \ 1024 \ 1024 + 1)
        PgValue = CInt(e.BytesTransferred \ 1024 \ 1024)
        SetProgressBars()
        ' At the last megabyte of a non-empty entry, it waits 50 ms and redraws once more so the
        ' final state is shown.
        If PgValue = PgCount - 1 AndAlso PgCount - 1 <> 0 Then
            Threading.Thread.Sleep(50)
            SetProgressBars()
        End If


    End Sub

    ' Changes the window from the extraction threads on the window's own thread.
    Private Sub RunOnUiThread(ByVal Change As MethodInvoker)
        If InvokeRequired Then
            Invoke(Change)
        Else
            Change()
        End If
    End Sub

    ''' <summary>
    ''' When called from the worker, it re-invokes itself on the UI thread through the ProgressBar
    ''' and returns. The UI-thread call then reads PgCount and PgValue.
    ''' </summary>
    Private Sub SetProgressBars()
        If ProgressBar1.InvokeRequired Then
            ProgressBar1.Invoke(New MethodInvoker(AddressOf SetProgressBars))
            Exit Sub
        End If

        Try

            If PgValue <> 0 Then
                ' Shows done MB out of PgCount - 1, the real total, because PgCount carries one
                ' extra; the text is skipped while the value is 0.
                LabelStatus.Text = My.Resources.MyStrings.UnZip1 & PgValue & My.Resources.MyStrings.UnZip2 & PgCount - 1 & My.Resources.MyStrings.UnZip3
            End If

            Try
                ' Maximum is set before Value. A Value above Maximum throws, and the inner catch
                ' then leaves quietly.
                ProgressBar1.Maximum = PgCount
                ProgressBar1.Value = PgValue
                ProgressBar1.Minimum = 0
                ProgressBar1.Step = 1
            Catch ex As Exception
                Exit Sub
            End Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Builds a .lnk through WScript.Shell. WStyle follows the shell window styles: 1 normal, 3
    ''' maximised, 7 minimised. The shortcut is saved only when the icon file exists, so a missing
    ''' icon means no shortcut at all.
    ''' </summary>
    Public Sub CreateAppShortcut(ByVal TargetAppPath, ByVal WorkingDirectory, ByVal ShortcutPath, ByVal DirToIcoPath, ByVal WStyle)
        Try
            Dim wsh = CreateObject("WScript.Shell")

            Dim sclnk = wsh.CreateShortcut(ShortcutPath)
            sclnk.TargetPath = TargetAppPath
            sclnk.WindowStyle = WStyle

            If File.Exists(DirToIcoPath) Then
                sclnk.IconLocation = DirToIcoPath
                sclnk.WorkingDirectory = WorkingDirectory
                sclnk.Save()
            End If

        Catch ex As Exception
            MsgBox("CreateAppShortcut: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes .lnk files in the startup and desktop folders whose names contain one of a fixed set
    ''' of product names or the add-on file name from config. The current user's folders come from
    ''' Shell Folders, with the public folders as fallback.
    ''' </summary>
    Public Sub DeleteAllLnk()

        Dim ArrayLnkLocationPath As String() = {"C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup",
                                  "C:\Users\Public\Desktop",
                                  My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Desktop", "C:\Users\Public\Desktop"),
                                  My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Startup", "C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup"),
                                  "C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup"}

        Dim ArraySoftwareName As String() = {ReadINI(VersionDataAppConfigLocation, "AddSoftware", "OriginalAddSoftwareFileName"), "EQUIN® BASIC", "IXLAZA HORSE", "IXLAZA MNLS Entwicklungssystem", "IXLAZA HUMAN expert", "IXLAZA HUMAN plus", "IXLAZA HUMAN basic", "IXLAZA HUMAN psych",
                                                 "OBERON® Pathfinder", "OBERON® Mediator", "OBERON® Indagator", "OBERON® Indagator Psyche", "OBERON® Indagator Psyche",
                                                 "IXLAZA® HORSE", "IXLAZA® MNLS Entwicklungssystem", "IXLAZA MNLS Entwicklungssystem", "IXLAZA® HUMAN expert", "IXLAZA® HUMAN plus", "IXLAZA® HUMAN basic", "IXLAZA® HUMAN psych",
                                                 "Backup IXLAZA Software (IXLAZA HUMAN expert)", "Backup IXLAZA Software"}

        Dim VarSoftwareNameValue As String = ""

        ' Outer loop over names, inner loop over folders. An exception aborts the remaining
        ' folders for that name only; the next name starts fresh.
        For Zaehler As Integer = 0 To (ArraySoftwareName.Count - 1)
            VarSoftwareNameValue = ArraySoftwareName(Zaehler)
            Try

                For Zaehler2 As Integer = 0 To (ArrayLnkLocationPath.Count - 1)
                    Dim ListingCollection As New Collection

                    ' Top-level files only; subfolders of the desktop are not searched.
                    Dim GetAllFiles() As String = Directory.GetFiles(ArrayLnkLocationPath(Zaehler2))
                    Array.ForEach(GetAllFiles,
                                  Sub(f)
                                      ListingCollection.Add(f)
                                  End Sub)

                    Dim CollectCount As Integer = ListingCollection.Count
                    ' VB Collection indexes start at 1.
                    For CollectIndex As Integer = 1 To CollectCount

                        Dim info As New FileInfo(ListingCollection(CollectIndex))

                        ' InStr above 0 means the file name contains the product name anywhere.
                        ' Under the default binary compare, that match is case-sensitive.
                        If info.Extension = ".lnk" And SearchTextInName(info.Name, VarSoftwareNameValue) > 0 Then

                            File.Delete(info.FullName)
                        End If


                    Next CollectIndex
                Next Zaehler2
            Catch ex As Exception
                ' Called from the worker thread, so the label change goes through RunOnUiThread.
                RunOnUiThread(Sub() LabelStatus.Text = My.Resources.MyStrings.DeleteShortcutProblem)
            End Try
        Next Zaehler


    End Sub

    ''' <summary>
    ''' InStr gives the 1-based position of ArgumentText in TextString, or 0 when it is absent.
    ''' </summary>
    Public Function SearchTextInName(ByVal TextString, ByVal ArgumentText)

        Return InStr(TextString, ArgumentText)

    End Function


    ''' <summary>
    ''' Deletes .lnk files in one folder whose target is the registered program file, or Base plus a
    ''' start batch file. It reads the install path from the given registry key and overwrites the
    ''' ProgrammPath field as a side effect.
    ''' </summary>
    Public Sub GetDirectoryFilesListAndDelete(ByVal DirectoryLocation, ProgrammInstallPath)
        Try

            ProgrammPath = My.Computer.Registry.GetValue(ProgrammInstallPath, "Base", "")


            Dim ListingCollection As New Collection
            Dim GetAllFiles() As String = Directory.GetFiles(DirectoryLocation)
            Array.ForEach(GetAllFiles,
                          Sub(f)
                              ListingCollection.Add(f)
                          End Sub)

            Dim CollectCount As Integer = ListingCollection.Count
            For CollectIndex As Integer = 1 To CollectCount

                Dim info As New FileInfo(ListingCollection(CollectIndex))

                If info.Extension = ".lnk" Then


                    ' The shortcut target is read twice through GetLinkDestination, once per
                    ' comparison. Either match deletes the file.
                    If My.Computer.Registry.GetValue(ProgrammInstallPath, "Meta Run String", "") = GetLinkDestination(info.FullName) _
                        Or My.Computer.Registry.GetValue(ProgrammInstallPath, "Base", "") & "Start IXLAZA Software.bat" = GetLinkDestination(info.FullName) Then
                        File.Delete(info.FullName)
                    End If

                End If

            Next CollectIndex
        Catch ex As Exception
            MsgBox("GetDirectoryFilesListAndDelete: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes .lnk files in the given list whose target equals LinkTargetpath or the registry Base
    ''' value. Delete failures are ignored one by one, so the rest of the list is still processed.
    ''' </summary>
    Public Sub SearchLinkByTargetpath(ByVal LinkTargetpath As String, ByVal FilesListCollection As Collection)
        Try


            Dim CollectCount As Integer = FilesListCollection.Count
            For CollectIndex As Integer = 1 To CollectCount

                Dim info As New FileInfo(FilesListCollection(CollectIndex))

                If info.Extension = ".lnk" Then
                    If LinkTargetpath = GetLinkDestination(info.FullName) _
                        Or (My.Computer.Registry.GetValue(ProgrammInstallPath, "Base", "Start IXLAZA Software.bat") = GetLinkDestination(info.FullName)) Then
                        Try
                            File.Delete(info.FullName)
                        Catch ex As Exception
                        End Try
                    End If
                End If

            Next CollectIndex
        Catch ex As Exception
            MsgBox("SearchLinkByTargetpath: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CreateShortcut on an existing .lnk path loads that shortcut, so TargetPath returns its
    ''' stored target.
    ''' </summary>
    Public Function GetLinkDestination(ByVal LinkLocation)
        Return CreateObject("WScript.Shell").CreateShortcut(LinkLocation).TargetPath
    End Function


    ''' <summary>
    ''' Worker-thread body of the update. It extracts over the install folder, writes version and
    ''' name to both registry keys, restores the database, removes old shortcuts and creates new
    ''' ones. Each UI change goes through RunOnUiThread.
    ''' </summary>
    Private Sub MyExtract()

        Try
            Try
                ' Files in the install folder are replaced without prompting.
                Dim Overwrite = ExtractExistingFileAction.OverwriteSilently
                Using zip1 As ZipFile = ZipFile.Read(InstallDataAppLocation)
                    AddHandler zip1.ExtractProgress, AddressOf MyExtractProgress
                    ' Entries land relative to the install folder, so the zip's folder layout
                    ' mirrors the program's.
                    Dim TargetDirectory As String = ProgrammPath

                    Dim e As ZipEntry
                    For Each e In zip1
                        ' Set on the ZipFile before each Extract, so encrypted entries are opened
                        ' with the password.
                        zip1.Password = ZipPassword
                        Try
                            RunOnUiThread(Sub() LabelStatus.Text = My.Resources.MyStrings.UnZip4 & e.FileName & My.Resources.MyStrings.UnZip5 & TargetDirectory)
                        Catch ex As Exception

                        End Try

                        Dim Extension As String = ""
                        Try
                            ' Last four characters of the entry name. A name shorter than four,
                            ' such as "a.b", throws inside the Try, leaving Extension "" so the
                            ' entry is extracted.
                            Extension = e.FileName.Substring(e.FileName.Length - 4, 4)
                        Catch ex As Exception

                        End Try

                        ' Entries ending in .tmp are skipped.
                        If Extension <> ".tmp" Then
                            e.Extract(TargetDirectory, Overwrite)

                        End If
                    Next
                End Using

            Catch zip1Ex As Exception
                ' On any extraction error the database is copied back first. The error is then
                ' re-thrown to the outer catch, which shows it and re-enables the controls.
                RestoreBase()
                Throw
            End Try

            System.Threading.Thread.Sleep(500)
            RunOnUiThread(Sub()
                              LabelStatus.Text = My.Resources.MyStrings.UnZipOk
                              PictureBoxStatus.Image = My.Resources.preloader03
                          End Sub)

            Try
                ' Writes the new version and name under the product's InstallProperties subkey;
                ' SetValue creates the key if it is missing.
                My.Computer.Registry.SetValue(InstallPropertiesRegistry & InstallPropertiesID & "\InstallProperties", PathVersionValue, MyNewVersion)
                My.Computer.Registry.SetValue(InstallPropertiesRegistry & InstallPropertiesID & "\InstallProperties", PathOfficialNameValue, OfficialName)
                RunOnUiThread(Sub() LabelStatus.Text = My.Resources.MyStrings.RegistrOK)
            Catch ex As Exception
                RunOnUiThread(Sub() LabelStatus.Text = My.Resources.MyStrings.RegistrNotOk)
            End Try

            System.Threading.Thread.Sleep(1000)

            Try
                ' This uninstall-key version is what SearchUpdate and GetUpdateversion compare
                ' against next time.
                My.Computer.Registry.SetValue(UninstallPropertiesRegistry & UninstallPropertiesRegistryID, PathVersionValue, MyNewVersion)
                My.Computer.Registry.SetValue(UninstallPropertiesRegistry & UninstallPropertiesRegistryID, PathOfficialNameValue, OfficialName)
                RunOnUiThread(Sub() LabelStatus.Text = My.Resources.MyStrings.RegistrOK)
            Catch ex As Exception
                RunOnUiThread(Sub() LabelStatus.Text = My.Resources.MyStrings.RegistrNotOk)
            End Try

            System.Threading.Thread.Sleep(1000)

            Try
                RunOnUiThread(Sub() LabelStatus.Text = My.Resources.MyStrings.BaseRestore)
            Catch ex As Exception
            End Try

            ' Extraction overwrote files silently, so copying the backup now keeps the user's
            ' database whatever the zip contained.
            RestoreBase()


            System.Threading.Thread.Sleep(1000)

            ' The online path leaves ConfigFileDirectory empty, so the downloaded config in %TEMP%
            ' is used.
            If ConfigFileDirectory = "" Then ConfigFileDirectory = WorkLocation & "\Config.ini"
            Try

                ' Local variable that shadows the field of the same name; only the two calls below
                ' use it.
                Dim ProgrammInstallPath = ReadINI(ConfigFileDirectory, "RegistryProperties", "PathPropertiesRegistry")

                GetDirectoryFilesListAndDelete("C:\Users\Public\Desktop", ProgrammInstallPath)
                ' The current user's desktop from Shell Folders, falling back to the public
                ' desktop.
                GetDirectoryFilesListAndDelete(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Desktop", "C:\Users\Public\Desktop"), ProgrammInstallPath)

            Catch ex As Exception
                RunOnUiThread(Sub() LabelStatus.Text = My.Resources.MyStrings.DeleteShortcutProblem)
            End Try
            System.Threading.Thread.Sleep(1000)
            ' Name-based deletion runs before CreateShortcut, so the new shortcuts are not removed
            ' by their own product names.
            DeleteAllLnk()
            System.Threading.Thread.Sleep(1000)
            CreateShortcut()
            System.Threading.Thread.Sleep(1000)
            ' Final state: actions re-enabled, update button replaced by a close button.
            RunOnUiThread(Sub()
                              LabelStatus.Text = My.Resources.MyStrings.Finish
                              PictureBoxStatus.Image = My.Resources.Main_Logo
                              Try
                                  ProgressBar1.Visible = False
                              Catch ex As Exception
                              End Try
                              ButtonOnOff(True)

                              ButtonUpdate.Visible = False
                              ButtonClose.Visible = True
                          End Sub)
        Catch ex As Exception
            MsgBox("MyExtract->Using zip1: " & ex.Message)
            RunOnUiThread(Sub() ButtonOnOff(True))
        End Try
    End Sub

    ''' <summary>
    ''' Copies the backup back over the database. The current file is deleted only when a backup
    ''' exists, and a user cancel in the copy dialog throws into the catch. Failure to remove the
    ''' backup afterwards is ignored.
    ''' </summary>
    Public Sub RestoreBase()

        Try
            If File.Exists(DirToCopyBackup & "\BASEUSER.FDB") Then
                ' File.Delete does not throw when the file is already absent.
                File.Delete(ProgrammPath & "\Base\BASEUSER.FDB")
            End If

            My.Computer.FileSystem.CopyFile(
                                          DirToCopyBackup & "\BASEUSER.FDB",
                                          ProgrammPath & "\Base\BASEUSER.FDB",
                                          FileIO.UIOption.AllDialogs,
                                          FileIO.UICancelOption.ThrowException)

            ' Fixed German status text, not a resource.
            RunOnUiThread(Sub() LabelStatus.Text = "Baseuser Backup wiederherstellen" & ",  " & "Status: Ok")

            Try
                File.Delete(DirToCopyBackup & "\BASEUSER.FDB")
                Directory.Delete(DirToCopyBackup)
            Catch ex As Exception
                Exit Sub
            End Try

        Catch ex As Exception

            MsgBox(My.Resources.MyStrings.ErrorRestoreBase & ex.Message)
        End Try

    End Sub


    Private Sub UpdateMaineSoftwareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateMaineSoftwareToolStripMenuItem.Click
        ' The menu item only acts when the button itself is enabled, so it cannot start a second
        ' update.
        If ButtonUpdate.Enabled = True Then
            ButtonOnOff(False)
            SearchUpdate()
        End If
    End Sub

    Private Sub AktualisierungDrasaVoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AktualisierungDrasaVoToolStripMenuItem.Click
        MeUpdate(1)
    End Sub

    ''' <summary>
    ''' Removes the old version text before a new one is fetched. Returns True when the file is
    ''' absent or was deleted; returns False after reporting a delete failure.
    ''' </summary>
    Public Function DeleteVersionFile()

        Try
            If File.Exists(MySoftwareVersionLocation) = True Then
                Try
                    File.Delete(MySoftwareVersionLocation)
                    Return True
                Catch ex As Exception
                    MsgBox(ex.Message)
                    PictureBoxStatus.Image = My.Resources.Main_Logo
                    ProgressBar1.Visible = False
                    Return False
                End Try
            End If

            Return True

        Catch ex As Exception
            MsgBox("DeleteVersionFile: " & ex.Message)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Fetches the product's config.ini to VersionDataAppConfigLocation. n = 1: the user asked, so a
    ''' message says why there is none; n = 2: the check at start, so only the status line says it.
    ''' </summary>
    Public Function Downloadinfo(ByVal n As Integer) As Boolean
        ' Lng stays "" for cultures other than German or English, and ListInfo receives that empty
        ' value.
        Dim Lng As String = ""
        If My.Settings.SoftwareLngVersion.NativeName = CultureInfo.GetCultureInfo("de-DE").NativeName Then
            Lng = "Deutsch"
        ElseIf My.Settings.SoftwareLngVersion.NativeName = CultureInfo.GetCultureInfo("en-GB").NativeName Then
            Lng = "English"
        End If
        Dim ConfigUrl As String = ListInfo.GetUrlDataAppConfig(MySoftware, Lng, GlobalVersionPathWay, Beta)
        Dim Reason As String = My.Resources.MyStrings.UpdateNotAvailable

        ' An empty URL from ListInfo keeps the reason "update not available"; a download failure
        ' replaces it with "no connection".
        If ConfigUrl <> "" Then
            Try
                Using Client As New WebClient
                    Client.Credentials = New NetworkCredential(WebClientName, WebClientPassword)
                    ' Synchronous download, so the UI thread waits here.
                    Client.DownloadFile(ConfigUrl, VersionDataAppConfigLocation)
                End Using
                Return True
            Catch ex As Exception
                Reason = My.Resources.MyStrings.NoConnectToServer
            End Try
        End If

        If n = 1 Then
            MsgBox(Reason)
        Else
            ' The start-up check only appends to the status line.
            LabelStatus.Text = LabelStatus.Text & " - " & Reason
        End If
        Return False
    End Function

    ''' <summary>
    ''' The self-update: a newer version on the server is fetched and handed to the Windows Installer,
    ''' and the program closes. n = 1 (the menu) tells when there is none or the server fails; n = 2
    ''' (the start) says nothing then.
    ''' </summary>
    Public Sub MeUpdate(ByVal n As Integer)
        ' A version file that cannot be deleted stops the self-update before any download.
        If DeleteVersionFile() = False Then Exit Sub
        Try
            Using Client As New WebClient
                Client.Credentials = New NetworkCredential(WebClientName, WebClientPassword)
                Client.DownloadFile(MyVersionURL, MySoftwareVersionLocation)
                Dim ServerVersion As New Version(File.ReadAllText(MySoftwareVersionLocation).Trim())

                ' Same or older server version: the user is told only when they asked from the
                ' menu.
                If ServerVersion.CompareTo(My.Application.Info.Version) <= 0 Then
                    If n = 1 Then MsgBox(My.Resources.MyStrings.WOW_VersionIsActuel)
                    Exit Sub
                End If

                If MsgBox(My.Resources.MyStrings.IFoundNewVersion & ServerVersion.ToString & My.Resources.MyStrings.IFoundNewVersion1, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    LabelStatus.Text = My.Resources.MyStrings.WOW_HaveNewVersion1 & ServerVersion.ToString & My.Resources.MyStrings.WOW_HaveNewVersion2
                    Refresh()
                    Client.DownloadFile(MySoftwareURL, MySoftwareLocation)
                    MsgBox(My.Resources.MyStrings.INeedCloseForUpdate, MsgBoxStyle.Information)
                    ' Starts msiexec with the quoted MSI path and closes, so the installer can
                    ' replace this program's files.
                    Process.Start("msiexec", "/i """ & MySoftwareLocation & """")
                    Close()
                End If
            End Using
        Catch ex As Exception
            If n = 1 Then MsgBox(My.Resources.MyStrings.NoConnectToServer)
        End Try
    End Sub

    ''' <summary>
    ''' Start-up check. It fetches the config quietly, compares its Version with the uninstall-key
    ''' value, and shows either the current version or an "install" caption on the update button.
    ''' </summary>
    Public Sub GetUpdateversion()
        If DeleteVersionFile() <> False Then
            Try
                If Downloadinfo(2) <> True Then
                    ButtonOnOff(True)
                    Exit Sub
                End If

                MyNewVersion = ReadINI(VersionDataAppConfigLocation, "SoftwareValues", "Version")
                UninstallPropertiesRegistry = ReadINI(VersionDataAppConfigLocation, "RegistryProperties", "UninstallPropertiesRegistry")
                UninstallPropertiesRegistryID = ReadINI(VersionDataAppConfigLocation, "RegistryPropertiesValue", "UninstallPropertiesRegistryID")
                PathVersionValue = ReadINI(VersionDataAppConfigLocation, "RegistryProperties", "PathVersionValue")
                ' Example: config Version "5.2" with "5.1" in the registry changes the button to
                ' the install caption; "5.2" in both only adds the version to the status line.
                If MyNewVersion = My.Computer.Registry.GetValue(UninstallPropertiesRegistry & UninstallPropertiesRegistryID, PathVersionValue, "") Then

                    LabelStatus.Text = LabelStatus.Text & My.Resources.MyStrings.TextVersion & MyNewVersion
                Else
                    LabelStatus.Text = LabelStatus.Text & My.Resources.MyStrings.WOW_HaveNewVersion & MyNewVersion & My.Resources.MyStrings.WOW_HaveNewVersion3
                    ButtonUpdate.Text = My.Resources.MyStrings.ButtontextForInstall
                End If

            Catch ex As Exception
                LabelStatus.Text = LabelStatus.Text & " - " & ex.Message
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Full reinstall. The config must be fetchable, with the reason shown otherwise, and an old
    ''' pack must be deletable; only then does the async pack download start.
    ''' </summary>
    Private Sub NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem.Click
        If Downloadinfo(1) = True Then
            ButtonOnOff(False)

            ProgressBar1.Style = ProgressBarStyle.Marquee
            ProgressBar1.Visible = True

            LabelStatus.Text = My.Resources.MyStrings.InstallProcess1

            If File.Exists(MyInstallPackLocation) = True Then

                Try
                    File.Delete(MyInstallPackLocation)
                Catch ex As Exception
                    ButtonOnOff(True)
                    MsgBox(ex.Message)
                    LabelStatus.Text = ""
                    PictureBoxStatus.Image = My.Resources.Main_Logo
                    ProgressBar1.Visible = False
                    Exit Sub

                End Try
            End If

            Try

                LabelStatus.Text = My.Resources.MyStrings.InstallProcess2

                DownloadInstallPackFile()

            Catch ex As Exception
                MsgBox(ex.Message)
                LabelStatus.Text = ""
                ButtonOnOff(True)
            End Try
        End If


    End Sub

#Region "Download/FTP InstallPack----------------------------------------------------------------------------------------------------"


    ''' <summary>
    ''' Enables the close-flag poll, then starts the async pack download. As with the data file,
    ''' only German and English cultures start a download.
    ''' </summary>
    Public Sub DownloadInstallPackFile()
        TimerControlCloseProgram.Enabled = True
        PictureBoxStatus.Image = My.Resources.preloader04
        ProgressBar1.Style = ProgressBarStyle.Marquee

        WCInstallPack.Credentials = New System.Net.NetworkCredential(WebClientName, WebClientPassword)

        If My.Settings.SoftwareLngVersion.NativeName = CultureInfo.GetCultureInfo("de-DE").NativeName Then
            WCInstallPack.DownloadFileAsync(New Uri(ListInfo.GetUrlInstallPack(MySoftware, "Deutsch", GlobalVersionPathWay, Beta)), MyInstallPackLocation)
        ElseIf My.Settings.SoftwareLngVersion.NativeName = CultureInfo.GetCultureInfo("en-GB").NativeName Then
            WCInstallPack.DownloadFileAsync(New Uri(ListInfo.GetUrlInstallPack(MySoftware, "English", GlobalVersionPathWay, Beta)), MyInstallPackLocation)
        End If

    End Sub

    Private Sub WCInstallPack_DownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles WCInstallPack.DownloadProgressChanged
        If ProgressBar1.Maximum < e.ProgressPercentage Then
            ProgressBar1.Maximum = e.ProgressPercentage
        End If
        ProgressBar1.Value = e.ProgressPercentage
        Try
            LabelStatus.Text = My.Resources.MyStrings.Download & Math.Round(e.BytesReceived \ 1024 / 1024) & My.Resources.MyStrings.Download1
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' After a successful pack download, it waits on the UI thread and starts StartUnZipInstallPack
    ''' on a new thread.
    ''' </summary>
    Private Sub WCInstallPack_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles WCInstallPack.DownloadFileCompleted
        If e.Error Is Nothing Then
            ProgressBar1.Value = 0
            ProgressBar1.Maximum = 100
            Refresh()
            PictureBoxStatus.Image = My.Resources.preloader07
            System.Threading.Thread.Sleep(1500)
            Dim _InstallPackworkerThread As New System.Threading.Thread(AddressOf StartUnZipInstallPack)
            _InstallPackworkerThread.Name = My.Resources.MyStrings.UnZip6

            System.Threading.Thread.Sleep(500)
            ProgressBar1.Style = ProgressBarStyle.Blocks
            _InstallPackworkerThread.Start()
        End If

    End Sub

    ''' <summary>
    ''' Worker-thread unzip of the install pack into a TempSoftware folder built from WorkLocation.
    ''' It then re-reads the config for the installer's file name, launches it, and raises
    ''' CloseProgram for the timer to close the form.
    ''' </summary>
    Public Sub StartUnZipInstallPack()

        Dim Overwrite = ExtractExistingFileAction.OverwriteSilently
        Dim ZipInstallPackReadFile As String
        Try
            Using zip1 As ZipFile = ZipFile.Read(MyInstallPackLocation)
                AddHandler zip1.ExtractProgress, AddressOf MyExtractProgress
                ' The same literal appears when the installer path is built below, so both refer
                ' to the same folder.
                Dim ZipInstallPackSaveFolder As String = WorkLocation & " \TempSoftware"
                If Not Directory.Exists(ZipInstallPackSaveFolder) Then
                    Directory.CreateDirectory(ZipInstallPackSaveFolder)
                End If

                Dim e As ZipEntry

                For Each e In zip1

                    zip1.Password = ZipPassword
                    e.Extract(ZipInstallPackSaveFolder, Overwrite)

                Next

            End Using

            ' Downloads the config again only to read the InstallPack file name; the n = 1 mode
            ' means a failure shows a message box.
            If Downloadinfo(1) = True Then
                ZipInstallPackReadFile = WorkLocation & " \TempSoftware\" & ReadINI(VersionDataAppConfigLocation, "SoftwareValues", "InstallPack")

                MsgBox(My.Resources.MyStrings.ImNeedCloseForInstallSoftware, MsgBoxStyle.Information + MsgBoxStyle.SystemModal)

                'Call the program:
                Dim MyProcess As New Process()
                MyProcess.StartInfo.FileName = ZipInstallPackReadFile
                ' /qb is the Windows Installer switch for a basic progress UI.
                MyProcess.StartInfo.Arguments = "/qb"
                MyProcess.Start()

                ' The form is closed by TimerControlCloseProgram on the UI thread, not from this
                ' worker thread.
                CloseProgram = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            RunOnUiThread(Sub()
                              LabelStatus.Text = ""
                              ButtonOnOff(True)
                          End Sub)
        End Try

    End Sub


    ''' <summary>
    ''' Runs on the UI thread, so Close is made there once the worker has set the flag.
    ''' </summary>
    Private Sub TimerControlCloseProgram_Tick(sender As Object, e As EventArgs) Handles TimerControlCloseProgram.Tick
        If CloseProgram = True Then
            TimerControlCloseProgram.Enabled = False
            Me.Close()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Opens the Windows Programs and Features panel for the user to uninstall. TimerDeleteFile
    ''' then polls until the install folder is gone.
    ''' </summary>
    Private Sub EntfernenDesProgrammsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EntfernenDesProgrammsToolStripMenuItem.Click
        ProgrammPath = My.Computer.Registry.GetValue(ReadINI(VersionDataAppConfigLocation, "RegistryProperties", "PathPropertiesRegistry"), "Base", "")
        LabelStatus.Text = My.Resources.MyStrings.StartDelete
        Refresh()
        Process.Start("appwiz.cpl")
        LabelStatus.Text = My.Resources.MyStrings.DeleteSoft & ReadINI(VersionDataAppConfigLocation, "SoftwareValues", "OfficialName") & My.Resources.MyStrings.DeleteSoft1
        TimerDeleteFile.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once, as the last start-up step: a quiet self-update check, then the controls are
    ''' enabled according to MySoftware.
    ''' </summary>
    Private Sub TimerDelayStart_Tick(sender As Object, e As EventArgs) Handles TimerDelayStart.Tick

        TimerDelayStart.Enabled = False
        MeUpdate(2)

        If MySoftware = 0 Then
            ButtonOnOff(False)
            ButtonUpdate.Visible = True
            MenuToolStripMenuItem.Enabled = True
        Else
            ButtonOnOff(True)
            ButtonUpdate.Visible = True
            MenuToolStripMenuItem.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Offline update from a local .dat. It extracts the license ini and config.ini to %TEMP% and
    ''' checks the license's device number against the registry. It then checks or binds the license
    ''' hash and runs the same checks as SearchUpdate before StartWork.
    ''' </summary>
    Private Sub OfflineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OfflineToolStripMenuItem.Click

        LabelStatus.Text = My.Resources.MyStrings.Test
        Refresh()
        Dim Update As Boolean = False
        Dim UpdateFileExists As Object = Nothing

        Dim ofd = New OpenFileDialog
        ofd.Filter = "Update file|*.dat"
        ' A cancelled dialog leaves UpdateFileExists Nothing, so nothing below runs.
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                UpdateFileExists = ofd.FileName

            Catch ex As Exception
                MessageBox.Show("Cannot use file: " & ex.Message)
            End Try
        End If

        If UpdateFileExists <> Nothing Then
            InstallDataAppLocation = UpdateFileExists
            Dim VersionConfigFileDirectory As String = WorkLocation
            Using zip2 As ZipFile = ZipFile.Read(UpdateFileExists)
                zip2.Password = ZipPassword

                For Each entry As ZipEntry In zip2
                    ' Exact, case-sensitive name match; only the first matching entry is
                    ' extracted.
                    If entry.FileName = "IxlazaLicense.ini" Then
                        entry.Extract(VersionConfigFileDirectory, ExtractExistingFileAction.OverwriteSilently)
                        Exit For
                    End If
                Next

                For Each entry As ZipEntry In zip2
                    If entry.FileName = "config.ini" Then
                        entry.Extract(VersionConfigFileDirectory, ExtractExistingFileAction.OverwriteSilently)
                        Exit For
                    End If
                Next
            End Using
            ' The entry is stored lowercase while this path is capitalised; Windows file names
            ' ignore case, so both name the same file.
            ConfigFileDirectory = VersionConfigFileDirectory & "\Config.ini"
            Dim VersionLicenseFileDirectory As String = VersionConfigFileDirectory & "\IxlazaLicense.ini"
            Dim DeviceID = FormSecurity.GetProductKey
            Dim ID As String = ""
            Dim DeviceNumber As String = ""

            Try
                ID = ReadINI(VersionLicenseFileDirectory, "SoftwareProperty", "HashCode")
                DeviceNumber = ReadINI(VersionLicenseFileDirectory, "SoftwareProperty", "UniqueNumber")
            Catch ex2 As Exception
                MsgBox(My.Resources.MyStrings.KeyNotWork)
                Exit Sub
            End Try

            LabelStatus.Text = My.Resources.MyStrings.SerianNrTest
            Refresh()

            ' The license's UniqueNumber must equal this machine's DeviceNumber registry value; an
            ' absent value reads as "" and fails unless the license is also empty.
            If DeviceNumber <> My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "DeviceNumber", "") Then
                LabelStatus.Text = My.Resources.MyStrings.KeyInvalid
                MsgBox(My.Resources.MyStrings.KeyInvalid)
                Exit Sub
            Else
                LabelStatus.Text = My.Resources.MyStrings.KeyNrTest
                Refresh()

                ' "0" means the license is not yet bound. A hash is built from the product key and
                ' VersionID, written into the ini, and the ini entry in the .dat is replaced, so
                ' the file is tied to this machine.
                If ID = "0" Then

                    ID = Crypt.EncryptHash(DeviceID, ListInfo.GetHash(ReadINI(VersionLicenseFileDirectory, "SoftwareValues", "VersionID")))
                    ModuleINIScript.WriteINI(VersionLicenseFileDirectory, "SoftwareProperty", "HashCode", ID)

                    Using zip2 As ZipFile = ZipFile.Read(UpdateFileExists)
                        zip2.Password = ZipPassword

                        For Each entry As ZipEntry In zip2
                            If entry.FileName = "IxlazaLicense.ini" Then
                                ' Exit For right after RemoveEntry keeps the loop from enumerating
                                ' the archive after it has changed.
                                zip2.RemoveEntry(entry)
                                Exit For
                            End If
                        Next

                        LabelStatus.Text = My.Resources.MyStrings.RegistrationSave
                        Refresh()
                        ' An empty directory argument puts the file at the archive root, where it
                        ' was found.
                        zip2.AddFile(VersionLicenseFileDirectory, "")
                        LabelStatus.Text = My.Resources.MyStrings.Loading
                        zip2.Save(UpdateFileExists)

                    End Using
                    Update = True
                ElseIf ID = Crypt.EncryptHash(DeviceID, ListInfo.GetHash(ReadINI(VersionLicenseFileDirectory, "SoftwareValues", "VersionID"))) Then
                    Update = True
                Else
                    MsgBox(ID & "  -  " & Crypt.EncryptHash(DeviceID, ListInfo.GetHash(ReadINI(VersionLicenseFileDirectory, "SoftwareValues", "VersionID"))))
                    MsgBox(My.Resources.MyStrings.KeyInvalid)
                End If

                If Update = True Then

                    LabelStatus.Text = My.Resources.MyStrings.Loading1
                    Refresh()

                    ' Loads the same fields as SearchUpdate, but from the config extracted out of
                    ' the local file.
                    ProgrammInstallPath = ReadINI(ConfigFileDirectory, "RegistryProperties", "PathPropertiesRegistry")
                    ProgrammPath = My.Computer.Registry.GetValue(ProgrammInstallPath, "Base", "")

                    UninstallPropertiesRegistry = ReadINI(ConfigFileDirectory, "RegistryProperties", "UninstallPropertiesRegistry")
                    UninstallPropertiesRegistryID = ReadINI(ConfigFileDirectory, "RegistryPropertiesValue", "UninstallPropertiesRegistryID")
                    MyNewVersion = ReadINI(ConfigFileDirectory, "SoftwareValues", "Version")
                    InstallPropertiesRegistry = ReadINI(ConfigFileDirectory, "RegistryProperties", "InstallPropertiesRegistry")
                    InstallPropertiesID = ReadINI(ConfigFileDirectory, "RegistryPropertiesValue", "InstallPropertiesID")
                    PathVersionValue = ReadINI(ConfigFileDirectory, "RegistryProperties", "PathVersionValue")
                    OfficialName = ReadINI(ConfigFileDirectory, "SoftwareValues", "OfficialName")
                    PathOfficialNameValue = ReadINI(ConfigFileDirectory, "RegistryProperties", "PathOfficialNameValue")

                    DirToCopyBackup = LocationForBackup & "\%Baseuser Backup"

                    ' Without the program file, the offline item is offered again when offline, or
                    ' the normal actions when online.
                    If Not File.Exists(My.Computer.Registry.GetValue(ProgrammInstallPath, "Meta Run String", "")) Then
                        MsgBox(My.Resources.MyStrings.INotFoundExeFile)

                        If GetPing() = False Then
                            OfflineToolStripMenuItem.Enabled = True
                        Else
                            ButtonOnOff(True)
                        End If

                        Exit Sub

                    Else
                        LabelStatus.Text = My.Resources.MyStrings.TestSettings
                        ProgressBar1.Visible = True
                        PictureBoxStatus.Image = My.Resources.preloader05
                        ProgressBar1.Style = ProgressBarStyle.Marquee
                        System.Threading.Thread.Sleep(500)

                        ' Same version-equality test as the online path; OK reinstalls from the
                        ' local file.
                        If MyNewVersion = My.Computer.Registry.GetValue(UninstallPropertiesRegistry & UninstallPropertiesRegistryID, PathVersionValue, "") Then

                            Dim dlgResult As DialogResult = MessageBox.Show(My.Resources.MyStrings.ActuelVersion & OfficialName & " - " & MyNewVersion & My.Resources.MyStrings.ActuelVersion1, Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName), MessageBoxButtons.OKCancel,
                                   MessageBoxIcon.Question)
                            If dlgResult = Windows.Forms.DialogResult.OK Then
                                Unzipp()
                            ElseIf (dlgResult = Windows.Forms.DialogResult.No) Or (dlgResult = Windows.Forms.DialogResult.Cancel) Then

                                ProgressBar1.Value = 0
                                ProgressBar1.Style = ProgressBarStyle.Blocks
                                ProgressBar1.Visible = False
                                PictureBoxStatus.Image = My.Resources.Main_Logo
                                If GetPing() = False Then
                                    OfflineToolStripMenuItem.Enabled = True
                                Else
                                    ButtonOnOff(True)
                                End If

                                Exit Sub
                            End If

                        Else
                            Unzipp()
                        End If

                    End If

                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' StartWork runs with InstallDataAppLocation already pointing at the chosen local file.
    ''' </summary>
    Public Sub Unzipp()

        StartWork()
    End Sub

    ''' <summary>
    ''' Polls until the install folder has disappeared, then says once that uninstalling finished.
    ''' </summary>
    Private Sub TimerDeleteFile_Tick(sender As Object, e As EventArgs) Handles TimerDeleteFile.Tick
        If Directory.Exists(ProgrammPath) = False Then
            TimerDeleteFile.Enabled = False
            Dim ProgrammName As String = ""
            If My.Settings.SoftwareLngVersion.NativeName = CultureInfo.GetCultureInfo("de-DE").NativeName Then
                ProgrammName = ListInfo.GetProgrammName(MySoftware, "Deutsch")
            ElseIf My.Settings.SoftwareLngVersion.NativeName = CultureInfo.GetCultureInfo("en-GB").NativeName Then
                ProgrammName = ListInfo.GetProgrammName(MySoftware, "English")
            End If
            MsgBox(ProgrammName & My.Resources.MyStrings.DeleteEnd)

        End If
    End Sub

    ''' <summary>
    ''' Sends an FTP SIZE request; any reply counts as "exists". On a WebException the message is
    ''' shown and the error response closed before returning False.
    ''' </summary>
    Public Function CheckIfFtpFileExists(fileUri As String) As Boolean

        Dim request As System.Net.FtpWebRequest = CType(System.Net.WebRequest.Create(fileUri), System.Net.FtpWebRequest)
        request.Credentials = New NetworkCredential(WebClientName, WebClientPassword)
        request.Method = System.Net.WebRequestMethods.Ftp.GetFileSize

        Dim response As System.Net.FtpWebResponse
        Try
            response = CType(request.GetResponse, System.Net.FtpWebResponse)
        Catch ex As WebException
            MsgBox(ex.Message)

            Dim fr As FtpWebResponse = CType(ex.Response, FtpWebResponse)
            If fr IsNot Nothing Then fr.Close()
            Return False
        End Try

        response.Close()
        Return True
    End Function


    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub TimerKeybordMonitoring_Tick(sender As Object, e As EventArgs) Handles TimerKeybordMonitoring.Tick
        ' Released key: clear the latch and wait for the next press.
        If GetAsyncKeyState(ButtonPressStartInstall) = 0 Then KeyboardMonitoringControl = False : Exit Sub

        ' Pressed and not yet handled: latch, and stop polling while the question is shown.
        If GetAsyncKeyState(ButtonPressStartInstall) < 0 And KeyboardMonitoringControl = False Then

            KeyboardMonitoringControl = True
            TimerKeybordMonitoring.Enabled = False

            Select Case MessageBox.Show("Are you sure you want to start the installation process manually?" & vbNewLine &
                                        "This can lead to incorrect installation as the integrity of the file may be compromised!", "Manual control", MessageBoxButtons.YesNo)
                Case System.Windows.Forms.DialogResult.Yes
                    ' Set before GetForStartInstallWork, so the later download-completed event
                    ' does not start the install a second time.
                    StartInstallManuall = True
                    GetForStartInstallWork()
                Case System.Windows.Forms.DialogResult.No
                    StartInstallManuall = False
            End Select

            TimerKeybordMonitoring.Enabled = True

        End If

    End Sub


    'Shortcuts----------------------
    Public Sub CreateShortcut()
        ' Add-on program settings and the main file names, all read from the downloaded config.
        Dim IcoAddSoftwareFileName As Object = ReadINI(VersionDataAppConfigLocation, "AddSoftware", "IcoAddSoftwareFileName")
        Dim OriginalAddSoftwareFileName As Object = ReadINI(VersionDataAppConfigLocation, "AddSoftware", "OriginalAddSoftwareFileName")
        Dim ShortcutAddSoftwareFileName As Object = ReadINI(VersionDataAppConfigLocation, "AddSoftware", "ShortcutAddSoftwareFileName")
        Dim AddSoftwareAutostart As Object = ReadINI(VersionDataAppConfigLocation, "AddSoftware", "AddSoftwareAutostart")
        Dim OriginalFileName As Object = ReadINI(VersionDataAppConfigLocation, "SoftwareValues", "OriginalFileName")

        Dim OriginalExeFileName As String = ""

        Try
            OriginalExeFileName = ReadINI(VersionDataAppConfigLocation, "SoftwareValues", "OriginalExeFileName")
        Catch ex As Exception
        End Try

        ' The current user's desktop from Shell Folders, falling back to the public desktop.
        Dim ShortcutLocationPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Desktop", "C:\Users\Public\Desktop")
        ' Name formed from OfficialName, the new version and a resource suffix, so every version
        ' gets a new file name.
        Dim NewShortcutLocationPath As String = ShortcutLocationPath & "\" & OfficialName & " " & MyNewVersion & My.Resources.MyStrings.FullScreenMode & ".lnk"
        Dim NewShortcutClassicLocationPath As String = ShortcutLocationPath & "\" & OfficialName & " " & MyNewVersion & " .lnk"
        Dim NewShortcutClassicStartLocationPath As String = "C:\ProgramData\Microsoft\Windows\Start Menu\Programs\IXLAZA GmbH\" & OfficialName
        Dim NewShortcutStartFolder As String = NewShortcutClassicStartLocationPath & "\Start " & OfficialName & " " & MyNewVersion & My.Resources.MyStrings.ClassicStart & " .lnk"
        ' Shortcut to OriginalFileName, window style 7. Like every shortcut here, it is saved only
        ' if userico.ico exists in the install folder.
        CreateAppShortcut(ProgrammPath & "\" & OriginalFileName, ProgrammPath, NewShortcutLocationPath, ProgrammPath & "\userico.ico", 7)

        CreateAppShortcut(ProgrammPath & "\" & OriginalExeFileName, ProgrammPath, NewShortcutClassicLocationPath, ProgrammPath & "\userico.ico", 1) '3. Fenster Maximieren, 1. Normales Fenster

        ' The start-menu folder and shortcut are created only when the program file is present.
        Try
            If File.Exists(ProgrammPath & "\" & OriginalExeFileName) Then
                If Not Directory.Exists(NewShortcutClassicStartLocationPath) Then
                    Directory.CreateDirectory(NewShortcutClassicStartLocationPath)
                End If

                CreateAppShortcut(ProgrammPath & "\" & OriginalExeFileName, ProgrammPath, NewShortcutStartFolder, ProgrammPath & "\userico.ico", 7)

            End If


        Catch ex As Exception
        End Try

        ' Any existing add-on shortcut is deleted first, so the new one replaces it.
        NewShortcutLocationPath = ShortcutLocationPath & "\" & ShortcutAddSoftwareFileName & ".lnk"
        If File.Exists(NewShortcutLocationPath) = True Then File.Delete(NewShortcutLocationPath)
        CreateAppShortcut(ProgrammPath & "\" & OriginalAddSoftwareFileName, ProgrammPath, NewShortcutLocationPath, ProgrammPath & "\" & IcoAddSoftwareFileName, 1)

        ' Autostart needs the exact text "True" in the config.
        If AddSoftwareAutostart = "True" Then

            NewShortcutLocationPath = "C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\" & ShortcutAddSoftwareFileName & ".lnk"
            If File.Exists(NewShortcutLocationPath) = True Then File.Delete(NewShortcutLocationPath)
            CreateAppShortcut(ProgrammPath & "\" & OriginalAddSoftwareFileName, ProgrammPath, NewShortcutLocationPath, ProgrammPath & "\" & IcoAddSoftwareFileName, 1)

        End If
        ' Settings.ini of a dock program under Program Files (x86). Its icons whose command
        ' matches the new program paths get new titles.
        Dim PathRocketDockSettingsini As String = "C:\Program Files (x86)\RocketDock\Settings.ini"

        Try
            ' Renaming away and back fails when the file is absent or locked, which jumps to the
            ' empty catch and skips the block.
            My.Computer.FileSystem.RenameFile(PathRocketDockSettingsini, "SettingsTQQW.ini")
            My.Computer.FileSystem.RenameFile("C:\Program Files (x86)\RocketDock\SettingsTQQW.ini", "Settings.ini")
            System.Threading.Thread.Sleep(500)

            If File.Exists(PathRocketDockSettingsini) Then

                ' The dock process is ended before its settings are edited, and started again
                ' afterwards.
                Shell("taskkill /im RocketDock.exe /t /f", AppWinStyle.MinimizedFocus)
                System.Threading.Thread.Sleep(500)
                Dim INIgetvalue1 As String = ""
                Dim INIstring As String = ""

                ' Doubled backslashes are collapsed so paths compare equal with the stored
                ' command: "C:\P\" & "\" & "a.exe" gives "C:\P\\a.exe", which becomes
                ' "C:\P\a.exe".
                Dim ShortcutNewPath As String = Replace(ProgrammPath & "\" & OriginalFileName, "\\", "\", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)
                Dim ShortcutNewClassicPath As String = Replace(ProgrammPath & "\" & OriginalExeFileName, "\\", "\", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)

                ' Checks icon slots 1 to 20 only; a slot whose n-Command equals a program path
                ' gets its n-Title rewritten.
                Dim z As Integer = 1
                Do

                    INIstring = z & "-Command"
                    INIgetvalue1 = ReadINI(PathRocketDockSettingsini, "Software\RocketDock\Icons", INIstring)

                    If ShortcutNewPath = INIgetvalue1 Then
                        ModuleINIScript.WriteINI(PathRocketDockSettingsini, "Software\RocketDock\Icons", z & "-Title",
                                                     OfficialName & " " & MyNewVersion & My.Resources.MyStrings.FullScreenMode)
                    End If

                    If ShortcutNewClassicPath = INIgetvalue1 Then
                        ModuleINIScript.WriteINI(PathRocketDockSettingsini, "Software\RocketDock\Icons", z & "-Title",
                                                         OfficialName & " " & MyNewVersion)
                    End If

                    z = z + 1
                Loop While z <= 20

                System.Threading.Thread.Sleep(500)
                If File.Exists("C:\Program Files (x86)\RocketDock\RocketDock.exe") Then
                    Process.Start("C:\Program Files (x86)\RocketDock\RocketDock.exe")
                End If

            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
End Namespace
