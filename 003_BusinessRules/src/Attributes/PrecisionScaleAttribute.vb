' Field attribute recording a numeric precision and scale, each held as a Byte so values range
' from 0 to 255; both are set once and read through Precision and Scale.
Namespace Attributes
<AttributeUsage(AttributeTargets.Field)> _
Public Class PrecisionScaleAttribute
    Inherits System.Attribute

    Private mBytPrecision As Byte
    Private mBytScale As Byte

    Public Sub New(ByVal Precision As Byte, ByVal Scale As Byte)
        mBytPrecision = Precision
        mBytScale = Scale
    End Sub

    Public ReadOnly Property Precision() As Byte
        Get
            Return mBytPrecision
        End Get
    End Property

    Public ReadOnly Property Scale() As Byte
        Get
            Return mBytScale
        End Get
    End Property
End Class
End Namespace
