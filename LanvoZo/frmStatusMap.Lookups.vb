' Partial status-map form code that drives the on-screen clock, the sync and recent-calls windows,
' the info-layer radio panel, and the map clicks that start a new call, plus lookup functions over
' the form's cached DataTables. The handlers share the cached tables (cachedOutdoorMarkers,
' cachedUsers, cachedDwellings, cachedCodes, cachedMapCodes) and the INI settings ServerClockDiff,
' LastDispatcherID and debugMode. Both map-click paths go the same way: match the clicked item's
' Tag to an outdoor-marker row ID, confirm with the user, require a logged-in dispatcher, then
' open frmNewCall with that row and the clicked coordinates. Each lookup scans its table for the
' first matching row and returns "N/A" on no match or any exception. Most handlers end in an empty
' Catch, so failures leave the UI as it was.
Partial Public Class frmStatusMap
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Keeps the clock label ticking by adding the stored ServerClockDiff offset in seconds to
    ''' local time, and writes the same result back to ServerClock so other code sees the adjusted
    ''' time.
    ''' </summary>
    Private Sub TimerClockAppend_Tick(sender As Object, e As EventArgs) Handles TimerClockAppend.Tick
        Try
            ' CDate(Nothing) is DateTime.MinValue, so the clock stays idle until ServerClock has
            ' been set once; a missing or non-numeric ServerClockDiff makes CInt throw, and the
            ' empty Catch skips the tick.
            If My.Application.ServerClock = CDate(Nothing) Then Exit Sub

            ' For example, with ServerClockDiff = -30 and local time 10:00:45, the label shows
            ' 10:00:15.
            Dim thisTime As DateTime = DateAdd("s", CInt(My.Application.INI("ServerClockDiff", "")), Now)
            My.Application.ServerClock = DateAdd("s", CInt(My.Application.INI("ServerClockDiff", "")), Now)
            Me.LabelClock.Text = thisTime.ToLongTimeString

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TimerSyncCheck_Tick(sender As Object, e As EventArgs) Handles TimerSyncCheck.Tick
        Try
            ' The modal sync dialog is shown only when this form is the sole open form, so it
            ' never appears over another window; ShowDialog blocks this handler until the dialog
            ' closes.
            If My.Application.OpenForms.Count = 1 Then
                frmSyncProgress.ShowDialog()
            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub ButtonShowCalls_Click(sender As Object, e As EventArgs) Handles ButtonShowCalls.Click
        Try

            ' Disabled before the owned window opens so repeated clicks don't stack copies;
            ' nothing in this handler turns it back on.
            ButtonShowCalls.Enabled = False

            Dim recentCallsForm As New frmRecentCalls
            recentCallsForm.Show(Me)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds the layer radio buttons from cachedOutdoorMarkers on every click, then toggles the
    ''' layer panel's visibility using the menu item's Tag as a 0/1 state flag.
    ''' </summary>
    Private Sub ShowLayersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowLayersToolStripMenuItem.Click

        Try


            If Not cachedOutdoorMarkers Is Nothing Then
                For Each row As DataRow In cachedOutdoorMarkers.Rows


                    Dim typeIsExisting As Boolean = False
                    ' Each row's TypeDescription is checked against the buttons already in the
                    ' panel, including any added earlier in this pass, so repeated types yield
                    ' only one button.
                    For Each rdo As RadioButton In FlowLayoutPanelLayers.Controls
                        Try
                            If rdo.Text = row("TypeDescription") Then typeIsExisting = True
                        Catch ex As Exception

                        End Try
                    Next

                    Try
                        ' Only rows flagged as info layers and not marked illustration-only get a
                        ' button; its Tag carries TypeID for RadioButton1_CheckedChanged to read.
                        If row("TreatAsInfoLayer") = 1 And row("InfoLayerIllustrationOnly") = 0 Then
                            Dim layerButton As New RadioButton()
                            layerButton.Text = row("TypeDescription")
                            layerButton.Tag = row("TypeID")
                            AddHandler layerButton.CheckedChanged, AddressOf RadioButton1_CheckedChanged

                            ' The button and its handler are built even for a duplicate type, but
                            ' only added to the panel when the type is new.
                            If typeIsExisting = False Then
                                Me.FlowLayoutPanelLayers.Controls.Add(layerButton)
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                Next
            End If

            ' Tag 0 means hidden, so this click shows the panel and stores 1; Tag 1 hides it and
            ' stores 0.
            Select Case ShowLayersToolStripMenuItem.Tag
                Case 0

                    LabelLayerTitle.Visible = True
                    FlowLayoutPanelLayers.Visible = True
                    PanelParentLayers.Visible = True
                    ShowLayersToolStripMenuItem.Tag = 1

                Case 1
                    LabelLayerTitle.Visible = False
                    FlowLayoutPanelLayers.Visible = False
                    PanelParentLayers.Visible = False
                    ShowLayersToolStripMenuItem.Tag = 0
            End Select

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' ID is compared as text, so "7" matches an ID column holding 7; if cachedUsers is Nothing the
    ''' loop throws and the Catch returns "N/A".
    ''' </summary>
    Public Function lookupUsername(_id As String) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedUsers.Rows
                If _id = row("ID").ToString Then
                    Return row("Username").ToString
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function

    Public Function lookupInitials(_id As String) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedUsers.Rows
                If _id = row("ID") Then
                    Return row("Initials").ToString
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function
    Public Function lookupDwellingAddress(_id As Integer) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedDwellings.Rows
                If _id = row("ID") Then
                    Return row("Address").ToString
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function

    Public Function lookupDwellingPassword(_id As Integer) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedDwellings.Rows
                If _id = row("ID") Then
                    ' A DBNull password reads as "N/A" rather than an empty string, so callers
                    ' cannot tell a missing row from a missing password.
                    If row("Password") Is DBNull.Value Then Return "N/A"
                    Return row("Password").ToString
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function

    ''' <summary>
    ''' Searches only rows with InformationType "OP", and returns "N/A" at the first such row for
    ''' this ID that lacks the tag, without checking later rows.
    ''' </summary>
    Public Function lookupDwellingKeyNumber(_id As Integer) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedDwellings.Rows
                ' And evaluates both sides, so a null InformationType raises an exception on any
                ' row and the Catch returns "N/A".
                If _id = row("ID") And row("InformationType") = "OP" Then
                    Dim info As String = row("Info1")
                    If info.Contains("Key#:") Then

                        ' InStr is 1-based while Substring is 0-based; for "Key#: 123^LB^x" the
                        ' start is 1+5=6 and the length is InStr("123^LB^x","^LB^")=4, giving
                        ' "123^". If "^LB^" is absent the length is 0 and the result is empty.
                        Dim keyNumber As String = info.Substring(InStr(info, "Key#:") + "Key#:".Length,
                            InStr(info.Substring(InStr(info, "Key#:") + "Key#:".Length), "^LB^"))

                        ' Removes the leading caret of the "^LB^" marker that the length carried
                        ' in, then trims spaces.
                        keyNumber = keyNumber.Replace("^", "").Trim()

                        Return keyNumber
                    End If
                    Return "N/A"
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function


    ''' <summary>
    ''' Same parsing as the key-number lookup, keyed on "Alarm Code:"; the text runs up to the next
    ''' "^LB^" and carets and spaces are stripped before returning.
    ''' </summary>
    Public Function lookupDwellingAlarmCode(_id As Integer) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedDwellings.Rows
                If _id = row("ID") And row("InformationType") = "OP" Then
                    Dim info As String = row("Info1")
                    If info.Contains("Alarm Code:") Then
                        Dim codeNumber As String = info.Substring(InStr(info, "Alarm Code:") + "Alarm Code:".Length,
                            InStr(info.Substring(InStr(info, "Alarm Code:") + "Alarm Code::".Length), "^LB^"))

                        codeNumber = codeNumber.Replace("^", "").Trim()

                        Return Trim(codeNumber)
                    End If
                    Return "N/A"
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function
    ''' <summary>
    ''' Same parsing as the key-number lookup, keyed on "Security Code:" in the "OP" row's Info1.
    ''' </summary>
    Public Function lookupDwellingCodeNumber(_id As Integer) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedDwellings.Rows
                If _id = row("ID") And row("InformationType") = "OP" Then
                    Dim info As String = row("Info1")
                    If info.Contains("Security Code:") Then

                        Dim accountNumber As String = info.Substring(InStr(info, "Security Code:") + "Security Code:".Length,
                            InStr(info.Substring(InStr(info, "Security Code:") + "Security Code:".Length), "^LB^"))

                        accountNumber = accountNumber.Replace("^", "").Trim()

                        Return accountNumber
                    End If
                    Return "N/A"
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function
    ''' <summary>
    ''' Uses the first "Occupant" row for this ID; with a comma the part before it is returned, so
    ''' "Lastname, First" gives InStr=9 and Substring(0, 8) = "Lastname", otherwise the whole Info1.
    ''' </summary>
    Public Function lookupDwellingLastName(_id As Integer) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedDwellings.Rows
                If _id = row("ID") And row("InformationType") = "Occupant" Then
                    Dim info As String = row("Info1")
                    If info.Contains(",") Then
                        info = info.Substring(0, InStr(info, ",") - 1)
                    End If
                    Return info
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function

    ''' <summary>
    ''' Looks in cachedCodes, while lookupMappedCodeDescription reads the same columns from
    ''' cachedMapCodes; both compare IDs as text.
    ''' </summary>
    Public Function lookupCodeDescription(_id As String) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedCodes.Rows
                If _id = row("ID").ToString Then
                    Return row("Description").ToString
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function


    Public Function lookupMappedCodeDescription(_id As String) As String
        Try
            For Each row As DataRow In frmStatusMap.cachedMapCodes.Rows
                If _id = row("ID").ToString Then
                    Return row("Description").ToString
                End If
            Next
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function

    ''' <summary>
    ''' Left-click hit test over topOverlay's polygons in screen coordinates; the first polygon that
    ''' contains the click and has a matching marker row ends the handler, whether or not a call is
    ''' opened.
    ''' </summary>
    Private Sub GMapControl1_MouseClick(sender As Object, e As MouseEventArgs) Handles GMapControl1.MouseClick
        Try

            ' Only works in left click
            If e.Button = Windows.Forms.MouseButtons.Left Then

                ' Loop through polygons
                For Each r As GMap.NET.WindowsForms.GMapPolygon In topOverlay.Polygons

                    ' Array to hold polygon coords
                    Dim PointFLst(r.LocalPoints.Count - 1) As PointF

                    ' Counter for points
                    Dim x As Integer = 0

                    ' Generate array of polygon coords
                    For Each gp As GMap.NET.GPoint In r.LocalPoints
                        ' LocalPoints are the polygon's current screen positions, so the test
                        ' matches what is drawn at this zoom and pan.
                        PointFLst(x) = New PointF(gp.X, gp.Y)
                        x += 1
                    Next

                    ' Check if point is inside polygon
                    If IsInsidePolygon(PointFLst, e.Location) = True Then

                        ' Without cached marker rows no polygon can be resolved, so the whole
                        ' click is dropped.
                        If cachedOutdoorMarkers Is Nothing Then Exit Sub
                        For Each row As DataRow In cachedOutdoorMarkers.Rows

                            ' A hit polygon with no Tag ends the handler, even if other polygons
                            ' also contain the point.
                            If r.Tag Is Nothing Then Exit Sub
                            If r.Tag.ToString = row("ID").ToString Then
                                If MsgBox("Would you like to open a new """ & row("CodeDescription").ToString.ToUpper & """ call type at " & row("Description").ToString.ToUpper & "?", vbYesNo) = MsgBoxResult.Yes Then
                                    ' Here the login check comes after the user confirms, while
                                    ' the marker-click path checks before asking.
                                    If My.Application.INI("LastDispatcherID", "") = "" Then
                                        MsgBox("You need to login first to contribute/edit a call!", MsgBoxStyle.Information, "OfficerPulse")
                                        Exit Sub
                                    End If

                                    If CBool(My.Application.INI("debugMode", "False")) = True Then 'developer debugger
                                    End If

                                    Dim frmNewCall As New frmNewCall

                                    ' In debug mode the new-call form is not kept above other
                                    ' windows, so a debugger can be reached.
                                    If CBool(My.Application.INI("debugMode", "False")) = True Then
                                        frmNewCall.TopMost = False
                                    End If

                                    ' Converts the click's pixel position to latitude and
                                    ' longitude so the new call is placed where the user clicked,
                                    ' not at the polygon's own position.
                                    Dim newGPS As New GMap.NET.PointLatLng(GMapControl1.FromLocalToLatLng(e.X, e.Y).Lat, GMapControl1.FromLocalToLatLng(e.X, e.Y).Lng)

                                    frmNewCall.Show(Me, row, newGPS)
                                End If
                                Exit Sub

                            End If
                        Next
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Right-click on a device-face marker records which device the context menu is about;
    ''' left-click on an orange-box marker starts a call the same way as a polygon click.
    ''' </summary>
    Private Sub GMapControl1_OnMarkerClick(ByVal item As GMap.NET.WindowsForms.GMapMarker, ByVal e As MouseEventArgs) Handles GMapControl1.OnMarkerClick
        Try

            '' Display custom context menu
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If TypeOf item Is CustomMarkers.GMapMarkerDeviceFace Then
                    ' ContextMenuStrip1's item handlers read this Tag to know the target marker.
                    ContextMenuStrip1.Tag = item.Tag
                End If
            End If

            'GMapMarkerOrangeBox
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If TypeOf item Is CustomMarkers.GMapMarkerOrangeBox Then
                    ' If cachedOutdoorMarkers is Nothing this loop throws and the Catch silently
                    ' ignores the click.
                    For Each row As DataRow In frmStatusMap.cachedOutdoorMarkers.Rows
                        If item.Tag.ToString = row("ID").ToString Then

                            If My.Application.INI("LastDispatcherID", "") = "" Then
                                MsgBox("You need to login first to contribute/edit a call!", MsgBoxStyle.Information, "OfficerPulse")
                                Exit Sub
                            End If
                            If MsgBox("Would you like to open a new """ & row("CodeDescription").ToString.ToUpper & """ call type at  " & row("Description").ToString.ToUpper & "?", vbYesNo) = MsgBoxResult.Yes Then
                                If CBool(My.Application.INI("debugMode", "False")) = True Then 'developer debugger
                                End If

                                Dim frmNewCall As New frmNewCall

                                If CBool(My.Application.INI("debugMode", "False")) = True Then
                                End If

                                Dim newGPS As New GMap.NET.PointLatLng(GMapControl1.FromLocalToLatLng(e.X, e.Y).Lat, GMapControl1.FromLocalToLatLng(e.X, e.Y).Lng)

                                frmNewCall.Show(Me, row, newGPS)
                            End If
                            ' Leaves after the first matching row whether the user answered yes or
                            ' no.
                            Exit Sub
                        End If
                    Next
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "disabled"

    ''' <summary>
    ''' Shows a fixed message box heading only; no job data is read.
    ''' </summary>
    Private Sub ShowJobsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowJobsToolStripMenuItem.Click
        MsgBox("Upcoming Job Listing:" & vbCrLf & vbCrLf & "----------------------")
    End Sub
#End Region


End Class
