' Opens the call window for a new or existing call and lets the dispatcher drive it from the
' keyboard. Show copies frmStatusMap's device and user caches into snapshot tables and binds the
' officer repeaters. In edit mode it then refills the destination, code, assignees, notes and
' dispatcher from the chosen grid row before showing the form. KeyDown maps Escape, Ctrl+digit and
' F1–F12 to button clicks, searches, radio choices and a destination picker. EditMode, set by
' Show, blocks changing the destination or code. The F5 picker and the edit path for point calls
' set up GMapControl1 the same way and share the center marker field.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class frmNewCall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each key runs the same code as the matching button or action, so keyboard and mouse use
    ''' follow one path.
    ''' </summary>
    Private Sub frmNewCall_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    ButtonCancel.PerformClick()
                ' Ctrl+1 to Ctrl+9 pick an available officer by the row number shown in
                ' LabelRowNumber. Rows past 9 cannot be reached this way.
                Case Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9
                    If e.Control Then
                        If RadioButton1.Checked Then
                            ' Turns the key name into the row text, for example Keys.D4 gives
                            ' "D4", then "4", which is compared with each row's LabelRowNumber
                            ' text.
                            Dim rowNumberText As String = CStr(CInt(e.KeyCode.ToString.Replace("D", "")))
                            For Each dri As DataRepeaterItem In DataRepeaterAvailableOfficers.Controls
                                If dri.Controls("LabelRowNumber").Text = rowNumberText Then
                                    DataRepeaterAvailableOfficers.CurrentItemIndex = dri.ItemIndex
                                    ' Selects the row, then runs the same handler as a
                                    ' click on it. Only the first matching row is used.
                                    AvailableOfficerLabel_Click(dri.Controls("LabelRowNumber"), Nothing)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Case Keys.F1
                    ' F1 to F4 each pass their own number to OpenSearch, so F3 calls
                    ' OpenSearch(3).
                    OpenSearch(1)
                Case Keys.F2
                    OpenSearch(2)
                Case Keys.F3
                    OpenSearch(3)
                Case Keys.F4
                    OpenSearch(4)
                ' F5 picks a map point as the destination, for new calls only; EditMode is set by
                ' Show.
                Case Keys.F5
                    'DESTINATION
                    If EditMode Then
                        MsgBox("You cannot change call's destination once it has been dispatched")
                        Exit Sub
                    End If
                    Dim dialogCPicker As New dialogCoordinatePicker
                    ' The picker opens centred on the site centre read from the SiteCenterLat and
                    ' SiteCenterLong INI keys, and returns the chosen point.
                    Dim pickedPoint As PointLatLng = dialogCPicker.ShowDialog(Me, Nothing, New GMap.NET.PointLatLng(CDbl(My.Application.INI("SiteCenterLat", "")), CDbl(My.Application.INI("SiteCenterLong", ""))))

                    ' A latitude of 0 is read as a cancelled pick, which leaves the current
                    ' destination as it was.
                    If pickedPoint.Lat = 0 Then
                        'cancelled.
                    Else

                        'assign values
                        GMapControl1.Visible = True
                        GMapControl1.BringToFront()

                        ' Dragging is off and Zoom, MaxZoom and MinZoom all equal SiteZoomLevel,
                        ' so the map stays fixed on the picked point at one zoom level. Tiles come
                        ' from the Bing hybrid provider, cached in the startup folder.
                        GMapControl1.CanDragMap = False
                        GMapControl1.CacheLocation = Application.StartupPath & "\"
                        GMapControl1.MapProvider = GMap.NET.MapProviders.BingHybridMapProvider.Instance
                        GMapControl1.Zoom = CDbl(My.Application.INI("SiteZoomLevel", ""))
                        GMapControl1.MaxZoom = CInt(My.Application.INI("SiteZoomLevel", ""))
                        GMapControl1.MinZoom = CInt(My.Application.INI("SiteZoomLevel", ""))
                        GMapControl1.Manager.Mode = AccessMode.ServerAndCache
                        ' center is a form-level field, so a later pick or the edit path replaces
                        ' the marker rather than adding a second one.
                        center = New GMarkerCross(pickedPoint)
                        GMapControl1.Position = pickedPoint

                        Dim Overlay = New GMapOverlay("top")
                        ' Clearing the overlays first means repeated F5 picks leave one marker,
                        ' not a stack of crosses.
                        GMapControl1.Overlays.Clear()
                        GMapControl1.Overlays.Add(Overlay)
                        GMapControl1.UpdateMarkerLocalPosition(center)
                        Overlay.Markers.Add(center)

                        DestinationLabel.Text = "Mapped Location"
                        ' DestinationLabel.Tag holds a PointLatLng for mapped points but an
                        ' Integer DwellingID for dwellings, so code that reads it must check which
                        ' type it holds.
                        DestinationLabel.Tag = pickedPoint
                        ' The two shapes show which kind of destination is set: a dwelling or a
                        ' map point.
                        RectangleShapeDwelling.Visible = False
                        RectangleShapePoint.Visible = True

                    End If


                Case Keys.F6
                    ' F6 selects RadioButton1, which the Ctrl+digit officer picks require.
                    RadioButton1.Checked = True
                Case Keys.F7
                    RadioButton2.Checked = True
                Case Keys.F8
                    'Manually run
                    ButtonAllAvailable.PerformClick()
                Case Keys.F9
                    'Manually run
                    Button8.PerformClick()
                Case Keys.F10
                    'Change Code
                    If EditMode Then
                        MsgBox("You cannot change call's type once it has been dispatched")
                        Exit Sub
                    End If
                    ButtonSetCode.PerformClick()
                Case Keys.F11
                    ButtonProximity.PerformClick()
                Case Keys.F12
                    'Save
                    ButtonSave.PerformClick()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' EditMode False opens a blank new call. True requires _CallRow, whose bound item supplies
    ''' every field below. _CallID defaults to 0 when omitted.
    ''' </summary>
    Overloads Sub Show(owner As Form, _EditMode As Boolean, Optional _CallID As Integer = Nothing, Optional _CallRow As DataGridViewRow = Nothing)
        Try
            i00SpellCheck.MiscControlExtension.EnableControlExtensions(Me)
            i00SpellCheck.SpellCheckFormExtension.EnableSpellCheck(TextNotes)

            ' These form fields are read later, for example by the F5 and F10 checks in KeyDown.
            EditMode = _EditMode
            CallID = _CallID

            ' Work on copies, so removing assigned officers from the available list does not alter
            ' frmStatusMap's caches. If there is no marker cache, snapshotDevices keeps its empty table.
            If frmStatusMap.cacheMarkers IsNot Nothing Then
                snapshotDevices = frmStatusMap.cacheMarkers.Copy
                snapshotDevicesTemp = snapshotDevices.Copy
            End If

            snapshotUsers = frmStatusMap.cachedUsers.Copy
            snapshotUsersTemp = snapshotUsers.Copy

            If snapshotDevices Is Nothing Then
                DataRepeaterAvailableOfficers.DataSource = New DataTable
            Else

                ' Each binding collection is cleared before adding, because WinForms throws if two
                ' bindings target the same property. This lets Show run again on the same form.
                LabelOfficerName.DataBindings.Clear()
                LabelOfficerName.DataBindings.Add("Text", snapshotDevices, "DeviceDescription")
                LabelOfficerName.DataBindings.Add("Tag", snapshotDevices, "Status")
                DataRepeaterAvailableOfficers.ItemTemplate.DataBindings.Clear()
                DataRepeaterAvailableOfficers.ItemTemplate.DataBindings.Add("Tag", snapshotDevices, "UserID")
                LabelOfficerInitials.DataBindings.Clear()
                LabelOfficerInitials.DataBindings.Add("Text", snapshotDevices, "Initials")
                LabelRowNumber.DataBindings.Clear()
                LabelRowNumber.DataBindings.Add("Text", snapshotDevices, "RowNumber")


                DataRepeaterAvailableOfficers.DataSource = snapshotDevices

            End If

            ' cMan is the currency manager for arrayAssignedOfficers. Its Refresh call in the edit
            ' loop makes the assigned repeater re-read the list after officers are added.
            cMan = CType(DataRepeaterAssignedOfficers.BindingContext(arrayAssignedOfficers), CurrencyManager)
            DataRepeaterAssignedOfficers.DataSource = arrayAssignedOfficers

            Label7.DataBindings.Clear()
            ' Each assigned-officer row shows the Officer's MyString as text and keeps MyInt in
            ' the Tag.
            Label7.DataBindings.Add("Text", arrayAssignedOfficers, "MyString")
            Label7.DataBindings.Add("Tag", arrayAssignedOfficers, "MyInt")

            DataRepeaterAvailableOfficers.DataSource = Nothing
            DataRepeaterAvailableOfficers.DataMember = Nothing

            PanelAssignees.Enabled = True
            ' Caller, dispatcher and notes panels are enabled only for an existing call. A new
            ' call opens with them disabled and only the assignee panel usable.
            PanelCaller.Enabled = EditMode
            PanelDispatcher.Enabled = EditMode
            PanelNotes.Enabled = EditMode
            ButtonCloseCase.Visible = False
            Select Case EditMode
                Case False
                    'NEW CALL
                    LabelCTime.Text = "Call Created:  " & My.Application.ServerClock.ToShortDateString & " " & My.Application.ServerClock.ToLongTimeString
                    LabelCTime.Tag = My.Application.ServerClock
                    Me.Icon = My.Resources.plus
                    LabelDispatcher.Text = My.Application.INI("LastDispatcherName", "") & " / " & My.Application.INI("DispatchDescription", "")
                    ' For a new call the dispatcher Tag is the INI string; in edit mode it is a
                    ' Guid, so its type depends on the mode.
                    LabelDispatcher.Tag = My.Application.INI("LastDispatcherID", "")
                Case True
                    'EDIT EXISTING CALL
                    ButtonCloseCase.Visible = True
                    Me.Icon = My.Resources.pencil
                    ' The stored CreationTime is passed through
                    ' TimeFunctions.ReturnDTAsREALLocalTime before display. The same conversion
                    ' runs three times: for the date text, the time text and the Tag.
                    LabelCTime.Text = "Call Created:  " & CDate(TimeFunctions.ReturnDTAsREALLocalTime(CDate(_CallRow.DataBoundItem("CreationTime")))).ToShortDateString & " " & CDate(TimeFunctions.ReturnDTAsREALLocalTime(CDate(_CallRow.DataBoundItem("CreationTime")))).ToLongTimeString
                    LabelCTime.Tag = CDate(TimeFunctions.ReturnDTAsREALLocalTime(CDate(_CallRow.DataBoundItem("CreationTime"))))
                    Me.Text = "Edit Existing Call"

                    ' The lookups below need frmStatusMap to be open. If it is not, the resulting
                    ' exception reaches the Catch at the end, which shows the message, and the
                    ' form is not shown.
                    Dim statusMap As frmStatusMap = CType(My.Application.OpenForms("frmStatusMap"), frmStatusMap)

                    ' The call type ID decides how the destination is restored. One branch needs a
                    ' DwellingID, the other reads Latitude and Longitude. Any other type leaves
                    ' the destination untouched.
                    Select Case _CallRow.DataBoundItem("CallTypeID").ToString
                        Case "00000000-0000-0000-0000-000000000000"
                            'FIXED POSITION
                            If IsDBNull(_CallRow.DataBoundItem("DwellingID")) = False Then
                                'fixed to a Dwelling
                                DestinationLabel.Text = statusMap.lookupDwellingAddress(CInt(_CallRow.DataBoundItem("DwellingID")))
                                DestinationLabel.Tag = CInt(_CallRow.DataBoundItem("DwellingID"))
                                ' Loads the caller choices for this dwelling, and shows the
                                ' account history button only for dwelling destinations.
                                RefreshDwellingCallerChoices(CInt(_CallRow.DataBoundItem("DwellingID")))
                                ButtonAccountHistory.Visible = True
                            Else
                                MsgBox("No Dwelling Record Found")
                                Exit Sub
                            End If
                            RectangleShapeDwelling.Visible = True
                            RectangleShapePoint.Visible = False
                        Case "22222222-2222-2222-2222-222222222222"
                            'is a point
                            ButtonAccountHistory.Visible = False
                            GMapControl1.Visible = True
                            GMapControl1.BringToFront()

                            GMapControl1.CanDragMap = False
                            GMapControl1.CacheLocation = Application.StartupPath & "\"
                            GMapControl1.MapProvider = GMap.NET.MapProviders.BingHybridMapProvider.Instance
                            GMapControl1.Zoom = CDbl(My.Application.INI("SiteZoomLevel", ""))
                            GMapControl1.MaxZoom = CInt(My.Application.INI("SiteZoomLevel", ""))
                            GMapControl1.MinZoom = CInt(My.Application.INI("SiteZoomLevel", ""))
                            GMapControl1.Manager.Mode = AccessMode.ServerAndCache
                            ' The same map setup as F5, but the point comes from the row's
                            ' Latitude and Longitude columns.
                            center = New GMarkerCross(New PointLatLng(CDbl(_CallRow.DataBoundItem("Latitude")), CDbl(_CallRow.DataBoundItem("Longitude"))))
                            GMapControl1.Position = New PointLatLng(CDbl(_CallRow.DataBoundItem("Latitude")), CDbl(_CallRow.DataBoundItem("Longitude")))

                            Dim Overlay = New GMapOverlay("top")
                            GMapControl1.Overlays.Clear()
                            GMapControl1.Overlays.Add(Overlay)
                            GMapControl1.UpdateMarkerLocalPosition(center)
                            Overlay.Markers.Add(center)

                            DestinationLabel.Text = "Mapped Location"
                            DestinationLabel.Tag = New PointLatLng(CDbl(_CallRow.DataBoundItem("Latitude")), CDbl(_CallRow.DataBoundItem("Longitude")))
                            RectangleShapeDwelling.Visible = False
                            RectangleShapePoint.Visible = True
                            GMapControl1.Visible = True
                        Case Else
                    End Select

                    ' The code description is looked up first and then replaced by "TO BE
                    ' DETERMINED" when the ID matches the unknown-code value.
                    LabelCallCode.Text = statusMap.lookupCodeDescription(_CallRow.DataBoundItem("CodeID").ToString)
                    LabelCallCode.Tag = _CallRow.DataBoundItem("CodeID")
                    If LabelCallCode.Tag.ToString = "88888888-8888-8888-8888-888888888888" Then
                        'Call code is unknown
                        LabelCallCode.Text = "TO BE DETERMINED"
                    End If

                    ' The row has up to six assignee columns, Assigned1 to Assigned6. Null and
                    ' placeholder entries are skipped.
                    For i As Integer = 1 To 6
                        If _CallRow.DataBoundItem("Assigned" & i) Is DBNull.Value = False Then
                            If _CallRow.DataBoundItem("Assigned" & i).ToString <> "00000000-0000-0000-0000-000000000000" Then
                                Dim officerId As String = _CallRow.DataBoundItem("Assigned" & i).ToString
                                arrayAssignedOfficers.Add(New LanvoZo.Officer(Guid.Parse(officerId), statusMap.lookupUsername(officerId)))
                                ' Removes each assigned officer from the available snapshot, so
                                ' nobody is listed as both available and assigned. Exit For is
                                ' required, because continuing a For Each over Rows after Remove
                                ' throws.
                                For Each dr As DataRow In snapshotDevices.Rows
                                    If dr("UserID").ToString = officerId Then
                                        snapshotDevices.Rows.Remove(dr)
                                        Exit For
                                    End If
                                Next
                                cMan.Refresh()
                            End If
                        End If
                    Next

                    TextCaller.Text = _CallRow.DataBoundItem("NotesCaller").ToString
                    TextNotes.Text = _CallRow.DataBoundItem("NotesNotes").ToString
                    ' The dispatcher name is looked up from the stored ID, which is kept as a
                    ' parsed Guid in the Tag.
                    LabelDispatcher.Text = statusMap.lookupUsername(_CallRow.DataBoundItem("DispatcherID").ToString)
                    LabelDispatcher.Tag = Guid.Parse(_CallRow.DataBoundItem("DispatcherID").ToString)


                    statusMap = Nothing

                    ' Runs last, once all fields are filled, with the code ID and the row.
                    ' Guid.Parse throws on a malformed CodeID, and the Catch below reports that.
                    refreshinfo(Guid.Parse(_CallRow.DataBoundItem("CodeID").ToString), _CallRow)


            End Select

            ' Shows the form modelessly, owned by the caller. This is reached only when no earlier
            ' step exits or throws.
            Me.Show(owner)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
