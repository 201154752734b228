Imports AuthorIT.API
Imports AuthorIT.Extensibility

Module General
    Public ProgressForm As frmProgress
    Public HelpForm As frmHelp

    ''' <summary>
    ''' Carries the saved dialog defaults over from an earlier version of the plug-in, once.
    ''' </summary>
    Public Sub UpgradeSettings()
        If My.Settings.UpgradeRequired Then
            My.Settings.Upgrade()
            My.Settings.UpgradeRequired = False
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Starts a new, empty log file of this name beside the host's library file.
    ''' </summary>
    Public Function SetLogFile(strFileName As String, e As AuthoritEventArgs) As Boolean
        Try
            strLogFileName = IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(e.LibraryPath)), strFileName)
            IO.File.WriteAllText(strLogFileName, "")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function LogPluginInformation() As Boolean
        Try
            Logs.WriteLogDebug(1, APP_NAME & " " & PLUGIN_VERSION)
            Logs.WriteLogDebug(2, "Plug-in ID: " & APP_ID)
            Logs.WriteLogDebug(2, "Debug Level: " & CStr(DEBUG_LEVEL))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A run may go on as a trial or with a verified licence.
    ''' </summary>
    Public Function CheckLicence(AitContext As ApplicationContext, ThisLicence As Licence) As Boolean
        If ThisLicence.IsTrial Then
            Logs.WriteLogDebug(1, "Licence: Trial")
        ElseIf ThisLicence.IsValid Then
            Logs.WriteLogDebug(1, "Licence: Full")
        End If
        Return ThisLicence.IsValid
    End Function

    ''' <summary>
    ''' Loads the XML text and registers its root's namespace as "ait" for XPath queries.
    ''' </summary>
    Public Sub LoadXMLstring(strXML As String, ByRef objXDoc As Xml.XmlDocument, ByRef objNSM As Xml.XmlNamespaceManager)
        objXDoc.LoadXml(strXML)
        objNSM.AddNamespace("ait", objXDoc.DocumentElement.NamespaceURI)
    End Sub

End Module
