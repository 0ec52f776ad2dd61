Imports ControlLibrary
Imports WindowsApplication1

Public Class Form1Tests

    ''' <summary>
    ''' Looks a control up by its Name among the form's direct children.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls(name), T)
    End Function

    ''' <summary>
    ''' Shows the form and runs DoEvents so pending messages from showing are handled before any
    ''' control is touched.
    ''' </summary>
    Private Shared Function Shown() As Form1
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Does what a user does: types a property name and an input, then clicks Go.
    ''' </summary>
    Private Shared Sub Go(f As Form1, propName As String, input As String)
        Find(Of TextBox)(f, "txtPropName").Text = propName
        Find(Of TextBox)(f, "txtInput").Text = input
        Find(Of Button)(f, "cmdGO").PerformClick()
    End Sub

    Private Shared Function Inner(f As Form1) As TextBox
        ' The first child of UITextBox1 is the TextBox that takes typing.
        Return CType(Find(Of UITextBox)(f, "UITextBox1").Controls(0), TextBox)
    End Function

    <Fact>
    Public Sub StartShowsTheTextBoxSettings()
        Using f As Form1 = Shown()
            ' Start-up state: three switches on, validate-on-no-change off.
            Assert.Equal({True, True, True, False},
                {Find(Of CheckBox)(f, "chkSelfValidate").Checked, Find(Of CheckBox)(f, "chkSelfPopulate").Checked,
                 Find(Of CheckBox)(f, "chkSelfValidateOnChange").Checked, Find(Of CheckBox)(f, "chkValidateOnNoChange").Checked})
            ' The box stays disabled until Go binds an object.
            Assert.False(Find(Of UITextBox)(f, "UITextBox1").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub GoBindsANewObjectAndShowsTheInput()
        Using f As Form1 = Shown()
            Go(f, "Name", "Hello")
            Dim box As UITextBox = Find(Of UITextBox)(f, "UITextBox1")
            Assert.True(box.Enabled)
            Assert.Equal("Hello", box.Text)
            Assert.Equal("Hello", Find(Of Label)(f, "lblResult").Text)
            ' The input lands in the bound object's Name as well as in the box and the result
            ' label.
            Assert.Equal("Hello", CType(box.BizO, BusinessBaseCProps).Prop("Name"))
        End Using
    End Sub

    <Fact>
    Public Sub GoWithoutPropNameShowsTheMessageAndBindsNothing()
        Using f As Form1 = Shown()
            Dim message As Boolean = False
            ' Go opens a second form that would block here; this timer's ticks still run inside
            ' that form's message loop, so it can close it.
            Dim closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick,
                Sub()
                    For Each open As Form In Application.OpenForms
                        If open IsNot f Then
                            ' Reads every private instance field of the other form and looks for
                            ' one holding the expected text.
                            message = open.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                Any(Function(fi) "PropName value not set.".Equals(fi.GetValue(open)))
                            ' Stops the timer before closing, so a later tick cannot close another
                            ' form.
                            closer.Stop()
                            open.Close()
                            Exit For
                        End If
                    Next
                End Sub
            closer.Start()
            Go(f, "", "Hello")
            Assert.True(message)
            Assert.Null(Find(Of UITextBox)(f, "UITextBox1").BizO)
            Assert.False(Find(Of UITextBox)(f, "UITextBox1").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub EditingWritesIntoTheObjectAndReportsBrokenRules()
        Using f As Form1 = Shown()
            Go(f, "Name", "Hello")
            Dim box As UITextBox = Find(Of UITextBox)(f, "UITextBox1")
            Dim broken As New List(Of String)
            ' The handler records each check; a passing value is reported with an empty message,
            ' as the first entry below shows.
            AddHandler CType(box.BizO, BusinessBase).BrokenPropertyRule, Sub(s, m) broken.Add(m)
            ' 50 is the MaxLength the box takes from the bound Name.
            Assert.Equal(50, Inner(f).MaxLength)

            Inner(f).Text = "World"
            Assert.Equal("World", Find(Of Label)(f, "lblResult").Text)
            Inner(f).Text = ""
            Assert.Equal("A value must be entered for this item.", box.ErrorMessage)
            Assert.Equal({"", "A value must be entered for this item."}, broken.ToArray())

            ' With change validation off, typing leaves the object and label alone until focus
            ' leaves the box. DoEvents delivers that focus change, which validates Later and
            ' clears the error.
            Find(Of CheckBox)(f, "chkSelfValidateOnChange").Checked = False
            Inner(f).Focus()
            Inner(f).Text = "Later"
            Assert.Equal("World", Find(Of Label)(f, "lblResult").Text)
            Find(Of TextBox)(f, "txtInput").Focus()
            Application.DoEvents()
            Assert.Equal("Later", Find(Of Label)(f, "lblResult").Text)
            Assert.Equal("", box.ErrorMessage)
        End Using
    End Sub

    <Fact>
    Public Sub EnteringTheBoxSelectsItsText()
        Using f As Form1 = Shown()
            Go(f, "Name", "Hello")
            Inner(f).Focus()
            Application.DoEvents()
            Assert.True(Inner(f).Focused)
            Assert.Equal("Hello", Inner(f).SelectedText)
        End Using
    End Sub

    <Fact>
    Public Sub CheckBoxesSwitchTheTextBox()
        Using f As Form1 = Shown()
            Dim box As UITextBox = Find(Of UITextBox)(f, "UITextBox1")
            ' With self-populate off, the box stays empty after Go even though the object holds
            ' Hello.
            Find(Of CheckBox)(f, "chkSelfPopulate").Checked = False
            Go(f, "Name", "Hello")
            Assert.Equal("", box.Text)

            ' With self-validate off, typing does not reach the object.
            Find(Of CheckBox)(f, "chkSelfValidate").Checked = False
            Inner(f).Text = "Ignored"
            Assert.Equal("Hello", CType(box.BizO, BusinessBaseCProps).Prop("Name"))

            Find(Of CheckBox)(f, "chkSelfValidate").Checked = True
            ' With both switches on, a direct Validate call writes the box's Ignored into the
            ' object, which the label then shows.
            Find(Of CheckBox)(f, "chkValidateOnNoChange").Checked = True
            Find(Of Label)(f, "lblResult").Text = ""
            box.Validate()
            Assert.Equal("Ignored", Find(Of Label)(f, "lblResult").Text)
        End Using
    End Sub

End Class
