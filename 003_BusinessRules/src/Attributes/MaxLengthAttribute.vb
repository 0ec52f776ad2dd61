' Rule attribute that flags text longer than a set number of characters. TestCondition converts
' the value to a string and returns True, meaning the rule is broken, when that string is too
' long. An optional property name makes the failure count only while the named property on the
' same object holds a non-default value. Size and Value both expose the same limit.
Imports System.Reflection

Namespace Attributes
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)> _
Public Class MaxLengthAttribute
    Inherits System.Attribute
    Implements ITest

    Private mStrUcPropName As String
    Private mIntValue As Integer

    Public Sub New(ByVal Value As Integer, Optional ByVal UcPropName As String = "")
        mStrUcPropName = UcPropName
        mIntValue = Value
    End Sub


    Public Function GetRule() As String Implements ITest.GetRule
        Return "Value cannot be longer than " & mIntValue.ToString & " characters"
    End Function

    Public Function TestCondition(ByVal Value As Object, ByRef cls As Object) As Boolean Implements ITest.TestCondition
        ' Convert.ToString gives String.Empty for Nothing, so a missing value has length 0 and
        ' always passes; numbers are checked by their text, so 12345 counts as five characters.
        Dim strValue As String = Convert.ToString(Value)
        ' The limit itself is allowed: with a limit of 5, "abcde" passes and "abcdef" fails.
        If strValue.Length > mIntValue Then

            If Not mStrUcPropName.Equals(String.Empty) Then
                'Get the desired property by name via Property Name passed
                Dim controlType As Type = cls.GetType
                Dim controlProperty As PropertyInfo = controlType.GetProperty(mStrUcPropName)

                ' False, a default DateTime, an empty string, Guid.Empty or 0 in the gating
                ' property cancels the failure; a property of any other type keeps it.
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

    Public ReadOnly Property Size() As Integer
        Get
            Return mIntValue
        End Get
    End Property

    Public ReadOnly Property Value() As Integer
        Get
            Return mIntValue
        End Get
    End Property

End Class
End Namespace
