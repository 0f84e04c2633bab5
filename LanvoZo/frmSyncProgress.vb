''' <summary>
''' Progress dialog that, once loaded, starts a background worker to refresh the stored site
''' settings and a series of cached data sets from the server, then closes itself. DoWork runs on
''' the worker thread. It downloads only when exactly two forms are open, reports a fixed percentage
''' after each step, and records the outcome and time in the INI settings. ProgressChanged moves the
''' bar, and RunWorkerCompleted shows a check icon and closes the form. StoreSite copies one site
''' row into the settings and saves its id under key S, which DoWork matches rows against.
''' </summary>
Public Class frmSyncProgress
    Public cachedSiteID As String
    Public cachedClientID As String


    Private Sub frmSyncProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' This is a Shared setting, so it turns off the cross-thread check for every control
            ' in the application, not just this form.
            Control.CheckForIllegalCrossThreadCalls = False
            PictureBox1.Image = My.Resources.ap_smaller_icononly
            ' Lets the icon paint before the worker starts.
            Application.DoEvents()

            Me.Text = "Please wait: Syncing with Server..."

            ' Start the async operation.
            If (Not Me.BackgroundWorker1.IsBusy) Then
                ' RunWorkerAsync throws if the worker is already running, hence the IsBusy guard.
                BackgroundWorker1.RunWorkerAsync()
            End If
        Catch
            ' If loading fails before the worker starts, nothing closes the form on its own.
            Return
        End Try
    End Sub


    ''' <summary>
    ''' Stores a row of sqlSites as the current site's settings.
    ''' </summary>
    Friend Shared Sub StoreSite(row As DataRow)
        My.Application.INI("SiteCenterLong") = CStr(row("SiteCenterLong"))
        My.Application.INI("SiteCenterLat") = CStr(row("SiteCenterLat"))
        My.Application.INI("GeoFenceLatitude") = CStr(row("GeoFenceLatitude"))
        My.Application.INI("GeoFenceLongitude") = CStr(row("GeoFenceLongitude"))
        My.Application.INI("GeoFenceWidthLongitude") = CStr(row("GeoFenceWidthLongitude"))
        My.Application.INI("GeoFenceHeightLatitude") = CStr(row("GeoFenceHeightLatitude"))
        My.Application.INI("SiteZoomLevel") = CStr(row("SiteZoomLevel"))
        My.Application.INI("JoinedName") = CStr(row("JoinedName"))
        My.Application.INI("DisableDST") = CStr(row("DisableDST"))
        My.Application.INI("TimeZone") = CStr(row("TimeZone"))
        ' Only a value equal to "0" stores False; any other value stores True, saved as the
        ' Boolean's text.
        My.Application.INI("EnableDispatcher") = CStr(IIf(row("EnableDispatching") = "0", False, True))
        My.Application.INI("SiteCity") = CStr(row("Site_City"))
        My.Application.INI("SiteState") = CStr(row("Site_State"))
        My.Application.INI("SiteZip") = CStr(row("Site_Zip"))
        My.Application.INI("SiteAddress1") = CStr(row("Site_Address1"))
        My.Application.INI("SiteDescription") = CStr(row("SiteDescription"))
        My.Application.INI("BaseMap") = CStr(row("BaseMap"))
        ' The id goes under key S through SharedFunctions rather than the INI; DoWork compares
        ' each downloaded row's id to this value.
        SharedFunctions.WriteSetting(row("id").ToString(), "S")
        My.Application.INI("SN") = CStr(row("SiteDescription"))
        My.Application.INI("AllowCustomerGeocoding") = CStr(row("AllowCustomerGeocoding"))
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Try
            ' Any other count skips the downloads and closes the form through Invoke, because
            ' Close must run on the UI thread.
            If Application.OpenForms.Count = 2 Then   'Only sync if at login screen
                'Sites
                Dim command As SqlClient.SqlCommand = New SqlClient.SqlCommand(My.Resources.sqlSites, Nothing)
                ' CInt throws if the stored AT value is not a whole number, and the Catch then
                ' records a failed sync.
                command.Parameters.AddWithValue("@ActivationToken", CInt(SharedFunctions.ReadSetting("AT")))
                command.Parameters.AddWithValue("@ClientName", SharedFunctions.ReadSetting("CN"))

                Dim ds As DataSet = Lanvodex.GetRemoteDataset(command)
                command.Dispose()

                ' Only the row of the site the picker stored (S) is stored again. With no such
                ' row, the previous site values stay in place.
                If ds.Tables(0).Rows.Count <> 0 Then
                    ' If several rows share the stored id, each one is written and the last wins.
                    For Each row As DataRow In ds.Tables(0).Rows
                        If row("id").ToString() = SharedFunctions.ReadSetting("S") Then StoreSite(row)

                    Next
                End If
                ' Each Download_If_Different call passes a query, a LastCRC setting name, a
                ' frmStatusMap cache field and an XML file name. The calls run one after another
                ' on this thread, so an exception in any of them skips all later ones.
                Lanvodex.Download_If_Different("select * from _ReportRDLCFiles2", "LastCRCReportBinaries", frmStatusMap.cachedReportBinaries, "reportbinaries.xml") 'Report Templates - One template per client

                ' ReportProgress raises ProgressChanged on the UI thread. The percentages are
                ' fixed per step, not measured: 10, 20, 40, 55, 65, 75, 90, 95, 97, 98, 99, 100.
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(10)
                Lanvodex.Download_If_Different("select Row_Number() OVER (ORDER BY (SELECT 1)) as RowNumber, * from Clients_Users where ClientID = @ClientID AND ProductType = 0 ORDER BY Username", "LastCRCUsers", frmStatusMap.cachedUsers, "users.xml") 'Application logins
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(20)


                Lanvodex.Download_If_Different("SELECT     Clients_Codes.*, Clients_Codes.Code + ' - ' + Clients_Codes.Description AS JoinedDescription FROM Clients_Codes WHERE (Clients_Codes.ClientID = @ClientID) AND (Clients_Codes.AutoDispatch = 0) AND (Clients_Codes.OnlyMobileIntiation = 0) ORDER BY Clients_Codes.Description", "LastCRCCodes", frmStatusMap.cachedCodes, "codes.xml") 'Jobcodes
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(40)
                Lanvodex.Download_If_Different("SELECT     Clients_Codes.*, Clients_Codes.Code + ' - ' + Clients_Codes.Description AS JoinedDescription FROM Clients_Codes WHERE (Clients_Codes.ClientID = @ClientID) AND (Clients_Codes.AutoDispatch = 0) AND (Clients_Codes.OnlyMobileIntiation = 0) AND (Clients_Codes.AllowMapLocation = 1) ORDER BY Clients_Codes.Description", "LastCRCMapCodes", frmStatusMap.cachedMapCodes, "mapcodes.xml") 'Jobcodes
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(55)
                Lanvodex.Download_If_Different("SELECT * from View_StressMapData2 WHERE SiteID = @SiteID", "LastCRCGeoZones", frmStatusMap.cacheGeoZones, "geozones.xml") 'Geo zones

                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(65)
                'Dwellings
                Dim sqlDwellings As String = My.Resources.sqlDwellings
                Lanvodex.Download_If_Different(sqlDwellings, "LastCRCDwellings", frmStatusMap.cachedDwellings, "dwellings.xml", True)
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(75)

                Dim sqlInspections As String = "SELECT Clients_Inspections_Questions.*,  Clients_Inspections.Description FROM         Clients_Inspections_Questions INNER JOIN Clients_Inspections ON Clients_Inspections_Questions.InspectionID = Clients_Inspections.ID WHERE     (Clients_Inspections.ProductType = 0 OR Clients_Inspections.ProductType = 3 OR Clients_Inspections.ProductType = 6) AND (Clients_Inspections_Questions.ClientID = @ClientID) ORDER BY Clients_Inspections_Questions.OrderNumber"
                Lanvodex.Download_If_Different(sqlInspections, "LastCRCInspections", frmStatusMap.cachedInspections, "inspections.xml")
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(90)

                Dim sqlMilestones As String = "SELECT Clients_Progress_Definitions.*,  Clients_Progress.Description FROM        Clients_Progress_Definitions INNER JOIN Clients_Progress ON Clients_Progress_Definitions.ProgressID = Clients_Progress.ID WHERE     (Clients_Progress.ProductType = 0 OR Clients_Progress.ProductType = 3) AND (Clients_Progress.ClientID = @ClientID) ORDER BY OrderNumber, Clients_Progress_Definitions.StageOptional"
                Lanvodex.Download_If_Different(sqlMilestones, "LastCRCMilestones", frmStatusMap.cachedMilestones, "milestones.xml")
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(95)

                Dim sqlReportCreation As String = My.Resources.sqlReportCreation '-- Report Templates
                Lanvodex.Download_If_Different(sqlReportCreation, "LastCRCReportCreation", frmStatusMap.cachedReportCreation, "reportcreation.xml")
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(97)
                Lanvodex.Download_If_Different("SELECT [UserID],[SiteID],[ClientID],[Description] FROM [PulseDB].[dbo].[View_UserACLs] where siteid = @SiteID", "LastCRCUserRights", frmStatusMap.cachedUserRights, "userrights.xml")
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(98)


                'Outdoor Markers
                Dim sqlOutdoorMarkers As String = My.Resources.sqlOutdoorMarkers
                Lanvodex.Download_If_Different(sqlOutdoorMarkers, "LastCRCOutdoorMarkers", frmStatusMap.cachedOutdoorMarkers, "outdoormarkers.xml")
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(99)


                'Callers
                Dim sqlCallerTable As String = "SELECT * from Clients_Dispatch_Callers where ClientID=@ClientID order by Description"
                Lanvodex.Download_If_Different(sqlCallerTable, "LastCRCCallers", frmStatusMap.cachedCallers, "callers.xml")
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(100)


            Else
                ' Invoke waits until Close has run on the UI thread; the code after the Try still
                ' writes the INI.
                Me.Invoke(New MethodInvoker(AddressOf Me.Close))
            End If
        Catch ex As Exception

            ' Setting e.Cancel here makes RunWorkerCompleted see Cancelled as True; the assignment
            ' after the Try then writes "False".
            My.Application.INI("LastSyncOK") = "False"
            e.Cancel = True

        End Try

        ' Runs on every path: success writes "True", a caught exception "False", and the path that
        ' only closes the form also writes "True" and a new date.
        My.Application.INI("LastSyncOK") = CStr(Not e.Cancel)
        My.Application.INI("LastSyncDate") = Now.ToString
        ' Save persists the values written in this run, including any written by StoreSite.
        My.Application.INI.Save()
    End Sub


    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try
            ' A value outside the bar's Minimum to Maximum range throws, and the empty Catch
            ' ignores it.
            ProgressBar1.Value = e.ProgressPercentage
        Catch

        End Try
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            ' The bar is set to 99 and the check icon shown whatever the outcome; e.Error and
            ' e.Cancelled are not read.
            ProgressBar1.Value = 99
            Threading.Thread.Sleep(500)
            ProgressBar1.Value = 99
            PictureBox1.Image = My.Resources._19_check
            ' Sleep blocks the UI thread's message loop, so Refresh forces the icon to paint
            ' before the second pause; the form closes about one second after the worker ends.
            Me.Refresh()
            Threading.Thread.Sleep(500)

            Me.Close()
        Catch

        End Try
    End Sub


End Class
