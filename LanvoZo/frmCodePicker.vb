''' <summary>
''' Lets the user pick a call type from a copy of frmStatusMap.cachedCodes and writes the choice
''' back into the owning frmNewCall. Load binds the list sorted by Code; F1 and F2 switch the search
''' mode kept in TextBoxSearch.Tag (0 for code, 1 for description) and re-sort the list, and Enter
''' in the search box jumps to a matching row. The Select button, Enter in the list and a
''' double-click all go through ButtonSelect_Click, while ButtonLetOfficerDecide stores a fixed
''' placeholder GUID instead. Whichever handler closes the form sets returnGuid, which the
''' ShowDialog overload returns once the modal dialog ends.
''' </summary>
Public Class frmCodePicker
    Public ChangeMode As Boolean
    ''' <summary>
    ''' Untyped field holding the list's SelectedValue, the placeholder GUID or Nothing, depending
    ''' on which button closed the form.
    ''' </summary>
    Public returnGuid
    ''' <summary>
    ''' A private copy of the shared table, so re-sorting its DefaultView here does not reorder the
    ''' table frmStatusMap holds.
    ''' </summary>
    Public _myCache As DataTable

    ''' <summary>
    ''' MyBase.ShowDialog blocks until the form closes, so returnGuid is read only after a
    ''' selection, a cancel or a close; if none of those handlers set it, the value from any earlier
    ''' use of this instance is returned.
    ''' </summary>
    Public Overloads Function ShowDialog(owner As Form, _ChangeMode As Boolean)
        ChangeMode = _ChangeMode
        TextBoxSearch.Focus()
        ' The INI value comes back as text and is converted to Boolean by the If; the same check
        ' runs again in Load.
        If My.Application.INI("DispatchAllowNoCaseTypes", "False") Then
            ButtonLetOfficerDecide.Visible = True
        End If
        MyBase.ShowDialog(owner)
        Return returnGuid
    End Function

    Private Sub frmCodePicker_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmCodePicker_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' F1 searches by code and F2 by description; each resets the search text and rebinds a
        ' fresh copy sorted to match, so the list order follows the search field.
        If e.KeyCode = Keys.F1 Then
            TextBoxSearch.Tag = 0
            TextBoxSearch.Text = ""
            TextBoxSearch.Focus()
            _myCache = frmStatusMap.cachedCodes.Copy
            _myCache.DefaultView.Sort = "Code"
            If _myCache.Rows.Count > 0 Then
                ListBoxCodes.DataSource = _myCache
                ListBoxCodes.DisplayMember = "JoinedDescription"
                ListBoxCodes.ValueMember = "ID"
                ListBoxCodes.SelectedIndex = -1
                TextBoxSearch.Focus()
            Else
                ' An empty code table leaves nothing to choose, so the form closes right after the
                ' message.
                MsgBox("No available call types to dispatch for this type of destination!", MsgBoxStyle.Critical)
                Me.Close()
            End If
        End If
        If e.KeyCode = Keys.F2 Then
            TextBoxSearch.Tag = 1
            TextBoxSearch.Text = ""
            TextBoxSearch.Focus()
            _myCache = frmStatusMap.cachedCodes.Copy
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
                Exit Sub
            End If
        End If

    End Sub

    Private Sub TextBoxSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearch.KeyDown
        ' These keys only reset the mode and the text here; the list itself is rebound in the
        ' form-level KeyDown handler.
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

        If e.KeyCode = Keys.Enter Then
            Try
                ' Prefix match, ignoring case, against the field chosen by Tag: with mode 0 and
                ' text "BU", a row whose Code is "BURG" matches. The loop does not stop on a
                ' match, so each match moves the selection and the last matching row in list order
                ' ends up selected.
                For Each rowView As DataRowView In ListBoxCodes.Items
                    Select Case TextBoxSearch.Tag
                        Case 0
                            If rowView("Code").ToString.ToUpper.StartsWith(TextBoxSearch.Text.ToUpper) Then
                                ListBoxCodes.SelectedValue = rowView("ID")
                                ' If setting SelectedValue did not select anything, the search
                                ' beeps and stops without trying further rows.
                                If ListBoxCodes.SelectedIndex = -1 Then
                                    Beep()
                                    Exit Sub
                                Else
                                    ListBoxCodes.Focus()
                                End If
                            End If
                        Case 1
                            If rowView("Description").ToString.ToUpper.StartsWith(TextBoxSearch.Text.ToUpper) Then
                                ListBoxCodes.SelectedValue = rowView("ID")
                                If ListBoxCodes.SelectedIndex = -1 Then
                                    Beep()
                                    Exit Sub
                                Else
                                    ListBoxCodes.Focus()
                                End If
                            End If
                    End Select
                Next
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub ListBoxCodes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBoxCodes.KeyDown
        ' Enter and Escape reuse the button handlers, so selection and cancel logic lives in one
        ' place.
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

    Private Sub frmCodePicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If My.Application.INI("DispatchAllowNoCaseTypes", "False") Then
            ButtonLetOfficerDecide.Visible = True
        End If
        ' Sorted by Code to match the default search mode, Tag 0. SelectedIndex is set to -1 after
        ' binding, so no row starts selected and the Select button starts disabled.
        _myCache = frmStatusMap.cachedCodes.Copy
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
            Exit Sub
        End If
    End Sub

    Private Sub ButtonSelect_Click(sender As Object, e As EventArgs) Handles ButtonSelect.Click

        ' Nothing happens when no row is selected.
        If Not ListBoxCodes.SelectedIndex = -1 Then
            Dim _selected As DataRowView = ListBoxCodes.SelectedItem
            Dim _Description As String = ""
            Dim _AutoGenerateCode As String = "00000000-0000-0000-0000-000000000000"

            If Not _selected Is Nothing Then
                _Description = _selected("Description")
                ' ToString turns a DBNull AutoGenerateCode into an empty string instead of
                ' throwing.
                _AutoGenerateCode = _selected("AutoGenerateCode").ToString
            End If
            Dim _owner As Form
            ' If changing the call, then the dwelling search--when used--does not unload until after we finish with the code change. This causes a conflict
            If Owner.Name = "frmDwellingSearch" Then
                _owner = Owner.Owner

            Else
                _owner = Owner
            End If
            ' The cast throws if the resolved owner is not a frmNewCall, so this dialog must be
            ' shown from that form or from a frmDwellingSearch owned by it.
            With CType(_owner, frmNewCall)
                .LabelCallCode.Text = _Description
                ' The row's ID goes into the label's Tag and the AutoGenerateCode into
                ' AccessibleDescription, where frmNewCall can read them back.
                .LabelCallCode.Tag = ListBoxCodes.SelectedValue
                .LabelCallCode.AccessibleDescription = _AutoGenerateCode
            End With
            returnGuid = ListBoxCodes.SelectedValue
            ' The ID must be GUID text, or this constructor throws before refreshinfo runs and
            ' before the form closes.
            Dim calltypeguid As New System.Guid(ListBoxCodes.SelectedValue.ToString)
            CType(_owner, frmNewCall).refreshinfo(calltypeguid, Nothing)
            CType(_owner, frmNewCall).RectangleShapeDwelling.Visible = True
            CType(_owner, frmNewCall).RectangleShapePoint.Visible = False
            Me.Close()
        Else

        End If

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        ' Nothing tells the caller of ShowDialog that no call type was picked.
        returnGuid = Nothing
        Me.Close()
    End Sub

    Private Sub ListBoxCodes_DoubleClick(sender As Object, e As EventArgs) Handles ListBoxCodes.DoubleClick
        'Select the value of the option in the listbox and make it the selection for this dropdown
        If ListBoxCodes.SelectedItems.Count = 1 Then
            ButtonSelect.PerformClick()
        End If
    End Sub

    Private Sub ListBoxCodes_SelectedValueChanged(sender As Object, e As EventArgs) Handles ListBoxCodes.SelectedValueChanged
        ' Keeps the Select button usable only while a row is selected, which the selection and
        ' double-click paths rely on.
        If Not ListBoxCodes.SelectedItem Is Nothing Then
            ButtonSelect.Enabled = True
        Else
            ButtonSelect.Enabled = False

        End If

    End Sub


    Private Sub ListBoxCodes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxCodes.SelectedIndexChanged

    End Sub

    Private Sub ButtonLetOfficerDecide_Click(sender As Object, e As EventArgs) Handles ButtonLetOfficerDecide.Click
        ' Same owner resolution as ButtonSelect_Click, so the fields land on the frmNewCall behind
        ' any dwelling search.
        Dim _owner As Form
        ' If changing the call, then the dwelling search--when used--does not unload until after we finish with the code change. This causes a conflict
        If Owner.Name = "frmDwellingSearch" Then
            _owner = Owner.Owner

        Else
            _owner = Owner
        End If
        With CType(_owner, frmNewCall)
            .LabelCallCode.Text = "TO BE DETERMINED"
            '- make sure that we not select a real call type with this guid!
            .LabelCallCode.Tag = System.Guid.Parse("88888888-8888-8888-8888-888888888888")
            .LabelCallCode.AccessibleDescription = "00000000-0000-0000-0000-000000000000"
        End With
        ' The same placeholder GUID goes into the label's Tag, returnGuid and the refreshinfo
        ' call, so all three agree.
        returnGuid = System.Guid.Parse("88888888-8888-8888-8888-888888888888")
        '- clear callers
        Dim calltypeguid As New System.Guid("88888888-8888-8888-8888-888888888888")
        CType(_owner, frmNewCall).refreshinfo(calltypeguid, Nothing)
        CType(_owner, frmNewCall).RectangleShapeDwelling.Visible = True
        CType(_owner, frmNewCall).RectangleShapePoint.Visible = False
        ' The caller list is rebuilt from the Description column of frmStatusMap.cachedCallers,
        ' and it stays empty when that table is Nothing.
        CType(_owner, frmNewCall).TextCaller.Items.Clear()
        If Not frmStatusMap.cachedCallers Is Nothing Then
            For Each dr As DataRow In frmStatusMap.cachedCallers.Rows
                CType(_owner, frmNewCall).TextCaller.Items.Add(dr("Description"))
            Next
        End If
        Me.Close()
    End Sub

End Class
