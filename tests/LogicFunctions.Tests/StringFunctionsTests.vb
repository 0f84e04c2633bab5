Public Class StringFunctionsTests

    <Theory>
    <InlineData("John Q Doe", "JQD")>
    <InlineData("Doe, John Q", "JQD")>
    <InlineData("jane  doe", "JD")>
    Public Sub InitialsComeInFirstLastOrder(fullName As String, initials As String)
        Assert.Equal(initials, StringFunctions.GetInitialsFromString(fullName))
    End Sub

    <Fact>
    Public Sub NormalizeNameSwapsLastAndFirst()
        Assert.Equal("John Doe", StringFunctions.NormalizeName("Doe,  John "))
    End Sub

    <Theory>
    <InlineData("5551234567", "(555) 123-4567")>
    <InlineData("555.123.4567", "(555) 123-4567")>
    <InlineData("(555) 123-4567", "(555) 123-4567")>
    <InlineData("123-4567", "123-4567")>
    <InlineData("", "N/A")>
    <InlineData(Nothing, "N/A")>
    Public Sub PhoneNumbersAreFormatted(number As String, formatted As String)
        Assert.Equal(formatted, StringFunctions.formatPhoneNumber(number))
    End Sub

    <Fact>
    Public Sub ObjectiveListsAreSplitIntoTheListBox()
        Dim list As New ListBox()
        list.Items.Add("old")

        StringFunctions.RefreshObjectiveList(New TextBox With {.Text = "Park~Walk;Talk"}, list)
        Assert.Equal({"Park", "Walk;Talk"}, list.Items.Cast(Of String)())

        StringFunctions.RefreshObjectiveListSemiColons(New TextBox With {.Text = "Park~Walk;Talk"}, list)
        Assert.Equal({"Park~Walk", "Talk"}, list.Items.Cast(Of String)())
    End Sub

    <Theory>
    <InlineData("Optional Cell", "Cell")>
    <InlineData("Required Home", "Home")>
    <InlineData("Optional Not Asked", "Phone")>
    <InlineData("Work", "Work")>
    Public Sub CustomPhoneLabelsLoseTheirPrefix(label As String, trimmed As String)
        Assert.Equal(trimmed, StringFunctions.TrimCustomPhone(label))
    End Sub

End Class
