Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the program's forms on one UI thread with a message loop, as the program does, answers
' the message boxes that they open, and lays out the update server's folder for a test.
Module Ui
    Private Host As Control
    ' The button clicked on each message box, and what each box said.
    Public Answer As String = "OK"
    Public Shown As New List(Of String)
    ' The file that an open file dialog picks.
    Public FileToOpen As String

    Sub Run(ByVal Work As Action)
        If Host Is Nothing Then Start()
        Dim Failure As Exception = Nothing
        Host.Invoke(Sub()
                        Try
                            Work()
                        Catch ex As Exception
                            Failure = ex
                        End Try
                    End Sub)
        If Failure IsNot Nothing Then Throw New Exception(Failure.ToString())
    End Sub

    Function Read(Of T)(ByVal Value As Func(Of T)) As T
        Dim Result As T
        Run(Sub() Result = Value())
        Return Result
    End Function

    Sub WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 60)
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Not Read(Done)
            If Now > Until Then Throw New TimeoutException(String.Join(" | ", Shown))
            Thread.Sleep(200)
        End While
    End Sub

    ' A fresh FormMain; Show runs its Load as the first start does, before a language is chosen.
    Function NewMain(Optional ByVal Show As Boolean = False) As DrasaVo.FormMain
        Shown.Clear()
        Run(Sub()
                My.MyProject.Forms.FormMain = Nothing
                My.MyProject.Forms.FormSecurity = Nothing
                My.MyProject.Forms.FormSettings = Nothing
                If Show Then
                    My.MySettings.Default.SoftwareLngVersion = Globalization.CultureInfo.InvariantCulture
                    My.MyProject.Forms.FormMain.Show()
                End If
            End Sub)
        Return Read(Function() My.MyProject.Forms.FormMain)
    End Function

    Sub SetRegistry(ByVal Name As String, ByVal Value As Object)
        My.MyProject.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", Name, Value)
    End Sub

    ' Writes a file below the update server's folder and returns its path.
    Function Serve(ByVal RelativePath As String, ByVal Text As String) As String
        Dim Target As String = Path.Combine(Environment.GetEnvironmentVariable("FTP_ROOT"), RelativePath)
        Directory.CreateDirectory(Path.GetDirectoryName(Target))
        File.WriteAllText(Target, Text)
        Return Target
    End Function

    Private Sub Start()
        ' The program's drive-letter folders are folders of that name in the working folder, which
        ' the runner leaves for the tests' own folder.
        Environment.CurrentDirectory = Environment.GetEnvironmentVariable("WORK")
        Dim Ready As New ManualResetEvent(False)
        Dim UiThread As New Thread(Sub()
                                       Host = New Control()
                                       Host.CreateControl()
                                       Dim Clicker As New Windows.Forms.Timer With {.Interval = 200}
                                       AddHandler Clicker.Tick, AddressOf AnswerBoxes
                                       Clicker.Start()
                                       Ready.Set()
                                       Application.Run()
                                   End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Ready.WaitOne()
    End Sub

    Private Sub AnswerBoxes(sender As Object, e As EventArgs)
        For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Box.GetType().Name = "DialogForm" AndAlso Box.Visible Then
                Dim Parts = Descendants(Box)
                Parts.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileToOpen
                Parts.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
            End If
            If Box.GetType().Name <> "MessageBoxForm" AndAlso Box.GetType().Name <> "ThreadExceptionDialog" Then Continue For
            Dim Text = Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(Box)
            Shown.Add(Box.Text & ": " & If(Text, String.Join(" ", Descendants(Box).Select(Function(c) c.Text))))
            Dim Buttons = Box.Controls.OfType(Of Button)()
            If Buttons.Any(Function(b) b.Text = Answer) Then
                Buttons.First(Function(b) b.Text = Answer).PerformClick()
            Else
                Buttons.First().PerformClick()
            End If
        Next
    End Sub

    Private Function Descendants(ByVal Parent As Control) As List(Of Control)
        Dim All As New List(Of Control)
        For Each Child As Control In Parent.Controls
            All.Add(Child)
            All.AddRange(Descendants(Child))
        Next
        Return All
    End Function
End Module
