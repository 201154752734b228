Imports AuthorIT.API
Imports AuthorIT.API.Services
Imports AuthorIT.Extensibility

Module CommonAuthorITProcs

    ''' <summary>
    ''' Points the API at the library that the host has open.
    ''' </summary>
    Public Function CreateLibraryConfig(LibraryAlias As String, e As AuthoritEventArgs) As Configuration.LibraryConfiguration
        Dim LibraryConfig As New Configuration.LibraryConfiguration
        LibraryConfig.LibraryAlias = LibraryAlias
        LibraryConfig.Path = e.LibraryPath
        Return LibraryConfig
    End Function

    ''' <summary>
    ''' Licence files are kept in the Licences folder beside the library. Needs a logged-in context.
    ''' </summary>
    Public Function GetLicenceFolder(AitContext As ApplicationContext) As String
        Dim LibraryPath As String = AitContext.GetServiceInstance(Of Library)().GetInformation.Path
        Return IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(LibraryPath)), "Licences")
    End Function

End Module
