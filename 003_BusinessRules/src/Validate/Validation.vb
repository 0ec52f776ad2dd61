' Reflects over an object's public members to read the rule attributes that implement ITest.
' GetBusinessRules lists every rule without checking any values. Validate runs each rule against
' the current field or property value and collects the broken ones in a BusinessErrors.
' ValidateAndThrow checks one named member and throws on its first broken rule. Entries are
' labelled through GetDisplayName, so a member's DisplayNameAttribute name overrides its own name.
Imports System.Reflection
Imports BusinessRules.Errors
Imports BusinessRules.Attributes

Namespace Validate

<Serializable()> _
Public Class Validation

    Private Shared Function GetDisplayName(ByVal member As MemberInfo) As String
        ' The first DisplayNameAttribute found wins; when there is none, the member's declared
        ' name is used.
        Dim atts() As Object = member.GetCustomAttributes(True)

        If atts.Length > 0 Then
            Dim nameAtt As DisplayNameAttribute
            Dim i As Integer
            For i = 0 To atts.Length - 1
                If TypeOf atts(i) Is DisplayNameAttribute Then
                    nameAtt = CType(atts(i), DisplayNameAttribute)
                    Return nameAtt.Name
                End If
            Next
        End If

        Return member.Name
    End Function

    ''' <summary>
    ''' Entries appear in the order that GetMembers and GetCustomAttributes return them, one per
    ''' rule, so a member with two rules gets two entries under the same name.
    ''' </summary>
    Public Shared Function GetBusinessRules(ByVal cls As Object) As BusinessErrors
        Dim x As Integer

        Dim ItemType As Type = cls.GetType()
        Dim members() As MemberInfo = ItemType.GetMembers()
        Dim be As New BusinessErrors

        'Cycle through methods/properties of cls's type
        For x = 0 To members.Length - 1

            Dim atts() As Object = members(x).GetCustomAttributes(True)

            If atts.Length > 0 Then
                Dim test As ITest
                Dim i As Integer
                For i = 0 To atts.Length - 1
                    If TypeOf atts(i) Is ITest Then
                        test = CType(atts(i), ITest)
                        be.Add(GetDisplayName(members(x)), test.GetRule())
                    End If
                Next
            End If
        Next
        Return be
    End Function

    Public Overloads Shared Function Validate(ByVal cls As Object) As BusinessErrors

        Dim x As Integer
        Dim y As Integer
        Dim retCondition As Boolean

        Dim ItemType As Type = cls.GetType()

        Dim be As New BusinessErrors
        Dim members() As MemberInfo = ItemType.GetMembers()
        'Cycle through methods/properties of cls's type

        For x = 0 To members.Length - 1
            Dim atts() As Object = members(x).GetCustomAttributes(True)

            For y = 0 To atts.Length - 1
                If TypeOf atts(y) Is ITest Then
                    Dim test As ITest = CType(atts(y), ITest)

                    If TypeOf members(x) Is FieldInfo Then
                        Dim FI As FieldInfo = CType(members(x), FieldInfo)
                        ' The object itself is passed along so that a rule can read its gating
                        ' property from the same instance.
                        retCondition = test.TestCondition(FI.GetValue(cls), cls)
                    End If
                    If TypeOf members(x) Is PropertyInfo Then
                        Dim PT As PropertyInfo = CType(members(x), PropertyInfo)
                        retCondition = test.TestCondition(PT.GetValue(cls, Nothing), cls)
                    End If

                    ' True means the rule is broken, so only failures are recorded.
                    If retCondition Then
                        be.Add(GetDisplayName(members(x)), test.GetRule())
                    End If
                End If
            Next
        Next

        Return be
    End Function

    ''' <summary>
    ''' field must name a public member of cls's type; only the first member with that name is
    ''' checked, and its rules run in attribute order.
    ''' </summary>
    Public Overloads Shared Sub ValidateAndThrow(ByVal cls As Object, ByVal field As String)
        Dim retCondition As Boolean
        Dim ItemType As Type = cls.GetType()

        Dim members() As MemberInfo = ItemType.GetMember(field)
        Dim atts() As Object = members(0).GetCustomAttributes(True)

        If atts.Length > 0 Then
            Dim test As ITest
            Dim i As Integer

            For i = 0 To atts.Length - 1
                If TypeOf atts(i) Is ITest Then
                    test = CType(atts(i), ITest)

                    If TypeOf members(0) Is FieldInfo Then
                        Dim FI As FieldInfo = CType(members(0), FieldInfo)
                        retCondition = test.TestCondition(FI.GetValue(cls), cls)
                    End If
                    If TypeOf members(0) Is PropertyInfo Then
                        Dim PT As PropertyInfo = CType(members(0), PropertyInfo)
                        retCondition = test.TestCondition(PT.GetValue(cls, Nothing), cls)
                    End If

                    If retCondition Then
                        ' Stops at the first broken rule; the exception message is that rule's
                        ' text, without the member name.
                        Throw New System.Exception(test.GetRule())
                    End If
                End If
            Next
        End If
    End Sub

End Class
End Namespace
