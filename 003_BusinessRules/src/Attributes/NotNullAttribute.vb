Namespace Attributes
''' <summary>
''' Broken when the value is Nothing.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)> _
Public Class NotNullAttribute
    Inherits System.Attribute
    Implements ITest

    ''' <summary>
    ''' Name of a property on the tested object that switches this rule; empty leaves it on.
    ''' </summary>
    Private mStrUcPropName As String

    Public Sub New(Optional ByVal UcPropName As String = "")
        mStrUcPropName = UcPropName
    End Sub

    Public Function GetRule() As String Implements ITest.GetRule
        Return "A value must be set for this item."
    End Function

    Public Function TestCondition(ByVal Value As Object, ByRef cls As Object) As Boolean Implements ITest.TestCondition
        ' Only Nothing breaks the rule, and only while RuleApplies finds the switch on; an empty
        ' string passes.
        If Value Is Nothing Then Return RuleApplies(mStrUcPropName, cls)
        Return False
    End Function
End Class
End Namespace
