Imports System.IO
Imports System.Data.SqlClient
Imports System.Net
Imports LanvoZo.frmStatusMap

''' <summary>
''' Runs SQL commands through remote web pages instead of a local database connection, and caches
''' downloaded tables on disk. Each remote call builds a DataSet with an Options table holding the
''' command text and a Parameters table holding each parameter as name, type label and text value,
''' writes it as XML to a file, posts that file with WebClient.UploadFile to a page under the base
''' URL from setting U, and reads the XML reply back into a DataSet. GetRemoteDataset returns the
''' whole reply, the command-result functions return its first cell as an Integer, and GetRemoteCRC
''' returns it as a String. Errors during the upload and parsing step become Nothing, 0 or "0"
''' rather than exceptions. Download_If_Different pairs GetRemoteCRC with GetRemoteDataset, storing
''' the last CRC in an INI setting so a table is fetched again only when it changed or its file is
''' gone.
''' </summary>
Module Lanvodex

    ''' <summary>
    ''' Kinds of outgoing correspondence that LogCorrespondence takes as its first argument.
    ''' </summary>
    Enum CorrespondenceType
        Printing
        Exporting
        Email
    End Enum

    ''' <summary>
    ''' LOGS CORRESPONDENCE TO THE OUTQUEUE TABLE
    ''' </summary>
    ''' <param name="_type"></param>
    ''' <param name="_recipient"></param>
    ''' <param name="_purpose"></param>
    ''' <returns></returns>
    ''' <remarks>NOT CURRENTLY USED</remarks>
    Public Function LogCorrespondence(_type As Lanvodex.CorrespondenceType, _recipient As String, _purpose As String) As Boolean
        ' Ignores all three arguments and writes nothing, so every caller gets True.
        Return True
    End Function

    ''' <summary>
    ''' RETURNS A DATASET FROM ReturnDataSet2.aspx, BASED ON THE PROVIDED SQLCOMMAND. THIS IS JUST A MATTER OF SUPPLYING A COMMAND WITH THE RIGHT TERTIARY UNDERSTANDING.
    ''' </summary>
    ''' <param name="_sqlCMD"></param>
    ''' <returns></returns>
    ''' <remarks>USE THIS FOR GETTING DATA WHEN YOU DON'T INTEND ON ALTERING THE NATURE OF THE DATA IN ANY WAY.</remarks>
    Public Function GetRemoteDataset(_sqlCMD As SqlCommand) As DataSet
        ' The table and column names built here are the XML element names the server page reads,
        ' so renaming any of them changes the request format.
        Dim optionsTable As New DataTable("Options")
        optionsTable.Columns.Add("SQLString", System.Type.GetType("System.String"))
        Dim parametersTable As New DataTable("Parameters")
        parametersTable.Columns.Add("ParamName", System.Type.GetType("System.String"))
        parametersTable.Columns.Add("ParamType", System.Type.GetType("System.String"))
        parametersTable.Columns.Add("ParamValue", System.Type.GetType("System.String"))

        ' Options always holds exactly one row: the command text with no parameter values
        ' substituted.
        optionsTable.Rows.Add(_sqlCMD.CommandText)

        ' Values are sent as text with a type label. For example, an Int32 parameter @SiteID
        ' holding 12 becomes the row ("@SiteID", "Int32", "12"). Parameters whose DbType is not
        ' one of the seven listed add no row at all. A parameter whose Value is Nothing fails on
        ' ToString before any request is made.
        For Each thisParam As SqlParameter In _sqlCMD.Parameters
            Select Case thisParam.DbType
                Case DbType.Int16
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int16", thisParam.Value.ToString)
                Case DbType.Int32
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int32", thisParam.Value.ToString)
                Case DbType.Int64
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int64", thisParam.Value.ToString)
                Case DbType.String
                    parametersTable.Rows.Add(thisParam.ParameterName, "VarChar", thisParam.Value.ToString)
                Case DbType.DateTime
                    parametersTable.Rows.Add(thisParam.ParameterName, "DateTime", thisParam.Value.ToString)
                Case DbType.Guid
                    parametersTable.Rows.Add(thisParam.ParameterName, "Guid", thisParam.Value.ToString)
                Case DbType.Double
                    parametersTable.Rows.Add(thisParam.ParameterName, "Float", thisParam.Value.ToString)
            End Select
        Next

        Dim cmdDataset As New DataSet
        cmdDataset.Tables.Add(optionsTable)

        ' DataSet.WriteXml without a schema writes only rows, so an empty table would leave no
        ' Parameters element in the file. This placeholder row keeps the element present for
        ' commands with no parameters.
        If parametersTable.Rows.Count = 0 Then
            parametersTable.Rows.Add("@Nothing", "VarChar", "Nothing")
        End If

        cmdDataset.Tables.Add(parametersTable)

        Using webCl As New WebClient
            ' The base URL is the value stored under setting U, with "pulse." replaced by
            ' "pulse2.". The page name is appended directly, so the stored value must already end
            ' with a slash.
            Dim url As String = String.Format("{0}ReturnDataSet2.aspx", ReadSetting("U").ToString.Replace("pulse.", "pulse2."))

            webCl.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0)")
            webCl.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

            ' GetTempFileName creates an empty file with a unique name. WriteXml then overwrites
            ' it with the request, because UploadFile only sends file content.
            Dim tempFile As String = Path.GetTempFileName()
            cmdDataset.WriteXml(tempFile)

            Try
                ' The raw response bytes are buffered in memory first. This lets the GZip reader
                ' below run over a complete stream rather than over the network.
                Dim responsestream As Stream = New MemoryStream(webCl.UploadFile(New Uri(url), "POST", tempFile))
                ' The reply is expected to be gzip-compressed. Plain or truncated data makes the
                ' decompressor throw, and the Catch then returns Nothing.
                Dim reader = New StreamReader(New System.IO.Compression.GZipStream(responsestream, System.IO.Compression.CompressionMode.Decompress))
                Dim responseString = reader.ReadToEnd()

                ' Closing the reader also closes the GZip and memory streams beneath it. The temp
                ' file is removed only after the reply has been fully read.
                reader.Close()
                File.Delete(tempFile)
                reader.Dispose()

                ' The decompressed text is re-encoded as UTF-8 so that ReadXml can infer tables
                ' and columns from the reply. Every column inferred this way is a string.
                Dim remoteDs As New DataSet
                Dim xmlStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(responseString))
                remoteDs.ReadXml(xmlStream)

                Return remoteDs
            Catch ex As Exception
                File.Delete(tempFile)
                ' Callers must check for Nothing. Any upload, decompression or XML failure lands
                ' here, and the temp file is removed first.
                Return Nothing
            End Try
        End Using
    End Function

    ''' <summary>
    ''' RETURNS A DATASET FROM ReturnDataSet.aspx, BASED ON THE PROVIDED SQLCOMMAND. THIS IS JUST A MATTER OF SUPPLYING A COMMAND WITH THE RIGHT TERTIARY UNDERSTANDING.
    ''' </summary>
    ''' <param name="_sqlCMD"></param>
    ''' <returns></returns>
    ''' <remarks>USE THIS FOR GETTING DATA WHEN YOU DON'T INTEND ON ALTERING THE NATURE OF THE DATA IN ANY WAY.</remarks>
    Public Function GetRemoteDatasetOriginal(_sqlCMD As SqlCommand) As DataSet
        ' Follows the same steps as GetRemoteDataset, including the gzip-compressed reply and
        ' Nothing on failure. Only the page name differs.
        Dim optionsTable As New DataTable("Options")
        optionsTable.Columns.Add("SQLString", System.Type.GetType("System.String"))
        Dim parametersTable As New DataTable("Parameters")
        parametersTable.Columns.Add("ParamName", System.Type.GetType("System.String"))
        parametersTable.Columns.Add("ParamType", System.Type.GetType("System.String"))
        parametersTable.Columns.Add("ParamValue", System.Type.GetType("System.String"))

        optionsTable.Rows.Add(_sqlCMD.CommandText)

        For Each thisParam As SqlParameter In _sqlCMD.Parameters
            Select Case thisParam.DbType
                Case DbType.Int16
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int16", thisParam.Value.ToString)
                Case DbType.Int32
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int32", thisParam.Value.ToString)
                Case DbType.Int64
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int64", thisParam.Value.ToString)
                Case DbType.String
                    parametersTable.Rows.Add(thisParam.ParameterName, "VarChar", thisParam.Value.ToString)
                Case DbType.DateTime
                    parametersTable.Rows.Add(thisParam.ParameterName, "DateTime", thisParam.Value.ToString)
                Case DbType.Guid
                    parametersTable.Rows.Add(thisParam.ParameterName, "Guid", thisParam.Value.ToString)
                Case DbType.Double
                    parametersTable.Rows.Add(thisParam.ParameterName, "Float", thisParam.Value.ToString)
            End Select
        Next

        Dim cmdDataset As New DataSet
        cmdDataset.Tables.Add(optionsTable)

        If parametersTable.Rows.Count = 0 Then
            parametersTable.Rows.Add("@Nothing", "VarChar", "Nothing")
        End If

        cmdDataset.Tables.Add(parametersTable)

        Using webCl As New WebClient
            Dim url As String = String.Format("{0}ReturnDataSet.aspx", ReadSetting("U").ToString.Replace("pulse.", "pulse2."))

            webCl.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0)")
            webCl.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

            Dim tempFile As String = Path.GetTempFileName()
            cmdDataset.WriteXml(tempFile)

            Try
                Dim responsestream As Stream = New MemoryStream(webCl.UploadFile(New Uri(url), "POST", tempFile))
                Dim reader = New StreamReader(New System.IO.Compression.GZipStream(responsestream, System.IO.Compression.CompressionMode.Decompress))
                Dim responseString = reader.ReadToEnd()

                reader.Close()
                File.Delete(tempFile)
                reader.Dispose()

                Dim remoteDs As New DataSet
                Dim xmlStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(responseString))
                remoteDs.ReadXml(xmlStream)

                Return remoteDs
            Catch ex As Exception
                File.Delete(tempFile)
                Return Nothing
            End Try
        End Using
    End Function


    ''' <summary>
    ''' RETURNS A RECORDS' AFFECTED BY THE PROVIDED SQLCOMMAND. AS BEFORE, A TERTIARY UNDERSTANDING OF THE SYSTEM IS NECESSARY TO GET THE RESULT YOU WANT OUT OF THIS FUNCTION.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>USE THIS FOR SIMPLE QUERIES WHEN YOU're LOOKING ONLY FOR A NUMBER RESULT BACK.</remarks>
    Public Function GetRemoteCommandResult(_sqlCMD As SqlCommand) As Integer
        ' Builds the same Options and Parameters request as GetRemoteDataset, but the reply is
        ' plain uncompressed XML reduced to a single number.
        Dim optionsTable As New DataTable("Options")
        optionsTable.Columns.Add("SQLString", System.Type.GetType("System.String"))
        Dim parametersTable As New DataTable("Parameters")
        parametersTable.Columns.Add("ParamName", System.Type.GetType("System.String"))
        parametersTable.Columns.Add("ParamType", System.Type.GetType("System.String"))
        parametersTable.Columns.Add("ParamValue", System.Type.GetType("System.String"))

        optionsTable.Rows.Add(_sqlCMD.CommandText)

        For Each thisParam As SqlParameter In _sqlCMD.Parameters
            Select Case thisParam.DbType
                Case DbType.Int16
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int16", thisParam.Value.ToString)
                Case DbType.Int32
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int32", thisParam.Value.ToString)
                Case DbType.Int64
                    parametersTable.Rows.Add(thisParam.ParameterName, "Int64", thisParam.Value.ToString)
                Case DbType.String
                    parametersTable.Rows.Add(thisParam.ParameterName, "VarChar", thisParam.Value.ToString)
                Case DbType.DateTime
                    parametersTable.Rows.Add(thisParam.ParameterName, "DateTime", thisParam.Value.ToString)
                Case DbType.Guid
                    parametersTable.Rows.Add(thisParam.ParameterName, "Guid", thisParam.Value.ToString)
                Case DbType.Double
                    parametersTable.Rows.Add(thisParam.ParameterName, "Float", thisParam.Value.ToString)
            End Select
        Next

        ' The placeholder row is added before the tables join the DataSet. That order has no
        ' effect on the XML written.
        If parametersTable.Rows.Count = 0 Then
            parametersTable.Rows.Add("@Nothing", "VarChar", "Nothing")
        End If

        Dim cmdDataset As New DataSet
        cmdDataset.Tables.Add(optionsTable)
        cmdDataset.Tables.Add(parametersTable)

        Using webCl As New System.Net.WebClient
            ' A fresh WebClient starts empty, so these clears only matter if earlier setup is ever
            ' added above them.
            webCl.QueryString.Clear()
            webCl.Headers.Clear()

            Dim url As String = String.Format("{0}ReturnCommandResult.aspx", ReadSetting("U").ToString.Replace("pulse.", "pulse2."))

            webCl.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0)")
            webCl.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

            Dim tempFile As String = Path.GetTempFileName()
            cmdDataset.WriteXml(tempFile)

            Try
                ' UploadFile returns the body as bytes and the body is decoded as UTF-8 text.
                ' Unlike GetRemoteDataset, there is no gzip step here.
                Dim rtnString As String = System.Text.Encoding.UTF8.GetString(webCl.UploadFile(New Uri(url), "POST", tempFile))

                ' When the debugResponses INI setting is true, the raw reply is shown in a message
                ' box before parsing. The call blocks until the user dismisses the box.
                If My.Application.INI("debugResponses", "False") Then
                    MsgBox(rtnString)
                End If

                Dim remoteDs As New DataSet
                Dim xmlStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(rtnString))
                remoteDs.ReadXml(xmlStream)

                File.Delete(tempFile)

                ' A number is returned only when the reply parses to exactly one table with
                ' exactly one row. Any other shape, for example two tables or zero rows, gives 0,
                ' which callers cannot tell apart from a genuine result of 0.
                If remoteDs.Tables.Count = 1 Then
                    If remoteDs.Tables(0).Rows.Count = 1 Then
                        If Not IsDBNull(remoteDs.Tables(0).Rows(0)) Then
                            ' The first cell of the single row is read as text and converted. For
                            ' example, a cell holding "3" returns 3. An empty or non-numeric cell
                            ' throws and ends in the Catch, which returns 0.
                            Return CInt(CStr(remoteDs.Tables(0).Rows(0)(0)))
                        Else
                            Return 0
                        End If

                    Else
                        Return 0
                    End If


                Else
                    Return 0
                End If

            Catch ex As Exception
                File.Delete(tempFile)
                ' A failed upload or unparsable reply also yields 0, after the temp file is
                ' removed.
                Return 0
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Passing Nothing for a Guid parameter gives Guid.Empty. The comparisons below therefore treat
    ''' an empty Guid as absent and leave that column DBNull. For example, calling with only a name
    ''' and command text gives one row whose ID columns are both DBNull.
    ''' </summary>
    Public Function BuildOptionsTable(_Name As String, _CommandString As String, Optional _InspectionType As Guid = Nothing, Optional _ProgressType As Guid = Nothing) As DataTable
        Dim resultTable As New DataTable(_Name)

        resultTable.Columns.Add("SQLString", System.Type.GetType("System.String"))
        resultTable.Columns.Add("InspectionTypeID", System.Type.GetType("System.Guid"))
        resultTable.Columns.Add("ProgressTypeID", System.Type.GetType("System.Guid"))

        Dim optionsRow As DataRow = resultTable.NewRow
        optionsRow("SQLString") = _CommandString

        ' Comparing with Nothing is a comparison with Guid.Empty. An explicitly passed Guid.Empty
        ' is handled the same way as an omitted argument.
        If Not _InspectionType = Nothing Then
            optionsRow("InspectionTypeID") = _InspectionType
        End If

        If Not _ProgressType = Nothing Then
            optionsRow("ProgressTypeID") = _ProgressType
        End If

        resultTable.Rows.Add(optionsRow)

        Return resultTable
    End Function


    ''' <summary>
    ''' Produces the same three-column rows and placeholder as the inline loops in the functions
    ''' above. The table name is supplied by the caller so it can match the element the server
    ''' expects.
    ''' </summary>
    Public Function BuildParamTable(_Name As String, _SqlCommand As SqlCommand) As DataTable
        Dim resultTable As New DataTable(_Name)

        resultTable.Columns.Add("ParamName", System.Type.GetType("System.String"))
        resultTable.Columns.Add("ParamType", System.Type.GetType("System.String"))
        resultTable.Columns.Add("ParamValue", System.Type.GetType("System.String"))

        ' Only the seven DbTypes below produce rows. For example, a Boolean or Decimal parameter
        ' is dropped without notice.
        For Each thisParam As SqlParameter In _SqlCommand.Parameters
            Select Case thisParam.DbType
                Case DbType.Int16
                    resultTable.Rows.Add(thisParam.ParameterName, "Int16", thisParam.Value.ToString)
                Case DbType.Int32
                    resultTable.Rows.Add(thisParam.ParameterName, "Int32", thisParam.Value.ToString)
                Case DbType.Int64
                    resultTable.Rows.Add(thisParam.ParameterName, "Int64", thisParam.Value.ToString)
                Case DbType.String
                    resultTable.Rows.Add(thisParam.ParameterName, "VarChar", thisParam.Value.ToString)
                Case DbType.DateTime
                    resultTable.Rows.Add(thisParam.ParameterName, "DateTime", thisParam.Value.ToString)
                Case DbType.Guid
                    resultTable.Rows.Add(thisParam.ParameterName, "Guid", thisParam.Value.ToString)
                Case DbType.Double
                    resultTable.Rows.Add(thisParam.ParameterName, "Float", thisParam.Value.ToString)
            End Select
        Next

        ' With no mapped parameters, the single placeholder row ("@Nothing", "VarChar", "Nothing")
        ' keeps the table present in the written XML.
        If resultTable.Rows.Count = 0 Then
            resultTable.Rows.Add("@Nothing", "VarChar", "Nothing")
        End If

        Return resultTable
    End Function


    ''' <summary>
    ''' RETURNS A RECORD' AFFECTED BY THE PROVIDED SQLCOMMAND. AS BEFORE, A TERTIARY UNDERSTANDING OF THE SYSTEM IS NECESSARY TO GET THE RESULT YOU WANT OUT OF THIS FUNCTION.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>USE THIS FOR SIMPLE QUERIES WHEN YOU're LOOKING ONLY FOR A NUMBER RESULT BACK.</remarks>
    Public Function GetRemoteCommandResultForNewCall(_sqlCMD As SqlCommand, _ProgressDetailsType As Guid, _ProgressDetailsDT As DataTable, _InspectionDetailsType As Guid, _InspectionDetailsDT As DataTable) As Integer
        'COLLECT TABLES
        Dim cmdDataset As New DataSet
        ' The two type Guids travel as columns of the Options row. Passing Guid.Empty leaves them
        ' DBNull, as BuildOptionsTable shows.
        cmdDataset.Tables.Add(BuildOptionsTable("Options", _sqlCMD.CommandText, _InspectionDetailsType, _ProgressDetailsType))
        cmdDataset.Tables.Add(BuildParamTable("Parameters", _sqlCMD))
        ' Tables.Add throws if a table already belongs to another DataSet or shares a name with
        ' one already added. These calls sit outside the Try, so such errors reach the caller.
        ' After the call, the caller's tables stay owned by cmdDataset.
        cmdDataset.Tables.Add(_ProgressDetailsDT)
        cmdDataset.Tables.Add(_InspectionDetailsDT)

        Using webCl As New System.Net.WebClient
            webCl.QueryString.Clear()
            webCl.Headers.Clear()

            Dim url As String = String.Format("{0}ReturnCommandResultForNewCall2.aspx", ReadSetting("U").ToString.Replace("pulse.", "pulse2."))

            ' While a debugger is attached, the request goes to a fixed local endpoint instead of
            ' the configured server.
            If Debugger.IsAttached Then
                url = "http://localhost:8882/ReturnCommandResultForNewCall2.aspx"
            End If

            webCl.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0)")
            webCl.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

            ' The request file goes beside the executable, not in the temp folder. A new Guid in
            ' the name keeps simultaneous calls from overwriting each other's files.
            Dim tempFile As String = Application.StartupPath & "\pendingCall" & Guid.NewGuid.ToString & ".xml"

            cmdDataset.WriteXml(tempFile)

            Try
                Dim rtnString As String = System.Text.Encoding.UTF8.GetString(webCl.UploadFile(New Uri(url), "POST", tempFile))

                Dim remoteDs As New DataSet
                Dim xmlStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(rtnString))
                remoteDs.ReadXml(xmlStream)

                ' Applies the same reply rules as GetRemoteCommandResult: exactly one table with
                ' exactly one row, whose first cell is converted to Integer, otherwise 0.
                If remoteDs.Tables.Count = 1 Then
                    If remoteDs.Tables(0).Rows.Count = 1 Then
                        If Not IsDBNull(remoteDs.Tables(0).Rows(0)) Then
                            Return CInt(CStr(remoteDs.Tables(0).Rows(0)(0)))
                        Else
                            Return 0
                        End If

                    Else
                        Return 0
                    End If


                Else
                    Return 0
                End If

            Catch ex As Exception
                ' Any upload, parse or conversion failure returns 0.
                Return 0
            End Try
        End Using
    End Function

    ''' <summary>
    ''' RETURNS A RECORD' AFFECTED BY THE PROVIDED SQLCOMMAND. AS BEFORE, A TERTIARY UNDERSTANDING OF THE SYSTEM IS NECESSARY TO GET THE RESULT YOU WANT OUT OF THIS FUNCTION.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>USE THIS FOR SIMPLE QUERIES WHEN YOU're LOOKING ONLY FOR A NUMBER RESULT BACK.</remarks>
    Public Function GetRemoteCommandResultForEditCall(_ProgressDetailsDT As DataTable) As Integer
        ' Only the progress details table is sent, with no Options or Parameters tables. The
        ' server page therefore receives no command text. The caller's table becomes owned by this
        ' DataSet.
        Dim cmdDataset As New DataSet
        cmdDataset.Tables.Add(_ProgressDetailsDT)

        ' There is no Using block here. The client is disposed in the Finally below instead, which
        ' runs on every exit from the Try, including each Return.
        Dim webCl As New System.Net.WebClient
        webCl.QueryString.Clear()
        webCl.Headers.Clear()

        Dim url As String = String.Format("{0}ReturnCommandResultForEditCall.aspx", ReadSetting("U").ToString.Replace("pulse.", "pulse2."))

        webCl.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0)")
        webCl.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

        ' Request files use a pendingEdit prefix and a fresh Guid, so they stay distinct from the
        ' pendingCall files used by the other call functions.
        Dim tempFile As String = Application.StartupPath & "\pendingEdit" & Guid.NewGuid.ToString & ".xml"

        cmdDataset.WriteXml(tempFile)

        Try
            Dim rtnString As String = System.Text.Encoding.UTF8.GetString(webCl.UploadFile(New Uri(url), "POST", tempFile))

            Dim remoteDs As New DataSet
            Dim xmlStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(rtnString))
            remoteDs.ReadXml(xmlStream)
            If remoteDs.Tables.Count = 1 Then
                If remoteDs.Tables(0).Rows.Count = 1 Then
                    If Not IsDBNull(remoteDs.Tables(0).Rows(0)) Then
                        Return CInt(CStr(remoteDs.Tables(0).Rows(0)(0)))
                    Else
                        Return 0
                    End If

                Else
                    Return 0
                End If


            Else
                Return 0
            End If

        Catch ex As Exception
            Return 0
        Finally
            ' Because this sits in Finally, the request file is removed whether a number was
            ' returned or an exception was caught.
            File.Delete(tempFile)
            webCl.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' RETURNS A RECORD' AFFECTED BY THE PROVIDED SQLCOMMAND. AS BEFORE, A TERTIARY UNDERSTANDING OF THE SYSTEM IS NECESSARY TO GET THE RESULT YOU WANT OUT OF THIS FUNCTION.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>USE THIS FOR SIMPLE QUERIES WHEN YOU're LOOKING ONLY FOR A NUMBER RESULT BACK.</remarks>
    Public Function GetRemoteCommandResultForEditCall2(_sqlCMD As SqlCommand, _ProgressDetailsType As Guid, _ProgressDetailsDT As DataTable, _InspectionDetailsType As Guid, _InspectionDetailsDT As DataTable) As Integer
        'COLLECT TABLES
        Dim cmdDataset As New DataSet
        ' Sends the same four-table request as GetRemoteCommandResultForNewCall, but to the edit
        ' page. If the tables cannot be added to the DataSet, the exception reaches the caller.
        cmdDataset.Tables.Add(BuildOptionsTable("Options", _sqlCMD.CommandText, _InspectionDetailsType, _ProgressDetailsType))
        cmdDataset.Tables.Add(BuildParamTable("Parameters", _sqlCMD))
        cmdDataset.Tables.Add(_ProgressDetailsDT)
        cmdDataset.Tables.Add(_InspectionDetailsDT)

        Using webCl As New System.Net.WebClient
            webCl.QueryString.Clear()
            webCl.Headers.Clear()

            ' This is the same page that GetRemoteCommandResultForEditCall posts to. Here it also
            ' receives the Options and Parameters tables.
            Dim url As String = String.Format("{0}ReturnCommandResultForEditCall.aspx", ReadSetting("U").ToString.Replace("pulse.", "pulse2."))

            webCl.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0)")
            webCl.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

            ' Formatting the Guid with {1} gives its default hyphenated text, so the file name
            ' matches the pattern used in GetRemoteCommandResultForNewCall.
            Dim tempFile As String = String.Format("{0}\pendingCall{1}.xml", Application.StartupPath, Guid.NewGuid)

            cmdDataset.WriteXml(tempFile)

            Try
                Dim rtnString As String = System.Text.Encoding.UTF8.GetString(webCl.UploadFile(New Uri(url), "POST", tempFile))

                Dim remoteDs As New DataSet
                Dim xmlStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(rtnString))
                remoteDs.ReadXml(xmlStream)

                If remoteDs.Tables.Count = 1 Then
                    If remoteDs.Tables(0).Rows.Count = 1 Then
                        If Not IsDBNull(remoteDs.Tables(0).Rows(0)) Then
                            Return CInt(CStr(remoteDs.Tables(0).Rows(0)(0)))
                        Else
                            Return 0
                        End If

                    Else
                        Return 0
                    End If


                Else
                    Return 0
                End If

            Catch ex As Exception
                Return 0
            Finally
                ' The Finally removes the request file on every exit path. The Using block then
                ' disposes the client.
                File.Delete(tempFile)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' RETURNS A CRC OF THE COMMAND.PARAMETERS CHECKSUM, BASED ON THE PROVIDED SQLCOMMAND. CRC DATA IS VALIDATED BY ReturnCRC, WHICH IS RESPONSIBLE FOR RUNNING A CHECKSUM OF THE PROVIDED commandSTRING AND parametersTABLE.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>USE THIS FOR ANY REASON WHERE A HIGHER TRANSMISSION CHECKLIST IS REQUIRED. WE DO THIS WHEN SENDING DATA TO THE SERVER.</remarks>
    Public Function GetRemoteCRC(_sqlCMD As SqlCommand) As String
        ' The whole body, including building the request, is inside this Try. Any failure at any
        ' step therefore returns "0".
        Try

            Dim optionsTable As New DataTable("Options")
            optionsTable.Columns.Add("SQLString", System.Type.GetType("System.String"))
            Dim parametersTable As New DataTable("Parameters")
            parametersTable.Columns.Add("ParamName", System.Type.GetType("System.String"))
            parametersTable.Columns.Add("ParamType", System.Type.GetType("System.String"))
            parametersTable.Columns.Add("ParamValue", System.Type.GetType("System.String"))

            optionsTable.Rows.Add(_sqlCMD.CommandText)

            For Each thisParam As SqlParameter In _sqlCMD.Parameters
                Select Case thisParam.DbType
                    Case DbType.Int16
                        parametersTable.Rows.Add(thisParam.ParameterName, "Int16", thisParam.Value.ToString)
                    Case DbType.Int32
                        parametersTable.Rows.Add(thisParam.ParameterName, "Int32", thisParam.Value.ToString)
                    Case DbType.Int64
                        parametersTable.Rows.Add(thisParam.ParameterName, "Int64", thisParam.Value.ToString)
                    Case DbType.String
                        parametersTable.Rows.Add(thisParam.ParameterName, "VarChar", thisParam.Value.ToString)
                    Case DbType.DateTime
                        parametersTable.Rows.Add(thisParam.ParameterName, "DateTime", thisParam.Value.ToString)
                    Case DbType.Guid
                        parametersTable.Rows.Add(thisParam.ParameterName, "Guid", thisParam.Value.ToString)
                    Case DbType.Double
                        parametersTable.Rows.Add(thisParam.ParameterName, "Float", thisParam.Value.ToString)
                End Select
            Next


            If parametersTable.Rows.Count = 0 Then
                parametersTable.Rows.Add("@Nothing", "VarChar", "Nothing")
            End If

            Dim cmdDataset As New DataSet
            cmdDataset.Tables.Add(optionsTable)
            cmdDataset.Tables.Add(parametersTable)

            Using webCl As New System.Net.WebClient
                webCl.QueryString.Clear()
                webCl.Headers.Clear()

                Dim url As String = String.Format("{0}ReturnCRC.aspx", ReadSetting("U").ToString.Replace("pulse.", "pulse2."))

                webCl.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0)")
                webCl.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

                Dim tempFile As String = Path.GetTempFileName()
                cmdDataset.WriteXml(tempFile)

                ' The reply is read as plain UTF-8 XML, like the command-result functions, and not
                ' gzip-compressed like GetRemoteDataset.
                Dim rtnString As String = System.Text.Encoding.UTF8.GetString(webCl.UploadFile(New Uri(url), "POST", tempFile))

                Dim remoteDs As New DataSet
                Dim xmlStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(rtnString))
                remoteDs.ReadXml(xmlStream)

                File.Delete(tempFile)

                If remoteDs.Tables.Count = 1 Then
                    If remoteDs.Tables(0).Rows.Count = 1 Then
                        ' Unlike the integer functions, the null test here is applied to the cell
                        ' itself. A DBNull cell gives "0" instead of throwing.
                        If Not IsDBNull(remoteDs.Tables(0).Rows(0)(0)) Then
                            Return CStr(remoteDs.Tables(0).Rows(0)(0))
                        Else
                            Return "0"
                        End If

                    Else
                        Return "0"
                    End If


                Else
                    Return "0"
                End If

            End Using

        Catch ex As Exception
            ' "0" doubles as the failure marker. Download_If_Different checks for it before
            ' storing a CRC.
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' RESPONSIBLE FOR GETTING DATA FROM ReturnDataSet2.aspx, WRITING TO A DATATABLE AND WRITING TO DISK (OPTIONALLY ENCRYPTED).
    ''' </summary>
    Public Sub Download_If_Different(_sqlString As String, _settingName As String, ByRef _dataTable As DataTable, _fileName As String, Optional _encrypt As Boolean = False)
        Try

            ' The command has no connection. It only carries the SQL text and two parameters that
            ' are serialized and sent to the server.
            Dim dataSetCMD As New SqlCommand(_sqlString, Nothing)
            dataSetCMD.Parameters.AddWithValue("@ClientID", ReadSetting("C"))
            dataSetCMD.Parameters.AddWithValue("@SiteID", ReadSetting("S"))
            Dim remoteCRC As String = GetRemoteCRC(dataSetCMD)

            ' A download happens when any of three conditions holds: the server CRC differs from
            ' the one stored under _settingName, the local file is missing, or the caller has no
            ' table yet. When encryption is on, the file checked is the one with the E suffix. For
            ' example, a stored CRC equal to the server's, an existing file and a loaded table
            ' cause no request beyond the CRC check.
            If remoteCRC <> My.Application.INI(_settingName, "") Or Not File.Exists(Application.StartupPath & "\" & _fileName & If(_encrypt, "E", "")) Or _dataTable Is Nothing Then
                'Do we need to download?
                Dim remoteDataSet As DataSet = GetRemoteDataset(dataSetCMD)
                ' The command is disposed only on this branch. When nothing needs downloading, it
                ' is left for the garbage collector.
                dataSetCMD.Dispose()

                If Not remoteDataSet Is Nothing Then
                    ' An empty reply leaves the caller's table and the stored CRC unchanged. The
                    ' next call will therefore try again.
                    If remoteDataSet.Tables.Count = 0 Then
                        Exit Sub
                    End If
                    ' The caller's variable is replaced through ByRef by the first table of the
                    ' reply. Any further tables in the reply are ignored.
                    _dataTable = remoteDataSet.Tables(0)

                    ' WriteSchema stores column types in the file so the table can be read back
                    ' with the same structure.
                    _dataTable.WriteXml(Application.StartupPath & "\" & _fileName, XmlWriteMode.WriteSchema)

                    ' When encrypting, the plain file is read back, encrypted with CryptoZ.Encrypt
                    ' using a fixed key string, and written to the same name with E appended.
                    If _encrypt Then
                        Using sw As StreamWriter = New StreamWriter(Application.StartupPath & "\" & _fileName & "E")
                            sw.Write(CryptoZ.Encrypt(File.ReadAllText(Application.StartupPath & "\" & _fileName), "ENCRYPTION_KEY_PLACEHOLDER"))
                        End Using
                        ' Only the encrypted copy is kept. This is why the existence check above
                        ' looks for the E-suffixed name.
                        File.Delete(Application.StartupPath & "\" & _fileName)
                    End If
                End If

                ' The CRC is saved only after a non-empty download and only if it is not the "0"
                ' failure marker. A failed CRC check therefore forces a download next time. Both
                ' sides of And are evaluated, which is harmless here.
                If Not remoteDataSet Is Nothing And remoteCRC <> "0" Then
                    My.Application.INI(_settingName, "") = remoteCRC
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether the user identified by _ID holds the named right, judged against the
    ''' in-memory cachedUserRights table.
    ''' </summary>
    Public Function CheckUserRight(_ID As Guid, _Right As String) As Boolean
        ' Rights are checked only when setting C holds one of these two values. For any other
        ' value, every right is granted.
        If ReadSetting("C") = 140 Or ReadSetting("C") = 70 Then
            ' Each row is matched on its UserID and Description columns. A UserID that is not
            ' valid Guid text makes Guid.Parse throw to the caller.
            For Each thisRow As DataRow In cachedUserRights.Rows
                ' The right name is compared case-insensitively by upper-casing both sides. For
                ' example, "reports" matches a Description of "Reports".
                If Guid.Parse(thisRow("UserID").ToString) = _ID And thisRow("Description").ToString.ToUpper = _Right.ToUpper Then
                    Return True
                End If
            Next
        Else
            ' Any other value of setting C grants every right without reading the rights table.
            Return True
        End If

        Return False
    End Function

End Module
