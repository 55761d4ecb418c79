''' <summary>
''' Fills the about box from the application's assembly information and a logo resource when the
''' form loads, and closes the form when the OK button is clicked.
''' </summary>
Public Class fAbout

    Private Sub fAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' выведем сведения о программе
        pbLogo.Image = My.Resources.logo
        lbTitle.Text = My.Application.Info.Title
        ' The version number is prefixed with the Russian word for "Version".
        lbVersion.Text = "Версия " & My.Application.Info.Version.ToString
        lbCopyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub okAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okAbout.Click
        Me.Close()
    End Sub

End Class
