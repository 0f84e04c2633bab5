Public Class dialogContactAnswers
    Private ReadOnly answerFields As New List(Of TextBox)

    ''' <summary>
    ''' Shows one labelled field per "~"-separated entry of answerList, filled by position from
    ''' currentAnswer. OK returns the fields joined by "~"; Cancel returns "".
    ''' </summary>
    Public Overloads Function ShowDialog(owner As IWin32Window, currentAnswer As String, answerList As String) As String
        Dim values() As String = If(currentAnswer, "").Split("~"c)
        Dim entries() As String = If(answerList, "").Split("~"c)
        For i As Integer = 0 To entries.Length - 1
            Dim field As New TextBox With {.Width = 300}
            If i < values.Length Then field.Text = values(i)
            FlowLayoutPanelFields.Controls.Add(New Label With {.Text = entries(i), .AutoSize = True})
            FlowLayoutPanelFields.Controls.Add(field)
            answerFields.Add(field)
        Next
        If MyBase.ShowDialog(owner) <> DialogResult.OK Then Return ""
        Return String.Join("~", answerFields.ConvertAll(Function(t) t.Text))
    End Function
End Class
