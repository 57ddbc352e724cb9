Imports DrasaVo
Imports Strings = My.Resources.MyStrings

' The device key: the licence server refuses every number here.
Public Class SecurityTests
    ''' <summary>
    ''' xUnit builds the class anew for each test, so every test here starts with PING set to True
    ''' in the registry.
    ''' </summary>
    Public Sub New()
        SetRegistry("PING", True)
    End Sub

    <Fact>
    Sub RefusedKeyLeavesNoProductAndStoresTheChoice()
        ' NewMain drops the cached forms, so FormSecurity is built fresh and reads the registry as
        ' set for this test.
        Dim Main = NewMain()
        Dim Security = Read(Function() My.MyProject.Forms.FormSecurity)
        Run(Sub()
                Security.Show()
                Security.TextBoxDeviceNumber.Text = "0815"
                Security.ComboBoxVersion.SelectedIndex = 2
                Security.ButtonUseKey.PerformClick()
            End Sub)
        ' The refused key leaves MySoftware at 0, yet the chosen version text, the typed device
        ' number and the combo index (stored as the string "2") are still kept.
        Assert.Equal(0, Read(Function() Main.MySoftware))
        Assert.Equal(Strings.ServerSleepOrNoKey, Read(Function() Main.LabelStatus.Text))
        Assert.Equal(Read(Function() Security.ComboBoxVersion.Items(2)), Read(Function() Main.GlobalVersionPathWay))
        Assert.Equal("0815", My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "DeviceNumber", ""))
        Assert.Equal("2", My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "LTSVersion", "").ToString)
        ' Without a product the update button stays disabled.
        Assert.False(Read(Function() Main.ButtonUpdate.Enabled))
    End Sub

    <Fact>
    Sub EmptyNumberIsToldOnlyWhenTheUserAsks()
        ' An empty device number is stored before the new FormMain and FormSecurity read it.
        SetRegistry("DeviceNumber", "")
        NewMain()
        Dim Security = Read(Function() My.MyProject.Forms.FormSecurity)
        Run(Sub() Security.Show())
        ' Showing the form alone opens no message box; only the click opens one, and exactly one,
        ' ending with InsertKey.
        Assert.Empty(Shown)
        Run(Sub() Security.ButtonUseKey.PerformClick())
        Assert.Single(Shown, Function(s) s.EndsWith(": " & Strings.InsertKey))
    End Sub

    <Fact>
    Sub KeyOfAnotherMachineMatchesNoProduct()
        NewMain()
        ' The local product key against an unrelated key string yields 0, no product.
        Assert.Equal(0, Read(Function() My.MyProject.Forms.FormSecurity.GetTrueIDSoftware(My.MyProject.Forms.FormSecurity.GetProductKey(), "kein Schluessel")))
    End Sub
End Class
