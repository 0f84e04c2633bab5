' Handles the milestone and question panels of the new-call form: it checks required entries,
' turns answers and stamped milestones into DataTables, and stamps a milestone when its button is
' clicked. Each panel's child controls are read by position. For milestones, index 0 is a
' DateTimePicker, 1 the button, 2 the name label and 3 the author label; for questions, index 0 is
' the answer control and 1 the label. A panel whose AccessibleDefaultActionDescription is "0" is
' treated as required. nowClick disables the milestone button and fills Tags that
' validateResponses and packageMilestones later read.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors.Repository

Partial Public Class frmNewCall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Check that anything required is filled in before saving a NewCall
    ''' and message to the user what is required
    ''' </summary>
    Public Function validateResponses() As Boolean
        ' The result is inverted from what the name suggests: True means something required is
        ' missing and the call should not be saved. Any exception is shown to the user and also
        ' returns True.
        Try
            Dim found As Boolean = False
            '-----Validate Milestones that are required
            For Each mst As Panel In FlowLayoutPanelMilestones.Controls
                ' Only children whose runtime type name is exactly Panel are examined, so a
                ' subclass of Panel would be skipped.
                If mst.GetType.Name = GetType(Panel).Name Then
                    ' A milestone is still open while its button is enabled, because nowClick
                    ' disables the button once it stamps the milestone; open and required means
                    ' missing.
                    If CType(mst.Controls(1), Button).Enabled And mst.AccessibleDefaultActionDescription = "0" Then
                        MsgBox("Milestone Event:   " + CType(mst.Controls(2), Label).Text + " Is REQUIRED before saving Call", MsgBoxStyle.Critical)
                        found = True
                        ' It returns on the first missing milestone, so questions are not checked
                        ' and only one message is shown.
                        Return True
                    End If
                End If
            Next
            If Not found Then
                '-----Validate Questions
                For Each qst As Panel In FlowLayoutPanelQuestions.Controls
                    If qst.GetType.Name = GetType(Panel).Name Then
                        Dim result As String = ""
                        ' Each answer control type is reduced to a string, and an empty string
                        ' counts as unanswered.
                        Select Case qst.Controls(0).GetType.Name
                            Case GetType(TextBox).Name
                                result = CType(qst.Controls(0), TextBox).Text
                            Case GetType(ComboBox).Name
                                result = CType(qst.Controls(0), ComboBox).Text
                            Case GetType(MaskedTextBox).Name
                                ' With prompts and literals excluded, Text holds only the typed
                                ' characters, so a fully filled 10-position mask gives length 10;
                                ' with 7 characters typed the length is 7 and the answer counts as
                                ' empty.
                                CType(qst.Controls(0), MaskedTextBox).TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                                If CType(qst.Controls(0), MaskedTextBox).Text.Length <> 10 Then
                                    result = ""
                                    ' IncludeLiterals is restored on both branches, so later reads
                                    ' of Text include the mask's literal characters.
                                    CType(qst.Controls(0), MaskedTextBox).TextMaskFormat = MaskFormat.IncludeLiterals
                                Else
                                    CType(qst.Controls(0), MaskedTextBox).TextMaskFormat = MaskFormat.IncludeLiterals
                                    result = CType(qst.Controls(0), MaskedTextBox).Text
                                End If
                            Case GetType(NumericUpDown).Name
                                ' A value whose text is "0" counts as unanswered, so a required
                                ' numeric question must be non-zero.
                                If CType(qst.Controls(0), NumericUpDown).Value.ToString = "0" Then
                                    result = ""
                                Else
                                    result = CType(qst.Controls(0), NumericUpDown).Value.ToString

                                End If
                            Case GetType(CheckedListBox).Name
                                For Each itm As String In CType(qst.Controls(0), CheckedListBox).CheckedItems
                                    ' Each checked item is prefixed with a comma, so any checked
                                    ' item makes the result non-empty; the text is used only for
                                    ' the emptiness test.
                                    result = result + "," + itm
                                Next
                            Case GetType(Button).Name
                                ' Button questions keep their answer in AccessibleDescription,
                                ' which contactDetailsClick or vehicleDetailsClick fill from their
                                ' dialogs.
                                If CType(qst.Controls(0), Button).AccessibleDescription = "" Then
                                    result = ""
                                Else
                                    result = CType(qst.Controls(0), Button).AccessibleDescription
                                End If
                        End Select
                        ' Only the first unanswered required question is reported, and Exit For
                        ' leaves found True for the return below.
                        If result = "" And qst.AccessibleDefaultActionDescription = "0" Then
                            MsgBox("Question " + CType(qst.Controls(1), Label).Text + " Is REQUIRED before saving Call", MsgBoxStyle.Critical)
                            found = True
                            Exit For
                        End If

                    End If
                Next
            End If
            Return found
        Catch ex As Exception
            MsgBox(ex.Message)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Take any Answers from Questions on a NewCall and make a DataTable to add
    ''' to the Call Information.
    ''' </summary>
    Public Function packageQuestions() As DataTable
        ' One row is added for each question panel with a non-empty answer; unanswered questions
        ' are left out rather than stored empty.
        Try
            Dim InspectionTable As New DataTable("InspectionDetails")

            ' Column order must match the value order in Rows.Add below.
            InspectionTable.Columns.Add("QuestionID", Type.GetType("System.Guid"))
            InspectionTable.Columns.Add("QuestionDescription", Type.GetType("System.String"))
            InspectionTable.Columns.Add("ResponseType", Type.GetType("System.Int16"))
            InspectionTable.Columns.Add("ResponseText", Type.GetType("System.String"))

            '-----Look through all available Questions for ones that have answers
            For Each qst As Panel In FlowLayoutPanelQuestions.Controls
                If qst.GetType.Name = GetType(Panel).Name Then
                    Dim result As String = ""
                    Select Case qst.Controls(0).GetType.Name
                        Case GetType(TextBox).Name
                            result = CType(qst.Controls(0), TextBox).Text
                        Case GetType(ComboBox).Name
                            result = CType(qst.Controls(0), ComboBox).Text
                        Case GetType(MaskedTextBox).Name
                            ' The control is left in ExcludePromptAndLiterals, so the stored text
                            ' has only the typed characters, and a partly filled mask still yields
                            ' a row here.
                            CType(qst.Controls(0), MaskedTextBox).TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                            result = CType(qst.Controls(0), MaskedTextBox).Text
                        Case GetType(NumericUpDown).Name
                            ' Zero is kept as "0" here, so every numeric question produces a row
                            ' even though validation treats zero as unanswered.
                            result = CType(qst.Controls(0), NumericUpDown).Value.ToString
                        Case GetType(CheckedListBox).Name
                            For Each itm As String In CType(qst.Controls(0), CheckedListBox).CheckedItems
                                ' Items A and B give "A, B".
                                result = If(result = "", itm, result + ", " + itm)
                            Next
                        Case GetType(Button).Name
                            result = CType(qst.Controls(0), Button).AccessibleDescription
                    End Select
                    If result <> "" Then
                        ' Tag must parse as a GUID and AccessibleDescription as an integer that
                        ' fits the Int16 ResponseType column. If either fails, the Catch returns
                        ' an empty table and every answer is dropped.
                        InspectionTable.Rows.Add(Guid.Parse(qst.Tag.ToString), CType(qst.Controls(1), Label).Text, CInt(qst.AccessibleDescription), result)
                    End If
                End If
            Next
            Return InspectionTable

        Catch ex As Exception
            ' The fallback has the same table name but no columns.
            Return New DataTable("InspectionDetails")
        End Try
    End Function

    ''' <summary>
    ''' Opens the contact dialog with the button's current answer and its Tag. A non-empty reply
    ''' replaces the answer, an empty reply keeps the previous one, and errors are silently ignored.
    ''' </summary>
    Public Sub contactDetailsClick(sender As Object, e As EventArgs)
        Try
            Dim dialog As New dialogContactAnswers
            Dim response As String = dialog.ShowDialog(Me, CType(sender, Button).AccessibleDescription, CStr(CType(sender, Button).Tag))
            If response <> "" Then CType(sender, Button).AccessibleDescription = response

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' This follows the same pattern as contactDetailsClick, using the vehicle dialog.
    ''' </summary>
    Public Sub vehicleDetailsClick(sender As Object, e As EventArgs)
        Try
            Dim dialog As New dialogVehicleAnswers
            Dim response As String = dialog.ShowDialog(Me, CType(sender, Button).AccessibleDescription, CStr(CType(sender, Button).Tag))
            If response <> "" Then CType(sender, Button).AccessibleDescription = response

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Take any completed Milestones on a NewCall and make a DataTable to add
    ''' to the Call Information.
    ''' </summary>
    Public Function packageMilestones() As DataTable
        ' A milestone gets a row only when its button is disabled and its picker Tag holds a
        ' DateTime other than MinValue.
        Try
            Dim milestoneTable As New DataTable("ProgressDetails")

            milestoneTable.Columns.Add("StageName", Type.GetType("System.String"))
            milestoneTable.Columns.Add("AuthoredDate", Type.GetType("System.DateTime"))
            milestoneTable.Columns.Add("AuthorID", Type.GetType("System.Guid"))

            For Each mst As Panel In FlowLayoutPanelMilestones.Controls
                If mst.GetType.Name = GetType(Panel).Name Then
                    Dim value As DateTime = DateTime.MinValue
                    If CType(mst.Controls(1), Button).Enabled = False Then
                        ' The Tag set by nowClick is stored, not the picker's displayed Value. A
                        ' Tag of Nothing converts to MinValue, so the milestone is skipped.
                        value = CType(mst.Controls(0), DateTimePicker).Tag
                    End If
                    If value <> DateTime.MinValue Then
                        ' AuthorID comes from the author label's Tag, which nowClick fills from
                        ' the LastDispatcherID setting. An empty or non-GUID value throws, and the
                        ' empty fallback table replaces all rows.
                        milestoneTable.Rows.Add(CType(mst.Controls(2), Label).Text, value, Guid.Parse(CType(CType(mst.Controls(3), Label).Tag, String)))
                    End If
                End If
            Next
            Return milestoneTable
        Catch ex As Exception
            Return New DataTable("ProgressDetails")
        End Try
    End Function
    ''' <summary>
    ''' Enable the NowButton on a Milestone so the User can authenticate
    ''' that the milestone occurred now
    ''' </summary>
    Public Sub nowClick(sender As Object, e As EventArgs)
        ' When ReadSetting("S") is "740", the user picks the timestamp in an input box seeded with
        ' the server clock; otherwise the server clock is used directly.
        Try
            If ReadSetting("S").ToString = "740" Then
                Dim timeInput As New DevExpress.XtraEditors.XtraInputBoxArgs
                timeInput.Caption = "Event Timestamp"
                timeInput.Prompt = "Adjust Time"
                timeInput.DefaultButtonIndex = 0
                AddHandler timeInput.Showing, AddressOf NowArgs_Showing
                Dim date_time As New DevExpress.XtraEditors.DateEdit()
                AddHandler date_time.QueryPopUp, AddressOf NowArgs_QueryPopUp
                date_time.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.TouchUI
                date_time.Properties.Mask.EditMask = "MM'/'dd'/'yyyy hh':'mm':'ss tt"
                timeInput.Editor = date_time
                timeInput.DefaultResponse = My.Application.ServerClock
                ' TopMost is off only while the input box is shown and is set to True afterwards,
                ' whatever it was before.
                TopMost = False
                Dim timestamp = DevExpress.XtraEditors.XtraInputBox.Show(timeInput)
                TopMost = True
                ' Nothing means the box was cancelled, so the milestone stays open with its button
                ' enabled.
                If timestamp Is Nothing Then
                    Exit Sub
                End If
                Dim chosenTime As DateTime = CType(timestamp, DateTime)

                ' Setting MinDate and MaxDate to the same instant pins the picker, so the shown
                ' time cannot be changed.
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).MinDate = chosenTime
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).MaxDate = chosenTime
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).Value = CDate(timestamp)
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).CustomFormat = "MM'/'dd'/'yyyy hh':'mm':'ss tt"
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).Visible = True
                ' This converted value in Tag is what packageMilestones writes as AuthoredDate.
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).Tag = ReturnDTAsREALUniversalTime(CDate(timestamp))
                CType(CType(sender, Button).Parent.Controls(3), Label).Visible = True
                CType(CType(sender, Button).Parent.Controls(3), Label).Text = LabelDispatcher.Text
                ' The label shows the dispatcher's name, and its Tag carries the ID that
                ' packageMilestones parses as a GUID.
                CType(CType(sender, Button).Parent.Controls(3), Label).Tag = My.Application.INI("LastDispatcherID", "")
                CType(CType(sender, Button).Parent.Controls(3), Label).AccessibleDescription = 1
                ' Disabling the button marks the milestone as stamped for both validateResponses
                ' and packageMilestones.
                CType(sender, Button).Enabled = False
            Else
                ' This branch applies the same steps as above, taking the time from the server
                ' clock without asking the user.
                Dim value As DateTime = My.Application.ServerClock
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).Value = value
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).CustomFormat = "MM'/'dd'/'yyyy hh':'mm':'ss tt"
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).MinDate = value
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).MaxDate = value
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).Visible = True
                CType(CType(sender, Button).Parent.Controls(0), DateTimePicker).Tag = ReturnDTAsREALUniversalTime(My.Application.ServerClock)
                CType(CType(sender, Button).Parent.Controls(3), Label).Visible = True
                CType(CType(sender, Button).Parent.Controls(3), Label).Text = LabelDispatcher.Text
                CType(CType(sender, Button).Parent.Controls(3), Label).Tag = My.Application.INI("LastDispatcherID", "")
                CType(CType(sender, Button).Parent.Controls(3), Label).AccessibleDescription = 1
                CType(sender, Button).Enabled = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub NowArgs_Showing(sender As Object, e As DevExpress.XtraEditors.XtraMessageShowingArgs)
        ' Gives the input box dialog this form's icon.
        CType(e.Form, DevExpress.XtraEditors.XtraForm).Icon = Icon
    End Sub
    Private Sub NowArgs_QueryPopUp(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Cancelling the popup keeps the calendar from opening, so the time can only be typed into
        ' the masked field.
        e.Cancel = True
    End Sub

End Class
