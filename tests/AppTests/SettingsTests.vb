Imports DrasaVo

' The settings and the language.
Public Class SettingsTests
    <Fact>
    Sub ApplyNeedsAllFourFieldsAndStoresThem()
        ' Before holds the four FTP settings of the shared My.Settings.Default so the Finally
        ' block can restore them for later tests.
        Dim Before = {My.MySettings.Default.FTPadresse, My.MySettings.Default.FTPVersion, My.MySettings.Default.FTPusername, My.MySettings.Default.FTPpassword}
        NewMain()
        Dim Settings = Read(Function() My.MyProject.Forms.FormSettings)
        Try
            Run(Sub()
                    Settings.Show()
                    ' The Apply button's parent is its tab page, so this selects the page the
                    ' button sits on.
                    Settings.TabControl1.SelectedTab = Settings.ButtonApply.Parent
                    ' Asserts inside Run execute on the UI thread; Run catches their failure and
                    ' rethrows it on the test thread.
                    Assert.Equal(Before(2), Settings.TextBoxUserName.Text)
                    ' With one of the four fields empty the apply is refused, so the stored
                    ' password stays as it was before.
                    Settings.TextBoxPassword.Text = ""
                    Settings.ButtonApply.PerformClick()
                End Sub)
            Assert.Equal(Before(3), My.MySettings.Default.FTPpassword)
            Run(Sub()
                    ' With all four fields filled, each is stored exactly as typed.
                    Settings.TextBoxFTPAdresse.Text = "ftp://a/p.msi"
                    Settings.TextBoxFTPVersionAdresse.Text = "ftp://a/v.txt"
                    Settings.TextBoxUserName.Text = "jemand"
                    Settings.TextBoxPassword.Text = "geheim"
                    Settings.ButtonApply.PerformClick()
                End Sub)
            Assert.Equal({"ftp://a/p.msi", "ftp://a/v.txt", "jemand", "geheim"}, {My.MySettings.Default.FTPadresse, My.MySettings.Default.FTPVersion, My.MySettings.Default.FTPusername, My.MySettings.Default.FTPpassword})
            ' The box with this text came from the first, refused click.
            Assert.Contains(Shown, Function(s) s.Contains("All parameters must be specified"))
        Finally
            ' Restored in Finally so a failed assertion still leaves the settings for the next
            ' test.
            My.MySettings.Default.FTPadresse = Before(0)
            My.MySettings.Default.FTPVersion = Before(1)
            My.MySettings.Default.FTPusername = Before(2)
            My.MySettings.Default.FTPpassword = Before(3)
        End Try
    End Sub

    ' The shutdown saves My.Settings, the next start reads them back: the FTP settings keep their values.
    <Fact>
    Sub FtpSettingsOutlastTheSaveAtExit()
        ' Reload drops in-memory changes from earlier tests, so Before holds what the stored file
        ' gives back.
        Dim Settings = My.MySettings.Default
        Settings.Reload()
        Dim Before = {Settings.FTPadresse, Settings.FTPVersion, Settings.FTPusername, Settings.FTPpassword}
        Settings.Save()
        Settings.Reload()
        Assert.Equal(Before, {Settings.FTPadresse, Settings.FTPVersion, Settings.FTPusername, Settings.FTPpassword})
        ' None may be empty, otherwise the round trip could pass with empty values written by the
        ' save.
        Assert.DoesNotContain("", Before)
    End Sub

    <Fact>
    Sub BetaAndPingAreStoredAndReadBack()
        ' Main is kept to read Beta after the settings form has stored the check boxes.
        Dim Main = NewMain()
        Try
            Run(Sub()
                    My.MyProject.Forms.FormSettings.Show()
                    My.MyProject.Forms.FormSettings.CheckBoxBeta.Checked = True
                    My.MyProject.Forms.FormSettings.CheckBoxPing.Checked = False
                    ' The settings form's update button stores both boxes; Beta then holds the
                    ' "/Beta" switch.
                    My.MyProject.Forms.FormSettings.ButtonUpdate.PerformClick()
                End Sub)
            Assert.Equal("/Beta", Read(Function() Main.Beta))
            ' Showing the form again reads the boxes back from storage.
            Run(Sub() My.MyProject.Forms.FormSettings.Show())
            Assert.True(Read(Function() My.MyProject.Forms.FormSettings.CheckBoxBeta.Checked))
            Assert.False(Read(Function() My.MyProject.Forms.FormSettings.CheckBoxPing.Checked))
        Finally
            ' Reset so the values match what the other test classes' constructors expect.
            SetRegistry("BETA", False)
            SetRegistry("PING", True)
        End Try
    End Sub

    <Fact>
    Sub LanguagesFollowWhatTheServerHolds()
        Dim Main = NewMain()
        ' Only the German folder holds a config.ini, so DeLng becomes "True" and EngLng "False",
        ' both held as strings.
        Serve("UpdateMV/IxlazaHumanPlus/Sprache/config.ini", "[SoftwareValues]")
        Run(Sub()
                Main.MySoftware = 2
                Main.GlobalVersionPathWay = "Sprache"
                My.MyProject.Forms.FormSecurity.CheckAvailableLng()
            End Sub)
        Assert.Equal({"True", "False"}, {Read(Function() Main.DeLng), Read(Function() Main.EngLng)})
        ' SetLng picks de-DE, the only language available, and the settings form lists just its
        ' native name.
        Run(Sub() Main.SetLng())
        Assert.Equal("de-DE", My.MySettings.Default.SoftwareLngVersion.Name)
        Run(Sub() My.MyProject.Forms.FormSettings.Show())
        Assert.Equal({Globalization.CultureInfo.GetCultureInfo("de-DE").NativeName}, Read(Function() My.MyProject.Forms.FormSettings.ComboBoxLocalis.Items.Cast(Of Object).ToArray()))

        ' Now only the English folder has a config.ini: Serve writes the German file empty, then
        ' its returned path is deleted.
        Serve("UpdateMV/IxlazaHumanPlus/English/Sprache/config.ini", "[SoftwareValues]")
        File.Delete(Serve("UpdateMV/IxlazaHumanPlus/Sprache/config.ini", ""))
        Run(Sub()
                My.MyProject.Forms.FormSecurity.CheckAvailableLng()
                Main.SetLng()
            End Sub)
        Assert.Equal("en-GB", My.MySettings.Default.SoftwareLngVersion.Name)
        ' The next start takes the language on: its messages are English.
        Assert.Equal(My.Resources.MyStrings.ResourceManager.GetString("KeyInvalid", Globalization.CultureInfo.GetCultureInfo("en")),
                     Read(Function()
                              ' A new FormMain applies the stored language on construction, so
                              ' KeyInvalid read inside it comes out in English.
                              Using Started As New FormMain()
                                  Return My.Resources.MyStrings.KeyInvalid
                              End Using
                          End Function))
        ' A refused login or no connection is no language the server holds.
        Run(Sub()
                ' A wrong password makes the check find neither language; the password is restored
                ' at once so later steps connect again.
                Main.WebClientPassword = "falsch"
                My.MyProject.Forms.FormSecurity.CheckAvailableLng()
                Main.WebClientPassword = My.MySettings.Default.FTPpassword
            End Sub)
        Assert.Equal({"False", "False"}, {Read(Function() Main.DeLng), Read(Function() Main.EngLng)})
        ' An unreachable FTP address yields False rather than an exception.
        Assert.False(Read(Function() Main.CheckIfFtpFileExists("ftp://localhost:1/config.ini")))
        ' de-DE is put back for the tests that follow.
        My.MySettings.Default.SoftwareLngVersion = Globalization.CultureInfo.GetCultureInfo("de-DE")
    End Sub
End Class
