' Wraps one boxed structure, created from a type name, and reads or writes its public fields by
' name through reflection. The constructor must succeed first, because it creates the instance
' that VTType, SetValue and GetValue work on. Each write passes BusinessRules validation on a
' trial copy before the stored structure is changed.
Option Strict On
Option Explicit On

Public Class BusinessBaseCProps
    Inherits BusinessBase


#Region "Declarations"

    Dim mVTProps As ValueType
    Private mVTType As Type

#End Region

#Region "Helper Properties"

    Public ReadOnly Property VTType As Type
        Get
            Try
                ' The type is read once and cached. A constructed object always holds an instance
                ' in mVTProps, so mVTProps is not Nothing here.
                If mVTType Is Nothing Then mVTType = mVTProps.GetType
                Return mVTType
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByVal typeName As String)
        MyBase.New()

        MyBase.UsingCProps = True

        Try
            ' Without an assembly name, only this assembly or mscorlib is searched. VTType reads
            ' the type again from the created instance.
            Dim lType As Type = Type.GetType(typeName)
            If lType Is Nothing Then Throw New Exception("Type could not be loaded.")
            ' Activator returns a default-valued boxed instance, and a type that is not a
            ' structure fails this cast.
            mVTProps = CType(Activator.CreateInstance(lType), ValueType)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Helper Functions"

    Public Sub SetValue(ByVal propName As String, ByVal val As Object)
        Try
            ' GetField finds only public fields. For any other name it returns Nothing, and the
            ' next SetValue call throws.
            Dim fInfo As Reflection.FieldInfo = VTType.GetField(propName)
            ' The rules check a copy that holds the new value, so a broken rule leaves the
            ' structure as it was.
            Dim vtCheck As ValueType = CType(Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(mVTProps), ValueType)
            fInfo.SetValue(vtCheck, val)
            BusinessRules.Validate.Validation.ValidateAndThrow(vtCheck, propName)
            ' Setting through FieldInfo on the boxed instance changes it in place, whereas an
            ' unboxed structure would only receive a discarded copy.
            fInfo.SetValue(mVTProps, val)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function GetValue(ByVal propName As String) As Object
        Try
            Dim fInfo As Reflection.FieldInfo = VTType.GetField(propName)
            Return fInfo.GetValue(mVTProps)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetAllData() As ValueType
        Return mVTProps
    End Function

#End Region

#Region "Redefined Brokers"

    Public Sub Prop(ByVal propName As String, ByVal val As Object)
        Me.SetValue(propName, val)
    End Sub

    Public Function Prop(ByVal propName As String) As Object
        Return Me.GetValue(propName)
    End Function

#End Region

End Class
