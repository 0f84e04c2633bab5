' Lets the user pick a call code from a sorted copy of frmStatusMap.cachedMapCodes and writes the
' choice into the owning frmNewCall. Load and the F1/F2 keys rebuild the list from a fresh copy,
' sorted by Code or by Description. TextBoxSearch.Tag records which column the Enter search
' matches against. Enter in the search box selects the first prefix match and moves focus to the
' list, where Enter, a double-click or ButtonSelect commits the row. Each commit path, including
' ButtonLetOfficerDecide, refills the caller list from frmStatusMap.cachedCallers and sets
' returnGuid, which ShowDialog returns once the form closes.
Imports System.Xml.Serialization
Imports System.Media
Imports System.ComponentModel
Public Class frmCodePickerForMapped
    Public ChangeMode As Boolean
    ''' <summary>
    ''' Value handed back by ShowDialog: the selected row's ID, a fixed GUID from
    ''' ButtonLetOfficerDecide, or Nothing after Cancel. It is declared without a type, so it is an
    ''' Object.
    ''' </summary>
    Public returnGuid
    ''' <summary>
    ''' Working copy of the shared code table, replaced on Load and on F1/F2. Sorting this copy
    ''' leaves the DefaultView of frmStatusMap.cachedMapCodes unchanged.
    ''' </summary>
    Public _myCache As DataTable


    ''' <summary>
    ''' Hides Form.ShowDialog with a version that stores the mode, shows the form modally and
    ''' returns returnGuid instead of a DialogResult. The value is read only after MyBase.ShowDialog
    ''' returns, that is, after a handler has closed the form.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal owner As Form, ByVal _ChangeMode As Boolean)

        ChangeMode = _ChangeMode
        TextBoxSearch.Focus()

        'If needed add, "LET OFFICER DECIDE" button that emulates action of Enter bypass button
        If My.Application.INI.Item("DispatchAllowNoCaseTypes", "False") Then
            ButtonLetOfficerDecide.Visible = True
        End If

        MyBase.ShowDialog(owner)
        Return returnGuid
    End Function

    Private Sub frmCodePickerForMapped_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub frmCodePickerForMapped_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F1 clears the search, sets it to match on Code (Tag 0) and rebuilds the list from a new
        ' copy sorted by Code.
        If e.KeyCode = Keys.F1 Then


            TextBoxSearch.Tag = 0
            TextBoxSearch.Text = ""
            TextBoxSearch.Focus()

            _myCache = frmStatusMap.cachedMapCodes.Copy
            _myCache.DefaultView.Sort = "Code"



            ' With no codes there is nothing to choose, so the form warns the user and closes
            ' itself.
            If _myCache.Rows.Count > 0 Then

                ' Binding a DataTable shows its DefaultView, so the list order follows the Sort
                ' set above. SelectedIndex -1 leaves no row preselected.
                ListBoxCodes.DataSource = _myCache
                ListBoxCodes.DisplayMember = "JoinedDescription"
                ListBoxCodes.ValueMember = "ID"
                ListBoxCodes.SelectedIndex = -1
                TextBoxSearch.Focus()
            Else
                MsgBox("No available call types to dispatch for this type of destination!", MsgBoxStyle.Critical)
                Me.Close()
            End If


        End If
        ' F2 does the same, but matches and sorts on Description (Tag 1).
        If e.KeyCode = Keys.F2 Then


            TextBoxSearch.Tag = 1
            TextBoxSearch.Text = ""
            TextBoxSearch.Focus()

            _myCache = frmStatusMap.cachedMapCodes.Copy
            _myCache.DefaultView.Sort = "Description"


            If _myCache.Rows.Count > 0 Then

                ListBoxCodes.DataSource = _myCache
                ListBoxCodes.DisplayMember = "JoinedDescription"
                ListBoxCodes.ValueMember = "ID"
                ListBoxCodes.SelectedIndex = -1
                TextBoxSearch.Focus()
            Else
                MsgBox("No available call types to dispatch for this type of destination!", MsgBoxStyle.Critical)
                Me.Close()
            End If

        End If

    End Sub

    Private Sub TextBoxSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearch.KeyDown
        ' These keys only change the match column and clear the text; this handler does not
        ' re-sort the list.
        If e.KeyCode = Keys.F1 Then
            TextBoxSearch.Tag = 0
            TextBoxSearch.Text = ""
            TextBoxSearch.Focus()
        End If
        If e.KeyCode = Keys.F2 Then
            TextBoxSearch.Tag = 1
            TextBoxSearch.Text = ""
            TextBoxSearch.Focus()
        End If
        ' Walks the list in display order and selects the first row whose Code or Description
        ' (chosen by Tag) starts with the typed text, ignoring case. For example, with Tag 0 and
        ' text "ab", a row with Code "ABC1" matches and focus moves to the list. Empty text
        ' matches the first row, and no match leaves the selection as it was.
        If e.KeyCode = Keys.Enter Then

            For Each DV As DataRowView In ListBoxCodes.Items

                Select Case TextBoxSearch.Tag

                    Case 0
                        If DV("Code").ToString.ToUpper.StartsWith(TextBoxSearch.Text.ToUpper) Then
                            ListBoxCodes.SelectedValue = DV("ID")
                            ' Selection is set by ID, so -1 here means the ID was not found among
                            ' the list values, and the beep signals that.
                            If ListBoxCodes.SelectedIndex = -1 Then
                                Beep()
                            Else
                                ListBoxCodes.Focus()
                            End If
                            Return
                        End If
                    Case 1
                        If DV("Description").ToString.ToUpper.StartsWith(TextBoxSearch.Text.ToUpper) Then
                            ListBoxCodes.SelectedValue = DV("ID")
                            If ListBoxCodes.SelectedIndex = -1 Then
                                Beep()
                            Else
                                ListBoxCodes.Focus()
                            End If
                            Return
                        End If
                End Select

            Next

        End If
    End Sub

    ''' <summary>
    ''' Enter and Escape reuse the button handlers, so the keyboard and the mouse follow the same
    ''' path.
    ''' </summary>
    Private Sub ListBoxCodes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBoxCodes.KeyDown


        Select Case e.KeyCode

            Case Keys.Enter
                ButtonSelect.PerformClick()
            Case Keys.Escape
                ButtonCancel.PerformClick()
                If e.KeyCode = Keys.F1 Then


                    TextBoxSearch.Tag = 0
                    TextBoxSearch.Text = ""
                    TextBoxSearch.Focus()

                End If
                If e.KeyCode = Keys.F2 Then


                    TextBoxSearch.Tag = 1
                    TextBoxSearch.Text = ""
                    TextBoxSearch.Focus()

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Copies the cache again, so codes updated since the last time the form was shown are picked
    ''' up.
    ''' </summary>
    Private Sub frmCodePickerForMapped_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'If needed add, "LET OFFICER DECIDE" button that emulates action of Enter bypass button
        If My.Application.INI.Item("DispatchAllowNoCaseTypes", "False") Then
            ButtonLetOfficerDecide.Visible = True
        End If
        'Whenever this form is loaded up we need to grab current Cache of dispatch codes in case they updated.
        _myCache = frmStatusMap.cachedMapCodes.Copy
        _myCache.DefaultView.Sort = "Code"


        If _myCache.Rows.Count > 0 Then

            ListBoxCodes.DataSource = _myCache
            ListBoxCodes.DisplayMember = "JoinedDescription"
            ListBoxCodes.ValueMember = "ID"
            ListBoxCodes.SelectedIndex = -1
            TextBoxSearch.Focus()
        Else
            MsgBox("No available call types to dispatch for this type of destination!", MsgBoxStyle.Critical)
            Me.Close()
        End If
    End Sub

    Private Sub ButtonSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelect.Click
        ' Nothing is committed without a selection.
        If ListBoxCodes.SelectedIndex = -1 Then Return

        Dim itemDV As DataRowView = ListBoxCodes.SelectedItem
        Dim dispCode As String = ""
        ' Kept only when no row item is available; otherwise it is replaced by the row's
        ' AutoGenerateCode.
        Dim _ref As String = "00000000-0000-0000-0000-000000000000"

        If Not itemDV Is Nothing Then
            dispCode = itemDV.Item("Description")
            _ref = itemDV.Item("AutoGenerateCode").ToString

        End If

        ' Requires the owner passed to ShowDialog to be a frmNewCall, since the assignment casts
        ' it.
        Dim callFormClass As frmNewCall = Owner

        callFormClass.LabelCallCode.Text = dispCode
        ' Tag and returnGuid both receive the row ID, so both the call form and the ShowDialog
        ' caller see the choice.
        callFormClass.LabelCallCode.Tag = ListBoxCodes.SelectedValue
        callFormClass.LabelCallCode.AccessibleDescription = _ref ' added to insert RefNumber into call form for codes like "000001 MEDICALOUTSIDE"
        returnGuid = ListBoxCodes.SelectedValue


        ' SelectedValue comes from the ID column and must parse as a GUID before it is passed to
        ' refreshinfo.
        Dim callTypeGuid As New Guid(ListBoxCodes.SelectedValue.ToString)
        callFormClass.refreshinfo(callTypeGuid, Nothing)

        callFormClass.RectangleShapeDwelling.Visible = False
        callFormClass.RectangleShapePoint.Visible = True

        ' The caller list is cleared and refilled from each row's Description. If cachedCallers is
        ' Nothing, it stays empty.
        callFormClass.TextCaller.Items.Clear()
        If Not frmStatusMap.cachedCallers Is Nothing Then
            For Each oRow As DataRow In frmStatusMap.cachedCallers.Rows
                callFormClass.TextCaller.Items.Add(oRow.Item("Description"))

            Next
        End If

        callFormClass = Nothing
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Nothing tells the ShowDialog caller that no code was chosen.
        returnGuid = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps ButtonSelect enabled only while a row is selected.
    ''' </summary>
    Private Sub ListBoxCodes_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxCodes.SelectedValueChanged
        If ListBoxCodes.SelectedItem Is Nothing Then
            ButtonSelect.Enabled = False
        Else
            ButtonSelect.Enabled = True
        End If
    End Sub
    Private Sub ListBoxCodes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxCodes.DoubleClick
        ' Commits only when exactly one row is selected.
        If ListBoxCodes.SelectedItems.Count = 1 Then ButtonSelect.PerformClick()
    End Sub

    Private Sub ButtonLetOfficerDecide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonLetOfficerDecide.Click
        Dim ownerForm As Form
        ' When opened over frmDwellingSearch, the call form is that form's owner, so the code
        ' steps up one more level to reach the frmNewCall.
        If Me.Owner.Name = "frmDwellingSearch" Then
            ownerForm = Me.Owner.Owner
        Else
            ownerForm = Me.Owner()
        End If

        Dim callFormClass As frmNewCall = ownerForm


        callFormClass.LabelCallCode.Text = "TO BE DETERMINED"
        ' Writes a fixed GUID to Tag, returnGuid and refreshinfo instead of a row ID, and a fixed
        ' reference string, so the call form is filled the same way as after a normal pick.
        callFormClass.LabelCallCode.Tag = Guid.Parse("88888888-8888-8888-8888-888888888888")
        callFormClass.LabelCallCode.AccessibleDescription = "00000000-0000-0000-0000-000000000000"
        returnGuid = Guid.Parse("88888888-8888-8888-8888-888888888888")

        Dim callTypeGuid As New Guid("88888888-8888-8888-8888-888888888888")
        callFormClass.refreshinfo(callTypeGuid, Nothing)

        ' 3.0.0.4 used to show code of dwelling/area/vehicle/etc..
        callFormClass.RectangleShapeDwelling.Visible = False
        callFormClass.RectangleShapePoint.Visible = True
        ' Refills the caller list the same way as ButtonSelect_Click.
        callFormClass.TextCaller.Items.Clear()
        If Not frmStatusMap.cachedCallers Is Nothing Then
            For Each oRow As DataRow In frmStatusMap.cachedCallers.Rows
                callFormClass.TextCaller.Items.Add(oRow.Item("Description"))

            Next
        End If

        callFormClass = Nothing

        Me.Close()
    End Sub

End Class
