Module CommonSysVars
    ''' <summary>
    ''' The alias under which the host's open library is configured for the API.
    ''' </summary>
    Public LIBRARY_ALIAS As String = "aitextras"

    ''' <summary>
    ''' Help pages are looked up under this address, on this machine.
    ''' </summary>
    Public HELP_URL As String = "http://localhost/help/"
End Module
