' Lets a user toggle a UITextBox's self-populate and validation flags through checkboxes, then
' bind it to a business object. cmdGO_Click builds a BusinessBaseCProps, seeds the property named
' in txtPropName with txtInput's text and attaches it. After the text box validates, the label
' shows that property's value.
Imports ControlLibrary


''' <summary>
''' This form is dynamic/dependent on the Parent/Child business library usage ver3.2
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Assigned only by cmdGO_Click, which replaces it with a new object on each click that has a
    ''' property name.
    ''' </summary>
    Dim mObjBizo As BusinessBaseCProps

    ''' <summary>
    ''' Sets each checkbox from the control's current flag so both start in step.
    ''' </summary>
    Private Sub MyBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkSelfPopulate.Checked = UITextBox1.SelfPopulate
        chkSelfValidate.Checked = UITextBox1.SelfValidate
        chkSelfValidateOnChange.Checked = UITextBox1.ValidateOnChange
        chkValidateOnNoChange.Checked = UITextBox1.ValidateOnNoChange
    End Sub

    Private Sub UITextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles UITextBox1.Validated
        lblResult.Text = mObjBizo.Prop(UITextBox1.PropName)
    End Sub

    Private Sub chk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelfPopulate.CheckedChanged, chkSelfValidateOnChange.CheckedChanged, chkSelfValidate.CheckedChanged, chkValidateOnNoChange.CheckedChanged
        ' Finds which checkbox fired by its Name.
        Select Case CType(sender, CheckBox).Name
            Case chkSelfPopulate.Name
                UITextBox1.SelfPopulate = chkSelfPopulate.Checked
            Case chkSelfValidate.Name
                UITextBox1.SelfValidate = chkSelfValidate.Checked
            Case chkSelfValidateOnChange.Name
                UITextBox1.ValidateOnChange = chkSelfValidateOnChange.Checked
            Case chkValidateOnNoChange.Name
                UITextBox1.ValidateOnNoChange = chkValidateOnNoChange.Checked
        End Select
    End Sub

    Private Sub cmdGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGO.Click
        ' Detaches first, so an empty property name leaves the box unbound.
        UITextBox1.BizO = Nothing
        If txtPropName.Text.Equals(String.Empty) Then
            MessageBox.Show("PropName value not set.")
        Else
            mObjBizo = New BusinessBaseCProps(GetType(Structures.structTEST).ToString)
            UITextBox1.PropName = txtPropName.Text
            ' Writes the input text into the property before the object is attached.
            mObjBizo.Prop(txtPropName.Text, txtInput.Text)
            UITextBox1.BizO = mObjBizo
            UITextBox1.Enabled = True
        End If


    End Sub

End Class
