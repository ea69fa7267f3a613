Public Class frmInfo

    Private Sub frmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The name is the one the main window shows in its title bar.
        lblName.Text = frmMain.Text
        lblVersion.Text = "版本 " & My.Application.Info.Version.ToString
    End Sub

End Class
