' Attribute that records a column width for the item it marks, with a flag saying whether Size is
' a percentage rather than an absolute amount.
Namespace Attributes

<AttributeUsage(AttributeTargets.All)> _
Public Class ColumnWidth
    Inherits System.Attribute

    Private mIntSize As Integer
    ''' <summary>
    ''' The False default never survives construction, because the only constructor always sets this
    ''' flag.
    ''' </summary>
    Private mBlnIsPercent As Boolean = False

    Public Sub New(ByVal Size As Integer, ByVal IsPercentage As Boolean)
        mIntSize = Size
        mBlnIsPercent = IsPercentage
    End Sub

    Public ReadOnly Property Size() As Integer
        Get
            Return mIntSize
        End Get
    End Property

    Public ReadOnly Property IsPercentage() As Boolean
        Get
            Return mBlnIsPercent
        End Get
    End Property
End Class

End Namespace
