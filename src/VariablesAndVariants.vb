Imports AuthorIT.API

Module VariablesAndVariants

    ''' <summary>
    ''' Fills the dictionaries with the library's variables that can be used for variants: ID to
    ''' variable, ID to name, and ID to name without the file-object variables.
    ''' </summary>
    Public Sub GetLibraryVariantVariables(ByRef variableService As Services.Variable, ByRef LibraryVariables As Dictionary(Of Integer, Dto.Variable), ByRef LibraryVariablesList As Dictionary(Of Integer, String), ByRef LibraryVariablesExlFileObjectsList As Dictionary(Of Integer, String))

        For Each ThisVariable As Dto.Variable In variableService.GetAll()
            If ThisVariable.IsVariantVariable Then
                Logs.WriteLogDebug(3, "Adding Variable: " & ThisVariable.Name & " (" & CStr(ThisVariable.VariableId) & ")")
                LibraryVariables.Add(ThisVariable.VariableId, ThisVariable)
                LibraryVariablesList.Add(ThisVariable.VariableId, ThisVariable.Name)
                If Not ThisVariable.IsFileObject Then
                    LibraryVariablesExlFileObjectsList.Add(ThisVariable.VariableId, ThisVariable.Name)
                End If
            End If
        Next

    End Sub

End Module
