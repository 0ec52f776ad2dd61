Namespace Attributes
''' <summary>
''' The name that stands for the member in Validation's results and in UITextBox.DisplayName.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)> _
Public Class DisplayNameAttribute
    Inherits System.Attribute

    Private mStrName As String

    Public Sub New(ByVal Name As String)
        mStrName = Name
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return mStrName
        End Get
    End Property

End Class
End Namespace
