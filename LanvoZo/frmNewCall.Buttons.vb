' Handles the buttons, radio buttons and list events of a dispatch call form, and defines the
' Officer pairs that the form keeps in arrayAssignedOfficers. RadioButton1 shows the available
' list as devices and RadioButton2 shows it as users. Either way the list is rebuilt by copying
' the full table (snapshotDevicesTemp or snapshotUsersTemp) and then deleting rows whose id
' matches an assigned Officer, so assigned and available lists never overlap. DestinationLabel.Tag
' holds a dwelling ID when GMapControl1 is hidden and a map point when it is visible, and the
' proximity, code and nearest-unit actions branch on that. The close and delete actions send
' parameterized SQL through Lanvodex.GetRemoteCommandResult and, on a result of 1, refresh any
' open frmRecentCalls and close this form.
Imports Microsoft.VisualBasic.PowerPacks
Partial Public Class frmNewCall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the selected assigned officer back to the available list. Any exception ends the
    ''' handler silently, leaving whatever state was reached.
    ''' </summary>
    Private Sub ButtonRemoveAssignment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveAssignment.Click
        Try

            ' Both branches do the same work; they differ only in table and id column: devices
            ' match on UserID, users on ID.
            If RadioButton1.Checked Then

                ' The officer is matched by comparing MyInt's text with the Tag of the Label7
                ' control in the assigned repeater's current item.
                For Each ofc As Officer In arrayAssignedOfficers
                    If ofc.MyInt.ToString = DataRepeaterAssignedOfficers.CurrentItem.Controls(Label7.Name).Tag.ToString Then
                        ' Exit For right after Remove is required, because continuing a For Each
                        ' over a list that was just changed throws.
                        arrayAssignedOfficers.Remove(ofc)
                        Exit For
                    End If
                Next

                ' Rebuilding from the full copy brings the removed officer back. For example, with
                ' A and B assigned and A removed, the copy holds both, and only B's rows are
                ' dropped below.
                snapshotDevices = snapshotDevicesTemp.Copy
                DataRepeaterAvailableOfficers.DataSource = snapshotDevices

                ' Rows are collected first and removed afterwards, because deleting from Rows
                ' while enumerating it would throw.
                Dim rowsToRemove As New ArrayList
                For Each c As Officer In arrayAssignedOfficers
                    For Each r As DataRow In snapshotDevices.Rows
                        If r.Item("UserID").ToString = c.MyInt.ToString Then
                            rowsToRemove.Add(r)
                        End If
                    Next
                Next

                For Each x As DataRow In rowsToRemove
                    snapshotDevices.Rows.Remove(x)
                Next

                'remove units already assigned and keep users  syncronized

                Me.Focus()
            Else
                ' User mode: same removal as above, matched on the assigned item's Label7 Tag.
                For Each ofc As Officer In arrayAssignedOfficers
                    If ofc.MyInt.ToString = DataRepeaterAssignedOfficers.CurrentItem.Controls(Label7.Name).Tag.ToString Then
                        arrayAssignedOfficers.Remove(ofc)
                        Exit For
                    End If
                Next


                snapshotUsers = snapshotUsersTemp.Copy
                DataRepeaterAvailableOfficers.DataSource = snapshotUsers

                Dim rowsToRemove As New ArrayList
                For Each c As Officer In arrayAssignedOfficers
                    For Each r As DataRow In snapshotUsers.Rows
                        If r.Item("ID").ToString = c.MyInt.ToString Then
                            rowsToRemove.Add(r)
                        End If
                    Next
                Next

                For Each x As DataRow In rowsToRemove
                    snapshotUsers.Rows.Remove(x)
                Next
            End If


            ' Runs after either branch so the bound controls pick up the rebuilt table; KeyPreview
            ' is restored so form-level key handling keeps working.
            cMan.Refresh()
            Me.Focus()
            Me.KeyPreview = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Assigns every available entry by repeatedly selecting the first row and passing its
    ''' LabelRowNumber control to AvailableOfficerLabel_Click.
    ''' </summary>
    Private Sub ButtonAllAvailable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllAvailable.Click
        Try

            ' The upper bound is evaluated once, so the loop runs as many times as there were
            ' controls at the start, even as the list shrinks.
            For i As Integer = 0 To DataRepeaterAvailableOfficers.Controls.Count - 1
                ' Guards against an empty repeater on later passes, where indexing Controls(0)
                ' would throw.
                If Not DataRepeaterAvailableOfficers.Controls.Count < 1 Then
                    DataRepeaterAvailableOfficers.CurrentItemIndex = 0
                    AvailableOfficerLabel_Click(DataRepeaterAvailableOfficers.Controls(0).Controls("LabelRowNumber"), Nothing)
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Try
            ' Both branches close the form, so EditMode does not change the outcome.
            Select Case EditMode
                Case False
                    Me.Close()
                Case True
                    Me.Close()
            End Select


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the dwelling search modally. It stays on top unless the debugMode setting converts to
    ''' True.
    ''' </summary>
    Private Sub ButtonNewSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If My.Application.INI("debugMode", "False") Then
            End If
            Dim myFrmDwell As New frmDwellingSearch
            myFrmDwell.TopMost = True
            ' The INI value is a string, implicitly converted to Boolean, so "True" or "False"
            ' decide the branch.
            If My.Application.INI("debugMode", "False") Then
                myFrmDwell.TopMost = False
            End If
            myFrmDwell.ShowDialog(Me)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Switches the available list to users. Only this handler binds LabelOfficerName's Tag to 0
    ''' and leaves LabelRowNumber unbound and hidden.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Try
            If RadioButton2.Checked Then
                PictureBoxJeep.Visible = False
                LabelRowNumber.Visible = False
                'swap radio button unit with units
                If snapshotUsers Is Nothing Then
                    ' With no user table loaded, an empty table is bound so the repeater shows
                    ' nothing.
                    DataRepeaterAvailableOfficers.DataSource = New DataTable
                Else

                    ' Same rebuild as in unit mode: make a fresh copy of the full user list, bind
                    ' to it, then drop every user who is already assigned.
                    snapshotUsers = snapshotUsersTemp.Copy
                    LabelOfficerName.DataBindings.Clear()
                    LabelOfficerName.DataBindings.Add("Text", snapshotUsers, "Username")
                    LabelOfficerName.Tag = 0
                    DataRepeaterAvailableOfficers.ItemTemplate.DataBindings.Clear()


                    ' The item template's Tag carries the user ID, which Button8 later parses as a
                    ' Guid.
                    DataRepeaterAvailableOfficers.ItemTemplate.DataBindings.Add("Tag", snapshotUsers, "ID")
                    LabelOfficerInitials.DataBindings.Clear()
                    LabelOfficerInitials.DataBindings.Add("Text", snapshotUsers, "Initials")

                    LabelRowNumber.DataBindings.Clear()

                    ' The data source is set after all bindings so the repeater and labels share
                    ' the same snapshotUsers copy that is then trimmed.
                    DataRepeaterAvailableOfficers.DataSource = snapshotUsers

                    ' Same two-step removal as elsewhere: gather matching rows, then remove them,
                    ' since Rows cannot change during enumeration.
                    Dim rowsToRemove As New ArrayList
                    For Each c As Officer In arrayAssignedOfficers
                        For Each r As DataRow In snapshotUsers.Rows
                            If r.Item("ID").ToString = c.MyInt.ToString Then
                                rowsToRemove.Add(r)
                            End If
                        Next
                    Next

                    For Each x As DataRow In rowsToRemove
                        snapshotUsers.Rows.Remove(x)
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Switches the available list to devices. ButtonAllAvailable follows this radio button, so it
    ''' is disabled whenever user mode is chosen.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Try
            ButtonAllAvailable.Enabled = RadioButton1.Checked
            If RadioButton1.Checked Then
                PictureBoxJeep.Visible = True
                LabelRowNumber.Visible = True
                'swap radio button unit with units
                If snapshotDevices Is Nothing Then
                    Me.DataRepeaterAvailableOfficers.DataSource = New DataTable
                Else

                    ' Rebuild from the full device list, then remove the units of officers already
                    ' assigned. The labels and the template are bound to this same copy.
                    snapshotDevices = snapshotDevicesTemp.Copy
                    LabelOfficerName.DataBindings.Clear()
                    LabelOfficerName.DataBindings.Add("Text", snapshotDevices, "DeviceDescription")
                    LabelOfficerName.DataBindings.Add("Tag", snapshotDevices, "Status")
                    DataRepeaterAvailableOfficers.ItemTemplate.DataBindings.Clear()

                    ' In device mode the template Tag is the device's UserID, so assigned officers
                    ' are matched on that column.
                    DataRepeaterAvailableOfficers.ItemTemplate.DataBindings.Add("Tag", snapshotDevices, "UserID")
                    LabelOfficerInitials.DataBindings.Clear()
                    LabelOfficerInitials.DataBindings.Add("Text", snapshotDevices, "Initials")

                    LabelRowNumber.DataBindings.Clear()
                    ' Only device mode binds and shows the row number label; user mode clears it.
                    LabelRowNumber.DataBindings.Add("Text", snapshotDevices, "RowNumber")

                    Me.DataRepeaterAvailableOfficers.DataSource = snapshotDevices

                    ' Every device row whose UserID equals an assigned officer's MyInt text is
                    ' removed, including several rows for one user.
                    Dim rowsToRemove As New ArrayList
                    For Each c As Officer In arrayAssignedOfficers
                        For Each r As DataRow In snapshotDevices.Rows
                            If r.Item("UserID").ToString = c.MyInt.ToString Then
                                rowsToRemove.Add(r)
                            End If
                        Next
                    Next

                    For Each x As DataRow In rowsToRemove
                        snapshotDevices.Rows.Remove(x)
                    Next


                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Owner-draws the profile list: the first item on yellow, any item starting with "Security
    ''' Code:" on red with white text, and the rest on white.
    ''' </summary>
    Private Sub ListBoxProfile_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBoxProfile.DrawItem
        Try
            e.DrawBackground()
            Dim g As Graphics = e.Graphics
            Dim lsender As ListBox = CType(sender, ListBox)

            ' An index of -1 arrives when the list has no item to draw, so nothing is painted.
            If e.Index = -1 Then
                Exit Sub
            Else
                If e.Index = 0 Then
                    g.FillRectangle(Brushes.Yellow, e.Bounds)
                    g.DrawString(lsender.Items(e.Index).ToString(), e.Font, Brushes.Black, New PointF(e.Bounds.X, e.Bounds.Y))
                ElseIf lsender.Items(e.Index).ToString.StartsWith("Security Code:") Then
                    g.FillRectangle(Brushes.Red, e.Bounds)
                    g.DrawString(lsender.Items(e.Index).ToString(), e.Font, Brushes.White, New PointF(e.Bounds.X, e.Bounds.Y))
                Else
                    g.FillRectangle(Brushes.White, e.Bounds)
                    g.DrawString(lsender.Items(e.Index).ToString(), e.Font, Brushes.Black, New PointF(e.Bounds.X, e.Bounds.Y))
                End If
            End If


            'Horizontal Scroller
            Dim lenLastItem As Integer = CInt(g.MeasureString(ListBoxProfile.Items.Item(ListBoxProfile.Items.Count - 1).ToString(), ListBoxProfile.Font).Width)
            ListBoxProfile.HorizontalExtent = lenLastItem

            e.DrawFocusRectangle()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies a double-clicked occupant line into TextCaller. Only items strictly between the
    ''' "Occupants:" and "Contact Info:" headers count.
    ''' </summary>
    Private Sub ListBoxProfile_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBoxProfile.MouseDoubleClick
        Try

            '-find index of "Occupants" 
            '-find index of "Contact Info"
            Dim IndexStart As Integer = 0
            Dim IndexEnd As Integer = 0
            For i As Integer = 0 To ListBoxProfile.Items.Count - 1
                ' If a header appears more than once, the last occurrence wins because the loop
                ' keeps overwriting the index.
                If ListBoxProfile.Items(i) = "Occupants:" Then
                    IndexStart = i

                End If
                If ListBoxProfile.Items(i) = "Contact Info:" Then
                    IndexEnd = i
                End If
            Next

            ' Integers convert to Boolean here, so a header found at index 0 counts the same as
            ' not found.
            If IndexStart Then
                If IndexEnd Then
                    If ListBoxProfile.SelectedIndex > IndexStart And ListBoxProfile.SelectedIndex < IndexEnd Then
                        If ListBoxProfile.GetItemText(ListBoxProfile.SelectedItem) <> "" Then
                            ' Only the text before the first "/" is kept and trimmed; for example
                            ' "Tenant / 2nd floor" gives "Tenant".
                            TextCaller.Text = Trim(ListBoxProfile.GetItemText(ListBoxProfile.SelectedItem).Split(New Char() {"/"})(0))
                        End If
                    End If
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the proximity dialog around the destination. How the point is obtained depends on
    ''' whether the map is showing.
    ''' </summary>
    Private Sub ButtonProximity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProximity.Click
        Try
            If DestinationLabel.Tag IsNot Nothing Then
                If GMapControl1.Visible = False Then

                    'Whether this Location is Mapped or Tabulated?
                    Dim rowResult As DataRow

                    ' With the map hidden, the Tag is a dwelling ID, looked up in the cached
                    ' dwellings to build a point from Latitude and Longitude. If no row matches,
                    ' nothing is shown.
                    For Each rowResult In frmStatusMap.cachedDwellings.Rows()
                        If rowResult.Item("ID").ToString = DestinationLabel.Tag.ToString Then
                            Dim thisPoint As New GMap.NET.PointLatLng(CDbl(rowResult.Item("Latitude")), CDbl(rowResult.Item("Longitude")))
                            ' A point equal to the structure's default value is treated as having
                            ' no geocoding.
                            If thisPoint <> Nothing Then
                                frmProximity.ShowDialog(Me, 0, thisPoint)
                            Else
                                MsgBox("Destination Unit does not have Geocoding Data")
                            End If
                            Exit For
                        End If
                    Next

                Else
                    'Mapped
                    Dim thisPoint As GMap.NET.PointLatLng = CType(DestinationLabel.Tag, GMap.NET.PointLatLng)
                    If thisPoint <> Nothing Then
                        frmProximity.ShowDialog(Me, 0, thisPoint)
                    Else
                        MsgBox("No destination selected!")

                    End If
                End If

            Else
                MsgBox("You must select a destination first!")
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Opens a classification picker for the destination. It is reachable from both the button and
    ''' a double-click on LabelCallCode, and is blocked once the call is in edit mode.
    ''' </summary>
    Private Sub ButtonSetCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCallCode.DoubleClick, ButtonSetCode.Click
        Try
            'Ensure this is an Add Form, not EditForm
            If EditMode Then
                MsgBox("You cannot change call's type once it has been dispatched")
                Exit Sub
            Else
                If GMapControl1.Visible = False Then

                    'Whether this Location is Mapped or Tabulated?
                    Dim rowResult As DataRow

                    For Each rowResult In frmStatusMap.cachedDwellings.Rows()
                        If DestinationLabel.Tag Is Nothing Then
                            MsgBox("You must select a destination first!")
                            Exit Sub
                        Else
                            ' The row's ID text is compared with the Tag, which in this branch
                            ' holds the dwelling ID.
                            If rowResult.Item("ID").ToString = DestinationLabel.Tag Then
                                'we have the row
                                Dim MyClassificationPicker As New frmCodePicker
                                ' The picker receives the dwelling's ClassificationID through its
                                ' AccessibleDescription property.
                                MyClassificationPicker.AccessibleDescription = rowResult.Item("ClassificationID").ToString
                                MyClassificationPicker.ShowDialog(Me)
                                Exit For
                            End If
                        End If

                    Next

                Else
                    'Mapped
                    If DestinationLabel.Tag Is Nothing Then
                        MsgBox("You must select a destination first!")
                        Exit Sub
                    Else

                        ' Mapped destinations have no dwelling row, so a separate picker is shown
                        ' with no classification passed in.
                        Dim MyClassificationPicker As New frmCodePickerForMapped

                        MyClassificationPicker.ShowDialog(Me)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub DestinationLabel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DestinationLabel.DoubleClick
        Try
            Dim dwellingSearch As New frmDwellingSearch
            ' Opens the dwelling search modally with the overload taking a flag and a mode number.
            dwellingSearch.ShowDialog(Me, True, 1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Picks the available entry with the smallest distance and assigns it through
    ''' AvailableOfficerLabel_Click. It requires an empty assigned list and a destination.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Try
            If arrayAssignedOfficers.Count <> 0 Then
                MsgBox("Assigned officers must not already be set in order to use this function!")
                Exit Sub
            End If

            If DestinationLabel.Tag IsNot Nothing Then
                Dim ListOfDistances As New ArrayList

                For i As Integer = 0 To DataRepeaterAvailableOfficers.Controls.Count - 1
                    If DataRepeaterAvailableOfficers.Controls.Count > 0 Then
                        ' Each item's Tag is parsed as a Guid, and its distance is measured to the
                        ' DispatchLatitude and DispatchLongitude settings, so a Tag or setting
                        ' that cannot be parsed ends the handler silently.
                        ListOfDistances.Add(GetDistanceRaw(New Guid(DataRepeaterAvailableOfficers.Controls.Item(i).Tag.ToString), New GMap.NET.PointLatLng(CDbl(My.Application.INI("DispatchLatitude", "")), CDbl(My.Application.INI("DispatchLongitude", "")))))
                    End If
                Next
                'Now iterate through list of distance, find lowest
                Dim lowestDistance As Double = CDbl(ListOfDistances.Item(0))
                For i As Integer = 1 To ListOfDistances.Count - 1
                    If lowestDistance > ListOfDistances.Item(i) Then
                        lowestDistance = CDbl(ListOfDistances.Item(i))
                    End If
                Next
                ' IndexOf returns the first match, so on ties the earlier item wins; for example
                ' distances 4.2, 1.5 and 1.5 give index 1.
                Dim indexWithLowest As Integer = ListOfDistances.IndexOf(lowestDistance)

                DataRepeaterAvailableOfficers.CurrentItemIndex = indexWithLowest
                ' The repeater index and the control index are taken as the same position in the
                ' distance list.
                AvailableOfficerLabel_Click(DataRepeaterAvailableOfficers.Controls(indexWithLowest).Controls("LabelRowNumber"), Nothing)


            Else
                MsgBox("Destination must be selected in order to use this function!")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, marks the call closed with comments, closing user and server time.
    ''' Errors are shown in a message box.
    ''' </summary>
    Private Sub ButtonCloseCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloseCase.Click
        Try

            If MsgBox("Are you sure you want to mark this case as CLOSED?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                'close mode
                'update query
                Dim reportCloseSQL As String = "UPDATE [PulseDB].dbo.Sites_Dispatch_Calls SET ClosingComments=@ClosingComments, ClosingUserID=@ClosingUserID, ClosingTime=@ClosingTime, CallClosed = 1 WHERE (ID = @ID) AND (SiteID = @SiteID)"
                Dim sqlCMD As New SqlClient.SqlCommand(reportCloseSQL)
                ' SiteID comes from setting "S" and ID from CallID, so only this call at this site
                ' is updated.
                sqlCMD.Parameters.AddWithValue("@SiteID", SharedFunctions.ReadSetting("S"))
                sqlCMD.Parameters.AddWithValue("@ID", CallID)
                sqlCMD.Parameters.AddWithValue("@ClosingTime", My.Application.ServerClock)
                ' Guid.Parse throws if LastDispatcherID is missing or malformed. The catch then
                ' ends the close and shows the error.
                sqlCMD.Parameters.AddWithValue("@ClosingUserID", Guid.Parse(My.Application.INI("LastDispatcherID", "")))

                ' TopMost is dropped while the input box is open so the box is not hidden behind
                ' the form.
                Me.TopMost = False
                Dim closingCommentText As String = InputBox("Closing Comments:", , "N/A")
                Me.TopMost = True
                ' InputBox returns an empty string on Cancel, so cancelling or clearing the text
                ' aborts without sending the update.
                If closingCommentText <> "" Then
                    sqlCMD.Parameters.AddWithValue("@ClosingComments", closingCommentText)
                Else
                    Exit Sub
                End If


                ' Only a result of 1 refreshes the recent calls list and closes the form; any
                ' other value leaves the form open with no message.
                Dim retVal As Integer = Lanvodex.GetRemoteCommandResult(sqlCMD)
                If retVal = 1 Then
                    Dim rcf As frmRecentCalls = CType(Application.OpenForms("frmRecentCalls"), frmRecentCalls)
                    If rcf IsNot Nothing Then
                        rcf.ButtonRefresh.PerformClick()
                    End If
                    MsgBox("This case has been marked as CLOSED")
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the call after a rights check and confirmation, using the same site and ID scoping
    ''' as closing.
    ''' </summary>
    Private Sub ButtonDeleteCase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteCase.Click
        Try
            ' A missing or malformed LastDispatcherID makes Guid.Parse throw, and the message box
            ' shows the error instead of the rights check.
            If Not Lanvodex.CheckUserRight(Guid.Parse(My.Application.INI("LastDispatcherID", "")), "ApproveReports") Then
                MsgBox("Access Denied. You must have approve/delete rights.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            If MsgBox("Are you sure you want To DELETE this Case?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                'delete query
                Dim reportDeleteSQL As String = "DELETE FROM [PulseDB].dbo.Sites_Dispatch_Calls WHERE (ID = @ID) And (SiteID = @SiteID)"
                Dim sqlCMD As New SqlClient.SqlCommand(reportDeleteSQL)
                sqlCMD.Parameters.AddWithValue("@SiteID", SharedFunctions.ReadSetting("S"))
                sqlCMD.Parameters.AddWithValue("@ID", CallID)

                Dim retVal As Integer = Lanvodex.GetRemoteCommandResult(sqlCMD)

                ' As with closing, a result other than 1 leaves the form open and silent.
                If retVal = 1 Then
                    Dim rcf As frmRecentCalls = CType(Application.OpenForms("frmRecentCalls"), frmRecentCalls)
                    If rcf IsNot Nothing Then
                        rcf.ButtonRefresh.PerformClick()
                    End If
                    MsgBox("This case has been deleted")
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a modal web page with the account history for the destination.
    ''' </summary>
    Private Sub ButtonAccountHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAccountHistory.Click
        Try
            Dim myWebPopup As New frmWebDetail
            myWebPopup.Text = "OfficerPulse - Account History"

            Dim tempLastDispatcherID As String
            ' When no dispatcher is stored, a default Guid is sent so the uid parameter still has
            ' Guid form.
            If My.Application.INI("LastDispatcherID", "") = "" Then
                tempLastDispatcherID = New Guid().ToString
            Else
                tempLastDispatcherID = My.Application.INI("LastDispatcherID", "")
            End If

            ' The base address comes from setting "U" with "gTour" replaced by "gTour2".
            Dim tempURL As String = SharedFunctions.ReadSetting("U").ToString.Replace("gTour", "gTour2")

            ' The query carries site, dispatcher and destination Tag. A null Tag throws here, so
            ' no popup appears.
            myWebPopup.WebBrowser1.Navigate(String.Format("{0}web/UnitSecurityHistory.aspx?sid={1}&uid={2}&mid={3}&desktop=1", tempURL, SharedFunctions.ReadSetting("S").ToString, tempLastDispatcherID, DestinationLabel.Tag.ToString))
            myWebPopup.MenuStrip1.Visible = False
            myWebPopup.CheckBox1.Visible = False
            myWebPopup.ShowDialog()
            ' The popup is disposed explicitly because ShowDialog does not dispose the form when
            ' it closes.
            myWebPopup.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Try
            ' Persists the always-on-top choice to the INI file and applies it at once.
            My.Application.INI("NewCallAlwaysOnTop", "True") = CheckBox1.Checked
            My.Application.INI.Save()
            Me.TopMost = CheckBox1.Checked
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Applies the saved on-top choice when the form first appears, after load has set CheckBox1.
    ''' </summary>
    Private Sub frmNewCall_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.TopMost = CheckBox1.Checked
    End Sub
End Class

''' <summary>
''' Pairs an id Guid with a display name. MyInt holds the Guid given to the constructor, and MyString
''' holds the display name.
''' </summary>
Public Class Officer
    ''' <summary>
    ''' The form matches officers by MyInt's text against row ID, row UserID and item Tags, so the
    ''' Guid's string form must equal the text those values produce.
    ''' </summary>
    Public Sub New(ByVal id As Guid, ByVal displayName As String)
        MyInt = id
        MyString = displayName
    End Sub

    Private _id As Guid
    Public Property MyInt As Guid
        Get
            Return _id
        End Get
        Set(ByVal value As Guid)
            _id = value
        End Set
    End Property

    Private _myString As String
    Public Property MyString As String
        Get
            Return _myString
        End Get
        Set(ByVal value As String)
            _myString = value
        End Set
    End Property

End Class
