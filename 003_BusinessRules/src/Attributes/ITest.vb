' Contract each rule attribute meets: TestCondition returns True when the value breaks the rule,
' and GetRule describes the rule.
Namespace Attributes
Public Interface ITest
    Function TestCondition(ByVal Value As Object, ByRef cls As Object) As Boolean
    Function GetRule() As String
End Interface
End Namespace
