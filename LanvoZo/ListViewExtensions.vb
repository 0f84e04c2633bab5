Imports System.Runtime.CompilerServices

Public Module ListViewExtensions
    ''' <summary>
    ''' Fits the list to the extent of its items' rectangles plus padding.
    ''' </summary>
    <Extension>
    Public Sub AutoSizeControl(lv As ListView, padding As Integer, Optional width As Boolean = True, Optional height As Boolean = True)
        Dim right, bottom As Integer
        For i As Integer = 0 To lv.Items.Count - 1
            Dim r As Rectangle = lv.GetItemRect(i)
            right = Math.Max(right, r.Right)
            bottom = Math.Max(bottom, r.Bottom)
        Next
        If width Then lv.Width = right + padding
        If height Then lv.Height = bottom + padding
    End Sub
End Module
