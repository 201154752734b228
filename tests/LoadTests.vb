''' <summary>
''' Checks what loading the plug-in registers with the host: one toolbar button with a 32-pixel icon
''' and a 16-pixel context icon. The update entry is added only when the user's domain is one of two
''' names.
''' </summary>
Public Class LoadTests

    <Fact>
    Public Sub RegistersToolbarAndContextEntries_UpdateOnlyOnNamedDomains()
        Dim host As New PluginHost
        Dim button = host.Proxy.ToolbarButtons.Single()
        Assert.Equal("Bulk Create", button.TargetButtonName)
        Assert.Equal("Variants", button.TargetGroupName)
        Assert.Equal(32, button.IconImage.Width)
        Assert.Equal(16, host.Proxy.ContextMenuItems(0).IconImage.Width)

        Dim entries = host.Proxy.ContextMenuItems.Select(Function(m) m.PluginName).ToList()
        Dim named = {"DEVPC001", "DEVPC001XP"}.Contains(UCase(Environment.UserDomainName))
        Assert.Equal(If(named, {"Bulk Variant Create...", "Bulk Variant Criteria Update..."}, {"Bulk Variant Create..."}), entries)
    End Sub

End Class
