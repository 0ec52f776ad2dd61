' Wraps an inner text box and binds its text to one member of a business object, named by PropName
' and found by reflection as a property or, when UsingCProps is set, a field of the object's
' VTType. Assigning BizO or PropName drops the cached lookups, which BizOAssignObjects refills
' along with the length limit, description and display name. Edits flow from TextChanged into the
' validation handler, which writes the text to the object and hands any error to its
' ThrowBrokenPropertyRule method. Refresh copies the object's value back into the box, and focus
' changes drive the object's ThrowDescriptiveText.
Option Explicit On 

Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports BusinessRules.Attributes
Imports System.Reflection

Partial Public Class UITextBox

#Region "Members"
    ''' <summary>
    ''' These events are raised with Me as sender, so handlers see the wrapper rather than the inner
    ''' text box; Validated fires at the end of txtMain_Validated and from ThrowValidated.
    ''' </summary>
    Public Event Validated(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event IsFocused(ByVal sender As Object, ByVal msg As String)


    ''' <summary>
    ''' Reading the bound member with a non-empty PropName casts this to BusinessBase, so an object
    ''' of any other type throws InvalidCastException there.
    ''' </summary>
    Private mObjBizO As Object
    Private mStrPropName As String = String.Empty
    ''' <summary>
    ''' Cached member lookup: a FieldInfo from VTType in CProps mode or a PropertyInfo otherwise;
    ''' Nothing means not yet resolved or not found.
    ''' </summary>
    Private mObjProp As MemberInfo
    ''' <summary>
    ''' ThrowBrokenPropertyRule on the bound object; its being non-Nothing is what tells
    ''' BizOAssignObjects the lookups are already done.
    ''' </summary>
    Protected mObjMeth As MethodInfo
    ''' <summary>
    ''' ThrowDescriptiveText on the bound object, used by the focus handlers; stays Nothing if the
    ''' object has no such method.
    ''' </summary>
    Private mMethDesc As MethodInfo
    ''' <summary>
    ''' Last message from a failed write; cleared only when a changed value is written without
    ''' throwing.
    ''' </summary>
    Protected mStrErrMsg As String = String.Empty
    Private mStrDescriptiveText As String = String.Empty
    Private mStrDisplayName As String = String.Empty
    Private mBlnSelfValidate As Boolean = True
    Private mBlnSelfPopulate As Boolean = True
    Private mBlnValidateOnChanged As Boolean = True
    Private mBlnSelfValidateAutoEnroll As Boolean = True
    Private mBlnValidateOnPopulate As Boolean = True
    Private mBlnValidateOnNoChange As Boolean = False
    Private mBlnUseCustomReadOnly As Boolean = False
    ''' <summary>
    ''' Set by every inner TextChanged and reset after each self-validation, so the validation
    ''' handler can skip a value it already checked.
    ''' </summary>
    Private mBlnHasChanged As Boolean = False
    ''' <summary>
    ''' While True, BizoSetValue writes nothing back to the object.
    ''' </summary>
    Private mBlnLoading As Boolean = False

#End Region


#Region "Constructor / Destructor"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        ' Color.Transparent is only accepted as BackColor once this style is on; otherwise the
        ' assignment throws.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
    End Sub

#End Region

#Region "Properties"
    <Category("Appearance"), Browsable(True)> Overridable Property Text() As String
        Get
            Return txtMain.Text
        End Get
        Set(ByVal value As String)
            ' Setting the inner text raises TextChanged first, which may already validate and
            ' write to the business object; that check runs the lookups itself.
            txtMain.Text = value
            BizOAssignObjects()
            BizoSetValue(value)
        End Set
    End Property

    <Category("Appearance"), Browsable(True), DefaultValue(ScrollBars.None)> _
       Public Property ScrollBars() As ScrollBars
        Get
            Return txtMain.ScrollBars
        End Get
        Set(ByVal Value As ScrollBars)
            txtMain.ScrollBars = Value
        End Set
    End Property

    <Category("Behavior"), Browsable(True)> Public Property PasswordChar() As Char
        Get
            Return txtMain.PasswordChar
        End Get
        Set(ByVal Value As Char)
            txtMain.PasswordChar = Value
        End Set
    End Property

    <Category("Behavior"), Browsable(True)> Public Property MultiLine() As Boolean
        Get
            Return txtMain.Multiline
        End Get
        Set(ByVal Value As Boolean)
            txtMain.Multiline = Value
            ' A single-line box sizes itself to its font, so the wrapper shrinks to match; turning
            ' multi-line on leaves the current height alone.
            If Value = False Then
                Me.Height = txtMain.Height
            End If
        End Set
    End Property

    <Category("Behavior"), Browsable(True), DefaultValue(False)> _
    Public Property AcceptsTab() As Boolean
        Get
            Return txtMain.AcceptsTab
        End Get
        Set(ByVal Value As Boolean)
            txtMain.AcceptsTab = Value
        End Set
    End Property

    <Category("Behavior"), Browsable(True), DefaultValue(False)> _
    Public Property AcceptsReturn() As Boolean
        Get
            Return txtMain.AcceptsReturn
        End Get
        Set(ByVal Value As Boolean)
            txtMain.AcceptsReturn = Value
        End Set
    End Property

    <Category("Behavior"), Browsable(True), DefaultValue(False)> _
    Overridable Property [ReadOnly]() As Boolean
        Get
            Return txtMain.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' With UseCustomReadOnly on, assignments are ignored while the getter keeps reporting
            ' the inner box's own state.
            If Me.UseCustomReadOnly = True Then
            Else
                txtMain.ReadOnly = Value
            End If
        End Set
    End Property

    <Browsable(True), DefaultValue(False), Category("Business Objects")> Property UseCustomReadOnly() As Boolean
        Get
            Return mBlnUseCustomReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mBlnUseCustomReadOnly = Value
        End Set
    End Property

    <Browsable(False)> Property BizO() As Object
        Get
            Return mObjBizO
        End Get
        Set(ByVal Value As Object)
            ' Stores the object first, then drops and rebuilds the cached lookups for its type; a
            ' Nothing object leaves them cleared and stops there. Example: with SelfPopulate and
            ' ValidateOnPopulate both True, an object whose value differs from the box text is
            ' copied in by Refresh and then validated, so ThrowBrokenPropertyRule hears the result
            ' at once.
            mObjBizO = Value
            BizoClearObjects()
            BizOAssignObjects()
            If Value Is Nothing Then Exit Property
            If SelfPopulate Then
                Refresh()
                If ValidateOnPopulate Then Validate()
            End If
        End Set
    End Property

#Region "Business Object / Business Rules"

    <Category("Business Objects"), Browsable(True)> Property PropName() As String
        Get
            Return mStrPropName
        End Get
        Set(ByVal Value As String)
            ' Only clears the caches; they are rebuilt by the next Text assignment or validation.
            mStrPropName = Value
            BizoClearObjects()
        End Set
    End Property

    <Category("Business Objects"), Browsable(True), DefaultValue(True)> _
    Public Property SelfValidate() As Boolean
        Get
            Return mBlnSelfValidate
        End Get
        Set(ByVal Value As Boolean)
            mBlnSelfValidate = Value
        End Set
    End Property

    <Category("Business Objects"), Browsable(True), DefaultValue(True)> _
    Public Property SelfPopulate() As Boolean
        Get
            Return mBlnSelfPopulate
        End Get
        Set(ByVal Value As Boolean)
            mBlnSelfPopulate = Value
        End Set
    End Property

    <Category("Business Objects"), Browsable(True), DefaultValue(True)> _
    Public Property SelfValidateAutoEnroll() As Boolean
        Get
            Return mBlnSelfValidateAutoEnroll
        End Get
        Set(ByVal Value As Boolean)
            mBlnSelfValidateAutoEnroll = Value
        End Set
    End Property

    <Browsable(False)> ReadOnly Property ErrorMessage() As String
        Get
            Return mStrErrMsg
        End Get
    End Property

    <Browsable(False)> ReadOnly Property DescriptiveText() As String
        Get
            ' Attribute text may be Nothing, so callers always get a string.
            If mStrDescriptiveText Is Nothing Then mStrDescriptiveText = String.Empty
            Return mStrDescriptiveText
        End Get
    End Property

    <Browsable(False)> ReadOnly Property DisplayName() As String
        Get
            If mStrDisplayName Is Nothing Then mStrDisplayName = String.Empty
            Return mStrDisplayName
        End Get
    End Property

    <Category("Business Objects"), Browsable(True), DefaultValue(True)> Property ValidateOnChange() As Boolean
        Get
            Return mBlnValidateOnChanged
        End Get
        Set(ByVal Value As Boolean)
            mBlnValidateOnChanged = Value
        End Set
    End Property

    <Category("Business Objects"), Browsable(True), DefaultValue(True)> Public Property ValidateOnPopulate() As Boolean
        Get
            Return mBlnValidateOnPopulate
        End Get
        Set(ByVal Value As Boolean)
            mBlnValidateOnPopulate = Value
        End Set
    End Property

    <Category("Business Objects"), Browsable(True), DefaultValue(False)> Public Property ValidateOnNoChange() As Boolean
        Get
            Return mBlnValidateOnNoChange
        End Get
        Set(ByVal Value As Boolean)
            mBlnValidateOnNoChange = Value
        End Set
    End Property

    Protected ReadOnly Property PropertyObject() As Object
        Get
            ' Resolves once and caches the result; with no object or an empty PropName it returns
            ' Nothing without caching, and a name matching nothing is looked up again on every
            ' call.
            If mObjProp Is Nothing Then
                If BizO Is Nothing Then
                    Return Nothing
                End If

                If PropName.Equals(String.Empty) Then
                    Return Nothing
                End If

                ' BizO must derive from BusinessBase here, and in CProps mode it must also be a
                ' BusinessBaseCProps, whose VTType supplies the field.
                If CType(BizO, BusinessBase).UsingCProps Then
                    mObjProp = CType(BizO, BusinessBaseCProps).VTType.GetField(PropName)
                Else
                    mObjProp = BizO.GetType.GetProperty(PropName)
                End If

            End If
            Return mObjProp
        End Get
    End Property

    ''' <summary>
    ''' Forgets every reflection result and attribute text so the next BizOAssignObjects redoes them
    ''' for the current object and PropName.
    ''' </summary>
    Protected Sub BizoClearObjects()
        mObjMeth = Nothing
        mMethDesc = Nothing
        mObjProp = Nothing
        mStrDescriptiveText = String.Empty
        mStrDisplayName = String.Empty
    End Sub

    Protected Sub BizOAssignObjects()
        Dim objType As Type
        Dim attr As Object()
        Dim objDesc As System.ComponentModel.DescriptionAttribute
        Dim objDN As BusinessRules.Attributes.DisplayNameAttribute
        Dim x, y, z As Integer


        If mObjBizO Is Nothing Then Exit Sub
        ' Lookups already made for this object and name; only BizoClearObjects forces a redo.
        If Not mObjMeth Is Nothing Then Exit Sub

        objType = mObjBizO.GetType

        mObjMeth = objType.GetMethod("ThrowBrokenPropertyRule")

        mMethDesc = objType.GetMethod("ThrowDescriptiveText")
        ' Without a bound member there are no attributes to read, but the two methods found above
        ' stay cached.
        If PropertyObject Is Nothing Then
            Exit Sub
        End If

        attr = mObjProp.GetCustomAttributes(True)

        ' Only the first MaxLengthAttribute counts. Example: a member tagged MaxLength(50, "")
        ' limits typing to 50 characters.
        For x = 0 To attr.Length - 1
            If TypeOf attr(x) Is MaxLengthAttribute Then
                txtMain.MaxLength = CType(attr(x), MaxLengthAttribute).Value
                Exit For
            End If
        Next

        ' Description and display name come from the first matching attribute and are kept until
        ' BizoClearObjects empties them.
        If Me.mStrDescriptiveText.Equals(String.Empty) Then
            If attr.Length > 0 Then
                For y = 0 To attr.Length - 1
                    If TypeOf attr(y) Is System.ComponentModel.DescriptionAttribute Then
                        objDesc = CType(attr(y), System.ComponentModel.DescriptionAttribute)
                        mStrDescriptiveText = objDesc.Description
                        Exit For
                    End If
                Next
            End If

        End If

        ' Get the Display Name custom attribute
        If Me.mStrDisplayName.Equals(String.Empty) Then
            If attr.Length > 0 Then
                For z = 0 To attr.Length - 1
                    If TypeOf attr(z) Is BusinessRules.Attributes.DisplayNameAttribute Then
                        objDN = CType(attr(z), BusinessRules.Attributes.DisplayNameAttribute)
                        mStrDisplayName = objDN.Name
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' The non-CProps result is a String, or Nothing for a Nothing value. The CProps result is
    ''' whatever Prop stores, which Refresh converts with CType.
    ''' </summary>
    Protected Function BizoGetValue() As Object
        If BizO Is Nothing Then Return Nothing

        ' CProps objects are read through Prop by name and the stored value is returned as is;
        ' others go through the reflected property.
        If CType(BizO, BusinessBase).UsingCProps Then
            Return CType(BizO, BusinessBaseCProps).Prop(PropName)
        Else
            If PropertyObject Is Nothing Then
                Return Nothing
            Else
                Return PropertyObject.GetValue(BizO, Nothing)?.ToString
            End If
        End If
    End Function

    Protected Sub BizoSetValue(ByVal value As Object)
        If BizO Is Nothing Then
        Else
            ' Writes are suppressed while Loading is True, which only this class or a derived one
            ' can set.
            If Loading Then Exit Sub

            ' CProps objects take the value through Prop by name; otherwise a missing or read-only
            ' property leaves the object unchanged.
            If CType(BizO, BusinessBase).UsingCProps Then
                CType(BizO, BusinessBaseCProps).Prop(PropName, value)
            Else
                If PropertyObject Is Nothing Then Exit Sub
                If PropertyObject.CanWrite Then
                    ' Reflection wraps an exception thrown by the setter in
                    ' TargetInvocationException, which the validation handler unwraps.
                    PropertyObject.SetValue(BizO, value, Nothing)
                End If
            End If
        End If
    End Sub

#End Region

    Public Property Loading() As Boolean
        Get
            Return mBlnLoading
        End Get
        Protected Set(ByVal Value As Boolean)
            mBlnLoading = Value
        End Set
    End Property
#End Region

#Region "Public Methods"
    Overridable Sub Validate()
        ' Passes the inner box as sender because the handler casts it to TextBox.
        txtMain_Validated(txtMain, New EventArgs)
    End Sub

    Sub ValueValidate(ByVal strValue As String)
        ' Setting the text raises TextChanged, which already validates when ValidateOnChange is
        ' on; the following Validate then exits early unless ValidateOnNoChange is set, since the
        ' change flag was reset.
        txtMain.Text = strValue
        Validate()
    End Sub

    ''' <summary>
    ''' Shadows rather than overrides, so a call through a Control reference skips the
    ''' business-object reload.
    ''' </summary>
    Public Shadows Sub Refresh()
        Dim blnOldSelfValidate As Boolean = Me.SelfValidate
        Dim blnOldValidateOnChange As Boolean = Me.ValidateOnChange
        Try
            MyBase.Refresh()

            If Me.BizO Is Nothing Then Exit Sub

            ' Both switches go off so assigning Text only records the change; the Text setter
            ' still writes the value back unless Loading is True. Example: an object value of
            ' "abc" over an empty box sets the change flag, so a later Validate runs instead of
            ' exiting early.
            Me.ValidateOnChange = False
            Me.SelfValidate = False
            ' A Nothing value leaves the box empty.
            Me.Text = CType(BizoGetValue(), String)
            Me.ValidateOnChange = blnOldValidateOnChange
            Me.SelfValidate = blnOldSelfValidate
        Catch exc As Exception
            ' A failed read or write must not leave validation switched off.
            Me.ValidateOnChange = blnOldValidateOnChange
            Me.SelfValidate = blnOldSelfValidate
            Throw exc
        End Try
    End Sub

    ''' <summary>
    ''' Lets derived classes raise Validated, which Visual Basic only allows from the declaring
    ''' class.
    ''' </summary>
    Protected Sub ThrowValidated(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Validated(sender, e)

    End Sub

#Region "Editing Methods"
    Public Sub Copy()
        txtMain.Copy()
    End Sub
    Public Sub Cut()
        txtMain.Cut()
    End Sub

    Public Sub Paste()
        txtMain.Paste()
    End Sub

    Public Sub Undo()
        txtMain.Undo()
    End Sub

    Public Sub Clear()
        txtMain.Clear()
    End Sub
    Public Sub SelectAll()
        txtMain.SelectAll()
    End Sub

#End Region

#End Region

#Region "TextBox Events"
    Private Sub txtMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMain.SizeChanged
        ' Forces control's height to fixed height.  (Not MultiLine)
        Me.SuspendLayout()
        ' Keeps the wrapper one pixel taller than the inner box after every resize of it.
        Me.Height = txtMain.Height + 1
        Me.ResumeLayout()
    End Sub

    Protected Overridable Sub txtMain_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMain.Validated
        Dim objTextBox As TextBox
        Dim objException As Exception
        Dim objMethParam() As Object


        ' Nothing to do unless the text changed since the last validation or ValidateOnNoChange
        ' forces a recheck; this early exit also skips raising Validated. Example: with
        ' ValidateOnChange on, typing already validated and reset the flag, so leaving the box
        ' raises no Validated event.
        If ValidateOnNoChange = False And mBlnHasChanged = False Then
            Exit Sub
        End If

        If SelfValidate = True Then
            If BizO IsNot Nothing Then
                ' A PropName change or a Text assignment can get here before the lookups ran.
                BizOAssignObjects()
                objTextBox = CType(sender, TextBox)
                Try
                    BizoSetValue(objTextBox.Text)

                    ' After a forced recheck of an unchanged value, a successful write keeps the
                    ' earlier error message.
                    If mBlnHasChanged = True Then
                        mStrErrMsg = String.Empty
                    End If
                Catch objException
                    ' Prefers the inner message so a rule broken inside the setter reports its own
                    ' text rather than the reflection wrapper's.
                    If objException.InnerException IsNot Nothing Then
                        mStrErrMsg = objException.InnerException.Message
                    Else
                        mStrErrMsg = objException.Message
                    End If
                Finally
                    'Object that is to be validated
                    objMethParam = New Object() {Me, ErrorMessage}
                    ' Runs on success and failure alike, passing an empty message to clear a shown
                    ' error or the new message to report it.
                    mObjMeth.Invoke(BizO, objMethParam)  ' run validation method of the bizo

                    'Just set is to false because the event has fired for LostFocus.
                    mBlnHasChanged = False
                End Try

            End If
        End If

        RaiseEvent Validated(Me, e)


    End Sub

    Private Sub txtMain_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMain.TextChanged
        If sender Is Nothing Then Exit Sub

        ' Any real edit, including ones made by Text, Refresh or ValueValidate, marks the value as
        ' changed.
        mBlnHasChanged = True

        If ValidateOnChange Then
            ' Validation runs before TextChanged is raised, so handlers already see the updated
            ' ErrorMessage.
            Validate()
        End If
        RaiseEvent TextChanged(Me, e)
    End Sub

    Private Sub txtMain_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMain.Enter
        txtMain.SuspendLayout()
        ' Selecting everything on entry means typing replaces the whole value.
        txtMain.SelectAll()
        txtMain.ResumeLayout()
    End Sub

    Protected Sub txtMain_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMain.GotFocus
        Dim objMethParam() As Object
        If sender Is Nothing Then Exit Sub

        Try
            ' Help text only shows when the object had a ThrowDescriptiveText method when the
            ' lookups ran.
            If mMethDesc IsNot Nothing Then
                objMethParam = New Object() {Me, DescriptiveText}
                mMethDesc.Invoke(BizO, objMethParam)       ' run help-text method of the bizo
            End If
        Catch objExc As Exception
            'Object that is to be validated 
            objMethParam = New Object() {Me, objExc.Message}
            ' A failure while showing help text is reported through the validation method instead.
            mObjMeth.Invoke(BizO, objMethParam)       ' run validation method of the bizo
        End Try

    End Sub

    Protected Sub txtMain_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMain.LostFocus
        Dim objMethParam() As Object

        If sender Is Nothing Then Exit Sub

        If mMethDesc IsNot Nothing Then
            ' Unlike GotFocus, a failure here is not caught and leaves the focus handler as an
            ' exception.
            objMethParam = New Object() {Nothing, String.Empty}
            mMethDesc.Invoke(BizO, objMethParam)       ' run help-text method of the bizo
        End If

        ' I'm simply calling ThrowDescriptiveText in this event to clear
        ' the rulesbox text
    End Sub

#End Region

End Class
