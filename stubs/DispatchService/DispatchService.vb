' Stands in for the dispatch web service (the gTour pages), which can't be had here: serves the client's pages over a SQLite database.
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Mono.Data.Sqlite

Module DispatchService
    Private db As SqliteConnection

    ''' <summary>
    ''' Arguments: port, database file, and optionally --sample to load the sample data into a new database.
    ''' </summary>
    Sub Main(args As String())
        Dim isNew As Boolean = Not File.Exists(args(1))
        db = New SqliteConnection("Data Source=" & args(1) & ";Version=3")
        db.Open()

        If isNew Then
            Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
            Execute(File.ReadAllText(Path.Combine(folder, "schema.sql")), New Dictionary(Of String, Object))
            For Each name As String In {"UnlockSheet", "DI-Detail"}
                Execute("INSERT INTO _ReportRDLCFiles2 (Filename, RDLC) VALUES (@Filename, @RDLC)",
                        New Dictionary(Of String, Object) From {{"@Filename", name}, {"@RDLC", File.ReadAllBytes(Path.Combine(folder, name & ".rdlc"))}})
            Next
            If args.Length > 2 AndAlso args(2) = "--sample" Then
                Execute(File.ReadAllText(Path.Combine(folder, "sample-data.sql")), New Dictionary(Of String, Object))
            End If
        End If

        Dim listener As New HttpListener
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", args(0)))
        listener.Start()
        Console.WriteLine("Dispatch service stand-in listening on http://127.0.0.1:{0}/ with database {1}", args(0), args(1))

        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Dim reply As Byte() = Answer(context.Request)
                context.Response.ContentLength64 = reply.Length
                context.Response.OutputStream.Write(reply, 0, reply.Length)
            Catch ex As Exception
                Console.Error.WriteLine("{0}: {1}", context.Request.Url.AbsolutePath, ex.Message)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Function Answer(request As HttpListenerRequest) As Byte()
        Dim site As New Dictionary(Of String, Object) From {{"@SiteID", request.QueryString("s")}}
        ' Only the pages of the service's folder gTour, the one an activation stores in U, are served.
        If request.Url.Segments.Length <> 3 OrElse Not request.Url.Segments(1).Equals("gTour/", StringComparison.OrdinalIgnoreCase) Then Throw New FileNotFoundException("No such page")

        Select Case request.Url.Segments.Last.ToLowerInvariant
            Case "returndataset2.aspx", "returndataset.aspx"
                Dim posted As DataSet = ReadPosted(request)
                Using packed As New MemoryStream
                    Using zip As New GZipStream(packed, CompressionMode.Compress)
                        Dim xml As Byte() = TableXml(Query(SqlText(posted), ReadParameters(posted)))
                        zip.Write(xml, 0, xml.Length)
                    End Using
                    Return packed.ToArray
                End Using
            Case "returncrc.aspx"
                Dim posted As DataSet = ReadPosted(request)
                Using md5 As MD5 = MD5.Create()
                    Return OneValue("CRC", BitConverter.ToString(md5.ComputeHash(TableXml(Query(SqlText(posted), ReadParameters(posted))))).Replace("-", ""))
                End Using
            Case "returncommandresult.aspx"
                Dim posted As DataSet = ReadPosted(request)
                Return OneValue("Result", Execute(SqlText(posted), ReadParameters(posted)))
            Case "returncommandresultfornewcall2.aspx"
                Return OneValue("Result", SaveCall(ReadPosted(request), False))
            Case "returncommandresultforeditcall.aspx"
                Return OneValue("Result", SaveCall(ReadPosted(request), True))
            Case "returnstatusmap.aspx"
                Return TableXml(Query("SELECT Sites_Devices.UserID, Clients_Users.Username, Clients_Users.Initials, Sites_Devices.DeviceDescription, Sites_Devices.DeviceInitials, " &
                    "Sites_Devices.Latitude, Sites_Devices.Longitude, Sites_Devices.SpeedMPH, Sites_Devices.LastEventDescription, Sites_Devices.ClientBasedServerTime, Sites_Devices.Status, " &
                    "ROW_NUMBER() OVER (ORDER BY Sites_Devices.DeviceDescription) AS RowNumber FROM Sites_Devices INNER JOIN Clients_Users ON Sites_Devices.UserID = Clients_Users.ID " &
                    "WHERE Sites_Devices.SiteID = @SiteID", site))
            Case "returnhazardmap.aspx"
                Return TableXml(Query("SELECT Status, Latitude, Longitude, Description, Conditions FROM Sites_Hazards WHERE SiteID = @SiteID", site))
            Case "returnclock.aspx"
                Dim clock As New DataTable("Table")
                clock.Columns.Add("Status", GetType(Integer))
                clock.Columns.Add("ServerClock", GetType(DateTime)).DateTimeMode = DataSetDateTime.UnspecifiedLocal
                clock.Rows.Add(1, DateTime.Now)
                Return TableXml(clock)
        End Select
        Throw New FileNotFoundException("No such page")
    End Function

    ''' <summary>
    ''' The one part of the multipart body (WebClient.UploadFile) is the client's DataSet XML.
    ''' </summary>
    Private Function ReadPosted(request As HttpListenerRequest) As DataSet
        Dim body As String
        Using reader As New StreamReader(request.InputStream, Encoding.UTF8)
            body = reader.ReadToEnd()
        End Using
        Dim boundary As String = vbCrLf & "--" & request.ContentType.Substring(request.ContentType.IndexOf("boundary=") + 9)
        Dim start As Integer = body.IndexOf(vbCrLf & vbCrLf) + 4
        Dim posted As New DataSet
        posted.ReadXml(New StringReader(body.Substring(start, body.IndexOf(boundary, start) - start).TrimStart(ChrW(&HFEFF))))
        Return posted
    End Function

    Private Function SqlText(posted As DataSet) As String
        Return posted.Tables("Options").Rows(0)("SQLString").ToString
    End Function

    ''' <summary>
    ''' Values come as Value.ToString in the client's culture; GUIDs are kept as lowercase text and dates as "yyyy-MM-dd HH:mm:ss".
    ''' </summary>
    Private Function ReadParameters(posted As DataSet) As Dictionary(Of String, Object)
        Dim parameters As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If Not posted.Tables.Contains("Parameters") Then Return parameters

        For Each row As DataRow In posted.Tables("Parameters").Rows
            Dim name As String = row("ParamName").ToString
            If name = "@Nothing" Then Continue For
            If Not name.StartsWith("@") Then name = "@" & name
            Dim text As String = Cell(row, "ParamValue").ToString
            Dim value As Object = text
            If text <> "" Then
                Select Case row("ParamType").ToString
                    Case "Int16", "Int32", "Int64"
                        value = Long.Parse(text)
                    Case "Float"
                        value = Double.Parse(text, CultureInfo.CurrentCulture)
                    Case "DateTime"
                        value = DateTime.Parse(text, CultureInfo.CurrentCulture).ToString("yyyy-MM-dd HH:mm:ss")
                    Case "Guid"
                        value = Guid.Parse(text).ToString
                End Select
            End If
            parameters(name) = value
        Next
        Return parameters
    End Function

    Private Function Cell(row As DataRow, column As String) As Object
        If row.Table.Columns.Contains(column) Then Return row(column)
        Return DBNull.Value
    End Function

    ''' <summary>
    ''' Maps the client's T-SQL onto SQLite: drops the database and schema qualifiers and reads a + beside a string literal as concatenation.
    ''' </summary>
    Private Function NewCommand(sql As String, parameters As Dictionary(Of String, Object)) As SqliteCommand
        sql = Regex.Replace(sql, "\[?PulseDB(-Logs)?\]?\.\[?dbo\]?\.", "", RegexOptions.IgnoreCase)
        sql = Regex.Replace(Regex.Replace(sql, "'\s*\+", "' ||"), "\+\s*'", "|| '")
        Dim command As New SqliteCommand(sql, db)
        For Each parameter As KeyValuePair(Of String, Object) In parameters
            command.Parameters.AddWithValue(parameter.Key, parameter.Value)
        Next
        Return command
    End Function

    Private Function Execute(sql As String, parameters As Dictionary(Of String, Object)) As Integer
        Using command As SqliteCommand = NewCommand(sql, parameters)
            Return command.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Columns are typed by their declared type (INTEGER, FLOAT, DATETIME, TEXT, BLOB), expressions by their values.
    ''' Repeated column names get a number, as SqlDataAdapter names them.
    ''' </summary>
    Private Function Query(sql As String, parameters As Dictionary(Of String, Object)) As DataTable
        Dim table As New DataTable("Table")
        Using command As SqliteCommand = NewCommand(sql, parameters), reader As SqliteDataReader = command.ExecuteReader()
            Dim rows As New List(Of Object())
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                reader.GetValues(values)
                rows.Add(values)
            End While

            For i As Integer = 0 To reader.FieldCount - 1
                Dim index As Integer = i
                Dim found As List(Of Type) = rows.Where(Function(r) r(index) IsNot DBNull.Value).Select(Function(r) r(index).GetType).Distinct.ToList
                Dim columnType As Type = GetType(String)
                If found.Count = 1 Then
                    columnType = found(0)
                ElseIf found.Count = 2 AndAlso found.Contains(GetType(Long)) AndAlso found.Contains(GetType(Double)) Then
                    columnType = GetType(Double)
                ElseIf found.Count = 0 Then
                    Try
                        columnType = reader.GetFieldType(i)
                    Catch
                    End Try
                End If

                Dim name As String = reader.GetName(i)
                Dim number As Integer = 0
                While table.Columns.Contains(name)
                    number += 1
                    name = reader.GetName(i) & number
                End While
                Dim column As DataColumn = table.Columns.Add(name, columnType)
                If columnType Is GetType(DateTime) Then column.DateTimeMode = DataSetDateTime.Utc
            Next

            For Each values As Object() In rows
                table.Rows.Add(values)
            Next
        End Using
        Return table
    End Function

    ''' <summary>
    ''' One table as DataSet XML with its schema inline, UTF-8 without byte order mark.
    ''' </summary>
    Private Function TableXml(table As DataTable) As Byte()
        Dim result As New DataSet("NewDataSet")
        result.Tables.Add(table)
        Using stream As New MemoryStream
            Using writer As XmlWriter = XmlWriter.Create(stream, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
                result.WriteXml(writer, XmlWriteMode.WriteSchema)
            End Using
            Return stream.ToArray
        End Using
    End Function

    Private Function OneValue(name As String, value As Object) As Byte()
        Dim table As New DataTable("Table")
        table.Columns.Add(name, value.GetType)
        table.Rows.Add(value)
        Return TableXml(table)
    End Function

    ''' <summary>
    ''' A new call runs the client's INSERT; an edit turns the same column and parameter lists into an UPDATE of the call @CallLogID.
    ''' Either way the call's milestones (ProgressDetails) and answers (InspectionDetails) are stored anew; a milestone keeps
    ''' the time the client wrote (UTC), whatever offset the client's DataSet put beside it.
    ''' </summary>
    Private Function SaveCall(posted As DataSet, edit As Boolean) As Integer
        Dim sql As String = SqlText(posted)
        Dim parameters As Dictionary(Of String, Object) = ReadParameters(posted)
        Dim options As DataRow = posted.Tables("Options").Rows(0)

        Using transaction As SqliteTransaction = db.BeginTransaction()
            If edit Then
                Dim lists As Match = Regex.Match(sql, "\(([^)]*)\)\s*VALUES\s*\(([^)]*)\)", RegexOptions.IgnoreCase)
                Dim columns As String() = lists.Groups(1).Value.Split(","c)
                Dim values As String() = lists.Groups(2).Value.Split(","c)
                Dim assignments As IEnumerable(Of String) = columns.Select(Function(c, i) c.Trim & " = " & values(i).Trim)
                If Execute("UPDATE Sites_Dispatch_Calls SET " & String.Join(", ", assignments) & " WHERE ID = @CallLogID AND SiteID = @SiteID", parameters) = 0 Then Return 0
                Execute("DELETE FROM Logs_ProgressFromDispatches WHERE CallLogID = @CallLogID AND SiteID = @SiteID", parameters)
                Execute("DELETE FROM Logs_InspectionsFromDispatches_Details WHERE InspectionID IN (SELECT ID FROM Logs_InspectionsFromDispatches WHERE LinkID = @CallLogID AND SiteID = @SiteID)", parameters)
                Execute("DELETE FROM Logs_InspectionsFromDispatches WHERE LinkID = @CallLogID AND SiteID = @SiteID", parameters)
            Else
                Execute(sql, parameters)
                parameters("@CallLogID") = LastID()
            End If

            If posted.Tables.Contains("ProgressDetails") Then
                For Each row As DataRow In posted.Tables("ProgressDetails").Rows
                    Execute("INSERT INTO Logs_ProgressFromDispatches (CallLogID, SiteID, ProgressID, StageName, AuthoredDate, AuthorID) VALUES (@CallLogID, @SiteID, @ProgressID, @StageName, @AuthoredDate, @AuthorID)",
                            New Dictionary(Of String, Object) From {
                                {"@CallLogID", parameters("@CallLogID")}, {"@SiteID", parameters("@SiteID")},
                                {"@ProgressID", Cell(options, "ProgressTypeID")}, {"@StageName", Cell(row, "StageName")},
                                {"@AuthoredDate", DateTimeOffset.Parse(row("AuthoredDate").ToString, CultureInfo.InvariantCulture).DateTime.ToString("yyyy-MM-dd HH:mm:ss")},
                                {"@AuthorID", Guid.Parse(row("AuthorID").ToString).ToString}})
                Next
            End If

            If posted.Tables.Contains("InspectionDetails") AndAlso posted.Tables("InspectionDetails").Rows.Count > 0 Then
                Execute("INSERT INTO Logs_InspectionsFromDispatches (LinkID, SiteID, InspectionTypeID) VALUES (@CallLogID, @SiteID, @InspectionTypeID)",
                        New Dictionary(Of String, Object) From {{"@CallLogID", parameters("@CallLogID")}, {"@SiteID", parameters("@SiteID")}, {"@InspectionTypeID", Cell(options, "InspectionTypeID")}})
                Dim inspectionID As Long = LastID()
                For Each row As DataRow In posted.Tables("InspectionDetails").Rows
                    Execute("INSERT INTO Logs_InspectionsFromDispatches_Details (InspectionID, QuestionID, QuestionDescription, ResponseType, ResponseText) VALUES (@InspectionID, @QuestionID, @QuestionDescription, @ResponseType, @ResponseText)",
                            New Dictionary(Of String, Object) From {
                                {"@InspectionID", inspectionID}, {"@QuestionID", Guid.Parse(row("QuestionID").ToString).ToString},
                                {"@QuestionDescription", Cell(row, "QuestionDescription")}, {"@ResponseType", Cell(row, "ResponseType")}, {"@ResponseText", Cell(row, "ResponseText")}})
                Next
            End If

            transaction.Commit()
        End Using
        Return 1
    End Function

    Private Function LastID() As Long
        Using command As SqliteCommand = NewCommand("SELECT last_insert_rowid()", New Dictionary(Of String, Object))
            Return CLng(command.ExecuteScalar())
        End Using
    End Function
End Module
