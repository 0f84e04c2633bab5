''' <summary>
''' frmRecentCalls as the map opens it (site picker, map, Recent Cases) against the sample data: call 1 "Unlock Door/12 Oak
''' St" open at dwelling 1001 with Lee Carter en route, call 2 "Alarm Activation/14 Oak St" closed with answers and a
''' milestone.
''' </summary>
Public Class RecentCallsTests
    Inherits WindowTests

    ''' <summary>
    ''' Shared by every test: the map that owns the Recent Cases window, and that window, opened
    ''' once per test instance by the constructor.
    ''' </summary>
    Private ReadOnly Map As frmStatusMap
    Private ReadOnly Recent As frmRecentCalls

    Public Sub New()
        ' Order matters: the app must run and the map must exist before its button can open the
        ' list, and the pump lets the new form show before it is looked up.
        TestApp.Start()
        Map = TestApp.ShowMap()
        Map.ButtonShowCalls.PerformClick()
        TestApp.Pump()
        Recent = Application.OpenForms.OfType(Of frmRecentCalls)().Single()
    End Sub

    ''' <summary>
    ''' Finds a grid row by the ID of its bound record rather than by position, since tests re-sort
    ''' and filter the grid; Single throws if the ID is missing or shown twice.
    ''' </summary>
    Private Function Row(ByVal id As Integer) As DataGridViewRow
        Return Recent.dgvRecentCalls.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.DataBoundItem("ID")) = id)
    End Function

    ''' <summary>
    ''' Setting CurrentCell moves the grid's selection, which is what the form's buttons and
    ''' double-click read as the chosen call.
    ''' </summary>
    Private Sub SelectCall(ByVal id As Integer)
        Recent.dgvRecentCalls.CurrentCell = Row(id).Cells("Description")
    End Sub

    ''' <summary>
    ''' Report data sources are looked up by name and their Value cast to DataTable, so a missing or
    ''' duplicated name fails the Single.
    ''' </summary>
    Private Shared Function Table(ByVal viewer As Microsoft.Reporting.WinForms.ReportViewer, ByVal name As String) As DataTable
        Return CType(viewer.LocalReport.DataSources.Single(Function(s) s.Name = name).Value, DataTable)
    End Function

    <Fact>
    Public Sub ListShowsOpenCallsFirstWithStatusesGreysClosedOnesAndHidesCompleted()
        ' Records each cell's back colour as the grid paints it, keyed by row index then column
        ' name, such as "0Assigned1" for the first row's first assignee.
        Dim colours As New Dictionary(Of String, Color)
        AddHandler Recent.dgvRecentCalls.CellFormatting, Sub(s, e) colours(e.RowIndex & Recent.dgvRecentCalls.Columns(e.ColumnIndex).Name) = e.CellStyle.BackColor
        ' Call 3 is newer than call 1 and open, with both assignees given, so it should sort to
        ' the top.
        TestApp.Sql("INSERT INTO Sites_Dispatch_Calls (ID, SiteID, CreationTime, CodeID, Description, Assigned1, Assigned2, DispatcherID, DispatchLocationDescription) VALUES (3, 10, '2025-01-15 11:00:00', 'c0000000-0000-0000-0000-000000000003', 'Medical Assist/Pool', '0f000000-0000-0000-0000-000000000002', '0f000000-0000-0000-0000-000000000003', 'd1000000-0000-0000-0000-000000000002', 'North Gate')")
        ' Event 18 carries an end time in SubEventDelayStamp and event 19 none; the asserts below
        ' show 18 rendered as busy with an UNTIL time and 19 as declining without one, each
        ' followed by the upper-cased LogoffReason.
        TestApp.Sql("INSERT INTO Logs_Itinerary (CallLogID, UserID, EventID, ClientBasedServerTime, SubEventDelayStamp, LogoffReason) VALUES (3, '0f000000-0000-0000-0000-000000000002', 18, '2025-01-15 11:02:00', '2025-01-15 11:30:00', 'lunch'), (3, '0f000000-0000-0000-0000-000000000003', 19, '2025-01-15 11:03:00', NULL, 'off duty')")
        Recent.ButtonRefresh.PerformClick()

        Dim grid = Recent.dgvRecentCalls
        ' Open calls come first, newest first, then the closed call 2 last.
        Assert.Equal({3, 1, 2}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.DataBoundItem("ID"))))
        ' The creation time is shown five hours earlier than the value stored in the row inserted
        ' above.
        Assert.Equal("01/15/25 06:00:00", Row(3).Cells("CreationTime").FormattedValue)
        Assert.Equal("Pat Nguyen" & vbCrLf & "10-6 BUSY @ 01/15 11:02 UNTIL 01/15 11:30" & vbCrLf & "(LUNCH)" & vbCrLf, Row(3).Cells("Assigned1").FormattedValue)
        Assert.Equal("Kim Walsh" & vbCrLf & "10-7 DECLINING @ 01/15 11:03" & vbCrLf & "(OFF DUTY)" & vbCrLf, Row(3).Cells("Assigned2").FormattedValue)
        Assert.Equal("Lee Carter" & vbCrLf & "10-4 ENROUTE @ 01/15 09:42" & vbCrLf, Row(1).Cells("Assigned1").FormattedValue)
        Assert.Equal("Not Closed Yet", Row(1).Cells("ClosingTime").FormattedValue)
        Assert.Equal("Sam Ortiz @ NG", Row(3).Cells("Dispatcher").FormattedValue)
        ' A closed call shows the assignee's name alone, with no status line.
        Assert.Equal("Pat Nguyen", Row(2).Cells("Assigned1").FormattedValue)
        Assert.Equal("01/15/25 07:30:00", Row(2).Cells("ClosingTime").FormattedValue)
        ' Busy paints orange, declining red, en route lime, and a closed call's description light
        ' grey.
        Assert.Equal({Color.Orange, Color.Red, Color.Lime, Color.LightGray}, {colours("0Assigned1"), colours("0Assigned2"), colours("1Assigned1"), colours("2Description")})

        ' Checking this box filters out the closed call and leaves the open ones in their order.
        Recent.CheckBox1.Checked = True
        Assert.Equal({3, 1}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.DataBoundItem("ID"))))
    End Sub

    <Fact>
    Public Sub RefreshScrolledToTheLastColumnBuildsTheSameColumnsAndRows()
        ' Narrowing the window makes the grid need a horizontal scroll bar.
        Recent.Width = 400
        TestApp.Pump()
        Dim grid = Recent.dgvRecentCalls
        Dim columns As String() = grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name).ToArray()
        ' The grid's scroll bar is not public, so reflection reaches it to scroll as a user would.
        Dim bar As ScrollBar = grid.GetType().GetProperty("HorizontalScrollBar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(grid)
        ' Maximum minus LargeChange plus one is the furthest value a scroll bar reaches by user
        ' scrolling, which brings the last column into view.
        bar.Value = bar.Maximum - bar.LargeChange + 1
        TestApp.Raise(bar, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, bar.Value))
        TestApp.Pump()
        Dim faults As New List(Of Exception)
        ' Exceptions thrown inside the form's event handlers during the pump go to
        ' Application.ThreadException rather than to the test, so they are collected here; the
        ' handler is removed in Finally so later tests do not feed this list.
        Dim fault As New Threading.ThreadExceptionEventHandler(Sub(s, e) faults.Add(e.Exception))
        AddHandler Application.ThreadException, fault
        Try
            TestApp.Key(Recent, Keys.F5)
            TestApp.Pump()
        Finally
            RemoveHandler Application.ThreadException, fault
        End Try
        Assert.Empty(faults)
        Assert.Equal(columns, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name))
        ' Only the two sample calls exist in this test, so the refreshed grid must hold exactly
        ' those.
        Assert.Equal({1, 2}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.DataBoundItem("ID"))))
    End Sub

    <Fact>
    Public Sub FloatAboveIsKeptAndEscapeGivesTheMapItsButtonBack()
        ' The map's button stays disabled while the list is open, so a second list cannot be
        ' opened.
        Assert.False(Map.ButtonShowCalls.Enabled)
        Recent.CheckBox2.Checked = False
        Assert.False(Recent.TopMost)
        ' The float-above choice is written to settings at once, not when the window closes.
        Assert.Equal("False", TestApp.Saved("RecentCallsAlwaysOnTop"))

        TestApp.Key(Recent, Keys.Escape)
        Assert.True(Recent.IsDisposed)
        Assert.True(Map.ButtonShowCalls.Enabled)
    End Sub

    <Fact>
    Public Sub SiteCentralFromTheMapDoesNotFloatAboveWhenSavedOff()
        ' The setting is written before the click because the web window reads it when it opens.
        TestApp.INI("WebAlwaysOnTop") = "False"
        Map.ButtonSS.PerformClick()
        Dim web = Application.OpenForms.OfType(Of frmWebDetail)().Single()
        Assert.False(web.CheckBox1.Checked)
        Assert.False(web.TopMost)
    End Sub

    <Fact>
    Public Sub DoubleClickEditsAnOpenCallOnlyWhenSignedOn()
        ' The event names column 1 and whichever row is current, so SelectCall decides which call
        ' is double-clicked.
        Dim doubleClick As Action = Sub() TestApp.Raise(Recent.dgvRecentCalls, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, Recent.dgvRecentCalls.CurrentCell.RowIndex))
        SelectCall(1)
        Assert.Equal({"You need to login first to contribute/edit a call!"}, TestApp.Answering(doubleClick))
        Assert.Empty(Application.OpenForms.OfType(Of frmNewCall)())

        TestApp.SignOn()
        SelectCall(2)
        ' Call 2 is closed, so even when signed on it opens no editor.
        doubleClick()
        Assert.Empty(Application.OpenForms.OfType(Of frmNewCall)())
        SelectCall(1)
        doubleClick()
        Dim edit = Application.OpenForms.OfType(Of frmNewCall)().Single()
        Assert.True(edit.EditMode)
        Assert.Equal(1, edit.CallID)
    End Sub

    <Fact>
    Public Sub NoticeOfEntryChecksTheCallThenReportsTheDwellingAndPrintsOnTheSecondRender()
        ' Call 3 is an unlock call whose DwellingID is 0, used to reach the dwelling check.
        TestApp.Sql("INSERT INTO Sites_Dispatch_Calls (ID, SiteID, CreationTime, CodeID, Description, DwellingID) VALUES (3, 10, '2025-01-15 11:00:00', 'c0000000-0000-0000-0000-000000000001', 'Unlock Gate/North Gate', 0)")
        Recent.ButtonRefresh.PerformClick()
        Dim print As Action = AddressOf Recent.Button2.PerformClick
        SelectCall(1)
        ' The checks run in order: signed on, then a dwelling location, then the call type, each
        ' stopping with its own message.
        Assert.Equal({"You must be logged in to print a receipt!"}, TestApp.Answering(print))
        TestApp.SignOn()
        SelectCall(3)
        Assert.Equal({"You can only print a receipt for dwelling locations!"}, TestApp.Answering(print))
        SelectCall(2)
        Assert.Equal({"You can only print a receipt for certain types of calls!"}, TestApp.Answering(print))
        Assert.False(Recent.ContextMenuStrip1.Visible)

        SelectCall(1)
        Recent.Button2.PerformClick()
        ' The menu appears only once every check has passed.
        Assert.True(Recent.ContextMenuStrip1.Visible)
        ' An empty answer to the prompt is refused and no report is opened.
        Assert.Equal("'Allowing Entry To:' is required!", TestApp.Answering(AddressOf Recent.UnlockSheetToolStripMenuItem.PerformClick, typed:="").Last())
        Assert.Empty(Application.OpenForms.OfType(Of frmReportView)())

        Dim unlock As Action = Sub()
                                   Recent.UnlockSheetToolStripMenuItem.PerformClick()
                                   ' The longer pump lets the report viewer render, after which
                                   ' the print prompt appears.
                                   TestApp.Pump(600)
                               End Sub
        Assert.Equal({"Requested Information", "Print"}, TestApp.Answering(unlock, typed:="Lee Carter"))
        Dim report = Application.OpenForms.OfType(Of frmReportView)().Single()
        Assert.Equal({"SiteSettings", "UnlockDetails", "UnlockCall"}, report.rv.LocalReport.DataSources.Select(Function(s) s.Name))
        Assert.Equal({"x", "x", "x", "NOTICE OF ENTRY", " ", ""}, Table(report.rv, "SiteSettings").Rows(0).ItemArray.Select(Function(v) v.ToString()))
        ' The name typed at the prompt is carried into the notice's details alongside the
        ' dwelling's data.
        Assert.Equal({"Dana Reyes", "0", "Smith", "12 Oak St", "42", "bluebird", "Lee Carter", "1234"}, Table(report.rv, "UnlockDetails").Rows(0).ItemArray.Select(Function(v) v.ToString()))
        Assert.Equal("1", Table(report.rv, "UnlockCall").Rows.Cast(Of DataRow)().Single()("ID").ToString())
    End Sub

    <Fact>
    Public Sub ViewReportRefusesAdminOnlyAndClosedCallsOnSites60And70ThenShowsTheCase()
        ' Call 1 is marked admin-only, which the list refuses to show as a report.
        TestApp.Sql("UPDATE Sites_Dispatch_Calls SET AdminOnlyView = 1 WHERE ID = 1")
        Recent.ButtonRefresh.PerformClick()
        Dim view As Action = AddressOf Recent.ButtonViewReport.PerformClick
        SelectCall(1)
        Assert.Equal({"You can only view these type of reports in the Desktop Client"}, TestApp.Answering(view))
        SelectCall(2)
        ' For a closed call, sites 60 and 70 refuse the report; site 10 below does not.
        For Each site In {"60", "70"}
            SharedFunctions.WriteSetting(site, "S")
            Assert.Equal({"You can only view these type of reports (closed) on the Desktop Client"}, TestApp.Answering(view))
        Next
        Assert.Empty(Application.OpenForms.OfType(Of frmReportView2)())

        SharedFunctions.WriteSetting("10", "S")
        Recent.ButtonViewReport.PerformClick()
        Dim report = Application.OpenForms.OfType(Of frmReportView2)().Single()
        Assert.Equal({"Sample Village", "1 Village Way", "Springfield, PA 19000", "Case Report", " ", "Sample Client"}, Table(report.rv, "SiteSettings").Rows(0).ItemArray.Select(Function(v) v.ToString()))
        ' The case report carries the call, its answers and its milestone in separate data
        ' sources, matching the sample call 2.
        Assert.Equal("Alarm Activation/14 Oak St", Table(report.rv, "CaseDetail").Rows.Cast(Of DataRow)().Single()("Description"))
        Assert.Equal({"Zone 3", "Yes"}, Table(report.rv, "CaseAnswers").Rows.Cast(Of DataRow)().Select(Function(r) r("ResponseText").ToString()))
        Assert.Equal("Arrived On Scene", Table(report.rv, "CaseMilestones").Rows.Cast(Of DataRow)().Single()("StageName"))
    End Sub

    <Fact>
    Public Sub AbdirdlReadsATemplatesDataSetsAndTheirQueries()
        ' The template's data sets are read in order, so index 3 is CaseMilestones, whose query is
        ' tied to the shown call through @MasterID.
        Dim report = abdirdl.Report.GetReportFromFile(SharedFunctions.getRDLCbinary("DI-Detail"))
        Assert.Equal({"SiteSettings", "CaseDetail", "CaseAnswers", "CaseMilestones"}, report.DataSets.Select(Function(d) d.Name))
        Assert.All(report.DataSets, Sub(d) Assert.StartsWith("SELECT ", d.Query.CommandText))
        Assert.Contains("WHERE Logs_ProgressFromDispatches.CallLogID = @MasterID", report.DataSets(3).Query.CommandText)
    End Sub

End Class
