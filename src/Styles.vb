Imports AuthorIT.API
Imports AuthorIT.API.Services

Module Styles

    ''' <summary>
    ''' Adds the library's paragraph and character styles by ID. AddNone first puts "(none)" at key
    ''' 0 of both; a caller that has added it already passes False.
    ''' </summary>
    Public Sub GetStyles(ByRef styleService As Style, ByRef ParaStyles As Dictionary(Of Integer, String), ByRef CharStyles As Dictionary(Of Integer, String), AddNone As Boolean)

        If AddNone Then
            ParaStyles.Add(0, "(none)")
            CharStyles.Add(0, "(none)")
        End If

        For Each ThisStyle As Dto.StyleBrief In styleService.GetAll()
            Logs.WriteLogDebug(3, "Adding Style: " & ThisStyle.Name & " (" & CStr(ThisStyle.StyleId) & ")")
            If ThisStyle.IsParagraphStyle Then
                ParaStyles.Add(ThisStyle.StyleId, ThisStyle.Name)
            Else
                CharStyles.Add(ThisStyle.StyleId, ThisStyle.Name)
            End If
        Next

    End Sub

End Module
