' Holds one Name field tagged with not-null, not-empty and 50-character length rule attributes.
Option Explicit On 

Imports BusinessRules.Attributes

Namespace Structures
    Public Structure structTEST
        <NotNull(""), _
        NotEmpty(""), _
        MaxLength(50, "")> Public Name As String
    End Structure
End Namespace
