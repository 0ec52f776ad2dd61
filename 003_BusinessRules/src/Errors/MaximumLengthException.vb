' Exception whose message reports the allowed maximum length in characters, built from MaxLength.
Namespace Errors
Public Class MaximumLengthException
    Inherits System.ApplicationException

    Public Sub New(ByVal MaxLength As Integer)
        MyBase.New("The maximum length for this value is " & MaxLength.ToString & " characters.")
    End Sub
End Class
End Namespace
