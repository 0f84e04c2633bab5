' Saves a new or edited dispatch call and manages the list of officers assigned to it.
' ButtonSave_Click validates the form and builds a parameterized INSERT. It fills the parameters
' from label Tag values, INI settings and arrayAssignedOfficers, then passes the command, with the
' milestone and question tables, to Lanvodex. Officers join arrayAssignedOfficers either by a drag
' (MouseDown, DragEnter, DragDrop, sharing an "id~name" string) or by a click on a row label, and
' each change calls cMan.Refresh. DrawItem shows each available officer's distance through
' GetDistance, which finds the officer's device row in snapshotDevices; dwelling positions come
' from frmStatusMap.cachedDwellings. DestinationLabel.Tag holds a dwelling ID when the map is
' hidden and a PointLatLng when it is shown.
Imports System.Data.SqlClient
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports Microsoft.VisualBasic.PowerPacks
Imports LogicFunctions


Partial Public Class frmNewCall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds and sends the call in one pass. Every early Exit Sub leaves the form open with
    ''' nothing sent, and any exception lands in the Catch at the end.
    ''' </summary>
    Private Sub ButtonSave_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSave.Click
        Try

            ' A True result from validateResponses stops the save here, before any parameters are
            ' built.
            If (validateResponses()) Then
                Exit Sub
            End If

            ' Both tables are packaged before the dwelling and call-type checks, and are used only
            ' when the command is finally sent.
            Dim dtMilestones As DataTable = packageMilestones()
            Dim dtQuestions As DataTable = packageQuestions()

            Dim strNewCall As String = ""


            ' String.Format fills {0} and {1} below: with the CaseNumber column and parameter when
            ' EnableCaseNumbers reads as True, and with nothing otherwise.
            strNewCall = "INSERT INTO [PulseDB].[dbo].Sites_Dispatch_Calls(SiteID, Caller, Notes, CreationTime, CallClosed" &
                ", DontAutoClose, DispatcherID, CallTypeID, CodeID, Priority, Description, Assigned1, Assigned2, Assigned3" &
                ", Assigned4, Assigned5, Assigned6, Priority1, Priority2, Priority3, Priority4, Priority5, Priority6, Latitude" &
                ", Longitude, DwellingID, InfoLayerID, MultiplePersonsAssigned, AutoGenerateOther, AutoGenerateOtherID, DispatchLocationDescription{0})" &
                " VALUES (@SiteID,@Caller,@Notes, @CreationTime, @CallClosed, @DontAutoClose,@DispatcherID,@CallTypeID" &
                ",@CodeID,@Priority,@Description,@Assigned1,@Assigned2, @Assigned3, @Assigned4, @Assigned5, @Assigned6, @Priority1" &
                ",@Priority2,@Priority3,@Priority4,@Priority5,@Priority6,@Latitude,@Longitude,@DwellingID,@InfoLayerID" &
                ", @MultiplePersonsAssigned, @AutoGenerateOther, @AutoGenerateOtherID, @DispatchLocationDescription{1})"



            Dim strEnableCaseNumbers As String = My.Application.INI.Read("EnableCaseNumbers", "False")
            ' CBool accepts text such as "True" or "False". Any other INI text throws, so the save
            ' ends in the Catch.
            If (CBool(strEnableCaseNumbers)) Then

                strNewCall = String.Format(strNewCall, ", CaseNumber", ",@CaseNumber")
            Else
                strNewCall = String.Format(strNewCall, "", "")
            End If


            ' No connection is attached here. The command and its parameters go whole to Lanvodex
            ' at the end.
            Dim sqlNewCall As New SqlCommand(strNewCall, Nothing)


            ' Outside info-layer mode the layer ID is sent as Guid.Empty.
            If (InfoLayerMode = False) Then

                sqlNewCall.Parameters.AddWithValue("@InfoLayerID", Guid.Empty)

            ElseIf (InfoLayerMode = True) Then
                sqlNewCall.Parameters.AddWithValue("@InfoLayerID", InfoLayerID)
            End If
            sqlNewCall.Parameters.AddWithValue("@DontAutoClose", 0)
            sqlNewCall.Parameters.AddWithValue("@DistributionCycle", 0)

            sqlNewCall.Parameters.AddWithValue("@SiteID", SharedFunctions.ReadSetting("S"))
            ' LastDispatcherID must parse as a Guid. If it doesn't, Guid.Parse throws and the save
            ' ends in the Catch, which shows the error.
            sqlNewCall.Parameters.AddWithValue("@DispatcherID", Guid.Parse(My.Application.INI.Read("LastDispatcherID", "")))
            sqlNewCall.Parameters.AddWithValue("@DispatchLocationDescription", My.Application.INI.Read("DispatchDescription", ""))

            sqlNewCall.Parameters.AddWithValue("@Priority", 9)

            ' LabelCTime.Tag must convert to a Date through CDate, or the save ends in the Catch.
            sqlNewCall.Parameters.AddWithValue("@CreationTime", TimeFunctions.ReturnDTAsREALUniversalTime(CDate(Me.LabelCTime.Tag)))

            ' Reads the same setting again, so @CaseNumber is added only when the column was put
            ' into the SQL above. The two reads must agree or the parameter list will not match
            ' the statement.
            If My.Application.INI.Read("EnableCaseNumbers", "False") Then
                sqlNewCall.Parameters.AddWithValue("@CaseNumber", "0")
            End If


            Dim strGeneratedDescription As String = "N/A"

            ' The map's visibility picks the meaning of DestinationLabel.Tag. When the map is
            ' hidden, the tag is a dwelling ID, and the position is looked up from the cached
            ' dwellings.
            If (Me.GMapControl1.Visible = False) Then

                If (Me.DestinationLabel.Tag = Nothing) Then
                    MsgBox("You need to select a dwelling/unit", MsgBoxStyle.Critical)
                    Exit Sub
                End If

                If (Me.LabelCallCode.Tag = Nothing) Then
                    MsgBox("You need to select a call type", MsgBoxStyle.Critical)
                    Exit Sub
                End If


                sqlNewCall.Parameters.AddWithValue("@CallTypeID", Guid.Empty)
                ' CInt fails on a tag that is not numeric, which sends the save to the Catch.
                sqlNewCall.Parameters.AddWithValue("@DwellingID", CInt(Me.DestinationLabel.Tag))
                strGeneratedDescription = Me.LabelCallCode.Text & "/" & Me.DestinationLabel.Text
                sqlNewCall.Parameters.AddWithValue("@CodeID", New Guid(Me.LabelCallCode.Tag.ToString))
                ' If no dwelling row matches, GetDwellingLocation returns Nothing, so the lat/long
                ' sent come from that result.
                Dim ll As PointLatLng = GetDwellingLocation(CInt(Me.DestinationLabel.Tag))
                sqlNewCall.Parameters.AddWithValue("@Latitude", ll.Lat)
                sqlNewCall.Parameters.AddWithValue("@Longitude", ll.Lng)
            ElseIf (Me.GMapControl1.Visible = True) Then
                If (Me.DestinationLabel.Tag = Nothing) Then
                    MsgBox("You need to select a mapped point before saving", MsgBoxStyle.Critical)
                    Exit Sub
                End If

                If (Me.LabelCallCode.Tag = Nothing) Then
                    MsgBox("You need to select a call type", MsgBoxStyle.Critical)
                    Exit Sub
                End If


                sqlNewCall.Parameters.AddWithValue("@CallTypeID", New Guid("22222222-2222-2222-2222-222222222222"))
                sqlNewCall.Parameters.AddWithValue("@DwellingID", DBNull.Value)

                strGeneratedDescription = Me.LabelCallCode.Text & "/" & Me.DestinationLabel.Text

                sqlNewCall.Parameters.AddWithValue("@CodeID", New Guid(Me.LabelCallCode.Tag.ToString))


                Dim ll As PointLatLng = Me.DestinationLabel.Tag
                sqlNewCall.Parameters.AddWithValue("@Latitude", ll.Lat)
                sqlNewCall.Parameters.AddWithValue("@Longitude", ll.Lng)



            End If

            ' Both branches give "code text/destination text". "N/A" remains only if neither
            ' branch ran.
            sqlNewCall.Parameters.AddWithValue("@Description", strGeneratedDescription)
            sqlNewCall.Parameters.AddWithValue("@DestinationID", 0)


            sqlNewCall.Parameters.AddWithValue("@Caller", Me.TextCaller.Text)
            sqlNewCall.Parameters.AddWithValue("@Notes", Me.TextNotes.Text)


            ' Six officer slots start as Guid.Empty with null priorities. Each assigned officer
            ' fills the slot at its list position plus one. With two officers, for example,
            ' Assigned1 and Assigned2 get their MyInt and priority 9, and slots 3 to 6 keep the
            ' defaults.
            Dim dict As New Dictionary(Of String, Object)
            dict.Add("Assigned1", Guid.Empty)
            dict.Add("Assigned2", Guid.Empty)
            dict.Add("Assigned3", Guid.Empty)
            dict.Add("Assigned4", Guid.Empty)
            dict.Add("Assigned5", Guid.Empty)
            dict.Add("Assigned6", Guid.Empty)

            dict.Add("Priority1", DBNull.Value)
            dict.Add("Priority2", DBNull.Value)
            dict.Add("Priority3", DBNull.Value)
            dict.Add("Priority4", DBNull.Value)
            dict.Add("Priority5", DBNull.Value)
            dict.Add("Priority6", DBNull.Value)
            For Each obj As Officer In Me.arrayAssignedOfficers
                ' IndexOf finds the first matching position in arrayAssignedOfficers. Only keys
                ' Assigned1 to Assigned6 are bound below, so a seventh entry is never sent.
                dict("Assigned" & (arrayAssignedOfficers.IndexOf(obj) + 1).ToString) = obj.MyInt
                dict("Priority" & (arrayAssignedOfficers.IndexOf(obj) + 1).ToString) = 9
            Next

            sqlNewCall.Parameters.AddWithValue("@CallClosed", 0)


            sqlNewCall.Parameters.AddWithValue("@Assigned1", dict("Assigned1"))
            sqlNewCall.Parameters.AddWithValue("@Assigned2", dict("Assigned2"))
            sqlNewCall.Parameters.AddWithValue("@Assigned3", dict("Assigned3"))
            sqlNewCall.Parameters.AddWithValue("@Assigned4", dict("Assigned4"))
            sqlNewCall.Parameters.AddWithValue("@Assigned5", dict("Assigned5"))
            sqlNewCall.Parameters.AddWithValue("@Assigned6", dict("Assigned6"))


            sqlNewCall.Parameters.AddWithValue("@Priority1", dict("Priority1"))
            sqlNewCall.Parameters.AddWithValue("@Priority2", dict("Priority2"))
            sqlNewCall.Parameters.AddWithValue("@Priority3", dict("Priority3"))
            sqlNewCall.Parameters.AddWithValue("@Priority4", dict("Priority4"))
            sqlNewCall.Parameters.AddWithValue("@Priority5", dict("Priority5"))
            sqlNewCall.Parameters.AddWithValue("@Priority6", dict("Priority6"))

            ' The flag is 1 only for two or more officers. Zero or one officer gives 0.
            If (arrayAssignedOfficers.Count > 1) Then
                sqlNewCall.Parameters.AddWithValue("@MultiplePersonsAssigned", 1)
            Else
                sqlNewCall.Parameters.AddWithValue("@MultiplePersonsAssigned", 0)
            End If

            ' AccessibleDescription must parse as a Guid, or Guid.Parse throws and the save ends
            ' in the Catch.
            sqlNewCall.Parameters.AddWithValue("@AutoGenerateOtherID", Guid.Parse(LabelCallCode.AccessibleDescription))

            ' A new call may ask about an automatic extra dispatch. An edit always sends 0 and
            ' never asks.
            If (Me.EditMode = False) Then

                ' The prompt appears only when the stored ID, in text form, differs from
                ' Guid.Empty's text. Otherwise AutoGenerateOther is 0.
                If (Me.LabelCallCode.AccessibleDescription <> "00000000-0000-0000-0000-000000000000") Then
                    ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set,
                    ' with the third button, Cancel, as the default. Cancel returns without
                    ' saving.
                    Select Case MsgBox(String.Format("AUTOMATICALLY GENERATE '{0}' DISPATCH WITH THIS CALL?", frmStatusMap.lookupCodeDescription(Me.LabelCallCode.AccessibleDescription)), (MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.DefaultButton3))
                        Case MsgBoxResult.Yes
                            sqlNewCall.Parameters.AddWithValue("@AutoGenerateOther", 1)
                        Case MsgBoxResult.No
                            sqlNewCall.Parameters.AddWithValue("@AutoGenerateOther", 0)
                        Case MsgBoxResult.Cancel
                            Exit Sub

                    End Select
                Else
                    sqlNewCall.Parameters.AddWithValue("@AutoGenerateOther", 0)
                End If
                ' A result of 1 means success and closes the form. Any other result keeps the form
                ' open so the user can press save again.
                If (Lanvodex.GetRemoteCommandResultForNewCall(sqlNewCall, Me.FlowLayoutPanelMilestones.Tag, dtMilestones, Me.FlowLayoutPanelQuestions.Tag, dtQuestions) = 1) Then

                    Me.Close()
                Else
                    MsgBox("Error! Cannot Create Call, Check your internet connection & try pressing save again!", MsgBoxStyle.Critical, "OfficerPulse")

                End If


            ElseIf (Me.EditMode = True) Then

                sqlNewCall.Parameters.AddWithValue("@AutoGenerateOther", 0)
                ' The edit path also binds @CallLogID from CallID, so Lanvodex gets the same
                ' parameters as for a new call plus this ID.
                sqlNewCall.Parameters.AddWithValue("@CallLogID", CallID)

                If (Lanvodex.GetRemoteCommandResultForEditCall2(sqlNewCall, Me.FlowLayoutPanelMilestones.Tag, dtMilestones, Me.FlowLayoutPanelQuestions.Tag, dtQuestions) = 1) Then
                    ' After a successful edit, an open frmRecentCalls is refreshed by pressing its
                    ' refresh button in code, so its list shows the change.
                    If Application.OpenForms("frmRecentCalls") IsNot Nothing Then
                        CType(Application.OpenForms("frmRecentCalls"), frmRecentCalls).ButtonRefresh.PerformClick()
                    End If
                    Me.Close()
                Else
                    MsgBox("Error! Cannot Edit Call, Check your internet connection & try pressing save again!", MsgBoxStyle.Critical, "OfficerPulse")

                End If
            End If
        Catch ex As Exception
            ' Every failure from the steps above ends here as a plain message, and the form stays
            ' open.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Scans cachedDwellings for the row whose ID equals _ID and returns its position. It returns
    ''' Nothing when there is no match or when a row throws.
    ''' </summary>
    Public Function GetDwellingLocation(ByVal _ID As Integer) As PointLatLng
        Try
            For Each dr As DataRow In frmStatusMap.cachedDwellings.Rows
                If dr("ID") = _ID Then
                    Return New PointLatLng(dr("Latitude"), dr("Longitude"))
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Formats an officer's distance to a point from the officer's row in snapshotDevices. The
    ''' result is "No Geocoding" for an empty point, "GPS OFF" for a zero latitude, and "N/A" when
    ''' no row matches or the lookup fails.
    ''' </summary>
    Public Function GetDistance(ByVal _UserID As Guid, ByVal _ToWhere As PointLatLng) As String
        Try
            If _ToWhere = Nothing Then
                Return "No Geocoding"
            End If
            Try
                For Each dr As DataRow In snapshotDevices.Rows
                    Try
                        ' IDs are compared as text, so a Guid and a string form of the same Guid
                        ' still match.
                        If (dr("UserID").ToString = _UserID.ToString) Then
                            ' The result is treated as miles, and the constants below are
                            ' mile/foot conversions.
                            Dim dDistance As Double = MathFunctions.CalcDistance(CDbl(dr("Latitude")), CDbl(dr("Longitude")), _ToWhere.Lat, _ToWhere.Lng, "M")
                            Dim distanceText As String = "N/A"
                            ' 0.189393939 mi is 1000 ft (1000/5280). A shorter distance is shown
                            ' in feet with one decimal; for example, 0.1 mi / 0.000189393939 gives
                            ' "528.0ft". A longer one is shown in miles with two decimals, such as
                            ' "0.50mi".
                            If dDistance < 0.189393939 Then
                                dDistance = (dDistance / 0.000189393939)
                                distanceText = FormatNumber(dDistance, 1) & "ft"

                            Else
                                distanceText = FormatNumber(dDistance, 2) & "mi"
                            End If
                            ' A zero latitude overrides whatever was computed, because that device
                            ' has no position.
                            If dr("Latitude") = 0 Then
                                distanceText = "GPS OFF"
                            End If
                            ' The first matching device row decides the result.
                            Return distanceText
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try
            Return "N/A"
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function
    ''' <summary>
    ''' Same lookup as GetDistance, but returns the distance unformatted, or Double.MaxValue where
    ''' GetDistance has no distance to show.
    ''' </summary>
    Public Function GetDistanceRaw(ByVal _UserID As Guid, ByVal _ToWhere As PointLatLng) As Double
        ' Unlike GetDistance, there is no per-row Try. The first row that throws ends the loop and
        ' gives Double.MaxValue, and a matched row is returned even when its latitude is 0.
        Try
            If _ToWhere = Nothing Then
                Return Double.MaxValue
            End If

            Try
                For Each dr As DataRow In snapshotDevices.Rows

                    If (dr("UserID").ToString = _UserID.ToString) Then
                        Return MathFunctions.CalcDistance(CDbl(dr("Latitude")), CDbl(dr("Longitude")), _ToWhere.Lat, _ToWhere.Lng, "M")
                    End If


                Next

            Catch ex As Exception

            End Try
            Return Double.MaxValue
        Catch ex As Exception
            Return Double.MaxValue
        End Try
    End Function

    ''' <summary>
    ''' Colors each available-officer row and fills its distance. Rows whose name label has Tag 0
    ''' are grayed out and have their initials and distance cleared.
    ''' </summary>
    Private Sub DataRepeaterAvailableOfficers_DrawItem(sender As Object, e As DataRepeaterItemEventArgs) Handles DataRepeaterAvailableOfficers.DrawItem
        Try


            e.DataRepeaterItem.Controls(Me.LabelOfficerName.Name).BackColor = Color.White
            e.DataRepeaterItem.Controls(Me.LabelOfficerName.Name).ForeColor = Color.Black

            e.DataRepeaterItem.BackColor = Color.Black

            If e.DataRepeaterItem.Controls(Me.LabelOfficerName.Name).Tag = 0 Then ' Disabled
                e.DataRepeaterItem.Controls(Me.LabelOfficerName.Name).BackColor = Color.LightGray
                e.DataRepeaterItem.Controls(Me.LabelOfficerInitials.Name).BackColor = Color.LightGray
                e.DataRepeaterItem.Controls(Me.LabelDistance.Name).BackColor = Color.LightGray
                e.DataRepeaterItem.BackColor = Color.DimGray
                e.DataRepeaterItem.Controls(Me.LabelOfficerInitials.Name).Text = ""
                e.DataRepeaterItem.Controls(Me.LabelDistance.Name).Text = ""
            Else

                ' With no destination chosen yet, the distance is measured from the
                ' DispatchLatitude and DispatchLongitude INI values. Those strings are converted
                ' to numbers for the PointLatLng.
                If (Me.DestinationLabel.Tag = Nothing) Then

                    e.DataRepeaterItem.Controls(Me.LabelDistance.Name).Text = GetDistance(New Guid(e.DataRepeaterItem.Tag.ToString), New PointLatLng(My.Application.INI.Read("DispatchLatitude", ""), My.Application.INI.Read("DispatchLongitude", "")))


                Else
                    e.DataRepeaterItem.Controls(Me.LabelDistance.Name).Text = "N/A"
                    ' A PointLatLng tag is measured directly, starting from a default of "N/A".
                    If TypeOf Me.DestinationLabel.Tag Is PointLatLng Then e.DataRepeaterItem.Controls(Me.LabelDistance.Name).Text = GetDistance(New Guid(e.DataRepeaterItem.Tag.ToString), Me.DestinationLabel.Tag)


                    ' This looks up a dwelling ID.
                    For Each dr As DataRow In frmStatusMap.cachedDwellings.Rows
                        ' A dwelling-ID tag is matched by its text against cachedDwellings, and
                        ' the first match sets the distance.
                        If dr("ID").ToString = Me.DestinationLabel.Tag.ToString Then
                            e.DataRepeaterItem.Controls(Me.LabelDistance.Name).Text = GetDistance(New Guid(e.DataRepeaterItem.Tag.ToString), New PointLatLng(dr("Latitude"), dr("Longitude")))
                            Exit For
                        End If
                    Next


                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Starts a Move drag from the current available row. Any error, for example from an empty
    ''' current item, is swallowed.
    ''' </summary>
    Private Sub ItemTemplate_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ItemTemplate.MouseDown
        Try


            ' The drag payload is "userID~name". DragDrop splits on "~", so the two sides must
            ' keep this format.
            DataRepeaterAvailableOfficers.ItemTemplate.DoDragDrop(DataRepeaterAvailableOfficers.CurrentItem.Tag.ToString & "~" & DataRepeaterAvailableOfficers.CurrentItem.Controls("LabelOfficerName").Text, DragDropEffects.Move)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only non-empty string data allows a Move drop on the assigned list. Anything else shows
    ''' no-drop.
    ''' </summary>
    Private Sub DataRepeaterAssignedOfficers_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles DataRepeaterAssignedOfficers.DragEnter
        Try
            Dim strData As String = e.Data.GetData(DataFormats.StringFormat)
            If strData <> "" Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub DataRepeaterAssignedOfficers_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles DataRepeaterAssignedOfficers.DragDrop
        Try
            If e.Data.GetData(DataFormats.StringFormat) <> "" Then
                'use GUID for ID
                Dim strData As String = e.Data.GetData(DataFormats.StringFormat)
                ' Only the parts before and after the first "~" are used, so a name that contains
                ' "~" is cut off at its second part.
                Dim arrayData() As String = strData.Split("~")

                ' New Guid throws on a malformed ID. The Catch then drops the officer without a
                ' message.
                Me.arrayAssignedOfficers.Add(New Officer(New Guid(arrayData(0)), arrayData(1)))
                Me.cMan.Refresh()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs on a single click of any label in an available-officer row.
    ''' </summary>
    Private Sub AvailableOfficerLabel_Click(sender As Object, e As EventArgs) Handles LabelDistance.Click, LabelOfficerInitials.Click, LabelOfficerName.Click, LabelRowNumber.Click


        ' RadioButton1 picks which snapshot table the clicked officer came from. Devices are
        ' matched on UserID and users on ID.
        Try
            If (Me.RadioButton1.Checked = True) Then
                ' Builds the same "id~name" string as the drag payload and splits it again, so
                ' click and drop create the Officer the same way.
                Dim strData As String = Me.DataRepeaterAvailableOfficers.CurrentItem.Tag.ToString & "~" & Me.DataRepeaterAvailableOfficers.CurrentItem.Controls("LabelOfficerName").Text
                Dim arrayData() As String = strData.Split("~")
                Me.arrayAssignedOfficers.Add(New Officer(New Guid(arrayData(0)), arrayData(1)))

                For Each DR As DataRow In Me.snapshotDevices.Rows
                    If DR("UserID").ToString = Me.DataRepeaterAvailableOfficers.CurrentItem.Tag.ToString Then
                        Me.snapshotDevices.Rows.Remove(DR)
                        ' Exit For right after Remove stops the For Each from going on over the
                        ' changed Rows collection. Only the first matching row is removed.
                        Exit For
                    End If
                Next

            Else
                Dim strData As String = Me.DataRepeaterAvailableOfficers.CurrentItem.Tag.ToString & "~" & Me.DataRepeaterAvailableOfficers.CurrentItem.Controls("LabelOfficerName").Text
                Dim arrayData() As String = strData.Split("~")
                Me.arrayAssignedOfficers.Add(New Officer(New Guid(arrayData(0)), arrayData(1)))


                For Each DR As DataRow In Me.snapshotUsers.Rows
                    If DR("ID").ToString = Me.DataRepeaterAvailableOfficers.CurrentItem.Tag.ToString Then
                        Me.snapshotUsers.Rows.Remove(DR)
                        Exit For
                    End If
                Next

            End If

            ' cMan.Refresh runs after either branch, just as it does after a drop.
            Me.cMan.Refresh()
        Catch ex As Exception

        End Try
    End Sub

End Class
