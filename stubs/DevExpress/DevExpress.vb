' Stand-in for DevExpress XtraEditors (DevExpress.XtraEditors, DevExpress.XtraEditors.Repository): the input box with a
' date editor that frmNewCall uses to adjust a milestone's time, built on plain WinForms controls.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.XtraEditors

    Public Class XtraForm
        Inherits Form
    End Class

    Public Class XtraMessageShowingArgs
        Inherits EventArgs

        Public ReadOnly Property Form As XtraForm

        Public Sub New(form As XtraForm)
            Me.Form = form
        End Sub
    End Class

    ''' <summary>A date and time editor; the mask is its display format.</summary>
    Public Class DateEdit
        Inherits DateTimePicker

        Public Event QueryPopUp(sender As Object, e As CancelEventArgs)

        Public ReadOnly Property Properties As New Repository.RepositoryItemDateEdit

        ''' <summary>Applies the mask, and shows up-down buttons instead of a calendar when QueryPopUp refuses the popup.</summary>
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If Not String.IsNullOrEmpty(Properties.Mask.EditMask) Then
                Format = DateTimePickerFormat.Custom
                CustomFormat = Properties.Mask.EditMask
            End If
            Dim e As New CancelEventArgs
            RaiseEvent QueryPopUp(Me, e)
            ShowUpDown = e.Cancel
        End Sub
    End Class

    Public Class XtraInputBoxArgs
        Public Property Caption As String
        Public Property Prompt As String
        Public Property DefaultButtonIndex As Integer
        Public Property Editor As DateEdit
        Public Property DefaultResponse As Object

        Public Event Showing(sender As Object, e As XtraMessageShowingArgs)

        Friend Sub RaiseShowing(form As XtraForm)
            RaiseEvent Showing(Me, New XtraMessageShowingArgs(form))
        End Sub
    End Class

    Public Class XtraInputBox

        ''' <summary>Shows a modal box with the prompt, the editor, OK and Cancel; returns the editor's value, or Nothing on Cancel.</summary>
        Public Shared Function Show(args As XtraInputBoxArgs) As Object
            Dim editor As DateEdit = If(args.Editor, New DateEdit)
            If args.DefaultResponse IsNot Nothing Then editor.Value = CDate(args.DefaultResponse)
            Using form As New XtraForm With {.Text = args.Caption, .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False, .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(300, 110)}
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(130, 75)}
                Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(212, 75)}
                editor.SetBounds(12, 36, 276, 24)
                form.Controls.AddRange(New Control() {New Label With {.Text = args.Prompt, .Location = New Point(12, 12), .AutoSize = True}, editor, ok, cancel})
                form.AcceptButton = If(args.DefaultButtonIndex = 1, cancel, ok)
                form.CancelButton = cancel
                args.RaiseShowing(form)
                If form.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return editor.Value
            End Using
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Enum CalendarView
        [Default]
        TouchUI
    End Enum

    Public Class MaskProperties
        Public Property EditMask As String
    End Class

    Public Class RepositoryItemDateEdit
        Public Property CalendarView As CalendarView
        Public ReadOnly Property Mask As New MaskProperties
    End Class

End Namespace
