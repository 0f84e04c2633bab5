Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Public Class StringFunctions
    ''' <summary>
    ''' Gets the initials of a person using a full name. Will fix non first/last name names.
    ''' </summary>
    ''' <param name="fullName">Full name to pull initials from.</param>
    ''' <returns>Initials as string.</returns>
    Public Shared Function GetInitialsFromString(fullName As String) As String
        ' A comma means "Last, First" order, which is swapped to "First Last" before taking
        ' letters.
        If fullName.Contains(",") Then
            fullName = NormalizeName(fullName)
        End If

        ' Repeated spaces give empty parts, which are skipped. Example: "Doe, John Q" becomes
        ' "John Q Doe" and gives "JQD".
        Dim splitNames = fullName.Split(" "c)
        Dim result = String.Empty

        For Each name In splitNames
            If name.Length > 0 Then
                result &= name(0)
            End If
        Next
        Return result.ToUpper()
    End Function
    ''' <summary>
    ''' Normalizes a name to (firstName lastName) format
    ''' </summary>
    ''' <param name="fullName">Name to be normalized</param>
    ''' <returns>Normalized Name</returns>
    Public Shared Function NormalizeName(fullName As String) As String
        Dim splitName = fullName.Split(","c)
        ' Only the first two comma parts are used. Example: "Doe, John" gives "John Doe".
        Return $"{Trim(splitName(1))} {Trim(splitName(0))}"
    End Function

    Public Shared Function formatPhoneNumber(number As String) As String
        ' In VB, Nothing compares equal to "", so a null number also returns "N/A".
        If number = "" Then
            Return "N/A"
        End If

        ' Expects ten digits with area code and exchange not starting with 0, with any non-digits
        ' between groups. Example: "555.123.4567" gives "(555) 123-4567". Any other number is
        ' returned as given.
        Dim regexPattern = "^\(?([1-9]\d{2})\)?\D*?([1-9]\d{2})\D*?(\d{4})$"
        Dim TheMatch As Match = Regex.Match(number, regexPattern)
        If Not TheMatch.Success Then Return number
        Return "(" & TheMatch.Groups(1).ToString() & ") " & TheMatch.Groups(2).ToString() & "-" & TheMatch.Groups(3).ToString()
    End Function
    Public Shared Sub RefreshObjectiveList(_textbox As TextBox, ByVal _listbox As ListBox)
        _listbox.Items.Clear()
        ' Every part becomes an item, empty ones included; empty text gives one blank item.
        Dim Objectives() As String = _textbox.Text.Split("~"c)
        For Each mObjective In Objectives
            _listbox.Items.Add(mObjective)
        Next
    End Sub
    Public Shared Sub RefreshObjectiveListSemiColons(_textbox As TextBox, ByVal _listbox As ListBox)
        _listbox.Items.Clear()
        Dim Objectives() As String = _textbox.Text.Split(";"c)
        For Each mObjective In Objectives
            _listbox.Items.Add(mObjective)
        Next
    End Sub
    Public Shared Function TrimCustomPhone(_string As Object) As String
        ' Only the prefixes are removed and "Not Asked" is mapped; other text is returned
        ' unchanged.
        Dim phoneLabel As String = _string.Replace("Optional ", "")
        phoneLabel = phoneLabel.Replace("Required ", "")
        If phoneLabel = "Not Asked" Then
            phoneLabel = "Phone"
        End If

        Return phoneLabel
    End Function
End Class
