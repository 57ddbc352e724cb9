Imports DrasaVo
Imports Ionic.Zip
Imports Strings = My.Resources.MyStrings

' The updates, the reinstall, the self-update and the removal against the update server stand-in,
' behind the licence: each test sets FormMain.MySoftware itself (product 1, version folder "Test").
Public Class UpdateTests
    ''' <summary>
    ''' Key is the registry root under which the config points all its property, uninstall and
    ''' installer keys.
    ''' </summary>
    Private Const Key As String = "HKEY_CURRENT_USER\Software\Testhaus\"
    ''' <summary>
    ''' Product is relative to FTP_ROOT and ends in the version folder "Test", which Licensed sets
    ''' as GlobalVersionPathWay.
    ''' </summary>
    Private Const Product As String = "UpdateMV/IxlazaHumanExpert/Test/"
    ''' <summary>
    ''' Config offers version 2.0 against the installed 1.0, so an update applies; InstallPack names
    ''' the file the reinstall looks for in the pack.
    ''' </summary>
    Private Const Config As String = "[RegistryProperties]" & vbLf & "PathPropertiesRegistry=" & Key & "Expert" & vbLf &
        "UninstallPropertiesRegistry=" & Key & "Uninstall\" & vbLf & "InstallPropertiesRegistry=" & Key & "Installer\" & vbLf &
        "PathVersionValue=DisplayVersion" & vbLf & "PathOfficialNameValue=DisplayName" & vbLf &
        "[RegistryPropertiesValue]" & vbLf & "UninstallPropertiesRegistryID=Expert" & vbLf & "InstallPropertiesID=Expert" & vbLf &
        "[SoftwareValues]" & vbLf & "Version=2.0" & vbLf & "OfficialName=Expert" & vbLf & "OriginalFileName=Expert.exe" & vbLf &
        "OriginalExeFileName=Expert.exe" & vbLf & "InstallPack=Setup.msi" & vbLf
    ''' <summary>
    ''' Program lies under TEMP, and the registry's Base and Meta Run String values point into it.
    ''' </summary>
    Private ReadOnly Temp As String = Environment.GetEnvironmentVariable("TEMP")
    Private ReadOnly Program As String = Path.Combine(Temp, "Programm")
    Private ReadOnly Registry As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

    ' The product as installed: its folder with the exe and the user database, and its registry values.
    Public Sub New()
        ' Each test gets its own clean product install: the exe with "alt", the database with
        ' "Nutzer", registry values and the server config.
        SetRegistry("PING", True)
        SetRegistry("BETA", False)
        SetRegistry("DeviceNumber", "4711")
        Serve("UpdateMV/DrasaVo/AppVersion.txt", "0.0.1")
        Directory.CreateDirectory(Program)
        ' "alt" lets a test tell whether the update replaced the exe with "neu".
        File.WriteAllText(Path.Combine(Program, "Expert.exe"), "alt")
        ' The user database under both names that the update gives it, one file on Windows.
        File.WriteAllText(Program & "/base\BASEUSER.FDB", "Nutzer")
        ' Base ends in "/", so the program's appended "\Base\BASEUSER.FDB" becomes this file name
        ' on Linux, where the backslash is part of the name.
        File.WriteAllText(Program & "/\Base\BASEUSER.FDB", "Nutzer")
        File.WriteAllText(Program & "/\userico.ico", "")
        Microsoft.Win32.Registry.SetValue(Key & "Expert", "Base", Program & "/")
        Microsoft.Win32.Registry.SetValue(Key & "Expert", "Meta Run String", Path.Combine(Program, "Expert.exe"))
        ' Installed version 1.0, lower than the config's 2.0.
        Microsoft.Win32.Registry.SetValue(Key & "Uninstall\Expert", "DisplayVersion", "1.0")
        Serve(Product & "config.ini", Config)
    End Sub

    ''' <summary>
    ''' Entries come as name and content pairs, each content stored as ASCII bytes; an odd count
    ''' would index past the end.
    ''' </summary>
    Private Function Zip(ByVal Target As String, ParamArray Entries() As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(Target))
        Using Archive As New ZipFile()
            ' Step 2 walks the pairs: "a","x","b","y" adds entry a with x and entry b with y.
            For i = 0 To Entries.Length - 1 Step 2
                Archive.AddEntry(Entries(i), Text.Encoding.ASCII.GetBytes(Entries(i + 1)))
            Next
            Archive.Save(Target)
        End Using
        Return Target
    End Function

    ' FormMain after its start, with the product set as a matching key would set it.
    Private Function Licensed() As FormMain
        ' The start runs under the invariant culture, like a first start; de-DE is set for the
        ' rest of the test only afterwards.
        My.MySettings.Default.SoftwareLngVersion = Globalization.CultureInfo.InvariantCulture
        Dim Main = NewMain(Show:=True)
        WaitFor(Function() Not Main.TimerDelayStart.Enabled)
        My.MySettings.Default.SoftwareLngVersion = Globalization.CultureInfo.GetCultureInfo("de-DE")
        Run(Sub()
                ' Product 1 and folder "Test" are what a matching key would set; ButtonOnOff(True)
                ' enables the update controls.
                Main.MySoftware = 1
                Main.GlobalVersionPathWay = "Test"
                Main.ButtonOnOff(True)
            End Sub)
        ' Boxes from the start are dropped so tests count only their own.
        Shown.Clear()
        Return Main
    End Function

    ''' <summary>
    ''' Said returns the log named by STUBS_LOG, or empty before anything wrote it; tests wait for a
    ''' command line to appear there.
    ''' </summary>
    Private Function Said() As String
        Dim Log As String = Environment.GetEnvironmentVariable("STUBS_LOG")
        Return If(File.Exists(Log), File.ReadAllText(Log), "")
    End Function

    <Fact>
    Sub DownloadinfoFetchesTheConfigOrSaysWhyNot()
        Dim Main = Licensed()
        ' Downloadinfo(1) fetches the config into WorkLocation, where its version reads 2.0.
        Assert.True(Read(Function() Main.Downloadinfo(1)))
        Assert.Equal("2.0", ModuleINIScript.ReadINI(Main.WorkLocation & "\Config.ini", "SoftwareValues", "Version"))
        Run(Sub() Main.GlobalVersionPathWay = "Fehlt")
        ' A missing version folder makes Downloadinfo(2) fail silently, telling it only in the
        ' status line.
        Assert.False(Read(Function() Main.Downloadinfo(2)))
        Assert.EndsWith(" - " & Strings.NoConnectToServer, Read(Function() Main.LabelStatus.Text))
        Assert.Empty(Shown)
        Run(Sub() Main.MySoftware = 0)
        ' With no product, Downloadinfo(1) shows exactly one box instead.
        Assert.False(Read(Function() Main.Downloadinfo(1)))
        Assert.Single(Shown, Function(s) s.EndsWith(Strings.UpdateNotAvailable))
    End Sub

    <Fact>
    Sub UpdateInstallsTheFilesTheVersionAndTheDatabase()
        ' The archive carries a new exe and an empty database, which must not replace the user's.
        Zip(Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), Product & "data.dat"), "Expert.exe", "neu", "\Base\BASEUSER.FDB", "leer")
        Dim Main = Licensed()
        ' The extraction thread changes the window only through the window's own thread.
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            Run(Sub() Main.ButtonUpdate.PerformClick())
            ' The close button appears when the update has ended.
            WaitFor(Function() Main.ButtonClose.Visible)
        Finally
            Control.CheckForIllegalCrossThreadCalls = False
        End Try
        Assert.Empty(Shown)
        Assert.Equal(Strings.Finish, Read(Function() Main.LabelStatus.Text))
        ' The user's database is restored over the archive's "leer".
        Assert.Equal("Nutzer", File.ReadAllText(Program & "/\Base\BASEUSER.FDB"))
        ' The desktop shortcut is named from OfficialName and Version, below the working folder's
        ' C: folder.
        Assert.Contains(Directory.GetFiles("C:\Users\Public\Desktop"), Function(f) Path.GetFileName(f).StartsWith("Expert 2.0"))
        Assert.Equal("neu", File.ReadAllText(Path.Combine(Program, "Expert.exe")))
        ' Version and name are written to the installer and uninstall keys the config names.
        Assert.Equal("2.0", Microsoft.Win32.Registry.GetValue(Key & "Installer\Expert\InstallProperties", "DisplayVersion", ""))
        Assert.Equal("Expert", Microsoft.Win32.Registry.GetValue(Key & "Uninstall\Expert", "DisplayName", ""))
    End Sub

    <Fact>
    Sub AFailedBackupKeepsTheDatabaseOrEndsTheUpdate()
        ' This archive has no database, so only the backup can fail.
        Zip(Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), Product & "data.dat"), "Expert.exe", "neu")
        ' A folder where the backup belongs: the backup fails. Mono copies into a folder, so it
        ' holds a folder of the database's own name too.
        Dim Blocker As String = Path.Combine(Environment.GetEnvironmentVariable("WORK"), "C:\Users\Public\Desktop\%Baseuser Backup\BASEUSER.FDB")
        ' The second part begins with a backslash, which Path.Combine on Linux takes as part of a
        ' name, not as a root.
        Directory.CreateDirectory(Path.Combine(Blocker, "\Base\BASEUSER.FDB"))
        Try
            Dim Main = Licensed()
            ' Cancel on the single failure box ends the update: the form is disposed and the exe
            ' stays "alt".
            Answer = "Cancel"
            Run(Sub() Main.ButtonUpdate.PerformClick())
            WaitFor(Function() Main.IsDisposed)
            ' The pause lets any further box or file change appear before asserting.
            Thread.Sleep(4000)
            Assert.Single(Shown)
            Assert.Equal("alt", File.ReadAllText(Path.Combine(Program, "Expert.exe")))
            ' OK on the same failure goes on: the update finishes, the database is kept and
            ' ErrorRestoreBase is among the boxes.
            Answer = "OK"
            Main = Licensed()
            Run(Sub() Main.ButtonUpdate.PerformClick())
            WaitFor(Function() Main.ButtonClose.Visible)
            Assert.Equal("neu", File.ReadAllText(Path.Combine(Program, "Expert.exe")))
            Assert.Equal("Nutzer", File.ReadAllText(Program & "/\Base\BASEUSER.FDB"))
            Assert.Contains(Shown, Function(s) s.Contains(Strings.ErrorRestoreBase))
        Finally
            Answer = "OK"
            ' The blocking folder is removed even when an assertion fails.
            Directory.Delete(Blocker, True)
        End Try
    End Sub

    <Fact>
    Sub ReinstallStartsTheInstallerOfThePackAndCloses()
        Dim Pack As String = Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), Product & "InstallPack.dat")
        Dim Main = Licensed()
        ' A pack that is no archive is told, and the reinstall can be asked again.
        Serve(Product & "InstallPack.dat", "kein Archiv")
        Run(Sub() Main.NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem.PerformClick())
        WaitFor(Function() Main.NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem.Enabled And Shown.Count > 0)
        Assert.False(Read(Function() Main.IsDisposed))
        ' A real archive holding Setup.msi closes the form and starts the installer, seen in the
        ' log.
        Zip(Pack, "Setup.msi", "Installer")
        Run(Sub() Main.NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem.PerformClick())
        WaitFor(Function() Main.IsDisposed)
        WaitFor(Function() Said().Contains("Setup.msi /qb"))
    End Sub

    <Fact>
    Sub SelfUpdateInstallsOnlyANewerVersion()
        Dim Own As Version = My.MyProject.Application.Info.Version
        Dim Main = NewMain()
        ' With the server at the same version, MeUpdate(2) says nothing and MeUpdate(1) says the
        ' version is current.
        Serve("UpdateMV/DrasaVo/AppVersion.txt", Own.ToString)
        Run(Sub() Main.MeUpdate(2))
        Assert.Empty(Shown)
        Run(Sub() Main.MeUpdate(1))
        Assert.Single(Shown, Function(s) s.EndsWith(Strings.WOW_VersionIsActuel))
        ' One minor step higher makes the server newer; the package is served and "Yes" answers
        ' the question.
        Serve("UpdateMV/DrasaVo/AppVersion.txt", New Version(Own.Major, Own.Minor + 1, 0).ToString)
        Serve("UpdateMV/DrasaVo/IxlazaUpdateManager.msi", "Paket")
        Answer = "Yes"
        Try
            Run(Sub() Main.AktualisierungDrasaVoToolStripMenuItem.PerformClick())
        Finally
            Answer = "OK"
        End Try
        ' The form closes, and the package downloaded into WorkLocation is handed to msiexec.
        Assert.True(Read(Function() Main.IsDisposed))
        WaitFor(Function() Said().Contains("msiexec /i " & Main.WorkLocation & "\DrasaVo.msi"))
        Assert.Equal("Paket", File.ReadAllText(Main.WorkLocation & "\DrasaVo.msi"))
    End Sub

    <Fact>
    Sub RemovalIsToldOnceTheProgramFolderIsGone()
        Dim Main = Licensed()
        ' Downloadinfo(2) silently fetches the config so the removal knows the program's paths.
        Read(Function() Main.Downloadinfo(2))
        Run(Sub() Main.EntfernenDesProgrammsToolStripMenuItem.PerformClick())
        WaitFor(Function() Said().Contains("appwiz.cpl"))
        ' While the program folder still exists, the delete timer keeps running and no box
        ' appears.
        Thread.Sleep(1500)
        Assert.True(Read(Function() Main.TimerDeleteFile.Enabled))
        Assert.Empty(Shown)
        ' Deleting the folder stops the timer and brings exactly one box naming the program.
        Directory.Delete(Program, True)
        WaitFor(Function() Not Main.TimerDeleteFile.Enabled And Shown.Count > 0)
        Assert.Single(Shown, Function(s) s.EndsWith(ListInfo.GetProgrammName(1, "Deutsch") & Strings.DeleteEnd))
    End Sub

    <Fact>
    Sub OfflineUpdateRefusesTheLicenceOfAnotherDevice()
        ' A licence that does not belong to this device; the archive also carries an extra file.
        Dim Licence As String = "[SoftwareValues]" & vbLf & "VersionID=1" & vbLf & "[SoftwareProperty]" & vbLf & "HashCode=0" & vbLf & "UniqueNumber=9999"
        Dim Main = Licensed()
        ' FileToOpen is what the Ui module types into the open dialog.
        FileToOpen = Zip(Path.Combine(Temp, "Offline.dat"), "IxlazaLicense.ini", Licence, "config.ini", Config, "Hilfe.txt", "offline")
        Run(Sub() Main.OfflineToolStripMenuItem.PerformClick())
        Assert.Equal(Strings.KeyInvalid, Read(Function() Main.LabelStatus.Text))
        Assert.Single(Shown, Function(s) s.EndsWith(Strings.KeyInvalid))
        ' The refused licence stops the install, so the extra file is never copied.
        Assert.False(File.Exists(Path.Combine(Program, "Hilfe.txt")))
    End Sub

    <Fact>
    Sub F11DuringTheDownloadStartsTheInstallAtOnce()
        ' The server's data.dat is a pipe that gives nothing until the test writes to it, so the
        ' download is still running when F11 is pressed.
        Dim Pipe As String = Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), Product & "data.dat")
        ' mkfifo makes data.dat a named pipe, so the download blocks until something writes to it.
        File.Delete(Pipe)
        Diagnostics.Process.Start("mkfifo", """" & Pipe & """").WaitForExit()
        Dim Main = Licensed()
        Try
            Run(Sub() Main.ButtonUpdate.PerformClick())
            Answer = "Yes"
            ' xdotool holds F11 down in the X session while the download waits.
            Diagnostics.Process.Start("xdotool", "keydown F11").WaitForExit()
            ' The install starts on the unfinished file: its extraction fails, and that is told.
            WaitFor(Function() Main.ButtonUpdate.Enabled And Shown.Any(Function(s) s.Contains("MyExtract")))
            Assert.Contains(Shown, Function(s) s.StartsWith("Manual control: "))
            ' The installed version stays 1.0, and the status is not Finish.
            Assert.Equal("1.0", Microsoft.Win32.Registry.GetValue(Key & "Uninstall\Expert", "DisplayVersion", ""))
            Assert.NotEqual(Strings.Finish, Read(Function() Main.LabelStatus.Text))
        Finally
            Answer = "OK"
            ' F11 is released, then dd opens the pipe for writing and closes it, so the blocked
            ' read ends; timeout caps the wait at 5 seconds.
            Diagnostics.Process.Start("xdotool", "keyup F11").WaitForExit()
            Diagnostics.Process.Start("timeout", "5 dd if=/dev/null of=""" & Pipe & """").WaitForExit()
        End Try
    End Sub
End Class
