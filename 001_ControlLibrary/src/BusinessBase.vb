' Holds a flag telling whether an object keeps its properties in a reflected structure. It also
' raises events that report a broken property rule or descriptive text to any attached handlers.
Option Strict On
Option Explicit On

Imports BusinessRules
Imports BusinessRules.Validate

Public Class BusinessBase

#Region "Helper Attributes"

#Region "Declarations"

    Private mBlnUsingCProps As Boolean

#End Region

#End Region

    Public Event BrokenPropertyRule(sender As Object, Message As String)
    Public Event Description(sender As Object, Message As String)

#Region "Constructors"

    Public Sub New()
        ' Plain instances start with the flag off; BusinessBaseCProps turns it on in its own
        ' constructor.
        UsingCProps = False
    End Sub

#End Region

#Region "Helper Properties"

    Public Property UsingCProps() As Boolean
        Get
            Return mBlnUsingCProps
        End Get
        Set(ByVal value As Boolean)
            mBlnUsingCProps = value
        End Set
    End Property

#End Region

#Region "Helper Functions"

    Public Sub ThrowBrokenPropertyRule(sender As Object, ErrorMessage As String)
        RaiseEvent BrokenPropertyRule(sender, ErrorMessage)

    End Sub

    Public Sub ThrowDescriptiveText(sender As Object, Message As String)
        RaiseEvent Description(sender, Message)
    End Sub

#End Region

End Class
