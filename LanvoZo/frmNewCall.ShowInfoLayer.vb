' Opens the new-call form in info-layer mode from a clicked map marker and supports it with caller
' lists, name helpers, load checks and a destination search. Show copies the shared device and
' user caches into form-owned snapshots, binds the officer repeaters, fixes a satellite map on the
' clicked point and fills the call code from the marker row before showing the form.
' RefreshDwellingCallerChoices rebuilds the caller and profile lists from cached dwelling rows,
' then appends cached callers. GetInitialsFromString relies on NormalizeName to turn "Last, First"
' names into initials. Most members swallow errors, return "N/A" or show them in a message box.
Imports System.Data.SqlClient


Imports GMap.NET
Imports GMap.NET.Projections
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips

Imports GMap.NET.MapProviders
Imports Microsoft.Reporting.WinForms


Partial Public Class frmNewCall
    Inherits System.Windows.Forms.Form

    'THIS DATATABLE CAN BE MODIFIED BY THE FORM, WITHOUT AFFECTING PARENT DATATABLE

    Overloads Sub Show(ByVal owner As Form, ByVal _markerDr As DataRow, ByVal _ClickedPoint As GMap.NET.PointLatLng)

        ' Any failure during setup goes to a message box, and because Show(owner) is the last step
        ' the form is then never displayed.
        Try

            Me.Icon = My.Resources.plus
            Me.LabelCTime.Text = "Call Created:  " & My.Application.ServerClock.ToShortDateString & " " & My.Application.ServerClock.ToLongTimeString
            ' The Tag keeps the server clock as a Date value alongside the formatted text.
            Me.LabelCTime.Tag = My.Application.ServerClock

            ' A new call starts outside edit mode with CallID 0; EditMode later disables the
            ' panels below and gates OpenSearch.
            Me.EditMode = False
            Me.CallID = 0

            Me.InfoLayerMode = True
            ' Guid.Parse throws if the marker's ID is not a GUID, which aborts the whole Show.
            Me.InfoLayerID = Guid.Parse(_markerDr("ID").ToString)

            ' CACHEMARKERS MAY BE NOTHING. THEN SNAPSHOTDEVICES KEEPS ITS EMPTY TABLE.
            If Not frmStatusMap.cacheMarkers Is Nothing Then
                ' Copy gives the form its own tables, so edits here leave frmStatusMap's caches
                ' untouched.
                Me.snapshotDevices = frmStatusMap.cacheMarkers.Copy
                Me.snapshotDevicesTemp = snapshotDevices.Copy
            End If
            ' cachedUsers is copied without a Nothing check; if it is Nothing the exception ends
            ' in the message box.
            Me.snapshotUsers = frmStatusMap.cachedUsers.Copy
            Me.snapshotUsersTemp = snapshotUsers.Copy

            If Me.snapshotDevices Is Nothing Then
                DataRepeaterAvailableOfficers.DataSource = New DataTable
            Else
                'PREPARE DATA SOURCES 
                Me.LabelOfficerName.DataBindings.Clear()
                ' Each binding list is cleared before adding, because WinForms throws when a
                ' property that is already bound is bound again.
                Me.LabelOfficerName.DataBindings.Add("Text", Me.snapshotDevices, "DeviceDescription")
                Me.LabelOfficerName.DataBindings.Add("Tag", Me.snapshotDevices, "Status")
                Me.DataRepeaterAvailableOfficers.ItemTemplate.DataBindings.Clear()
                Me.DataRepeaterAvailableOfficers.ItemTemplate.DataBindings.Add("Tag", Me.snapshotDevices, "UserID")
                Me.LabelOfficerInitials.DataBindings.Clear()
                Me.LabelOfficerInitials.DataBindings.Add("Text", Me.snapshotDevices, "Initials")
                Me.LabelRowNumber.DataBindings.Clear()
                Me.LabelRowNumber.DataBindings.Add("Text", Me.snapshotDevices, "RowNumber")


                Me.DataRepeaterAvailableOfficers.DataSource = Me.snapshotDevices
            End If
            ' cMan is the CurrencyManager that tracks position in arrayAssignedOfficers for the
            ' assigned-officers repeater.
            Me.cMan = CType(Me.DataRepeaterAssignedOfficers.BindingContext(Me.arrayAssignedOfficers), CurrencyManager)
            Me.DataRepeaterAssignedOfficers.DataSource = Me.arrayAssignedOfficers

            Me.Label7.DataBindings.Clear()
            Me.Label7.DataBindings.Add("Text", Me.arrayAssignedOfficers, "MyString")
            Me.Label7.DataBindings.Add("Tag", Me.arrayAssignedOfficers, "MyInt")

            ' After these two lines the available-officers repeater has no data source in either
            ' branch above.
            Me.DataRepeaterAvailableOfficers.DataSource = Nothing
            Me.DataRepeaterAvailableOfficers.DataMember = Nothing



            Me.PanelAssignees.Enabled = True
            ' EditMode is False here, so only the assignees panel stays usable.
            Me.PanelCaller.Enabled = Me.EditMode
            Me.PanelDispatcher.Enabled = Me.EditMode
            Me.PanelNotes.Enabled = Me.EditMode

            Me.GMapControl1.Visible = True
            Me.GMapControl1.BringToFront()


            Me.GMapControl1.CanDragMap = False
            Me.GMapControl1.CacheLocation = Application.StartupPath & "\"
            Me.GMapControl1.MapProvider = BingSatelliteMapProvider.Instance
            ' Zoom, MaxZoom and MinZoom all come from one INI value, which pins the map to a
            ' single zoom level; a missing or non-numeric value makes the conversion throw.
            Me.GMapControl1.Zoom = CDbl(My.Application.INI.Item("SiteZoomLevel", ""))
            Me.GMapControl1.MaxZoom = CInt(My.Application.INI.Item("SiteZoomLevel", ""))
            Me.GMapControl1.MinZoom = CInt(My.Application.INI.Item("SiteZoomLevel", ""))
            ' Tiles are fetched from the server and also stored in the cache folder set above.
            Me.GMapControl1.Manager.Mode = AccessMode.ServerAndCache
            Me.center = New GMarkerCross(_ClickedPoint)
            Me.GMapControl1.Position = _ClickedPoint

            Dim top As GMapOverlay = New GMapOverlay("top")

            ' Clearing first leaves "top" as the only overlay, holding just the cross marker at
            ' the clicked point.
            Me.GMapControl1.Overlays.Clear()
            Me.GMapControl1.Overlays.Add(top)
            Me.GMapControl1.UpdateMarkerLocalPosition(Me.center)
            top.Markers.Add(Me.center)

            Me.DestinationLabel.Text = "Mapped Location"
            ' The clicked coordinates are kept in the Tag as the call's destination.
            Me.DestinationLabel.Tag = _ClickedPoint
            Me.RectangleShapeDwelling.Visible = False
            Me.RectangleShapePoint.Visible = True
            Me.GMapControl1.Visible = True
            Me.ButtonAccountHistory.Visible = False

            With frmStatusMap
                Me.LabelCallCode.Text = .lookupMappedCodeDescription(_markerDr.Item("CodeID").ToString)
                ' The label's text and Tag are both derived from the marker's CodeID.
                Me.LabelCallCode.Tag = Guid.Parse(_markerDr.Item("CodeID").ToString)



                Me.RectangleShapeDwelling.Visible = False
                Me.RectangleShapePoint.Visible = True
            End With

            Me.refreshinfo(Guid.Parse(_markerDr.Item("CodeID").ToString), Nothing)


            ' Calls the inherited Show with the owner, so the form is owned by the caller's
            ' window.
            Me.Show(owner)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Scans every cached dwelling row for the given ID. Occupant rows add caller names and set the
    ''' out-of-town label, and OP rows fill the profile list and warning box. If a row throws, the
    ''' exception is swallowed and the lists stay partly filled.
    ''' </summary>
    Public Sub RefreshDwellingCallerChoices(ByVal _dwellingID As Integer)
        Try

            Me.ListBoxProfile.Items.Clear()
            Me.TextCaller.Items.Clear()

            For Each dr As DataRow In frmStatusMap.cachedDwellings.Rows

                If dr.Item("ID") = _dwellingID And dr.Item("InformationType") = "Occupant" Then
                    Me.TextCaller.Items.Add(dr("Info1"))

                    ' Only 0 and 1 change the label; with several occupant rows the last one
                    ' decides what is shown.
                    Select Case dr("OutOfTown")
                        Case 0
                            Me.LabelOOT.Visible = False
                        Case 1
                            Me.LabelOOT.Visible = True
                            ' Stored line-break markers become CR LF, so "Away^LB^Back Friday"
                            ' shows as two lines under the header.
                            Me.LabelOOT.Text = "OUT Of TOWN" & Chr(13) & Chr(10) & dr("OutOfTownNotes").ToString.Replace("^LB^", Chr(13) & Chr(10))
                    End Select

                End If

                If dr.Item("ID") = _dwellingID And dr.Item("InformationType") = "OP" Then
                    ' Markers become "~" before splitting, so "A^LB^B" adds the items "A" and "B";
                    ' a literal "~" in the text splits as well.
                    Dim str As String = dr("Info1").ToString.Replace("^LB^", "~")
                    Dim list As String() = str.Split("~"c)
                    Dim fn_str As String
                    For Each fn_str In list
                        ListBoxProfile.Items.Add(fn_str)
                    Next

                    ' Info2 is added as one item without splitting.
                    If dr.Item("Info2") IsNot DBNull.Value Then Me.ListBoxProfile.Items.Add(dr.Item("Info2"))

                    If Not dr.Item("Info3") Is DBNull.Value Then
                        Dim str2 As String = dr("Info3").ToString.Replace("^LB^", "~")
                        Dim list2 As String() = str2.Split("~"c)
                        Dim fn_strList2 As String
                        For Each fn_strList2 In list2
                            ListBoxProfile.Items.Add(fn_strList2)
                        Next
                    End If

                    'ADD WARNINGS
                    Dim warningLength As Integer = dr.Item("Info4").ToString.Trim.Length
                    ' Warnings shorter than four characters after trimming are hidden; for example
                    ' "N/A" (length 3) hides the box.
                    If warningLength < 4 Then
                        Me.LabelWarningHeader.Visible = False
                        Me.TextBoxWarning.Visible = False
                    Else
                        Me.LabelWarningHeader.Visible = True
                        Me.TextBoxWarning.Visible = True
                        ' Every two-space run is removed outright, so "A  B" becomes "AB", and the
                        ' result is uppercased.
                        Me.TextBoxWarning.Text = dr.Item("Info4").ToString.Trim.Replace("  ", "").ToUpper
                    End If


                End If
            Next

            ' Cached callers are appended after the occupants, so occupant names come first.
            If frmStatusMap.cachedCallers Is Nothing = False Then

                For Each dr As DataRow In frmStatusMap.cachedCallers.Rows
                    Me.TextCaller.Items.Add(dr("Description"))
                Next

            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Takes the first character of each space-separated word after reordering "Last, First", e.g.
    ''' "Doe, John" gives "John Doe" and then "JD". A double space yields an empty word whose
    ''' Chars(0) throws, and a Nothing input also throws; both return "N/A".
    ''' </summary>
    Public Shared Function GetInitialsFromString(ByVal fullName As String) As String
        Try
            If fullName.Contains(", ") Then fullName = NormalizeName(fullName)
            Dim codes() As String = fullName.Split(" "c)
            Dim ret As String = String.Empty
            For Each code As String In codes
                ret &= code.Chars(0)
            Next
            Return ret.ToUpper()
        Catch
            Return "N/A"
        End Try
    End Function
    ''' <summary>
    ''' Swaps the first two comma parts and trims them; "Doe, John" becomes "John Doe". Without a
    ''' comma, arrName(1) is out of range and "N/A" is returned, and any parts after a second comma
    ''' are dropped.
    ''' </summary>
    Public Shared Function NormalizeName(ByVal fullName As String) As String
        Try
            Dim arrName() As String = fullName.Split(","c)
            Return String.Format("{0} {1}", Trim(arrName(1)), Trim(arrName(0)))
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function

    Private Sub frmNewCall_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load


        Try

            ' A missing setting defaults to always-on-top.
            CheckBox1.Checked = CBool(My.Application.INI.Item("NewCallAlwaysOnTop", "True"))


            ' Without cached call codes the form closes immediately during load.
            If frmStatusMap.cachedCodes Is Nothing Then
                MsgBox("No available call codes to dispatch!", MsgBoxStyle.Critical)
                Me.Close()
                Exit Sub
            End If

        Catch ex As Exception


        End Try
    End Sub


    Public Sub OpenSearch(ByVal _SearchMode As Integer)
        Try
            ' Once a call is in edit mode its destination stays fixed and no search opens.
            If Me.EditMode = True Then
                MsgBox("You cannot change call's destination once it has been dispatched")
                Exit Sub
            End If

            If My.Application.INI.Item("debugMode", "False") Then
            End If


            Dim dwellingSearch As New frmDwellingSearch
            dwellingSearch.TopMost = True


            ' In debug mode the search dialog is not kept above other windows.
            If My.Application.INI.Item("debugMode", "False") Then
                dwellingSearch.TopMost = False
            End If

            ' The dialog is modal with this form as owner, and the search mode is passed through
            ' unchanged.
            dwellingSearch.ShowDialog(Me, False, _SearchMode)

        Catch ex As Exception

        End Try
    End Sub

End Class
