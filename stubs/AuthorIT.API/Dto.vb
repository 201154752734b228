' Stand-in for the host API's data objects: only the members that the plug-in reads or sets.
Namespace API.Dto

    Public Class LoginResponse
        Public Result As Integer
        Public Message As String

        Public Overrides Function ToString() As String
            Return "Result " & Result & ": " & Message
        End Function
    End Class

    Public Class LibraryInformation
        Public Name As String
        Public Path As String
    End Class

    Public Class ObjectBrief
        Public ObjectId As Integer
        ''' <summary>2 topic, 14 publishing profile.</summary>
        Public ObjectType As Integer
        Public Description As String
        ''' <summary>0 normal object, -1 primary, else the ID of the variant's primary.</summary>
        Public VariantParentId As Integer
        Public Editable As Boolean
    End Class

    Public Class Topic
        Public ObjectId As Integer
        Public Description As String
    End Class

    Public Class Variable
        Public VariableId As Integer
        Public Name As String
        Public ListOfValues As New List(Of String)
        Public IsMultiSelect As Boolean
        Public IsFileObject As Boolean
        Public IsVariantVariable As Boolean
    End Class

    Public Class VariableAssignment
        Public ObjectId As Integer
        Public VariableId As Integer
        ''' <summary>One value, or |value1|value2| for a multi-select variable.</summary>
        Public Value As String
    End Class

    Public Class ReleaseState
        Public ReleaseStateId As Integer
        Public Name As String
    End Class

    Public Class StyleBrief
        Public StyleId As Integer
        Public Name As String
        Public IsParagraphStyle As Boolean
    End Class

    Public Class UserAccount
        Public Name As String
        Public IsSupervisor As Boolean
    End Class

End Namespace
