' Serializable pair of a member name and its error message, as stored by BusinessErrors.
Namespace Errors

<Serializable()> _
Public Structure structErrors
    Dim errProperty As String
    Dim errMessage As String
End Structure

End Namespace
