''' <summary>
''' Drives the plug-in's two entries through PluginHost.Run, which takes the entry name, the
''' selected object IDs, a callback for the forms that appear and the answers to its warnings. The
''' About test first stores non-default dialog defaults. It then opens About from each dialog,
''' clears the settings there and checks that they were reset in storage. The help test raises the
''' dialog's link click and reads the shared General.HelpForm, which it disposes afterward.
''' </summary>
Public Class AboutAndHelpTests

    ''' <summary>The update entry asks to accept its warning first.</summary>
    Private Shared Function Warning(entry As String) As String()
        ' Bulk Create gets no answers; every other entry gets one "Yes".
        Return If(entry = "Bulk Create", {}, {"Yes"})
    End Function

    <Theory>
    <InlineData("Bulk Create")>
    <InlineData("Bulk Variant Criteria Update...")>
    Public Sub About_ClearsTheSavedDefaults(entry As String)
        Dim host As New PluginHost
        Dim settings = aitextraspi_variants.My.MySettings.Default
        settings.DefAction = "ADD"
        settings.DefInsertTopicID = "102"
        settings.DefTopicEmbed = True
        settings.DefStyleForParaIndex = 2
        settings.DefReleaseStatesIndex = 1
        settings.DefVariableToAssignIndex = 1
        settings.DefVariableValueToAssignIndex = 1
        settings.Save()
        Dim shown As String = Nothing

        host.Run(entry, {104}, Sub(f)
                                   If TypeOf f Is frmAbout Then
                                       Dim about = CType(f, frmAbout)
                                       shown = about.lblName.Text & " " & about.lblVersion.Text
                                       about.btnClearSettings.PerformClick()
                                       about.btnOK.PerformClick()
                                   Else
                                       CType(f.Controls.Find("btnAbout", True)(0), Button).PerformClick()
                                       CType(f.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                                   End If
                               End Sub, Warning(entry))

        Assert.Equal(sysvars.APP_NAME & " Version " & sysvars.PLUGIN_VERSION, shown)
        ' Reload re-reads the stored values, so the check sees what the About button saved and not
        ' values still held in memory.
        settings.Reload()
        Assert.Equal({"", "", "False", "0", "0", "0", "0"},
                     {settings.DefAction, settings.DefInsertTopicID, CStr(settings.DefTopicEmbed), CStr(settings.DefStyleForParaIndex),
                      CStr(settings.DefReleaseStatesIndex), CStr(settings.DefVariableToAssignIndex), CStr(settings.DefVariableValueToAssignIndex)})
    End Sub

    <Theory>
    <InlineData("Bulk Create", "aitextrapi-variants")>
    <InlineData("Bulk Variant Criteria Update...", "aitextrapi-variables")>
    Public Sub HelpLink_ShowsTheHelpWindowOnItsPage(entry As String, page As String)
        Dim host As New PluginHost
        Dim shown As String = Nothing

        host.Run(entry, {104}, Sub(f)
                                   Dim link = CType(f.Controls.Find("LinkLabel1", True)(0), LinkLabel)
                                   ' OnLinkClicked is protected, so it is invoked by reflection to
                                   ' raise LinkClicked for the first link, as a click would.
                                   GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                                   shown = General.HelpForm.Visible & " " & General.HelpForm.Text
                                   CType(f.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                               End Sub, Warning(entry))
        ' HelpForm is a module field, so once it is disposed, LaunchHelp builds a new window in
        ' the next test instead of reusing this one.
        General.HelpForm.Dispose()

        ' The expected caption has no "#" part, so this holds only when the dialog passes
        ' LaunchHelp an empty anchor.
        Assert.Equal("True Help - " & CommonSysVars.HELP_URL & page, shown)
    End Sub

End Class
