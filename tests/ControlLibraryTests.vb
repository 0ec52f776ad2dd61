Imports System.ComponentModel
Imports ControlLibrary

Public Class ControlLibraryTests

    ''' <summary>A caller's own business object: public properties, rules in its setter.</summary>
    Public Class Person
        Inherits BusinessBase
        ''' <summary>
        ''' Starts at Ann so a freshly bound box has text to show.
        ''' </summary>
        Private mName As String = "Ann"

        ''' <summary>
        ''' The bound box reads these. MaxLength 5 becomes the inner box's MaxLength, Description
        ''' becomes DescriptiveText, and DisplayName becomes DisplayName.
        ''' </summary>
        <BusinessRules.Attributes.MaxLength(5), Description("Given name"), BusinessRules.Attributes.DisplayName("First name")>
        Public Property Name As String
            Get
                Return mName
            End Get
            Set(value As String)
                ' This exception's message is what the bound box shows as ErrorMessage and raises
                ' through BrokenPropertyRule.
                If value = "" Then Throw New ArgumentException("Name is required")
                mName = value
            End Set
        End Property
        Public Property Nick As String
    End Class

    <Fact>
    Public Sub BusinessBaseCPropsChecksEachWriteWithTheMembersRules()
        ' Built from a structure's full type name; Prop checks each write against the rules on
        ' that member.
        Dim props As New BusinessBaseCProps(GetType(Structures.structTEST).FullName)
        props.SetValue("Name", "Ann")
        Assert.Equal("Ann", props.GetValue("Name"))
        ' A broken rule throws with the rule's text and leaves the stored value as it was.
        Assert.Equal("A value must be entered for this item.", Assert.Throws(Of Exception)(Sub() props.Prop("Name", "")).Message)
        Assert.Equal("Ann", CType(props.GetAllData(), Structures.structTEST).Name)
        ' 51 characters is one past the 50 that the form's bound box reports as Name's MaxLength.
        Assert.Throws(Of Exception)(Sub() props.Prop("Name", New String("x"c, 51)))
        Assert.Equal("Type could not be loaded.", Assert.Throws(Of Exception)(Function() New BusinessBaseCProps("No.Such.Type")).Message)
    End Sub

    <Fact>
    Public Sub BizOHoldsAStructTESTBusinessObject()
        Dim bizo As New PropsVal.BizO()
        bizo.PROPS.Prop("Name", "Zoe")
        Assert.Equal("Zoe", CType(bizo.PROPS.GetAllData(), Structures.structTEST).Name)
    End Sub

    <Fact>
    Public Sub TextBoxBindsToAPlainBusinessObject()
        Dim person As New Person
        Dim broken As New List(Of String), described As New List(Of String)
        AddHandler person.BrokenPropertyRule, Sub(s, m) broken.Add(m)
        Dim box As New UITextBox With {.PropName = "Name"}
        Dim other As New TextBox
        Using f As New Form
            f.Controls.AddRange({box, other})
            f.Show()
            box.BizO = person
            ' The UITextBox wraps a plain TextBox as its first child, and typing goes there.
            Dim inner As TextBox = CType(box.Controls(0), TextBox)
            Assert.Equal("Ann", box.Text)
            Assert.Equal(5, inner.MaxLength)
            Assert.Equal("First name", box.DisplayName)
            Assert.Equal("Given name", box.DescriptiveText)

            inner.Text = "Bob"
            Assert.Equal("Bob", person.Name)
            inner.Text = ""
            Assert.Equal("Name is required", box.ErrorMessage)
            Assert.Equal("Name is required", broken.Last())

            ' Focus changes arrive as messages, so DoEvents runs them before the next step.
            other.Focus()
            Application.DoEvents()
            ' The handler is added only after focus has left the box. Entering the box then gives
            ' its description, and leaving for the other box gives an empty string.
            AddHandler person.Description, Sub(s, m) described.Add(m)

            For Each target As Control In {inner, other}
                target.Focus()
                Application.DoEvents()
            Next
            Assert.Equal({"Given name", ""}, described.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxReadOnlyValueValidateAndRefresh()
        Dim person As New Person
        Dim box As New UITextBox With {.PropName = "Name", .ValidateOnChange = False}
        box.BizO = person
        box.ValueValidate("Cy")
        Assert.Equal("Cy", person.Name)
        person.Name = "Dee"
        ' Refresh re-reads the bound property, so a change made on the object shows in the box.
        box.Refresh()
        Assert.Equal("Dee", box.Text)

        ' Once UseCustomReadOnly is set while the box is read-only, clearing ReadOnly leaves it
        ' True.
        box.ReadOnly = True
        box.UseCustomReadOnly = True
        box.ReadOnly = False
        Assert.True(box.ReadOnly)
    End Sub

    <Fact>
    Public Sub TextBoxBoundBeforePropNameRefreshesNothingAndKeepsItsSwitchesWhenRefreshFails()
        Dim person As New Person
        Dim box As New UITextBox
        ' The box is bound before PropName is set, so there is nothing to read yet; setting
        ' PropName afterwards is enough for Text to write through.
        box.BizO = person
        box.PropName = "Nick"
        box.Text = "Bo"
        Assert.Equal("Bo", person.Nick)
        person.Nick = Nothing
        box.Refresh()
        ' A Nothing property value shows as an empty string.
        Assert.Equal("", box.Text)

        Dim unset As New UITextBox With {.PropName = "Name"}
        ' A fresh structTEST object has no Name, so binding fails on NotNull, and the box's
        ' switches stay as they were.
        Assert.Equal("A value must be set for this item.",
            Assert.ThrowsAny(Of Exception)(Sub() unset.BizO = New BusinessBaseCProps(GetType(Structures.structTEST).FullName)).Message)
        Assert.True(unset.SelfValidate AndAlso unset.ValidateOnChange)
    End Sub

End Class
