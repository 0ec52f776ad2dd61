' Rule attribute that treats the value as a birth date and flags any date less than a fixed 18
' years before now. TestCondition returns True when the person is too young. A named property can
' make this count only while that property on the same object holds a non-default value.
Imports System.Reflection

Namespace Attributes
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)> _
Public Class MinAgeAttribute
    Inherits System.Attribute
    Implements ITest

    Private mStrUcPropName As String
    ''' <summary>
    ''' No constructor parameter sets this field, so every instance checks against 18 years.
    ''' </summary>
    Private mIntMinAge As Integer = 18

    Public Sub New(Optional ByVal UcPropName As String = "")
        mStrUcPropName = UcPropName
    End Sub

    Public Function GetRule() As String Implements ITest.GetRule
        Return "This person must be over " & mIntMinAge.ToString & "."
    End Function

    Public Function TestCondition(ByVal Value As Object, ByRef cls As Object) As Boolean Implements ITest.TestCondition
        ' Nothing converts to DateTime.MinValue, which lies far in the past and so always passes.
        Dim dtValue As DateTime = Convert.ToDateTime(Value)

        ' Age is measured in whole days against 18 * 365.25 = 6574.5, so someone born 6574 days
        ' ago fails and someone born 6575 days ago passes.
        If DateDiff(DateInterval.Day, dtValue, Now) < mIntMinAge * 365.25 Then
            If Not mStrUcPropName.Equals(String.Empty) Then
                'Get the desired property by name via Property Name passed
                Dim controlType As Type = cls.GetType
                Dim controlProperty As PropertyInfo = controlType.GetProperty(mStrUcPropName)

                ' A gating value of False, a default DateTime, an empty string, Guid.Empty or 0
                ' cancels the failure.
                Select Case controlProperty.PropertyType.ToString
                    Case GetType(Boolean).ToString
                        If Not CType(controlProperty.GetValue(cls, Nothing), Boolean) Then Return False
                    Case GetType(DateTime).ToString
                        If CType(controlProperty.GetValue(cls, Nothing), DateTime) = Nothing Then Return False
                    Case GetType(String).ToString
                        If CType(controlProperty.GetValue(cls, Nothing), String) = String.Empty Then Return False
                    Case GetType(Guid).ToString
                        If CType(controlProperty.GetValue(cls, Nothing), Guid).Equals(Guid.Empty) Then Return False
                    Case GetType(Integer).ToString
                        If (CType(controlProperty.GetValue(cls, Nothing), Integer)).Equals(0) Then Return False
                End Select
                Return True
            Else
                Return True
            End If
        End If
        Return False
    End Function
End Class
End Namespace
