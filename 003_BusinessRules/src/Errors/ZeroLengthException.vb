' Exception with a fixed message asking for a value to be entered.
Namespace Errors
Public Class ZeroLengthException
    Inherits System.ApplicationException

    Public Sub New()
        MyBase.New("A value must be entered for this item.")
    End Sub
End Class
End Namespace
