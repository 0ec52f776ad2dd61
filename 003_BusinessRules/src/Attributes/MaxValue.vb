' Rule attribute that flags integers above a maximum. TestCondition returns True, meaning the rule
' is broken, only when the converted value exceeds the limit, and Validation then reports the
' message from GetRule. Passing a property name makes the check conditional on that property of
' the same object holding a non-default value.
Imports System.Reflection

Namespace Attributes
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)> _
Public Class MaxValue
    Inherits System.Attribute
    Implements ITest

    Private mStrUcPropName As String
    Private mIntMaxValue As Integer

    Public Function GetRule() As String Implements ITest.GetRule
        Return "This value must be less than (or equal to) " & mIntMaxValue.ToString
    End Function

    Public Sub New(ByVal MaxValue As Integer, Optional ByVal UcPropName As String = "")
        mStrUcPropName = UcPropName
        mIntMaxValue = MaxValue
    End Sub

    Public Function TestCondition(ByVal Value As Object, ByRef cls As Object) As Boolean Implements ITest.TestCondition
        ' Nothing converts to 0, so a missing value is tested as zero.
        Dim intValue As Integer = Convert.ToInt32(Value)
        ' A value equal to the maximum is allowed: with MaxValue 100, 100 passes and 101 fails.
        If intValue > mIntMaxValue Then
            If Not mStrUcPropName.Equals(String.Empty) Then
                'Get the desired property by name via Property Name passed
                Dim controlType As Type = cls.GetType
                Dim controlProperty As PropertyInfo = controlType.GetProperty(mStrUcPropName)

                ' The failure is dropped when the gating property is False, a default DateTime, an
                ' empty string, Guid.Empty or 0; a property of any other type leaves it standing.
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
