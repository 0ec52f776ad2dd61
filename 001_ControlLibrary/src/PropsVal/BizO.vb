' Creates a BusinessBaseCProps store backed by a structTEST instance, found by its full type name.
Option Strict On
Option Explicit On

Namespace PropsVal
Public Class BizO

    Public PROPS As BusinessBaseCProps

    Public Sub New()
        PROPS = New BusinessBaseCProps(GetType(ControlLibrary.Structures.structTEST).FullName)
    End Sub

    Public Sub Load()

    End Sub
End Class
End Namespace
