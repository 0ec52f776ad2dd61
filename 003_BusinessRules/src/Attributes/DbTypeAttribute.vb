' Field attribute naming the SqlDbType a field maps to; the value is fixed at construction and
' exposed read-only through Type.
Imports System.Data
Imports System.Data.SqlDbType

Namespace Attributes
<AttributeUsage(AttributeTargets.Field)> _
Public Class DbTypeAttribute
    Inherits System.Attribute

    Private mIntType As SqlDbType

    Public Sub New(ByVal Type As SqlDbType)
        mIntType = Type
    End Sub

    Public ReadOnly Property Type() As SqlDbType
        Get
            Return mIntType
        End Get
    End Property
End Class
End Namespace
