' Shows the application version on load and widens the form to the primary screen's width.
Namespace DrasaVo
Public Class FormStart
    Private Sub FormStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = My.Application.Info.Version.ToString()
        ' Only the width changes; height and position stay as they were.
        Me.Width = Screen.PrimaryScreen.Bounds.Width
    End Sub

End Class
End Namespace
