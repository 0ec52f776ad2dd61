' Rule attribute that flags an integer outside an inclusive range. TestCondition returns True,
' meaning the rule is broken, for an out-of-range value and False otherwise, and Validation then
' records the text from GetRule. An optional property name makes the rule conditional: the failure
' only counts while that property on the checked object holds a non-default value.
Imports System.Reflection

Namespace Attributes
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field)> _
Public Class InRangeAttribute
    Inherits System.Attribute
    Implements ITest

    Private mStrUcPropName As String
    Private mIntLower As Integer
    Private mIntUpper As Integer

    ''' <summary>
    ''' UcPropName names a public property on the validated object; when it is left empty, the range
    ''' check applies unconditionally.
    ''' </summary>
    Public Sub New(ByVal Lower As Integer, ByVal Upper As Integer, Optional ByVal UcPropName As String = "")
        mStrUcPropName = UcPropName
        mIntLower = Lower
        mIntUpper = Upper
    End Sub

    Public Function GetRule() As String Implements ITest.GetRule
        Return "The value must be between " & mIntLower.ToString & " and " & mIntUpper.ToString & " (inclusive)"
    End Function

    Public Function TestCondition(ByVal Value As Object, ByRef cls As Object) As Boolean Implements ITest.TestCondition
        ' Convert.ToInt32 turns Nothing into 0 and parses numeric strings, while a non-numeric
        ' string throws.
        Dim intValue As Integer = Convert.ToInt32(Value)
        ' Both bounds are inclusive: with Lower 1 and Upper 10, a value of 10 passes and 11 fails.
        If intValue < mIntLower Or intValue > mIntUpper Then
            If Not mStrUcPropName.Equals(String.Empty) Then
                'Get the desired property by name via Property Name passed
                Dim controlType As Type = cls.GetType
                Dim controlProperty As PropertyInfo = controlType.GetProperty(mStrUcPropName)

                ' A gating property that is False, DateTime's default, an empty or Nothing string,
                ' Guid.Empty or 0 suppresses the failure; a property of any other type lets the
                ' failure stand.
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
