''' <summary>
''' Tests the remote data calls of Lanvodex against a database that starts with no sample rows, so
''' each test inserts only the rows it needs. Each command is built with a query and parameters but
''' no connection of its own, and is handed to one of the Lanvodex calls. Those calls return typed
''' rows, a checksum of a query's result, a count of changed rows, or a new call stored together
''' with its milestone and answer rows. Download_If_Different builds on the checksum: it keeps one
''' under a named setting, writes an XML file and reloads the table only when the checksum moves.
''' </summary>
Public Class ServiceTests
    Inherits WindowTests

    <Fact>
    Public Sub GetRemoteDatasetGivesTheRowsOfTheQueryTyped()
        TestApp.Start(sample:=False)
        ' The second row sits on another site, so the SiteID parameter must filter it out.
        TestApp.Sql("INSERT INTO Sites_Dispatch_Calls (SiteID, CreationTime, CodeID, Description, Latitude) VALUES (10, '2024-05-01 08:30:00', 'c1', 'Alarm', 40.25), (11, '2024-05-02 09:00:00', 'c1', 'Elsewhere', 41.5)")
        Dim command As New SqlCommand("SELECT ID, Description, Latitude, CreationTime FROM [PulseDB].[dbo].Sites_Dispatch_Calls WHERE SiteID = @SiteID", Nothing)
        command.Parameters.AddWithValue("@SiteID", 10)

        Dim table As DataTable = Lanvodex.GetRemoteDataset(command).Tables(0)

        Assert.Equal(1, table.Rows.Count)
        ' Comparing as Object checks the column types too: ID as Long, Latitude as Double,
        ' CreationTime as Date.
        Assert.Equal(Of Object)(1L, table.Rows(0)("ID"))
        Assert.Equal(Of Object)("Alarm", table.Rows(0)("Description"))
        Assert.Equal(Of Object)(40.25, table.Rows(0)("Latitude"))
        Assert.Equal(Of Object)(New Date(2024, 5, 1, 8, 30, 0), table.Rows(0)("CreationTime"))
    End Sub

    <Fact>
    Public Sub GetRemoteCRCChangesExactlyWhenTheResultChanges()
        TestApp.Start(sample:=False)
        TestApp.Sql("INSERT INTO Clients_Dispatch_Callers (ClientID, Description) VALUES (1, 'Front Desk'), (2, 'Elsewhere')")
        Dim command As New SqlCommand("SELECT Description FROM Clients_Dispatch_Callers WHERE ClientID = @ClientID", Nothing)
        command.Parameters.AddWithValue("@ClientID", 1)

        Dim first As String = Lanvodex.GetRemoteCRC(command)
        ' A query that matches rows yields a checksum other than "0".
        Assert.NotEqual("0", first)
        ' Changing a row outside the query's filter leaves the checksum unchanged; changing a
        ' matched row moves it.
        TestApp.Sql("UPDATE Clients_Dispatch_Callers SET Description = 'Lobby' WHERE ClientID = 2")
        Assert.Equal(first, Lanvodex.GetRemoteCRC(command))
        TestApp.Sql("UPDATE Clients_Dispatch_Callers SET Description = 'Lobby' WHERE ClientID = 1")
        Assert.NotEqual(first, Lanvodex.GetRemoteCRC(command))
    End Sub

    <Fact>
    Public Sub GetRemoteCommandResultAnswersTheNumberOfChangedRows()
        TestApp.Start(sample:=False)
        TestApp.Sql("INSERT INTO Sites_Dispatch_Calls (ID, SiteID, CreationTime, CodeID, Description) VALUES (5, 10, '2024-05-01 08:30:00', 'c1', 'Alarm')")
        Dim command As New SqlCommand("UPDATE [PulseDB].[dbo].Sites_Dispatch_Calls SET CallClosed = 1, ClosingComments = @Comments WHERE ID = @CallID", Nothing)
        command.Parameters.AddWithValue("@Comments", "All clear")
        command.Parameters.AddWithValue("@CallID", 5)

        Assert.Equal(1, Lanvodex.GetRemoteCommandResult(command))
        Assert.Equal("All clear", TestApp.Scalar("SELECT ClosingComments FROM Sites_Dispatch_Calls WHERE ID = 5 AND CallClosed = 1"))
        ' The same command is reused with an ID that matches no row, so zero rows change.
        command.Parameters("@CallID").Value = 6
        Assert.Equal(0, Lanvodex.GetRemoteCommandResult(command))
    End Sub

    <Fact>
    Public Sub GetRemoteCommandResultForNewCallStoresTheCallWithItsMilestonesAndAnswers()
        TestApp.Start(sample:=False)
        Dim progressType As New Guid("b1000000-0000-0000-0000-000000000001")
        Dim inspectionType As New Guid("a1000000-0000-0000-0000-000000000001")
        Dim command As New SqlCommand("INSERT INTO [PulseDB].[dbo].Sites_Dispatch_Calls(SiteID, CreationTime, CodeID, Description) VALUES (@SiteID, @CreationTime, @CodeID, @Description)", Nothing)
        command.Parameters.AddWithValue("@SiteID", 10)
        command.Parameters.AddWithValue("@CreationTime", New Date(2024, 5, 1, 8, 30, 0))
        command.Parameters.AddWithValue("@CodeID", New Guid("c0000000-0000-0000-0000-000000000002"))
        command.Parameters.AddWithValue("@Description", "Alarm/12 Oak St")
        ' The milestone and answer tables are built with the columns the new-call path reads, and
        ' named as it expects.
        Dim milestones As New DataTable("ProgressDetails")
        milestones.Columns.Add("StageName", GetType(String))
        milestones.Columns.Add("AuthoredDate", GetType(Date))
        milestones.Columns.Add("AuthorID", GetType(Guid))
        milestones.Rows.Add("Arrived On Scene", New Date(2024, 5, 1, 8, 45, 0), New Guid("d1000000-0000-0000-0000-000000000001"))
        Dim answers As New DataTable("InspectionDetails")
        answers.Columns.Add("QuestionID", GetType(Guid))
        answers.Columns.Add("QuestionDescription", GetType(String))
        answers.Columns.Add("ResponseType", GetType(Short))
        answers.Columns.Add("ResponseText", GetType(String))
        answers.Rows.Add(New Guid("a2000000-0000-0000-0000-000000000001"), "Alarm zone", 0, "Zone 3")

        Assert.Equal(1, Lanvodex.GetRemoteCommandResultForNewCall(command, progressType, milestones, inspectionType, answers))

        ' Concatenating with an empty string turns the stored time into text, so the stored form
        ' is compared.
        Assert.Equal("2024-05-01 08:30:00", TestApp.Scalar("SELECT CreationTime || '' FROM Sites_Dispatch_Calls WHERE Description = 'Alarm/12 Oak St'"))
        ' The milestone row is linked to the new call through CallLogID and stores the progress
        ' type as its ProgressID.
        Assert.Equal("Arrived On Scene 2024-05-01 08:45:00 " & progressType.ToString, TestApp.Scalar("SELECT p.StageName || ' ' || p.AuthoredDate || ' ' || p.ProgressID FROM Logs_ProgressFromDispatches p " &
            "JOIN Sites_Dispatch_Calls c ON c.ID = p.CallLogID WHERE c.Description = 'Alarm/12 Oak St'"))
        Assert.Equal("Alarm zone Zone 3 " & inspectionType.ToString, TestApp.Scalar("SELECT d.QuestionDescription || ' ' || d.ResponseText || ' ' || i.InspectionTypeID FROM Logs_InspectionsFromDispatches i " &
            "JOIN Sites_Dispatch_Calls c ON c.ID = i.LinkID JOIN Logs_InspectionsFromDispatches_Details d ON d.InspectionID = i.ID WHERE c.Description = 'Alarm/12 Oak St'"))
        ' The new-call path leaves pendingCall XML files in the startup folder; deleting them
        ' keeps later tests from seeing them.
        Array.ForEach(Directory.GetFiles(Application.StartupPath, "pendingCall*.xml"), AddressOf File.Delete)
    End Sub

    <Fact>
    Public Sub DownloadIfDifferentWritesTheFileAndTheCrcAndDownloadsAgainOnlyWhenTheDataChanged()
        TestApp.Start(sample:=False)
        SharedFunctions.WriteSetting("10", "S")
        TestApp.Sql("INSERT INTO Clients_Dispatch_Callers (ClientID, Description) VALUES (1, 'Front Desk')")
        Const query As String = "SELECT Description FROM Clients_Dispatch_Callers WHERE ClientID = @ClientID"
        Dim callers As DataTable = Nothing

        ' The table is filled through the argument; the first call loads the rows, writes
        ' callers.xml in the startup folder and stores the checksum under LastCRCCallers.
        Lanvodex.Download_If_Different(query, "LastCRCCallers", callers, "callers.xml")
        Assert.Equal("Front Desk", callers.Rows(0)("Description"))
        Dim saved As New DataSet
        saved.ReadXml(Path.Combine(Application.StartupPath, "callers.xml"))
        Assert.Equal("Front Desk", saved.Tables(0).Rows(0)("Description"))
        Dim command As New SqlCommand(query, Nothing)
        command.Parameters.AddWithValue("@ClientID", 1)
        ' The stored checksum equals that of the query run with ClientID 1.
        Assert.Equal(Lanvodex.GetRemoteCRC(command), TestApp.INI("LastCRCCallers"))

        Dim first As DataTable = callers
        Lanvodex.Download_If_Different(query, "LastCRCCallers", callers, "callers.xml")
        ' With the checksum unchanged, the table is not replaced, so the same object comes back.
        Assert.Same(first, callers)
        TestApp.Sql("INSERT INTO Clients_Dispatch_Callers (ClientID, Description) VALUES (1, 'Lobby')")
        ' A new matching row moves the checksum, so the table is reloaded with both rows.
        Lanvodex.Download_If_Different(query, "LastCRCCallers", callers, "callers.xml")
        Assert.Equal(2, callers.Rows.Count)

        ' With the service gone the download fails, and the stored checksum stays that of the data held.
        Dim crc As String = TestApp.INI("LastCRCCallers")
        TestApp.Stop()
        Lanvodex.Download_If_Different(query, "LastCRCCallers", callers, "callers.xml")
        Assert.Equal(crc, TestApp.INI("LastCRCCallers"))
    End Sub

End Class
