Imports System.Reflection

Namespace Attributes
''' <summary>
''' The UcPropName switch of NotNullAttribute and NotEmptyAttribute, as their siblings hold it.
''' </summary>
Friend Module UcPropSwitch

    ''' <summary>
    ''' True while the rule applies: UcPropName is empty, or that property of cls holds a
    ''' non-default value (not False, DateTime.MinValue, an empty string, Guid.Empty or 0).
    ''' </summary>
    Function RuleApplies(ByVal UcPropName As String, ByVal cls As Object) As Boolean
        If UcPropName.Equals(String.Empty) Then Return True

        Dim controlProperty As PropertyInfo = cls.GetType.GetProperty(UcPropName)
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
    End Function

End Module
End Namespace
