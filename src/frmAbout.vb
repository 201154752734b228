Public Class frmAbout
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblName.Text = APP_NAME
        lblVersion.Text = "Version " & PLUGIN_VERSION
        lblCopyright.Text = COPYRIGHT_MESSAGE
    End Sub

    ''' <summary>
    ''' The dialogs open with their defaults again from the next run.
    ''' </summary>
    Private Sub btnClearSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSettings.Click
        sysvars.ClearPluginSettingsThisPlugin()
    End Sub
End Class
