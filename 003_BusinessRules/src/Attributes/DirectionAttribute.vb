' Field attribute recording a System.Data.ParameterDirection, such as Input or Output, for the
' field it marks; the direction is set once in the constructor and read through Direction.
Imports System.Data

Namespace Attributes
<AttributeUsage(AttributeTargets.Field)> _
Public Class DirectionAttribute
    Inherits System.Attribute

    Private mIntDirection As System.Data.ParameterDirection

    Public Sub New(ByVal Direction As System.Data.ParameterDirection)
        mIntDirection = Direction
    End Sub

    Public ReadOnly Property Direction() As System.Data.ParameterDirection
        Get
            Return mIntDirection
        End Get
    End Property
End Class
End Namespace
