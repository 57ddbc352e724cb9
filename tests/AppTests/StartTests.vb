Imports DrasaVo
Imports Strings = My.Resources.MyStrings

' The start, the about box and the exit; the forms and strings that the start needs.
Public Class StartTests
    ''' <summary>
    ''' Each test starts with ping on, beta off, a device number and a server version file of 0.0.1.
    ''' </summary>
    Public Sub New()
        SetRegistry("PING", True)
        SetRegistry("BETA", False)
        SetRegistry("DeviceNumber", "4711")
        Serve("UpdateMV/DrasaVo/AppVersion.txt", "0.0.1")
    End Sub

    <Fact>
    Sub StartWithoutLicenceLeavesTheUpdateClosed()
        ' Beta is on for this test only; the constructor resets it for the next.
        SetRegistry("BETA", True)
        Dim Main = NewMain(Show:=True)
        ' The delayed-start timer stops itself once the start sequence is done; WaitFor polls for
        ' up to 60 seconds.
        WaitFor(Function() Not Main.TimerDelayStart.Enabled)
        Assert.Equal(0, Read(Function() Main.MySoftware))
        Assert.True(Read(Function() Main.LabelTest.Visible))
        Assert.Equal(Strings.KeyInvalid & " - " & Strings.UpdateNotAvailable, Read(Function() Main.LabelStatus.Text))
        ' Or and And do not short-circuit, so one assertion checks all three items disabled, and
        ' the next both menus enabled.
        Assert.False(Read(Function() Main.ButtonUpdate.Enabled Or Main.UpdateMaineSoftwareToolStripMenuItem.Enabled Or Main.NeuInstallierenMeineIXLAZASoftwareToolStripMenuItem.Enabled))
        Assert.True(Read(Function() Main.AktualisierungDrasaVoToolStripMenuItem.Enabled And Main.MenuToolStripMenuItem.Enabled))
        Assert.False(Read(Function() My.MyProject.Forms.FormSecurity.Visible))
    End Sub

    <Fact>
    Sub AboutNamesTheProgramAndItsVersion()
        Dim Main = NewMain()
        Run(Sub() Main.MaineSoftwareToolStripMenuItem.PerformClick())
        ' Exactly one box, whose text ends with the program's name and its assembly version.
        Assert.Single(Shown, Function(s) s.EndsWith(": DrasaVo: " & My.MyProject.Application.Info.Version.ToString))
    End Sub

    <Fact>
    Sub ExitAndCloseEndTheProgram()
        Dim Main = NewMain(Show:=True)
        Run(Sub() Main.BeendenToolStripMenuItem.PerformClick())
        Assert.True(Read(Function() Main.IsDisposed))
        Main = NewMain(Show:=True)
        Run(Sub()
                ' PerformClick acts only on a control that can be selected, so the hidden close
                ' button is made visible first.
                Main.ButtonClose.Visible = True
                Main.ButtonClose.PerformClick()
            End Sub)
        Assert.True(Read(Function() Main.IsDisposed))
    End Sub

    <Fact>
    Sub EveryFormCanBeShown()
        ' Each form is built, shown and disposed on the UI thread; showing it must not throw and
        ' must leave controls on it.
        For Each Make In New Func(Of Form)() {Function() New FormStart(), Function() New FormSettings(), Function() New FormSecurity()}
            Run(Sub()
                    Using Window As Form = Make()
                        Window.Show()
                        Assert.True(Window.Controls.Count > 0)
                    End Using
                End Sub)
        Next
    End Sub

    <Fact>
    Sub EveryStringIsThereInGermanAndEnglish()
        ' Names lists every String property of the resource class, each read below under both
        ' cultures.
        Dim Names = GetType(Strings).GetProperties().Where(Function(p) p.PropertyType Is GetType(String)).ToList()
        For Each Culture In {"de-DE", "en-GB"}
            ' The UI culture of the UI thread decides which language the properties return.
            Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.GetCultureInfo(Culture)
            Assert.All(Names, Sub(p) Assert.False(String.IsNullOrEmpty(p.GetValue(Nothing)), p.Name))
        Next
        ' After the loop the culture is en-GB, so KeyInvalid must differ from its German text,
        ' proving the languages are really distinct.
        Assert.NotEqual(Strings.KeyInvalid, Strings.ResourceManager.GetString("KeyInvalid", Globalization.CultureInfo.GetCultureInfo("de-DE")))
        ' Reset to invariant so later tests are not run under English.
        Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.InvariantCulture
    End Sub
End Class
