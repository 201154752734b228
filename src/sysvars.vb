''' <summary>
''' Defines the plug-in's identity strings and a routine that resets its stored default choices and
''' saves them.
''' </summary>
Module sysvars
    Public APP_ID = "D93D5CD7-6600-42B3-A891-462DEB07A834"
    Public PLUGIN_VERSION = "2.22.0.0"
    Public APP_NAME = "Author-it Extras Plug-in - Bulk Variant Create"
    Public APP_SHORT_NAME = "aitextraspi_variants"
    Public COPYRIGHT_MESSAGE = ""


    Public Sub ClearPluginSettingsThisPlugin()

        My.Settings.DefAction = ""
        My.Settings.DefInsertTopicID = ""
        My.Settings.DefReleaseStatesIndex = 0
        My.Settings.DefStyleForParaIndex = 0
        My.Settings.DefTopicEmbed = False
        My.Settings.DefVariableToAssignIndex = 0
        My.Settings.DefVariableValueToAssignIndex = 0

        ' Writes the reset values to the user settings store so they persist beyond the current
        ' session.
        My.Settings.Save()

    End Sub

End Module
