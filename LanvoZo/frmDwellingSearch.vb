''' <summary>
''' Searches the in-memory dwelling table held by frmStatusMap and copies the chosen dwelling's
''' caller, profile, warning and out-of-town details into a frmNewCall owner. A caller opens it
''' through the ShowDialog overload, which records the change-mode flag and preselects one of five
''' search modes; F1 to F5 switch modes later, and Enter either runs the search or selects a result.
''' Each search rebuilds dtResults from a schema-only copy of the cache, imports each matching ID
''' once and binds the table to the results list. Selecting reads the bound row back, fills the
''' owner, then either closes or opens frmCodePicker, depending on ChangeMode.
''' </summary>
Public Class frmDwellingSearch
    ''' <summary>
    ''' Bound to ListDwellingResults and replaced on every search, so the list always shows only the
    ''' latest search's rows.
    ''' </summary>
    Public dtResults As New DataTable
    ''' <summary>
    ''' When True, a successful select closes this form straight away; when False, it opens the code
    ''' picker first.
    ''' </summary>
    Public ChangeMode As Boolean
    Public SearchMode As Integer
    Public Overloads Sub ShowDialog(ByVal owner As Form, ByVal _ChangeMode As Boolean, ByVal _SearchMode As Integer)
        ChangeMode = _ChangeMode
        SearchMode = _SearchMode
        ' Values outside 1 to 5 leave the radio buttons as the designer set them.
        Select Case _SearchMode
            Case 1
                RadioButtonF1.Checked = True
            Case 2
                RadioButtonF2.Checked = True
            Case 3
                RadioButtonF3.Checked = True
            Case 4
                RadioButtonF4.Checked = True
            Case 5
                RadioButtonF5.Checked = True
        End Select

        ' Modal: control returns here only after a select or cancel closes the form.
        MyBase.ShowDialog(owner)
    End Sub

    Private Sub frmDwellingSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Each function key selects its mode and clears the box, so the next search starts from
        ' empty text in the new mode.
        Select Case e.KeyCode
            Case Keys.F1
                RadioButtonF1.Checked = True
                TextDwellingSearch.Text = ""
                TextDwellingSearch.Focus()
                Exit Select
            Case Keys.F2
                RadioButtonF2.Checked = True
                TextDwellingSearch.Text = ""
                TextDwellingSearch.Focus()
                Exit Select
            Case Keys.F3
                RadioButtonF3.Checked = True
                TextDwellingSearch.Text = ""
                TextDwellingSearch.Focus()
                Exit Select
            Case Keys.F4
                RadioButtonF4.Checked = True
                TextDwellingSearch.Text = ""
                TextDwellingSearch.Focus()
                Exit Select
            Case Keys.F5
                RadioButtonF5.Checked = True
                TextDwellingSearch.Text = ""
                TextDwellingSearch.Focus()
                Exit Select
            Case Keys.Escape 'escape
                ButtonCancel.PerformClick()
        End Select
    End Sub

    Private Sub frmDwellingSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If frmStatusMap.cachedDwellings IsNot Nothing Then
            ' Clone copies only the columns, so the list starts empty while the search keeps the
            ' cache's schema.
            dtResults = frmStatusMap.cachedDwellings.Clone
        Else
            MsgBox("No Units Loaded, Cannot search!")
            Me.Close()
        End If
        TextDwellingSearch.Focus()
    End Sub

    Private Sub ButtonDwellingSearch_Click(sender As Object, e As EventArgs) Handles ButtonDwellingSearch.Click
        Try
            Dim SearchText As String = TextDwellingSearch.Text
            ' An empty string or a leading "%" is refused with a beep and no search runs.
            If SearchText.StartsWith("%") Or SearchText = "" Then
                Beep()
                Exit Sub
            End If
            ' The cache itself never gets the ResultsExpression column, so a fresh clone lets each
            ' branch add that column again without a duplicate-column error.
            dtResults = frmStatusMap.cachedDwellings.Clone
            ListDwellingResults.DataSource = Nothing

            ' The key on ID lets Rows.Contains below keep only the first cached row for each ID;
            ' importing a second row with the same ID would break the key.
            dtResults.PrimaryKey = {dtResults.Columns("ID")}
            If RadioButtonF1.Checked = True Then
                ' The list binds through DefaultView, so this sort and the Occupant filter decide
                ' what is shown, not just what is imported.
                dtResults.DefaultView.Sort = "Info1, House_Number"
                dtResults.DefaultView.RowFilter = "InformationType='Occupant'"
                ' Computed column for display. For example, Info1 "Smith", Address "12 Main",
                ' LotNumber "7" and an empty UnitNumber show as "Smith (12 Main (7))".
                dtResults.Columns.Add("ResultsExpression", System.Type.GetType("System.String"), "Info1 + ' (' + Address + iif(isnull(LotNumber,'') = '','',' (' + LotNumber + ')') + ')' + iif(isnull(UnitNumber,'') = '','',' (' + UnitNumber + ')')")
                For Each Row As DataRow In frmStatusMap.cachedDwellings.Rows
                    ' Case-insensitive prefix match on Info1.
                    If Row("Info1").ToString.StartsWith(SearchText, StringComparison.OrdinalIgnoreCase) Then
                        If dtResults.Rows.Contains(Row("ID")) Then
                        Else
                            dtResults.ImportRow(Row)
                        End If

                    End If
                Next

                ListDwellingResults.DataSource = dtResults

                ListDwellingResults.DisplayMember = "ResultsExpression"
                ListDwellingResults.ValueMember = "ID"
            End If
            If RadioButtonF2.Checked = True Then
                dtResults.DefaultView.Sort = "Street, House_Number, LotNumber"
                dtResults.Columns.Add("ResultsExpression", System.Type.GetType("System.String"), "Address + iif(isnull(LotNumber,'') = '','',' (' + LotNumber + ')') + iif(isnull(UnitNumber,'') = '','',' (' + UnitNumber + ')')")
                For Each Row As DataRow In frmStatusMap.cachedDwellings.Rows
                    ' With a space, the first word must prefix House_Number and the second must
                    ' prefix Street. "12 Main St" splits into "12", "Main" and "St", so "St" is
                    ' ignored. "12 " yields an empty second word, which matches every street.
                    If SearchText.Contains(" ") Then
                        If Row("House_Number").ToString.StartsWith(SearchText.Split(" ")(0), StringComparison.OrdinalIgnoreCase) And _
                            Row("Street").ToString.StartsWith(SearchText.Split(" ")(1), StringComparison.OrdinalIgnoreCase) Then
                            If dtResults.Rows.Contains(Row("ID")) Then
                            Else
                                dtResults.ImportRow(Row)
                            End If

                        End If
                    Else
                        If Row("House_Number").ToString.StartsWith(SearchText, StringComparison.OrdinalIgnoreCase) Then
                            If dtResults.Rows.Contains(Row("ID")) Then
                            Else
                                dtResults.ImportRow(Row)
                            End If

                        End If
                    End If
                Next
                ListDwellingResults.DataSource = dtResults
                ListDwellingResults.DisplayMember = "ResultsExpression"
                ListDwellingResults.ValueMember = "ID"
            End If
            If RadioButtonF3.Checked = True Then
                dtResults.DefaultView.Sort = "Street, House_Number, LotNumber"
                dtResults.Columns.Add("ResultsExpression", System.Type.GetType("System.String"), "Address + iif(isnull(LotNumber,'') = '','',' (' + LotNumber + ')') + iif(isnull(UnitNumber,'') = '','',' (' + UnitNumber + ')')")
                For Each Row As DataRow In frmStatusMap.cachedDwellings.Rows
                    ' UnitNumber is matched as a case-insensitive prefix, while LotNumber matches
                    ' the text anywhere, case-sensitively.
                    If Row("UnitNumber").ToString.StartsWith(SearchText, StringComparison.OrdinalIgnoreCase) = True Or _
                        Row("LotNumber").ToString.Contains(SearchText) = True Then
                        If dtResults.Rows.Contains(Row("ID")) Then
                        Else
                            dtResults.ImportRow(Row)
                        End If

                    End If
                Next

                ListDwellingResults.DataSource = dtResults
                ListDwellingResults.DisplayMember = "ResultsExpression"
                ListDwellingResults.ValueMember = "ID"
            End If
            If RadioButtonF4.Checked = True Then
                dtResults.DefaultView.Sort = "Street, House_Number, LotNumber"
                dtResults.Columns.Add("ResultsExpression", System.Type.GetType("System.String"), "Address +  iif(isnull(LotNumber,'') = '','',' (' + LotNumber + ')') + iif(isnull(UnitNumber,'') = '','',' (' + UnitNumber + ')')")
                For Each Row As DataRow In frmStatusMap.cachedDwellings.Rows
                    ' Exact, case-sensitive equality, so partial code numbers find nothing.
                    If Row("CodeNumber").ToString = SearchText Then
                        If dtResults.Rows.Contains(Row("ID")) Then
                        Else
                            dtResults.ImportRow(Row)
                        End If

                    End If
                Next
                ListDwellingResults.DataSource = dtResults
                ListDwellingResults.DisplayMember = "ResultsExpression"
                ListDwellingResults.ValueMember = "ID"
            End If
            If RadioButtonF5.Checked = True Then
                dtResults.DefaultView.Sort = "Street, House_Number, LotNumber"
                dtResults.Columns.Add("ResultsExpression", System.Type.GetType("System.String"), "Address +  iif(isnull(LotNumber,'') = '','',' (' + LotNumber + ')') + iif(isnull(UnitNumber,'') = '','',' (' + UnitNumber + ')')")
                For Each Row As DataRow In frmStatusMap.cachedDwellings.Rows
                    ' Case-sensitive substring match.
                    If Row("ExtraSearchField").ToString.Contains(SearchText) Then
                        If dtResults.Rows.Contains(Row("ID")) Then
                        Else
                            dtResults.ImportRow(Row)
                        End If

                    End If
                Next
                ListDwellingResults.DataSource = dtResults
                ListDwellingResults.DisplayMember = "ResultsExpression"
                ListDwellingResults.ValueMember = "ID"
            End If

            If dtResults.Rows.Count = 0 Then
                ' Fills the first three columns in order with a placeholder row. ButtonSelect and
                ' ButtonAccountHistory detect it by its "No Results Found" text and ignore it.
                dtResults.Rows.Add(-1L, SharedFunctions.ReadSetting("S"), "No Results Found")
                TextDwellingSearch.Focus()
                Beep()
            Else
                Try
                    ' Moving focus to the first result lets a second Enter go through
                    ' ListDwellingResults_KeyDown to ButtonSelect.
                    ListDwellingResults.SelectedIndex = 0
                    ListDwellingResults.Focus()
                Catch ex As Exception
                End Try

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextDwellingSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TextDwellingSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Stops the Enter keypress from reaching the text box after the search is triggered.
            e.SuppressKeyPress = True
            ButtonDwellingSearch.PerformClick()
        End If
    End Sub

    Private Sub ButtonSelect_Click(sender As Object, e As EventArgs) Handles ButtonSelect.Click
        Try
            If ListDwellingResults.Items.Count < 1 Then
                Exit Sub
            End If
            ' Leaves the owner untouched when the list holds only the placeholder row.
            If ListDwellingResults.GetItemText(ListDwellingResults.Items(0)) = "No Results Found" Then
                Exit Sub
            End If
            ' The owner must be a frmNewCall. Any other owner makes this assignment throw, and the
            ' outer Catch then shows the error and ends the select without filling anything.
            Dim NewCallOwner As frmNewCall = Owner
            ' Both owner lists are cleared before refilling, so repeated selects do not pile up
            ' entries.
            NewCallOwner.ListBoxProfile.Items.Clear()
            NewCallOwner.TextCaller.Items.Clear()

            If NewCallOwner.ListBoxProfile.Items.Count = 1 And NewCallOwner.ListBoxProfile.GetItemText(0) = "No Results" Then
                Exit Sub
            End If

            ' Scans every cached row, because one dwelling ID can have several rows (for example
            ' Occupant and OP) while dtResults kept only one of them.
            For Each row As DataRow In frmStatusMap.cachedDwellings.Rows


                Dim selectedRow As DataRowView = CType(ListDwellingResults.SelectedItem, DataRowView)
                If selectedRow Is Nothing Then Continue For


                If row("Info1") Is DBNull.Value = False Then
                    If RadioButtonF1.Checked = True Then
                        ' In the name-search mode, the caller box text takes the selected result's
                        ' Info1.
                        NewCallOwner.TextCaller.Text = selectedRow("Info1")
                    End If
                End If

                If row("Info1") Is DBNull.Value = False Then
                    ' Each Occupant row for the selected ID adds a name to the caller dropdown.
                    If row("ID") = selectedRow("ID") And row("InformationType") = "Occupant" Then
                        NewCallOwner.TextCaller.Items.Add(row("Info1"))
                    End If
                End If

                If row("ID") = selectedRow("ID") And row("InformationType") = "OP" Then
                    If row("Info1") Is DBNull.Value = True Then
                    Else
                        Dim info1Text As String
                        ' "^LB^" marks line breaks. "Gate code^LB^Dog on site" becomes two profile
                        ' items. Because the split is on "~", a literal "~" in the text also
                        ' starts a new item.
                        info1Text = row("Info1").ToString.Replace("^LB^", "~")
                        Dim info1Lines() As String = info1Text.Split("~")
                        For Each s As String In info1Lines
                            NewCallOwner.ListBoxProfile.Items.Add(s)
                        Next
                    End If


                    If row("Info2") Is DBNull.Value = True Then
                    Else
                        NewCallOwner.ListBoxProfile.Items.Add(row("Info2"))
                    End If

                    If row("Info3") Is DBNull.Value = True Then
                    Else
                        Dim info3Text As String
                        info3Text = row("Info3").ToString.Replace("^LB^", "~")
                        Dim info3Lines() As String = info3Text.Split("~")
                        For Each s As String In info3Lines
                            NewCallOwner.ListBoxProfile.Items.Add(s)
                        Next

                    End If

                    'show/hide warning box automatically based on contents
                    If row("Info4") Is DBNull.Value = True Then
                        NewCallOwner.LabelWarningHeader.Visible = False
                        NewCallOwner.TextBoxWarning.Visible = False
                    Else
                        ' The warning shows only when the trimmed Info4 has at least 4 characters.
                        ' "  ab  " trims to "ab" (length 2) and stays hidden.
                        Dim contentLength As Integer = row("Info4").ToString.Trim.Length

                        If contentLength < 4 Then
                            NewCallOwner.LabelWarningHeader.Visible = False
                            NewCallOwner.TextBoxWarning.Visible = False
                        Else
                            NewCallOwner.LabelWarningHeader.Visible = True
                            NewCallOwner.TextBoxWarning.Visible = True
                            ' Removes each pair of spaces and uppercases, so "do  not enter"
                            ' becomes "DONOT ENTER".
                            NewCallOwner.TextBoxWarning.Text = row("Info4").ToString.Trim.Replace("  ", "").ToUpper
                        End If
                    End If

                End If

            Next


            ' Cached callers follow the occupant names in the dropdown.
            If frmStatusMap.cachedCallers IsNot Nothing Then
                For Each row As DataRow In frmStatusMap.cachedCallers.Rows
                    NewCallOwner.TextCaller.Items.Add(row("Description"))
                Next
            End If
            Dim selectedDwelling As DataRowView = CType(ListDwellingResults.SelectedItem, DataRowView)
            NewCallOwner.DestinationLabel.Text = selectedDwelling("Address")
            ' SelectedValue is the ID, because ValueMember is "ID".
            NewCallOwner.DestinationLabel.Tag = ListDwellingResults.SelectedValue
            NewCallOwner.ButtonAccountHistory.Visible = True
            NewCallOwner.GMapControl1.Visible = False
            NewCallOwner.GMapControl1.SendToBack()


            ' Only 0 and 1 change the label; any other value leaves it as it was.
            Select Case selectedDwelling("OutOfTown")
                Case 0
                    NewCallOwner.LabelOOT.Visible = False
                Case 1
                    NewCallOwner.LabelOOT.Visible = True
                    NewCallOwner.LabelOOT.Text = "OUT OF TOWN" & Chr(13) & Chr(10) & selectedDwelling("OutOfTownNotes").ToString.Replace("^LB^", Chr(13) & Chr(10))
            End Select

            ' A single profile line is preselected.
            If NewCallOwner.ListBoxProfile.Items.Count = 1 Then
                NewCallOwner.ListBoxProfile.SelectedIndex = 0
            End If

            If Me.ChangeMode = True Then
                Me.Close()
            Else
                If My.Application.INI("debugMode", "False") Then
                End If
                Dim PickCodeForm As New frmCodePicker
                ' The picker receives the dwelling's classification through AccessibleDescription.
                PickCodeForm.AccessibleDescription = selectedDwelling("ClassificationID").ToString
                PickCodeForm.TopMost = True
                ' The debugMode INI setting turns off TopMost on the picker.
                If My.Application.INI("debugMode", "False") Then
                    PickCodeForm.TopMost = False
                End If
                Dim result As Object = PickCodeForm.ShowDialog(Me, ChangeMode)
                ' A non-Nothing result closes this form and returns focus to the owner; Nothing
                ' leaves the search open for another pick.
                If result IsNot Nothing Then
                    Me.Close()
                    NewCallOwner.Focus()
                Else
                End If
            End If

            NewCallOwner = Nothing
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ListDwellingResults_KeyDown(sender As Object, e As KeyEventArgs) Handles ListDwellingResults.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter in the results list selects, matching the double-click.
                ButtonSelect.PerformClick()
        End Select
    End Sub

    Private Sub ListDwellingResults_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListDwellingResults.MouseDoubleClick
        ButtonSelect.PerformClick()
    End Sub

    Private Sub ButtonAccountHistory_Click(sender As Object, e As EventArgs) Handles ButtonAccountHistory.Click
        Try
            If ListDwellingResults.Items.Count < 1 Then
                Exit Sub
            End If
            If ListDwellingResults.GetItemText(ListDwellingResults.Items(0)) = "No Results Found" Then
                Exit Sub
            End If
            Dim selectedRow As DataRowView = CType(ListDwellingResults.SelectedItem, DataRowView)
            If selectedRow Is Nothing Then Exit Sub
            Dim historyForm As New frmWebDetail
            historyForm.Text = "OfficerPulse - Account History"
            Dim dispid As String
            ' Falls back to a new Guid string when no dispatcher ID has been saved.
            If My.Application.INI("LastDispatcherID", "") = "" Then
                dispid = New Guid().ToString
            Else
                dispid = My.Application.INI("LastDispatcherID", "")
            End If

            ' The page URL is built from the "U" setting with "gTour" replaced by "gTour2". The
            ' query carries the "S" setting, the dispatcher ID and the selected dwelling's ID.
            Dim webURL As String = SharedFunctions.ReadSetting("U").ToString.Replace("gTour", "gTour2")
            historyForm.WebBrowser1.Navigate(
                String.Format("{0}web/UnitSecurityHistory.aspx?sid={1}&uid={2}&mid={3}&desktop=1", webURL,
                SharedFunctions.ReadSetting("S").ToString, dispid, selectedRow("ID").ToString))

            historyForm.MenuStrip1.Visible = False
            historyForm.CheckBox1.Visible = False
            historyForm.ShowDialog()
            ' A form shown with ShowDialog is not disposed on close, so it is released here
            ' explicitly.
            historyForm.Dispose()
        Catch ex As Exception
        End Try
    End Sub
End Class
