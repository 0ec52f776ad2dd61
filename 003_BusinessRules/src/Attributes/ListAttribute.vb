' Attribute describing how a member appears as a list column: HeaderText supplies the caption and
' ColumnOrder gives its position. Both are fixed at construction and read-only.
Namespace Attributes
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)> _
Public Class ListAttribute
    Inherits System.Attribute

    Private mStrHeaderText As String
    Private mIntColumnOrder As Integer

    Public Sub New(ByVal HeaderText As String, ByVal ColumnOrder As Integer)
        mStrHeaderText = HeaderText
        mIntColumnOrder = ColumnOrder
    End Sub

    Public ReadOnly Property HeaderText() As String
        Get
            Return mStrHeaderText
        End Get
    End Property

    Public ReadOnly Property ColumnOrder() As Integer
        Get
            Return mIntColumnOrder
        End Get
    End Property

End Class
End Namespace
