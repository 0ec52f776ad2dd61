Imports BusinessRules.Attributes
Imports BusinessRules.Errors
Imports BusinessRules.Validate

Public Class BusinessRulesTests

    ''' <summary>
    ''' The members carry the rules under test. Name stacks three rules, and Code is a read-only
    ''' property, so property rules are read as well as field rules.
    ''' </summary>
    Public Structure Order
        <DisplayName("Customer"), NotNull(), NotEmpty(), MaxLength(5)> Public Name As String
        <InRange(1, 10)> Public Quantity As Integer
        <MinValue(5), MaxValue(100)> Public Price As Integer
        <MinAge()> Public Born As DateTime

        <MaxLength(3)> Public ReadOnly Property Code As String
            Get
                Return "ABCD"
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Holds one property of each type that RuleApplies checks, so each can act as a rule's switch;
    ''' all start at their defaults.
    ''' </summary>
    Public Class Switches
        Public Property Active As Boolean
        Public Property Label As String
        Public Property Count As Integer
        Public Property Id As Guid
        Public Property Since As DateTime
    End Class

    ''' <summary>
    ''' Joins each error as property and message, then sorts, so assertions do not depend on the
    ''' order the errors were added.
    ''' </summary>
    Private Shared Function Entries(errors As BusinessErrors) As String()
        Dim list As New List(Of String)
        For i As Integer = 0 To errors.Count - 1
            list.Add(errors.Item(i).errProperty & ": " & errors.Item(i).errMessage)
        Next
        list.Sort()
        Return list.ToArray()
    End Function

    <Fact>
    Public Sub ValidateListsTheBrokenRulesByDisplayName()
        ' Name is Nothing, so NotNull and NotEmpty break while MaxLength passes. Quantity 11 is
        ' past 10, and Price 50 sits inside 5..100. Born keeps its far-past default date, and Code
        ' returns four characters against a limit of 3.
        Dim o As New Order With {.Quantity = 11, .Price = 50}
        Assert.Equal(New String() {
            "Code: Value cannot be longer than 3 characters",
            "Customer: A value must be entered for this item.",
            "Customer: A value must be set for this item.",
            "Quantity: The value must be between 1 and 10 (inclusive)"}, Entries(Validation.Validate(o)))
    End Sub

    <Fact>
    Public Sub GetBusinessRulesListsEveryRule()
        ' Every rule is listed whatever the values: Name 3, Quantity 1, Price 2, Born 1 and Code 1
        ' make 8.
        Dim rules As String() = Entries(Validation.GetBusinessRules(New Order With {.Name = "Ann", .Quantity = 2, .Price = 50}))
        Assert.Equal(8, rules.Length)
        Assert.Contains("Born: This person must be over 18.", rules)
        Assert.Contains("Price: This value must be at least 5.", rules)
        Assert.Contains("Price: This value must be less than (or equal to) 100", rules)
    End Sub

    <Fact>
    Public Sub ValidateAndThrowThrowsTheBrokenRuleOfOneMember()
        ' Quantity 0 is below 1, so the rule's text becomes the exception message. Price 5 sits on
        ' its MinValue bound and Name Ann breaks nothing, so those calls return quietly.
        Dim o As New Order With {.Name = "Ann", .Quantity = 0, .Price = 5}
        Assert.Equal("The value must be between 1 and 10 (inclusive)",
                     Assert.Throws(Of Exception)(Sub() Validation.ValidateAndThrow(o, "Quantity")).Message)
        Validation.ValidateAndThrow(o, "Price")
        Validation.ValidateAndThrow(o, "Name")
        ' A member name the structure lacks ends in IndexOutOfRangeException, not a rule message.
        Assert.Throws(Of IndexOutOfRangeException)(Sub() Validation.ValidateAndThrow(o, "Missing"))
    End Sub

    <Fact>
    Public Sub RulesBreakJustPastTheirBounds()
        Dim cls As Object = New Switches
        Dim range As New InRangeAttribute(1, 10)
        ' Bounds are inclusive: 1 and 10 pass, while 0 and 11 break. The same holds for MaxLength
        ' 10 against 10 and 11 characters, for MaxValue 100 and for MinValue 5.
        Assert.False(range.TestCondition(1, cls) Or range.TestCondition(10, cls))
        Assert.True(range.TestCondition(0, cls) And range.TestCondition(11, cls))
        Dim length As New MaxLengthAttribute(10)
        Assert.False(length.TestCondition(New String("x"c, 10), cls) Or length.TestCondition(Nothing, cls))
        Assert.True(length.TestCondition(New String("x"c, 11), cls))
        Assert.False(New MaxValue(100).TestCondition(100, cls))
        Assert.True(New MaxValue(100).TestCondition(101, cls))
        Assert.False(New MinValue(5).TestCondition(5, cls))
        Assert.True(New MinValue(5).TestCondition(4, cls))
        ' Eighteen years is about 6574.5 days; born 6575 days ago passes and 6574 days ago breaks.
        Assert.False(New MinAgeAttribute().TestCondition(Now.AddDays(-6575), cls))
        Assert.True(New MinAgeAttribute().TestCondition(Now.AddDays(-6574), cls))
        Assert.True(New NotNullAttribute().TestCondition(Nothing, cls))
        Assert.False(New NotNullAttribute().TestCondition("", cls))
        Assert.True(New NotEmptyAttribute().TestCondition("", cls) And New NotEmptyAttribute().TestCondition(Nothing, cls))
        Assert.False(New NotEmptyAttribute().TestCondition(" ", cls))
    End Sub

    <Fact>
    Public Sub UcPropNameSwitchesARuleOffWhileItsPropertyIsDefault()
        ' Each rule is paired with a value that breaks it, and each is switched by
        ' Switches.Active.
        Dim rules As New Dictionary(Of ITest, Object) From {
            {New InRangeAttribute(1, 10, "Active"), 0}, {New MaxLengthAttribute(1, "Active"), "ab"},
            {New MaxValue(1, "Active"), 2}, {New MinValue(1, "Active"), 0}, {New MinAgeAttribute("Active"), Now},
            {New NotNullAttribute("Active"), Nothing}, {New NotEmptyAttribute("Active"), ""}}
        Dim cls As Object = New Switches
        ' Active is False, so every rule is switched off and none breaks.
        For Each rule In rules
            Assert.False(rule.Key.TestCondition(rule.Value, cls))
        Next
        cls.Active = True
        For Each rule In rules
            Assert.True(rule.Key.TestCondition(rule.Value, cls))
        Next

        ' String Nothing, Integer 0, Guid.Empty and the default DateTime each count as off, so
        ' NotNull stays quiet for Nothing.
        For Each name As String In {"Label", "Count", "Id", "Since"}
            Assert.False(New NotNullAttribute(name).TestCondition(Nothing, cls))
        Next
        cls = New Switches With {.Label = "x", .Count = 1, .Id = Guid.NewGuid, .Since = Now}
        For Each name As String In {"Label", "Count", "Id", "Since"}
            Assert.True(New NotNullAttribute(name).TestCondition(Nothing, cls))
        Next
    End Sub

    <Fact>
    Public Sub BusinessErrorsFindsAndRemovesByPropertyName()
        Dim errors As New BusinessErrors
        errors.Add("Name", "first")
        errors.Add("Age", "second")
        errors.Add("Name", "third")
        ' Lookup by name returns the first of the duplicate Name entries; a missing name gives an
        ' entry whose errProperty is Nothing.
        Assert.Equal("first", errors.Item("Name").errMessage)
        Assert.Null(errors.Item("Missing").errProperty)
        ' Removing by name drops both Name entries, leaving only Age; Remove(0) then removes by
        ' index.
        errors.Remove("Name")
        Assert.Equal(New String() {"Age: second"}, Entries(errors))
        errors.Remove(0)
        Assert.Equal(0, errors.Count)
    End Sub

End Class
