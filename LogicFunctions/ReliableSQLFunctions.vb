' Wraps SQL Server access for the rest of the program: query results as a DataSet or as
' concatenated XML, non-queries that return row counts, inserts that return new keys, and helpers
' for event logging, hashing, streams and images. The retrying methods treat the caller's
' SqlCommand only as a template. They read its connection string, text and parameters, then build
' and run their own connection and command inside a transient-fault retry policy. Each of them
' also installs a process-wide default RetryManager, which replaces the one set by any earlier
' call. The transaction variants run on the caller's own connection and optional transaction
' instead. Most database failures are traced, written to the Windows event log through
' WriteToEventLog, and turned into an empty or zero-like result rather than thrown.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Practices.EnterpriseLibrary.TransientFaultHandling


''' <summary>
''' Holds only Shared members and no fields, so calls share nothing except the default RetryManager
''' that the retrying methods install.
''' </summary>
Public Class ReliableSQLFunctions

    ''' <summary>
    ''' Runs the template's text and parameters on a new reliable connection and fills a table named
    ''' single_table. i_MaxRecords defaults to Nothing, which for an Integer is 0, so by default
    ''' every row is loaded. Any other value pages through Fill: start 20 and max 10 skip the first
    ''' 20 rows and keep rows 21 to 30. On failure it logs and returns a DataSet with no tables.
    ''' </summary>
    Public Shared Function ReturnResults(ByVal i_SqlCmd As SqlCommand, Optional ByVal i_StartRecords As Integer = 0, Optional ByVal i_MaxRecords As Integer = Nothing, Optional ByVal _WriteToEventLog As Boolean = True) As DataSet

        Try
            Dim maxRetryCount As Integer = 10

            Dim _ds As New DataSet
            ' Retries the action up to 10 times while the SQL detection strategy classifies the
            ' exception as transient; any other exception goes straight to the Catch below.
            Dim _RetryPolicy = New RetryPolicy(New SqlDatabaseTransientErrorDetectionStrategy(), maxRetryCount)
            'custom retry strategy
            Dim timeInterval As TimeSpan = TimeSpan.FromSeconds(6)

            'I want to retry 10 times
            Dim strategy1 As New FixedInterval("fixed", 10, timeInterval)
            ' The 6-second interval belongs only to this named strategy inside the manager, not to
            ' _RetryPolicy.
            Dim fixedRetryinterval As New List(Of RetryStrategy)
            fixedRetryinterval.Add(strategy1)
            Dim fixedRetryManager As RetryManager = New RetryManager(fixedRetryinterval, "fixed")
            ' SetDefault stores the manager as a shared default for the whole process, so each
            ' call here replaces the one installed by an earlier call of any method in this class;
            ' False stops it from throwing when a default already exists.
            RetryManager.SetDefault(fixedRetryManager, False)

            ' On a transient error the whole lambda runs again, with a fresh connection, a fresh
            ' copy of the command and a fresh DataSet.
            _RetryPolicy.ExecuteAction(
            Function()
                _ds = New DataSet
                ' Only the connection string of the template's connection is read; that connection
                ' object is never opened here.
                Using sqlConnection As New ReliableSqlConnection(i_SqlCmd.Connection.ConnectionString)

                    'Open the connection With a custom retry policy ().
                    'Alternatively use the default policy by Not specifying a retry policy.
                    sqlConnection.Open(_RetryPolicy)

                    Using cmd As New SqlCommand(i_SqlCmd.CommandText, sqlConnection.Current)

                        'Assign parameters

                        For i = 0 To i_SqlCmd.Parameters.Count - 1
                            ' Copies each parameter by name, DbType and value only; size,
                            ' direction and precision are not carried over, so output parameters
                            ' on the template receive nothing back.
                            cmd.Parameters.Add(i_SqlCmd.Parameters(i).ParameterName, i_SqlCmd.Parameters(i).DbType).Value = i_SqlCmd.Parameters(i).Value
                        Next


                        'Using the SqlDataAdapter with enterprise library is a little tricky
                        'For this reason, this function needs to be a little special
                        Using DataAdapt As New SqlDataAdapter(cmd)

                            ' Allows 120 seconds per attempt instead of the SqlCommand default of
                            ' 30.
                            DataAdapt.SelectCommand.CommandTimeout = 120

                            'Fill the dataset depending on the parameter values
                            Select Case i_MaxRecords
                                ' Reached both by an explicit 0 and by omitting the argument.
                                Case 0
                                    DataAdapt.Fill(_ds, "single_table")
                                    Return _ds
                                Case Else
                                    ' Fill with a start and a maximum still reads the skipped rows
                                    ' from the server and discards them on the client.
                                    DataAdapt.Fill(_ds, i_StartRecords, i_MaxRecords, "single_table")
                                    Return _ds
                            End Select

                        End Using

                    End Using
                End Using
            End Function)

            'No data/Error: Return empty dataset
            Return _ds

        Catch ex As Exception
            Trace.TraceError(ex.Message & "ReliableReturnResults")
            ' The entry goes under the source ReliableReturnResults, with the command text before
            ' a pipe and the error message after it.
            If _WriteToEventLog Then WriteToEventLog(i_SqlCmd.CommandText & "|" & ex.Message, "ReliableReturnResults", EventLogEntryType.Error)
            Return New DataSet
        End Try

    End Function

    ''' <summary>
    ''' Follows the same template-and-retry pattern as ReturnResults but reads through
    ''' ExecuteXmlReader, so the text must yield XML, such as a FOR XML query. Each top-level
    ''' fragment is appended after a CrLf, so rows &lt;r a="1"/&gt; and &lt;r a="2"/&gt; give
    ''' CrLf&lt;r a="1"/&gt;CrLf&lt;r a="2"/&gt;. No rows give an empty string, while a failure
    ''' gives Nothing, so callers can tell the two apart.
    ''' </summary>
    Public Shared Function ReturnResultsAsXML(ByVal i_SqlCmd As SqlCommand, Optional ByVal i_StartRecords As Integer = 0, Optional ByVal i_MaxRecords As Integer = Nothing, Optional ByVal _WriteToEventLog As Boolean = True) As String

        Try
            Dim maxRetryCount As Integer = 10
            Dim i_xml As String = ""

            ' The interval here is 3 seconds, against 6 in ReturnResults; in both cases it affects
            ' only the named strategy in the default manager.
            Dim _RetryPolicy = New RetryPolicy(New SqlDatabaseTransientErrorDetectionStrategy(), maxRetryCount)
            'custom retry strategy

            Dim timeInterval As TimeSpan = TimeSpan.FromSeconds(3)

            'I want to retry 10 times
            Dim strategy1 As New FixedInterval("fixed", 10, timeInterval)
            Dim fixedRetryinterval As New List(Of RetryStrategy)
            fixedRetryinterval.Add(strategy1)
            Dim fixedRetryManager As RetryManager = New RetryManager(fixedRetryinterval, "fixed")
            RetryManager.SetDefault(fixedRetryManager, False)

            _RetryPolicy.ExecuteAction(
            Function()
                ' A retry starts the text again, so fragments read before the error are not doubled.
                i_xml = ""
                Using sqlConnection As New ReliableSqlConnection(i_SqlCmd.Connection.ConnectionString)

                    'Open the connection With a custom retry policy ().
                    'Alternatively use the default policy by Not specifying a retry policy.
                    sqlConnection.Open(_RetryPolicy)

                    Using cmd As New SqlCommand(i_SqlCmd.CommandText, sqlConnection.Current)

                        'Assign parameters

                        For i = 0 To i_SqlCmd.Parameters.Count - 1
                            cmd.Parameters.Add(i_SqlCmd.Parameters(i).ParameterName, i_SqlCmd.Parameters(i).DbType).Value = i_SqlCmd.Parameters(i).Value
                        Next

                        Using reader As XmlReader = cmd.ExecuteXmlReader()
                            ' ReadOuterXml already moves on to the next fragment, so Read is called
                            ' only once, before the first.
                            reader.Read()
                            ' EOF becomes true once ReadOuterXml has consumed the last fragment,
                            ' which ends the loop; an empty result is already at EOF after the
                            ' first Read.
                            While Not reader.EOF
                                i_xml = i_xml & vbCrLf & reader.ReadOuterXml()
                            End While
                        End Using

                    End Using
                End Using
            End Function)

            'No data: Return empty string
            Return i_xml

        Catch ex As Exception
            Trace.TraceError(ex.Message & "ReliableReturnResults")
            If _WriteToEventLog Then WriteToEventLog(i_SqlCmd.CommandText & "|" & ex.Message, "ReliableReturnResults", EventLogEntryType.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs the template's text as a non-query with retries at two levels. The outer policy reruns
    ''' the whole open, copy and execute sequence, and ExecuteNonQueryWithRetry applies the
    ''' library's own command retry. It returns the affected row count. On failure it logs and
    ''' returns Nothing, which as an Integer is 0, the same value as no rows affected.
    ''' </summary>
    Public Shared Function RunNonQuery(i_SqlCmd As SqlCommand, Optional ByVal _WriteToEventLog As Boolean = True) As Integer

        Try

            Dim maxRetryCount As Integer = 10
            ' Declared outside the lambda so the count from the successful attempt reaches the
            ' outer Return.
            Dim aff_rec As Integer = 0

            Dim _RetryPolicy = New RetryPolicy(New SqlDatabaseTransientErrorDetectionStrategy(), maxRetryCount)
            'custom retry strategy

            Dim timeInterval As TimeSpan = TimeSpan.FromSeconds(3)

            'I want to retry 10 times
            Dim strategy1 As New FixedInterval("fixed", 10, timeInterval)
            Dim fixedRetryinterval As New List(Of RetryStrategy)
            fixedRetryinterval.Add(strategy1)
            Dim fixedRetryManager As RetryManager = New RetryManager(fixedRetryinterval, "fixed")
            RetryManager.SetDefault(fixedRetryManager, False)

            _RetryPolicy.ExecuteAction(
            Function()
                Using sqlConnection As New ReliableSqlConnection(i_SqlCmd.Connection.ConnectionString)

                    'Open the connection With a custom retry policy ().
                    'Alternatively use the default policy by Not specifying a retry policy.
                    sqlConnection.Open(_RetryPolicy)

                    Using cmd As New SqlCommand(i_SqlCmd.CommandText, sqlConnection.Current)

                        'Assign parameters

                        For i = 0 To i_SqlCmd.Parameters.Count - 1

                            'For Binary values, you need to specify the size otherwise set size of multibyte charactors will not be saved
                            If i_SqlCmd.Parameters(i).DbType = DbType.Binary Then
                                ' Binary parameters keep their Size. The DbType is cast to
                                ' SqlDbType to reach the Add overload that takes a size, while
                                ' every other type goes to the branch below and drops any size.
                                cmd.Parameters.Add(i_SqlCmd.Parameters(i).ParameterName, CType(i_SqlCmd.Parameters(i).DbType, SqlDbType), i_SqlCmd.Parameters(i).Size).Value = i_SqlCmd.Parameters(i).Value
                            Else
                                cmd.Parameters.Add(i_SqlCmd.Parameters(i).ParameterName, i_SqlCmd.Parameters(i).DbType).Value = i_SqlCmd.Parameters(i).Value
                            End If

                        Next

                        aff_rec = cmd.ExecuteNonQueryWithRetry()
                        Return aff_rec

                    End Using
                End Using
            End Function)

            'No rows affected
            Return aff_rec

        Catch ex As Exception
            Trace.TraceError(ex.Message & "ReliableRunNonQuery")
            If _WriteToEventLog Then WriteToEventLog(i_SqlCmd.CommandText & "|" & ex.Message, "ReliableRunNonQuery", EventLogEntryType.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs a non-query directly on the caller's connection, without retries. With _TransactionMode
    ''' True the command joins i_SqlCmd.Transaction and the connection is neither opened nor closed,
    ''' so the caller must have opened it and owns the commit or rollback. With False the method
    ''' opens that same connection object and closes it afterwards, so it must be closed on entry.
    ''' Errors are always logged and return 0.
    ''' </summary>
    Public Shared Function RunNonQueryWithTransaction(ByRef i_SqlCmd As SqlCommand, Optional ByVal _TransactionMode As Boolean = False) As Integer

        Dim oCmd As SqlCommand = Nothing
        Try

            'If transactionmode, then create command using the connection managed by caller
            If _TransactionMode = True Then
                ' The transaction must be passed, because SqlClient refuses to run a command on a
                ' connection with a pending local transaction unless the command is enlisted in
                ' it.
                oCmd = New SqlCommand(i_SqlCmd.CommandText, i_SqlCmd.Connection, i_SqlCmd.Transaction)
            Else
                oCmd = New SqlCommand(i_SqlCmd.CommandText, i_SqlCmd.Connection)
            End If

            Dim aff_rec As Integer

            oCmd.Parameters.Clear()

            For i = 0 To i_SqlCmd.Parameters.Count - 1
                ' AddWithValue infers each SqlDbType from the runtime value, unlike the DbType
                ' copy in the retrying methods; a Nothing value, unlike DBNull.Value, sends no
                ' value at all.
                oCmd.Parameters.AddWithValue(i_SqlCmd.Parameters(i).ParameterName, i_SqlCmd.Parameters(i).Value)
            Next

            If _TransactionMode = False Then
                oCmd.Connection.Open()
            End If

            ' Allows 90 seconds for this single attempt.
            oCmd.CommandTimeout = 90

            aff_rec = oCmd.ExecuteNonQuery()


            If _TransactionMode = False Then
                oCmd.Connection.Close()
            End If

            oCmd.Dispose()
            Return aff_rec


        Catch ex As Exception
            ' i_SqlCmd.Connection is the object oCmd ran on, so outside transaction mode the
            ' connection is left closed even after a failure; in transaction mode it stays open so
            ' the caller can roll back.
            If _TransactionMode = False Then i_SqlCmd.Connection.Close()
            If oCmd IsNot Nothing Then oCmd.Dispose()
            Trace.TraceError(ex.Message & "ReliablRunNonQueryWithTransaction")
            WriteToEventLog(i_SqlCmd.CommandText & "|" & ex.Message, "ReliablRunNonQueryWithTransaction", EventLogEntryType.Error)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Keeps the connection and transaction rules of RunNonQueryWithTransaction, but appends a
    ''' SCOPE_IDENTITY select to the text. It returns the new key of an insert into a table with an
    ''' identity column.
    ''' </summary>
    Public Shared Function RunNonQueryReturnIDWithTransaction(ByRef i_SqlCmd As SqlCommand, Optional ByVal _TransactionMode As Boolean = False) As Integer


        Dim oCmd As SqlCommand = Nothing
        Try

            'If transactionmode, then create command using the connection managed by caller
            If _TransactionMode = True Then
                oCmd = New SqlCommand(i_SqlCmd.CommandText, i_SqlCmd.Connection, i_SqlCmd.Transaction)
            Else
                oCmd = New SqlCommand(i_SqlCmd.CommandText, i_SqlCmd.Connection)
            End If

            Dim _iKey As Integer

            oCmd.Parameters.Clear()

            For i = 0 To i_SqlCmd.Parameters.Count - 1
                oCmd.Parameters.AddWithValue(i_SqlCmd.Parameters(i).ParameterName, i_SqlCmd.Parameters(i).Value)
            Next

            If _TransactionMode = False Then
                oCmd.Connection.Open()
            End If

            ' SCOPE_IDENTITY gives the key of this insert, not one an insert trigger makes in
            ' another table, but only within the insert's own batch, so it runs in the same one.
            oCmd.CommandText = oCmd.CommandText & vbCrLf & "Select SCOPE_IDENTITY()"

            ' The insert produces no result set, so ExecuteScalar returns the value of the
            ' appended select. SCOPE_IDENTITY is numeric, so the Decimal it gives is narrowed to
            ' Integer by this assignment.
            _iKey = oCmd.ExecuteScalar()

            If _TransactionMode = False Then
                oCmd.Connection.Close()
            End If

            oCmd.Dispose()

            Return _iKey


        Catch ex As Exception
            ' This handler has no Return, so after logging the function ends with the Integer
            ' default of 0.
            If _TransactionMode = False Then i_SqlCmd.Connection.Close()
            If oCmd IsNot Nothing Then oCmd.Dispose()
            Trace.TraceError(ex.Message & "ReliableRunNonQueryReturnIDWithTransaction")
            WriteToEventLog(i_SqlCmd.CommandText & "|" & ex.Message, "ReliableRunNonQueryReturnIDWithTransaction", EventLogEntryType.Error)
        End Try


    End Function

    ''' <summary>
    ''' Rewrites an INSERT ... VALUES statement so that it outputs the new key, and returns that key
    ''' as an Object, with the same two-level retry as RunNonQuery. The text must contain " VALUES"
    ''' with a leading space and in that exact case. Otherwise Replace changes nothing, the plain
    ''' insert returns no rows and the result is Nothing, which is also what a failure returns.
    ''' </summary>
    Public Shared Function RunNonQueryReturnID(i_SqlCmd As SqlCommand, Optional ByVal _WriteToEventLog As Boolean = True, Optional ByVal _PKFieldName As String = "ID") As Object

        Try
            Dim _RetryPolicy = New RetryPolicy(New SqlDatabaseTransientErrorDetectionStrategy(), 10)
            'custom retry strategy
            Dim returnedID As Object = Nothing
            Dim timeInterval As TimeSpan = TimeSpan.FromSeconds(3)
            'I want to retry 10 times
            Dim strategy1 As New FixedInterval("fixed", 10, timeInterval)
            Dim fixedRetryinterval As New List(Of RetryStrategy)
            fixedRetryinterval.Add(strategy1)
            Dim fixedRetryManager As RetryManager = New RetryManager(fixedRetryinterval, "fixed")
            RetryManager.SetDefault(fixedRetryManager, False)

            _RetryPolicy.ExecuteAction(
            Function()
                Using sqlConnection As New ReliableSqlConnection(i_SqlCmd.Connection.ConnectionString)

                    'Open the connection With a custom retry policy ().
                    'Alternatively use the default policy by Not specifying a retry policy.
                    sqlConnection.Open(_RetryPolicy)


                    ' For example, INSERT INTO T (A) VALUES (@A) becomes INSERT INTO T (A) OUTPUT
                    ' INSERTED.[ID] VALUES (@A). Every occurrence of " VALUES" is rewritten, and
                    ' any ] in the column name is doubled so the bracketed name stays a single
                    ' identifier.
                    Using cmd As New SqlCommand(i_SqlCmd.CommandText.Replace(" VALUES", " OUTPUT INSERTED.[" & _PKFieldName.Replace("]", "]]") & "] VALUES"), sqlConnection.Current)
                        Dim _iKey As SqlParameter

                        'Assign parameters
                        For i = 0 To i_SqlCmd.Parameters.Count - 1
                            cmd.Parameters.AddWithValue(i_SqlCmd.Parameters(i).ParameterName, i_SqlCmd.Parameters(i).Value)
                        Next

                        ' Typed Int here and BigInt in RunNonQueryReturnIDbigint; the key itself
                        ' is read from the OUTPUT row by ExecuteScalarWithRetry.
                        _iKey = New SqlParameter("@" & _PKFieldName, SqlDbType.Int)
                        _iKey.Direction = ParameterDirection.Output
                        cmd.Parameters.Add(_iKey)

                        returnedID = cmd.ExecuteScalarWithRetry()

                        Return returnedID

                    End Using

                End Using
            End Function)

            'No rows affected
            Return returnedID

        Catch ex As Exception
            Trace.TraceError(ex.Message & "ReliableRunNonQueryReturnID")
            ' Logged under the ReliableRunNonQuery source, the same one RunNonQuery uses.
            If _WriteToEventLog Then WriteToEventLog(i_SqlCmd.CommandText & "|" & ex.Message, "ReliableRunNonQuery", EventLogEntryType.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same as RunNonQueryReturnID apart from the BigInt output parameter; the returned Object
    ''' carries whatever CLR type the key column maps to, such as Long for bigint.
    ''' </summary>
    Public Shared Function RunNonQueryReturnIDbigint(i_SqlCmd As SqlCommand, Optional ByVal _WriteToEventLog As Boolean = True, Optional ByVal _PKFieldName As String = "ID") As Object

        Try
            Dim _RetryPolicy = New RetryPolicy(New SqlDatabaseTransientErrorDetectionStrategy(), 10)
            'custom retry strategy
            Dim returnedID As Object = Nothing
            Dim timeInterval As TimeSpan = TimeSpan.FromSeconds(3)
            'I want to retry 10 times
            Dim strategy1 As New FixedInterval("fixed", 10, timeInterval)
            Dim fixedRetryinterval As New List(Of RetryStrategy)
            fixedRetryinterval.Add(strategy1)
            Dim fixedRetryManager As RetryManager = New RetryManager(fixedRetryinterval, "fixed")
            RetryManager.SetDefault(fixedRetryManager, False)

            _RetryPolicy.ExecuteAction(
            Function()
                Using sqlConnection As New ReliableSqlConnection(i_SqlCmd.Connection.ConnectionString)

                    'Open the connection With a custom retry policy ().
                    'Alternatively use the default policy by Not specifying a retry policy.
                    sqlConnection.Open(_RetryPolicy)


                    Using cmd As New SqlCommand(i_SqlCmd.CommandText.Replace(" VALUES", " OUTPUT INSERTED.[" & _PKFieldName.Replace("]", "]]") & "] VALUES"), sqlConnection.Current)
                        Dim _iKey As SqlParameter

                        'Assign parameters
                        For i = 0 To i_SqlCmd.Parameters.Count - 1
                            cmd.Parameters.AddWithValue(i_SqlCmd.Parameters(i).ParameterName, i_SqlCmd.Parameters(i).Value)
                        Next

                        _iKey = New SqlParameter("@" & _PKFieldName, SqlDbType.BigInt)
                        _iKey.Direction = ParameterDirection.Output
                        cmd.Parameters.Add(_iKey)

                        returnedID = cmd.ExecuteScalarWithRetry()

                        Return returnedID

                    End Using

                End Using
            End Function)

            'No rows affected
            Return returnedID

        Catch ex As Exception
            Trace.TraceError(ex.Message & "ReliableRunNonQueryReturnID")
            If _WriteToEventLog Then WriteToEventLog(i_SqlCmd.CommandText & "|" & ex.Message, "ReliableRunNonQuery", EventLogEntryType.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Hashes the bytes that enc produces for text, so the same text under UTF-8 and under UTF-16
    ''' gives different hashes. BitConverter writes the 20 hash bytes as 59 characters: uppercase
    ''' hex pairs joined by 19 hyphens. Removing the hyphens leaves 40.
    ''' </summary>
    Public Shared Function CalculateSHA1(ByVal text As String, ByVal enc As System.Text.Encoding) As String
        Dim buffer As Byte() = enc.GetBytes(text)
        Dim cryptoTransformSHA1 As _
            System.Security.Cryptography.SHA1CryptoServiceProvider = _
            New System.Security.Cryptography.SHA1CryptoServiceProvider()
        Return BitConverter.ToString( _
            cryptoTransformSHA1.ComputeHash(buffer)).Replace("-", "")
    End Function

    ''' <summary>
    ''' Wraps a table in a DataSet named DataTable. A table that belongs to no DataSet is added as
    ''' itself, so the caller's object becomes owned by the new set. A table that already has an
    ''' owner is copied with its rows, and changes to the result do not reach the original.
    ''' </summary>
    Public Shared Function CreateTempDataSet(dt As DataTable) As DataSet

        Dim ds As New DataSet("DataTable")

        If dt.DataSet Is Nothing Then
            ds.Tables.Add(dt)
        Else
            'dt can only belongs to one Dataset object, 
            'so make an copy of the DataTable object 
            ds.Tables.Add(dt.Copy)
        End If

        Return ds

    End Function

    ''' <summary>
    ''' Writes Entry to the Windows event log under AppName, and registers that source in LogName
    ''' the first time it is missing. Checking for and creating a source needs enough rights on the
    ''' machine. Any exception inside the Try, including a lack of rights, makes it return False
    ''' instead of throwing.
    ''' </summary>
    Public Shared Function WriteToEventLog(ByVal Entry As String,
                                        Optional ByVal AppName As String = "VB.NET Application",
                                        Optional ByVal EventType As EventLogEntryType = EventLogEntryType.Information,
                                        Optional ByVal LogName As String = "Application") As Boolean

        Dim objEventLog As New EventLog()

        Try
            'Register the App as an Event Source
            If Not EventLog.SourceExists(AppName) Then

                ' A source belongs to one log, so an AppName that is already registered keeps
                ' writing to its existing log even if LogName differs.
                EventLog.CreateEventSource(AppName, LogName)
            End If

            objEventLog.Source = AppName
            'Write an informational entry to the event log    

            objEventLog.WriteEntry(Entry, EventType)
            Return True

        Catch Ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs the template's text once on a new plain SqlConnection built from its connection string,
    ''' without the retry policy or logging. It returns the affected row count, or -1 on any error,
    ''' so unlike RunNonQuery a failure can be told apart from zero rows.
    ''' </summary>
    Public Shared Function RunNonQueryWithDuplicationCheck(ByRef i_SqlCmd As SqlCommand, _ChildTable As String) As Integer

        Try

            Using connection As New SqlClient.SqlConnection(i_SqlCmd.Connection.ConnectionString)

                Using cmd As New SqlClient.SqlCommand(i_SqlCmd.CommandText, connection)

                    Dim aff_rec As Integer

                    cmd.Parameters.Clear()

                    For i = 0 To i_SqlCmd.Parameters.Count - 1
                        cmd.Parameters.Add(i_SqlCmd.Parameters(i).ParameterName, i_SqlCmd.Parameters(i).DbType).Value = i_SqlCmd.Parameters(i).Value
                    Next

                    cmd.Connection.Open()
                    aff_rec = cmd.ExecuteNonQuery()
                    cmd.Connection.Close()


                    Return aff_rec

                End Using

            End Using

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Public Shared Function SaveBinaryToSQL(ByVal strm As MemoryStream, ByVal sConnstring As String, ByVal sSql As String)

        Dim sqlCon As New SqlConnection

        sqlCon.ConnectionString = sConnstring
        Dim SqlCmd As New SqlCommand(sSql, sqlCon)

        Dim prm As New SqlParameter("@stream", SqlDbType.Image)

        prm.Value = strm.ToArray


        SqlCmd.Parameters.Add(prm)

        Try
            sqlCon.Open()
            SqlCmd.ExecuteNonQuery()
            sqlCon.Close()
            Return True
        Catch Ex As Exception
            sqlCon.Close()
            MessageBox.Show(Ex.Message, "Data Error")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Opens the file read-only while still letting other readers in, copies it through the Stream
    ''' overload, then closes it; the returned stream does not depend on the file and starts at
    ''' position 0.
    ''' </summary>
    Public Shared Function StreamToMemory(ByVal path As String) As MemoryStream

        Dim fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)

        Dim ms As MemoryStream

        ms = StreamToMemory(fs)

        fs.Close()

        Return ms
    End Function

    ''' <summary>
    ''' Copies input from its current position into a new MemoryStream. For a seekable input the
    ''' capacity is preset to the full Length, for example 5000 for a 5000-byte file, so the buffer
    ''' does not have to regrow. CInt throws OverflowException for lengths above Integer.MaxValue.
    ''' </summary>
    Public Shared Function StreamToMemory(ByVal input As Stream) As MemoryStream

        Dim buff(1023) As Byte
        Dim read As Integer = 1024
        Dim strm As MemoryStream

        If input.CanSeek Then

            strm = New MemoryStream(CInt(input.Length))
        Else
            strm = New MemoryStream
        End If

        Do
            ' Each Read asks for at most as many bytes as the previous call returned, starting at
            ' 1024, so reads of 1024 and then 300 make the next request 300; a return of 0 marks
            ' the end of the input.
            read = input.Read(buff, 0, read)
            If read = 0 Then Exit Do
            strm.Write(buff, 0, read)
        Loop

        ' Rewound so callers read from the first byte without seeking.
        strm.Position = 0

        Return strm

    End Function

    'http://www.codeproject.com/Articles/1407/Saving-Bitmap-to-sql-server

    ''' Save an image to a database table.SQL Server is used.
    Public Shared Function SaveThisImageToSQL(ByVal image As Bitmap, ByVal sConnstring As String, ByVal sSQL As String) As Boolean

        ' sSQL must reference @pic. Errors are shown in a message box and give False.
        Dim sqlCon As New SqlConnection
        sqlCon.ConnectionString = sConnstring

        Dim SqlCmd As New SqlCommand(sSQL, sqlCon)

        Dim prm As New SqlParameter("@pic", SqlDbType.Image)

        'convert image to byte array
        Dim aryBin As Byte() = System.ComponentModel.TypeDescriptor.GetConverter(image).ConvertTo(image, GetType(Byte()))
        ' aryBin is produced by the type converter that TypeDescriptor finds for the Bitmap, and
        ' SqlDbType.Image stores it as variable-length binary.
        prm.Value = aryBin

        SqlCmd.Parameters.Add(prm)

        Try
            ' Open sits inside the Try, so an unreachable server also ends in the message box and
            ' False.
            sqlCon.Open()
            SqlCmd.ExecuteNonQuery()
            sqlCon.Close()
            Return True
        Catch Ex As Exception
            sqlCon.Close()
            MessageBox.Show(Ex.Message, "Data Error")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes the bytes to _path, replacing any existing file because append is False. It returns a
    ''' boxed True, or False on any exception.
    ''' </summary>
    Public Shared Function StreamToFile(_byte As Byte(), _path As String) As Object

        Try
            My.Computer.FileSystem.WriteAllBytes(_path, _byte, False)
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

End Class
