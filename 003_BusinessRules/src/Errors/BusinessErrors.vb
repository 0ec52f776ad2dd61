' Serializable list of validation failures, where each entry is a structErrors pairing a member
' name with a message. Add appends entries. Items can be read or removed either by position or by
' an exact, case-sensitive match on the member name.
Namespace Errors
<Serializable()> _
Public Class BusinessErrors
    Inherits System.Collections.CollectionBase

    '---------------------------------------------------------------------------------------------------
    '----- ROUTINE:    Add
    '----- PURPOSE:    Adds another error entry to the collection.
    '---------------------------------------------------------------------------------------------------
    Public Overloads Function Add(ByVal strProperty As String, ByVal strMessage As String) As Integer

        Dim entry As New structErrors
        entry.errProperty = strProperty
        entry.errMessage = strMessage
        ' Returns the new entry's index; duplicate names are allowed and kept as separate entries.
        Return MyBase.List.Add(entry)
    End Function

    '---------------------------------------------------------------------------------------------------
    '----- ROUTINE:    Item
    '----- PURPOSE:    Gets the object at a given index in the collection.
    '---------------------------------------------------------------------------------------------------
    Public ReadOnly Property Item(ByVal Index As Integer) As structErrors
        Get
            ' An index outside 0 to Count - 1 throws from the underlying list.
            Return CType(MyBase.List.Item(Index), structErrors)
        End Get
    End Property

    Public ReadOnly Property Item(ByVal strProp As String) As structErrors
        Get
            ' Returns the first entry whose name matches; when none matches, Nothing yields a
            ' structErrors whose fields are both Nothing.
            For Each entry As structErrors In List
                If entry.errProperty.Equals(strProp) Then
                    Return entry
                End If
            Next
            Return Nothing
        End Get
    End Property
    '---------------------------------------------------------------------------------------------------
    '----- ROUTINE:    Remove
    '----- PURPOSE:    Removes the object at a given index from the collection.
    '---------------------------------------------------------------------------------------------------
    Public Sub Remove(ByVal Index As Integer)
        MyBase.List.RemoveAt(Index)
    End Sub

    Public Sub Remove(ByVal strProp As String)
        ' Walking backwards keeps unvisited indexes valid after a removal; walking forwards,
        ' deleting index 0 would shift index 1 down and skip it, leaving a duplicate behind.
        For i As Integer = List.Count - 1 To 0 Step -1
            If Item(i).errProperty.Equals(strProp) Then
                MyBase.List.RemoveAt(i)
            End If
        Next

    End Sub
End Class
End Namespace
