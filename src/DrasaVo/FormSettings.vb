' Settings dialog that loads update, language and FTP options from the current user's registry key
' and My.Settings into its controls, and writes them back when the user acts. Ping and Beta are
' saved by the Update button, which closes the form. The language is saved as soon as the combo
' selection changes. FTP fields are saved by Apply. Clicking the language combo sets
' SettingsControl, which later decides whether Update shows the save message.
Namespace DrasaVo
Public Class FormSettings

    ''' <summary>
    ''' Becomes True only when ComboBoxLocalis is clicked; ButtonUpdate_Click reads it to decide
    ''' whether to show the save message.
    ''' </summary>
    Dim SettingsControl = False

    Private Sub ButtonUpdate_Click(sender As Object, e As EventArgs) Handles ButtonUpdate.Click
        ' Mise à jour de Beta
        If CheckBoxBeta.Checked = True Then
            ' A Boolean is not an integer, so SetValue stores it as its string form, "True" or
            ' "False".
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "BETA", True)
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "BETA", False)
        End If
        ' Called only after the BETA value has been written.
        FormMain.SetBeta()

        ' Mise à jour du Ping
        If CheckBoxPing.Checked = True Then
            Try
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "PING", True)
            Catch ex As Exception
            End Try
        Else
            Try
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "PING", False)
            Catch ex As Exception

            End Try
        End If

        ' Shown only if the language combo was clicked while the form was open; Beta and Ping
        ' changes alone close the form without a message.
        If SettingsControl = True Then
            MsgBox(My.Resources.MyStrings.SaveSettings)
        End If
        Close()
    End Sub

    Private Sub FormSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Items are rebuilt on each load so that only languages flagged "True" on FormMain are
        ' offered.
        ComboBoxLocalis.Items.Clear()
        ' Initialisation des variables

        If FormMain.DeLng = "True" Then
            ComboBoxLocalis.Items.Add(Globalization.CultureInfo.GetCultureInfo("de-DE").NativeName)
        End If
        If FormMain.EngLng = "True" Then
            ComboBoxLocalis.Items.Add(Globalization.CultureInfo.GetCultureInfo("en-GB").NativeName)
        End If

        ' If this name matches a listed item, the selection changes and SelectedIndexChanged can
        ' run during load, rewriting the same language.
        ComboBoxLocalis.Text = My.Settings.SoftwareLngVersion.NativeName

        ' Récupération des paramètres
        ' PING
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "PING", True) = True Then
            CheckBoxPing.Checked = True
        Else
            CheckBoxPing.Checked = False
        End If

        ' BETA
        CheckBoxBeta.Checked = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "BETA", False)

        ' FTP
        TextBoxFTPAdresse.Text = My.Settings.FTPadresse
        TextBoxFTPVersionAdresse.Text = My.Settings.FTPVersion
        TextBoxUserName.Text = My.Settings.FTPusername
        TextBoxPassword.Text = My.Settings.FTPpassword

    End Sub

    Private Sub ComboBoxLocalis_Click(sender As Object, e As EventArgs) Handles ComboBoxLocalis.Click

        SettingsControl = True

    End Sub

    Private Sub ComboBoxSoftLng_Click(sender As Object, e As EventArgs)


        SettingsControl = True

    End Sub

    Private Sub ComboBoxLocalis_Selected_Click(sender As Object, e As EventArgs) Handles ComboBoxLocalis.Click

        ' For example, if only EngLng is "True", the list holds one item and every click shows the
        ' not-supported message. Both Click handlers on this combo run.
        If ComboBoxLocalis.Items.Count <= 1 Then
            MsgBox(My.Resources.MyStrings.LngNotSupport + vbNewLine + My.Resources.MyStrings.LngNotSupport1)
        End If

    End Sub

    Private Sub ComboBoxLocalis_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxLocalis.SelectedIndexChanged
        Try
            ' Stores the display name, not a culture code.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\WELSAVEX\UpdateManager\1.0", "Language", ComboBoxLocalis.Text)
            ' Maps the display name back to its culture. Any other text leaves SoftwareLngVersion
            ' unchanged.
            If ComboBoxLocalis.Text = Globalization.CultureInfo.GetCultureInfo("de-DE").NativeName Then
                My.Settings.SoftwareLngVersion = Globalization.CultureInfo.GetCultureInfo("de-DE")
            ElseIf ComboBoxLocalis.Text = Globalization.CultureInfo.GetCultureInfo("en-GB").NativeName Then
                My.Settings.SoftwareLngVersion = Globalization.CultureInfo.GetCultureInfo("en-GB")
            End If
        Catch ex As Exception

        End Try
       
    End Sub


    Private Sub ButtonApply_Click(sender As Object, e As EventArgs) Handles ButtonApply.Click
        ' If any field is empty, nothing is saved.
        If TextBoxFTPAdresse.Text = "" Or TextBoxFTPVersionAdresse.Text = "" Or TextBoxUserName.Text = "" Or TextBoxPassword.Text = "" Then
            MsgBox("Error!" & vbNewLine & "All parameters must be specified")
        Else
            My.Settings.FTPadresse = TextBoxFTPAdresse.Text
            My.Settings.FTPVersion = TextBoxFTPVersionAdresse.Text
            My.Settings.FTPusername = TextBoxUserName.Text
            My.Settings.FTPpassword = TextBoxPassword.Text
            ' Values go into My.Settings only, and the message asks for a restart before they take
            ' effect.
            MsgBox("Parameters successfully recorded! " & vbNewLine & "Restart the program for applying parameters")
        End If
       
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click

    End Sub

    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click

    End Sub

    Private Sub TextBoxFTPAdresse_TextChanged(sender As Object, e As EventArgs) Handles TextBoxFTPAdresse.TextChanged

    End Sub

    Private Sub TextBoxFTPVersionAdresse_TextChanged(sender As Object, e As EventArgs) Handles TextBoxFTPVersionAdresse.TextChanged

    End Sub

    Private Sub TextBoxUserName_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUserName.TextChanged

    End Sub

    Private Sub TextBoxPassword_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPassword.TextChanged

    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click

    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub
End Class
End Namespace
