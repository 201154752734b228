''' <summary>
''' One line of a dialog's action list: "Add" or "Remove" a criteria value of a variant variable.
''' </summary>
Public Class VariantAction
    Public Action As String
    Public VariantVariableID As Integer
    Public VariantVariable As String
    Public VariantCriteria As String
End Class
