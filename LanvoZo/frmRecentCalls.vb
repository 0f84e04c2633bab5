' Shows recent dispatch calls in a grid built from tables cached on frmStatusMap, colours each
' cell by assignment, completion and status events, and opens edit or report windows for the
' selected call. Load copies the cached calls and users, rebuilds every column and rebinds the
' grid. CellFormatting then turns stored ids and times into names, status lines and colours on
' every paint, calling GetUserStatuses for open calls. Every interaction handler stamps the
' LastInteraction setting with the current time, and Timer1 reruns Load through the refresh button
' once that stamp is more than 15 seconds old. Both report buttons fetch one remote table per
' report dataset and pass the report parameters on as SQL parameters.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.ListView
Imports System.Xml
Imports System.Xml.XPath
Imports CefSharp.WinForms
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports Microsoft.Reporting.WinForms
Imports System.Management
Imports System.Threading.Thread
Imports LogicFunctions
Imports Mindscape.Raygun4Net

Public Class frmRecentCalls
    ''' <summary>
    ''' Load resets this to DateTime.MinValue whenever it deselects a row after binding.
    ''' </summary>
    Public lastCellClick As DateTime = Nothing
    ''' <summary>
    ''' This is a private copy of frmStatusMap.cachedRecentCalls that the grid binds to, so the Sort
    ''' and RowFilter set here never change the shared cache. Every Load replaces it.
    ''' </summary>
    Public lastDTRecentCalls As DataTable
    ''' <summary>
    ''' This is a copy of the cached users with ID as its primary key. CellFormatting needs that key
    ''' for Rows.Find when it turns assigned and dispatcher ids into user names.
    ''' </summary>
    Public lastDTUsers As DataTable
    ' One blank picture serves every empty check cell, so formatting makes no new bitmap each time.
    Private ReadOnly BlankCellImage As New Bitmap(1, 1)

    ''' <summary>
    ''' Re-enables the status map's calls button when this window closes. Any failure is ignored.
    ''' </summary>
    Private Sub frmRecentCalls_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            frmStatusMap.ButtonShowCalls.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Focus, clicks and keys all write the current time to LastInteraction. Timer1_Tick compares
    ''' against that stamp, so each of these holds off the automatic refresh for another 15 seconds.
    ''' </summary>
    Private Sub frmRecentCalls_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        Try
            Debug.WriteLine("touch")
            My.Application.INI("LastInteraction", "") = Now
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The grid taking focus stamps the interaction time in the same way as the form does.
    ''' </summary>
    Private Sub dgvRecentCalls_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvRecentCalls.GotFocus
        Try
            Debug.WriteLine("touch")
            My.Application.INI("LastInteraction", "") = Now
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' F5 clicks the refresh button, which also restamps the interaction time. Escape closes the
    ''' form.
    ''' </summary>
    Private Sub frmRecentCalls_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Debug.WriteLine("touch")
            My.Application.INI("LastInteraction", "") = Now
            Select Case e.KeyCode
                Case Keys.F5
                    ButtonRefresh.PerformClick()
                Case Keys.Escape
                    Me.Close()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on first load and again on every refresh, CheckBox1 change and timer refresh, so it
    ''' rebuilds the grid from scratch each time. Columns are cleared and recreated, the grid is
    ''' rebound to a fresh copy of the cached calls, and then columns and rows are sized.
    ''' </summary>
    Private Sub frmRecentCalls_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The string setting is converted to Boolean here. When this changes the box,
            ' CheckBox2_CheckedChanged runs, which writes the value back to the INI and sets
            ' TopMost.
            CheckBox2.Checked = My.Application.INI("RecentCallsAlwaysOnTop", "True")

            ' Each cache is passed to Lanvodex.Download_If_Different with its own CRC setting key
            ' and file name. If the calls cache is still Nothing afterwards, the sub exits before
            ' the columns are cleared, so the grid keeps what it already showed.
            Lanvodex.Download_If_Different(My.Resources.sqlRecentCalls, "LastCRCRecentCalls", frmStatusMap.cachedRecentCalls, "recentcalls.xml", False)
            Lanvodex.Download_If_Different(My.Resources.sqlItinStatus, "LastCRCRecentCallsStatus", frmStatusMap.cachedRecentCallsStatus, "recentcallsstatus.xml", False)
            Debug.Write(frmStatusMap.cachedRecentCallsStatus)
            If frmStatusMap.cachedRecentCalls Is Nothing Then Exit Sub

            ' A copy is taken so that this view's Sort and RowFilter apply to this form only.
            lastDTRecentCalls = frmStatusMap.cachedRecentCalls.Copy
            ' Open calls (CallClosed 0) sort ahead of closed ones, and within each group the
            ' newest CreationTime comes first.
            lastDTRecentCalls.DefaultView.Sort = "CallClosed ASC, CreationTime DESC"

            ' Setting the primary key on ID lets Rows.Find locate a user by the Guid stored in a
            ' call row; Find on a table without a primary key throws. If cachedUsers is Nothing,
            ' Copy throws here and the outer Catch skips the rest of the rebuild, leaving the old
            ' columns in place.
            lastDTUsers = frmStatusMap.cachedUsers.Copy
            lastDTUsers.PrimaryKey = New DataColumn() {lastDTUsers.Columns("ID")}

            ' A checked CheckBox1 limits the view to open calls. An empty filter shows every row.
            If CheckBox1.Checked Then
                lastDTRecentCalls.DefaultView.RowFilter = "CallClosed = 0"
            Else
                lastDTRecentCalls.DefaultView.RowFilter = ""
            End If


            ' With AutoGenerateColumns off, only the columns added below appear, and each one is
            ' matched to the data through its DataPropertyName.
            dgvRecentCalls.AutoGenerateColumns = False
            ' Unbound first: Mono rebinds a bound grid on every column added and paints it then, from
            ' the first column it showed before the clear, which the new columns may not reach yet.
            dgvRecentCalls.DataSource = Nothing
            dgvRecentCalls.Columns.Clear()

            ' The first six columns take indexes 0 to 5 in this order, and later lines address
            ' them by index. Adding or moving a column here shifts every index used below.
            dgvRecentCalls.Columns.Add("CreationTime", "Dispatched Time")
            dgvRecentCalls.Columns(0).DataPropertyName = "CreationTime"
            dgvRecentCalls.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            dgvRecentCalls.Columns(0).Width = 185


            dgvRecentCalls.Columns.Add("Description", "Call Type/Destination")
            dgvRecentCalls.Columns(1).DataPropertyName = "Description"
            dgvRecentCalls.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill


            dgvRecentCalls.Columns.Add("Assigned1", "Assigned")
            dgvRecentCalls.Columns(2).DataPropertyName = "Assigned1"
            ' Wrapping lets the multi-line name and status text built in CellFormatting show in
            ' full once AutoResizeRow sizes the rows.
            dgvRecentCalls.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgvRecentCalls.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            dgvRecentCalls.Columns.Add("Assigned2", "Assigned #2")
            dgvRecentCalls.Columns(3).DataPropertyName = "Assigned2"
            dgvRecentCalls.Columns(3).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgvRecentCalls.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

            dgvRecentCalls.Columns.Add("Assigned3", "Assigned #3")
            dgvRecentCalls.Columns(4).DataPropertyName = "Assigned3"
            dgvRecentCalls.Columns(4).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgvRecentCalls.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells


            dgvRecentCalls.Columns.Add("ClosingTime", "Closing Time")
            dgvRecentCalls.Columns(5).DataPropertyName = "ClosingTime"
            dgvRecentCalls.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvRecentCalls.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            dgvRecentCalls.Columns(5).Width = 185

            ' With case numbers enabled, this column takes index 6 and is displayed first. That
            ' pushes the three check columns to indexes 7 to 9 and Dispatcher to 10; without it
            ' they are 6 to 8 and 9.
            If CBool(My.Application.INI("EnableCaseNumbers", "")) Then
                dgvRecentCalls.Columns.Add("CaseNumber", "Case#")
                dgvRecentCalls.Columns(6).DataPropertyName = "CaseNumber"
                dgvRecentCalls.Columns(6).DisplayIndex = 0
                dgvRecentCalls.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End If

            'add images for completion checkmarks
            Dim check1 As New DataGridViewImageColumn
            ' Each check column binds the matching AssignedNDone field. CellFormatting recognises
            ' the column by its Name, check1 to check3, and replaces the raw value with a check
            ' mark or the shared blank bitmap.
            With check1
                .HeaderText = ""
                .Width = 20
                ' Display positions 3, 5 and 7 interleave the check columns with the assigned
                ' columns rather than leaving them in the order they were added.
                .DisplayIndex = 3
                .DataPropertyName = "Assigned1Done"
                .Name = "check1"
                .ImageLayout = DataGridViewImageCellLayout.Zoom
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            End With
            dgvRecentCalls.Columns.Add(check1)

            Dim check2 As New DataGridViewImageColumn
            With check2
                .HeaderText = ""
                .Width = 20
                .DisplayIndex = 5
                .DataPropertyName = "Assigned2Done"
                .Name = "check2"
                .ImageLayout = DataGridViewImageCellLayout.Zoom
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            End With
            dgvRecentCalls.Columns.Add(check2)

            Dim check3 As New DataGridViewImageColumn
            With check3
                .HeaderText = ""
                .Width = 20
                .DisplayIndex = 7
                .DataPropertyName = "Assigned3Done"
                .Name = "check3"
                .ImageLayout = DataGridViewImageCellLayout.Zoom
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            End With
            dgvRecentCalls.Columns.Add(check3)


            ' Dispatcher is added last, so its index depends on whether the case number column
            ' exists; the branch picks 10 or 9 to match.
            dgvRecentCalls.Columns.Add("Dispatcher", "Dispatcher")
            If CBool(My.Application.INI("EnableCaseNumbers", "")) Then
                dgvRecentCalls.Columns(10).DataPropertyName = "DispatcherID"
                dgvRecentCalls.Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            Else
                dgvRecentCalls.Columns(9).DataPropertyName = "DispatcherID"
                dgvRecentCalls.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            End If

            ' Mono binds only the columns that exist when the source is set.
            If frmStatusMap.cachedRecentCalls IsNot Nothing Then dgvRecentCalls.DataSource = lastDTRecentCalls

            ' Each column is centred and made unsortable here. The second Try below turns sorting
            ' back on to Automatic and runs even if this block fails partway.
            For ii = 0 To dgvRecentCalls.Columns.Count - 1
                dgvRecentCalls.Columns(ii).SortMode = DataGridViewColumnSortMode.NotSortable
                dgvRecentCalls.Columns(ii).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Mono sizes a column to its cells only when the mode is set, here before the rows.
                If dgvRecentCalls.Columns(ii).AutoSizeMode > DataGridViewAutoSizeColumnMode.None And dgvRecentCalls.Columns(ii).AutoSizeMode <> DataGridViewAutoSizeColumnMode.Fill Then dgvRecentCalls.AutoResizeColumn(ii, dgvRecentCalls.Columns(ii).AutoSizeMode)
            Next

            ' Any rows left selected after binding are deselected, so no call starts out selected.
            ' lastCellClick is reset only when at least one row was selected.
            For Each row As DataGridViewRow In dgvRecentCalls.SelectedRows
                row.Selected = False
                lastCellClick = DateTime.MinValue
            Next

            ' Rows are sized after binding and column sizing, so the wrapped assigned text sets
            ' each row's height. Every reload through Load repeats this.
            For ii = 0 To dgvRecentCalls.Rows.Count - 1
                dgvRecentCalls.AutoResizeRow(ii)
                ' Mono's preferred height is the text's alone; its cells draw a line only when the
                ' borders and the 3-px text margin fit as well.
                dgvRecentCalls.Rows(ii).Height += 5
            Next

        Catch ex As Exception

        End Try
        ' This separate Try re-enables sorting on every column even when the rebuild above threw.
        Try
            For Each dgc As DataGridViewColumn In dgvRecentCalls.Columns
                dgc.SortMode = DataGridViewColumnSortMode.Automatic
            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Fills an image column during cell formatting. When the cell is in ImageColumnName and the
    ''' bound row has a value in FieldName, that value is parsed as a Guid and the cell shows
    ''' My.Resources.NoPic with fixed yellow text drawn at (35, 35). Every other cell passed in,
    ''' including header cells, gets BlankImage. A null field leaves the cell unchanged, and a parse
    ''' failure is swallowed.
    ''' </summary>
    Public Sub CellImageLookupForUserPicture(ByVal FieldName As String, ByVal ImageColumnName As String, ByVal e As DataGridViewCellFormattingEventArgs,
                                     BlankImage As Bitmap, isDispatcher As Boolean, Optional ByVal showInitials As Boolean = False)
        Try
            If (e.RowIndex > -1) AndAlso (e.ColumnIndex = dgvRecentCalls.Columns(ImageColumnName).Index) Then
                If dgvRecentCalls.Rows(e.RowIndex).DataBoundItem(FieldName) IsNot Nothing And dgvRecentCalls.Rows(e.RowIndex).DataBoundItem(FieldName) IsNot DBNull.Value Then
                    Dim newid = Guid.Parse(
                        dgvRecentCalls(FieldName, e.RowIndex).Value.ToString)
                    e.Value = SharedFunctions.TextOnImage(My.Resources.NoPic, "HI", System.Drawing.Imaging.ImageFormat.Bmp, New Font("Consolas", 20.0!, FontStyle.Bold), Color.Yellow, New Point(35, 35))
                End If
            Else
                e.Value = BlankImage
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Paints every cell of the formatted row from the integer in FieldName: 0 is white, 1 light
    ''' yellow, 2 light pink, and 3 or more salmon, while negative values leave the row as it is.
    ''' NeedsAutoClose = 1 then repaints the row yellow, and CallClosed = 1 repaints it light gray.
    ''' The later test wins, so a value of 2 on a closed call ends gray.
    ''' </summary>
    Public Sub SetWholeRowColor(ByVal FieldName As String, ByVal e As DataGridViewCellFormattingEventArgs)
        Try
            If dgvRecentCalls(FieldName, e.RowIndex).Value IsNot Nothing And dgvRecentCalls(FieldName, e.RowIndex).Value IsNot DBNull.Value Then
                Select Case CInt(dgvRecentCalls(FieldName, e.RowIndex).Value)
                    Case 0
                        For ii = 0 To dgvRecentCalls.Columns.Count - 1
                            dgvRecentCalls.Rows(e.RowIndex).Cells(ii).Style.BackColor = Color.White
                        Next
                    Case 1
                        For ii = 0 To dgvRecentCalls.Columns.Count - 1
                            dgvRecentCalls.Rows(e.RowIndex).Cells(ii).Style.BackColor = Color.LightYellow
                        Next
                    Case 2
                        For ii = 0 To dgvRecentCalls.Columns.Count - 1
                            dgvRecentCalls.Rows(e.RowIndex).Cells(ii).Style.BackColor = Color.LightPink
                        Next
                    Case Is >= 3
                        For ii = 0 To dgvRecentCalls.Columns.Count - 1
                            dgvRecentCalls.Rows(e.RowIndex).Cells(ii).Style.BackColor = Color.Salmon
                        Next
                End Select

                ' These overrides run only when FieldName held a value; a null FieldName skips the
                ' whole colouring.
                If dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("NeedsAutoClose") = 1 Then
                    For ii = 0 To dgvRecentCalls.Columns.Count - 1
                        dgvRecentCalls.Rows(e.RowIndex).Cells(ii).Style.BackColor = Color.Yellow
                    Next
                End If
                If dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("CallClosed") = 1 Then
                    For ii = 0 To dgvRecentCalls.Columns.Count - 1
                        dgvRecentCalls.Rows(e.RowIndex).Cells(ii).Style.BackColor = Color.LightGray
                    Next
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the "Call Type" IconType does anything. Values 0 to 3 in FieldName pick one of four
    ''' resource icons, each resized afresh to 35 by 35 on every pass; other numbers keep the cell's
    ''' value, and null or DBNull shows BlankImage. Header rows and cells outside ImageColumnName
    ''' are left untouched.
    ''' </summary>
    Public Sub CellImageLookupForIcon(ByVal FieldName As String, ByVal ImageColumnName As String, ByVal e As DataGridViewCellFormattingEventArgs, BlankImage As Bitmap, ByVal IconType As String)
        Try
            If (e.RowIndex > -1) AndAlso (e.ColumnIndex = dgvRecentCalls.Columns(ImageColumnName).Index) Then
                If dgvRecentCalls(FieldName, e.RowIndex).Value IsNot Nothing And dgvRecentCalls(FieldName, e.RowIndex).Value IsNot DBNull.Value Then
                    Select Case IconType
                        Case "Call Type"
                            Select Case CInt(dgvRecentCalls(FieldName, e.RowIndex).Value)
                                Case 0
                                    e.Value = ImageFunctions.ResizeImage(My.Resources._53_house, 35, 35)
                                Case 1
                                    e.Value = ImageFunctions.ResizeImage(My.Resources._07_map_marker, 35, 35)
                                Case 2
                                    e.Value = ImageFunctions.ResizeImage(My.Resources._01_arrow_east, 35, 35)
                                Case 3
                                    e.Value = ImageFunctions.ResizeImage(My.Resources._45_jeep, 35, 35)
                            End Select
                    End Select
                Else
                    e.Value = BlankImage
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Cell clicks only stamp the interaction time; selection is left to the grid.
    ''' </summary>
    Private Sub dgvRecentCalls_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRecentCalls.CellClick
        Try
            Debug.WriteLine("touch")
            My.Application.INI("LastInteraction", "") = Now
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mouse clicks anywhere on the grid stamp the interaction time as well.
    ''' </summary>
    Private Sub dgvRecentCalls_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvRecentCalls.MouseClick
        Try
            Debug.WriteLine("touch")
            My.Application.INI("LastInteraction", "") = Now
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Builds the status text shown under a user's name for one call. It takes that user's events
    ''' for the call from the cached status table, newest first, and turns each event ID from 17 to
    ''' 20 into text ending in CrLf. Other event IDs add nothing, so a user with only those gets an
    ''' empty string. No matching rows, or any exception such as a missing cache or a null date,
    ''' gives "No Events".
    ''' </summary>
    Public Function GetUserStatuses(ByVal _userid As Guid, ByVal _calllogid As Integer) As String
        Try
            Dim dt As DataTable = frmStatusMap.cachedRecentCallsStatus.Copy
            ' ToTable copies the view's rows in sorted order. Select over that copy then yields
            ' them newest first, so the lines read from the latest event down.
            dt.DefaultView.Sort = "ClientBasedServerTime DESC"

            Dim dtFiltered As DataTable = dt.DefaultView.ToTable()
            ' The user's Guid text is matched against UserName and the call number against ID,
            ' both formatted straight into the filter expression.
            Dim drs() As DataRow = dtFiltered.Select(String.Format("UserName = '{0}' AND ID = {1}", _userid.ToString, _calllogid.ToString))

            If drs.Length > 0 Then
                Dim al As New ArrayList
                For Each dr As DataRow In drs
                    ' An event 17 row gives "10-4 ENROUTE @ " followed by its
                    ' ClientBasedServerTime, converted by ToUniversalTime and formatted as MM/dd
                    ' HH:mm. Event 18 also uses SubEventDelayStamp and puts LogoffReason on a
                    ' second line. Event 19 adds the upper-cased LogoffReason on a second line.
                    ' Event 20 starts with ProgressDescription.
                    Select Case dr.Item("EventID")
                        Case 17
                            Dim cbst As Date = CDate(dr.Item("ClientBasedServerTime"))
                            cbst = cbst.ToUniversalTime
                            Dim str As String = cbst.ToString("MM/dd HH:mm")
                            al.Add("10-4 ENROUTE @ " & str)
                        Case 18
                            Dim cbst As Date = CDate(dr.Item("ClientBasedServerTime"))
                            cbst = cbst.ToUniversalTime
                            Dim str As String = cbst.ToString("MM/dd HH:mm")
                            Dim delayStamp As Date = CDate(dr.Item("SubEventDelayStamp"))
                            delayStamp = delayStamp.ToUniversalTime
                            Dim delayStr As String = delayStamp.ToString("MM/dd HH:mm")
                            ' A DBNull SubEventDelayStamp or time makes CDate throw, so the whole
                            ' result becomes "No Events" instead of only this line being dropped.
                            al.Add("10-6 BUSY @ " & str & " UNTIL " & delayStr & vbCrLf & "(" & dr.Item("LogoffReason").ToString.ToUpper & ")")
                        Case 19
                            Dim cbst As Date = CDate(dr.Item("ClientBasedServerTime"))
                            cbst = cbst.ToUniversalTime
                            Dim str As String = cbst.ToString("MM/dd HH:mm")
                            al.Add("10-7 DECLINING @ " & str & vbCrLf & "(" & dr.Item("LogoffReason").ToString.ToUpper & ")")
                        Case 20
                            Dim cbst As Date = CDate(dr.Item("ClientBasedServerTime"))
                            cbst = cbst.ToUniversalTime
                            Dim str As String = cbst.ToString("MM/dd HH:mm")
                            al.Add(dr.Item("ProgressDescription") & " @ " & str)
                    End Select
                Next

                ' Every line ends in CrLf, the last one included. CellFormatting puts one more
                ' CrLf between the name and this text, and its colour tests search the whole
                ' combined string.
                Dim statusLines As String = ""
                For Each str As String In al
                    statusLines &= str & vbCrLf
                Next

                Return statusLines
            Else
                Return "No Events"
            End If
        Catch
            Return "No Events"
        End Try
    End Function

    ''' <summary>
    ''' On a left double-click on a cell, this selects the row under the pointer. For closed or
    ''' auto-close calls it clears the whole selection instead.
    ''' </summary>
    Private Sub dgvRecentCalls_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = MouseButtons.Left Then
                Dim ht As DataGridView.HitTestInfo = Me.dgvRecentCalls.HitTest(e.X, e.Y)
                ' A row index of -1 is the header row, and any hit type other than Cell, such as
                ' empty grid space, also ends here.
                If (ht.RowIndex = -1) Or (ht.Type <> DataGridViewHitTestType.Cell) Then Exit Sub
                If dgvRecentCalls.Rows(ht.RowIndex).DataBoundItem("CallClosed") = 1 Then
                    dgvRecentCalls.ClearSelection()
                    Exit Sub
                End If
                If dgvRecentCalls.Rows(ht.RowIndex).DataBoundItem("NeedsAutoClose") = 1 Then
                    dgvRecentCalls.ClearSelection()
                    Exit Sub
                End If
                dgvRecentCalls.Rows(ht.RowIndex).Selected = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs for every cell each time it paints and turns bound values into display text and
    ''' colours. It changes only e.Value and e.CellStyle, so the DataTable keeps the raw ids and
    ''' times. The tests run top to bottom on the column, and the closed-call test at the end
    ''' overrides any colour chosen earlier. One Try covers everything, so an exception leaves the
    ''' cell with whatever was set before it.
    ''' </summary>
    Private Sub dgvRecentCalls_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvRecentCalls.CellFormatting
        Try

            ' Creation times go through TimeFunctions.ReturnDTAsREALLocalTime and are then written
            ' as MM/dd/yy HH:mm:ss text. A DBNull value stays blank.
            If dgvRecentCalls.Columns(e.ColumnIndex).DataPropertyName = "CreationTime" Then
                If Not e.Value Is DBNull.Value Then
                    e.Value = TimeFunctions.ReturnDTAsREALLocalTime(CDate(e.Value))
                    e.Value = CDate(e.Value).ToString("MM/dd/yy HH:mm:ss")
                End If
            End If

            ' Closing times are converted with ToUniversalTime before formatting. An empty value
            ' reads "Not Closed Yet", which is how open calls show here.
            If dgvRecentCalls.Columns(e.ColumnIndex).DataPropertyName = "ClosingTime" Then
                If e.Value IsNot Nothing And e.Value IsNot DBNull.Value Then
                    e.Value = CDate(e.Value).ToUniversalTime
                    e.Value = CDate(e.Value).ToString("MM/dd/yy HH:mm:ss")
                Else
                    e.Value = "Not Closed Yet"
                End If
            End If


            ' An empty done field shows the shared blank bitmap, on a yellow background when the
            ' matching assigned id parses to a Guid other than Nothing. A set done field shows the
            ' check mark on lime. The id is read from the row's Assigned1 cell, whose Value is
            ' still the raw id because formatting never writes back to it.
            If dgvRecentCalls.Columns(e.ColumnIndex).Name = "check1" Then
                If e.Value Is Nothing Or e.Value Is DBNull.Value Then

                    ' If Assigned1 is DBNull its text is empty, so Guid.Parse throws and the Catch
                    ' leaves e.Value as the DBNull it came in as.
                    If Guid.Parse(dgvRecentCalls.Rows(e.RowIndex).Cells("Assigned1").Value.ToString()) <> Nothing Then
                        e.CellStyle.BackColor = Color.Yellow
                    End If
                    e.Value = BlankCellImage

                Else
                    e.Value = My.Resources._19_check
                    e.CellStyle.BackColor = Color.Lime
                End If
            End If

            ' This follows the same rule as check1, paired with the Assigned2 column.
            If dgvRecentCalls.Columns(e.ColumnIndex).Name = "check2" Then
                If e.Value Is Nothing Or e.Value Is DBNull.Value Then

                    If Guid.Parse(dgvRecentCalls.Rows(e.RowIndex).Cells("Assigned2").Value.ToString()) <> Nothing Then
                        e.CellStyle.BackColor = Color.Yellow
                    End If
                    e.Value = BlankCellImage

                Else
                    e.Value = My.Resources._19_check
                    e.CellStyle.BackColor = Color.Lime
                End If
            End If


            ' The same rule again, for check3 and the Assigned3 column.
            If dgvRecentCalls.Columns(e.ColumnIndex).Name = "check3" Then
                If e.Value Is Nothing Or e.Value Is DBNull.Value Then

                    If Guid.Parse(dgvRecentCalls.Rows(e.RowIndex).Cells("Assigned3").Value.ToString()) <> Nothing Then
                        e.CellStyle.BackColor = Color.Yellow
                    End If
                    e.Value = BlankCellImage

                Else
                    e.Value = My.Resources._19_check
                    e.CellStyle.BackColor = Color.Lime
                End If
            End If


            ' An assigned cell turns its user id into that user's name, followed by status lines
            ' while the call is open. A Guid equal to Nothing, the Guid default, shows as an empty
            ' cell.
            If dgvRecentCalls.Columns(e.ColumnIndex).DataPropertyName = "Assigned1" Then
                If e.Value Is Nothing Or Guid.Parse(e.Value.ToString) = Nothing Then
                    e.Value = ""
                Else


                    ' The background is chosen before e.Value is replaced by the name, because the
                    ' test compares the done cell's raw value with the assigned id text. The cell
                    ' is lime when the two are equal and yellow when they differ or the done field
                    ' is empty.
                    If dgvRecentCalls.Rows(e.RowIndex).Cells("check1").Value IsNot Nothing Then
                        If dgvRecentCalls.Rows(e.RowIndex).Cells("check1").Value.ToString = e.Value.ToString Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        If dgvRecentCalls.Rows(e.RowIndex).Cells("check1").Value.ToString <> e.Value.ToString Then
                            e.CellStyle.BackColor = Color.Yellow
                        End If
                    Else
                        e.CellStyle.BackColor = Color.Yellow
                    End If


                    ' Rows.Find relies on the ID primary key set in Load. An id with no user row
                    ' makes Find return Nothing and the indexer throw, so the cell keeps the raw
                    ' id with the background already chosen.
                    e.Value = lastDTUsers.Rows.Find(e.Value)("Username")
                    ' Open calls get GetUserStatuses text after a line break, and the colour tests
                    ' below run in order so the last match wins. For example, text holding both
                    ' "10-6 BUSY" and "10-4 ENROUTE @" ends lime. "Arrived @" matches an event 20
                    ' line whose ProgressDescription ends in "Arrived".
                    If dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("CallClosed") = 0 Then
                        e.Value &= vbCrLf & GetUserStatuses(
                                Guid.Parse(dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("Assigned1").ToString()),
                                CInt(dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("ID")))

                        If e.Value.ToString().Contains("10-6 BUSY") Then
                            e.CellStyle.BackColor = Color.Orange
                        End If
                        If e.Value.ToString().Contains("10-7 DECLINING @") Then
                            e.CellStyle.BackColor = Color.Red
                        End If
                        If e.Value.ToString().Contains("10-4 ENROUTE @") Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        If e.Value.ToString().Contains("Arrived @") Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        ' FormattingApplied tells the grid the multi-line string is final, so it
                        ' skips its own conversion of e.Value.
                        e.FormattingApplied = True
                    End If

                End If
            End If

            ' These are the same steps as for Assigned1, using the check2 cell and the Assigned2
            ' field.
            If dgvRecentCalls.Columns(e.ColumnIndex).DataPropertyName = "Assigned2" Then
                If e.Value Is Nothing Or Guid.Parse(e.Value.ToString) = Nothing Then
                    e.Value = ""
                Else

                    If dgvRecentCalls.Rows(e.RowIndex).Cells("check2").Value IsNot Nothing Then
                        If dgvRecentCalls.Rows(e.RowIndex).Cells("check2").Value.ToString = e.Value.ToString Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        If dgvRecentCalls.Rows(e.RowIndex).Cells("check2").Value.ToString <> e.Value.ToString Then
                            e.CellStyle.BackColor = Color.Yellow
                        End If
                    Else
                        e.CellStyle.BackColor = Color.Yellow
                    End If

                    e.Value = lastDTUsers.Rows.Find(e.Value)("Username")
                    If dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("CallClosed") = 0 Then
                        e.Value &= vbCrLf & GetUserStatuses(
                                Guid.Parse(dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("Assigned2").ToString()),
                                CInt(dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("ID")))

                        If e.Value.ToString().Contains("10-6 BUSY") Then
                            e.CellStyle.BackColor = Color.Orange
                        End If
                        If e.Value.ToString().Contains("10-7 DECLINING @") Then
                            e.CellStyle.BackColor = Color.Red
                        End If
                        If e.Value.ToString().Contains("10-4 ENROUTE @") Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        If e.Value.ToString().Contains("Arrived @") Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        e.FormattingApplied = True
                    End If

                End If
            End If

            ' The same steps again, with the check3 cell and the Assigned3 field.
            If dgvRecentCalls.Columns(e.ColumnIndex).DataPropertyName = "Assigned3" Then
                If e.Value Is Nothing Or Guid.Parse(e.Value.ToString) = Nothing Then
                    e.Value = ""
                Else

                    If dgvRecentCalls.Rows(e.RowIndex).Cells("check3").Value IsNot Nothing Then
                        If dgvRecentCalls.Rows(e.RowIndex).Cells("check3").Value.ToString = e.Value.ToString Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        If dgvRecentCalls.Rows(e.RowIndex).Cells("check3").Value.ToString <> e.Value.ToString Then
                            e.CellStyle.BackColor = Color.Yellow
                        End If
                    Else
                        e.CellStyle.BackColor = Color.Yellow
                    End If


                    e.Value = lastDTUsers.Rows.Find(e.Value)("Username")
                    If dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("CallClosed") = 0 Then
                        e.Value &= vbCrLf & GetUserStatuses(
                                Guid.Parse(dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("Assigned3").ToString()),
                                CInt(dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("ID")))

                        If e.Value.ToString().Contains("10-6 BUSY") Then
                            e.CellStyle.BackColor = Color.Orange
                        End If
                        If e.Value.ToString().Contains("10-7 DECLINING @") Then
                            e.CellStyle.BackColor = Color.Red
                        End If
                        If e.Value.ToString().Contains("10-4 ENROUTE @") Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        If e.Value.ToString().Contains("Arrived @") Then
                            e.CellStyle.BackColor = Color.Lime
                        End If
                        e.FormattingApplied = True
                    End If

                End If
            End If


            ' The dispatcher cell becomes the user name, then " @ ", then
            ' frmStatusMap.GetInitialsFromString of the row's DispatchLocationDescription. CStr
            ' throws on a DBNull description, which leaves the raw id showing.
            If dgvRecentCalls.Columns(e.ColumnIndex).DataPropertyName = "DispatcherID" Then
                If e.Value Is Nothing Or Guid.Parse(e.Value.ToString) = Nothing Then
                    e.Value = ""
                Else
                    e.Value = lastDTUsers.Rows.Find(e.Value)("Username").ToString & " @ " &
                        frmStatusMap.GetInitialsFromString(CStr(dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("DispatchLocationDescription")))
                End If
            End If

            ' This is the last step for every cell: a closed call paints gray over any lime,
            ' yellow or status colour set above, so closed rows read as uniformly gray.
            If dgvRecentCalls.Rows(e.RowIndex).DataBoundItem("CallClosed") = 1 Then
                e.CellStyle.BackColor = Color.LightGray
                e.FormattingApplied = True
            End If


        Catch ex As Exception
        End Try
    End Sub

    ' Mono never raises CellContentDoubleClick, so a double-click anywhere in a cell edits.
    Private Sub dgvRecentCalls_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRecentCalls.CellDoubleClick
        ' Editing needs a stored LastDispatcherID. The row comes from the first selected cell
        ' rather than from e, and closed calls do nothing. For an open call, a new frmNewCall is
        ' put into EditMode and shown with this form as owner, the call's ID and the grid row.
        ' With nothing selected, SelectedCells(0) throws and the Catch ignores the double-click.
        Try
            Debug.WriteLine("touch")
            My.Application.INI("LastInteraction", "") = Now
            If My.Application.INI("LastDispatcherID", "") <> "" Then
                If dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("CallClosed") = 0 Then
                    Dim nnc = New frmNewCall
                    nnc.EditMode = True
                    nnc.CallID = CInt(nnc.TopMost)
                    If CBool(My.Application.INI("debugMode", "False")) Then
                    End If
                    nnc.Show(Me, True, CInt(dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("ID")), dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex))
                End If
            Else
                MsgBox("You need to login first to contribute/edit a call!", MsgBoxStyle.Information, "OfficerPulse")
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refresh calls the Load handler directly, which rebuilds the columns, rebinds the grid and
    ''' resizes the rows. The stamp written first keeps Timer1 from refreshing again for the next 15
    ''' seconds.
    ''' </summary>
    Private Sub ButtonRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefresh.Click
        Try
            Debug.WriteLine("touch")
            My.Application.INI("LastInteraction", "") = Now
            frmRecentCalls_Load(Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handling DataError stops the grid from showing its default error dialog when a bound value
    ''' cannot be displayed; nothing else is done with the error.
    ''' </summary>
    Private Sub dgvRecentCalls_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvRecentCalls.DataError

    End Sub

    ''' <summary>
    ''' Reloads the grid so that the open-only RowFilter chosen in Load follows the box.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Try
            frmRecentCalls_Load(Nothing, Nothing)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the print menu for the selected call only when a dispatcher is logged in, the
    ''' DwellingID is not "0" and the Description starts with "Unlock". Each failed check shows its
    ''' own message and stops. With no selected cell, SelectedCells(0) throws and the click does
    ''' nothing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Debug.WriteLine("touch")
            My.Application.INI("LastInteraction", "") = Now
            If My.Application.INI("LastDispatcherID", "") = "" Then
                MsgBox("You must be logged in to print a receipt!")
                Exit Sub
            End If
            If dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("DwellingID") = "0" Then
                MsgBox("You can only print a receipt for dwelling locations!")
                Exit Sub
            End If
            If Not dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("Description").startswith("Unlock") Then
                MsgBox("You can only print a receipt for certain types of calls!")
                Exit Sub
            End If

            ' The menu is placed near the cursor: the form's location is subtracted from the
            ' screen position, and then the fixed offsets 5 and 23 are taken off. For example, a
            ' cursor at (400, 300) over a form at (100, 50) gives (295, 227).
            Dim NewXLocation = MousePosition.X - Location.X - 5
            Dim NewYLocation = MousePosition.Y - Location.Y - 23

            ContextMenuStrip1.Show(Me, New Point(NewXLocation, NewYLocation))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prints a notice of entry for the selected dwelling call. It asks for the person being let
    ''' in, fills the UnlockSheet report parameters from settings and frmStatusMap's dwelling
    ''' lookups, fetches one table per report dataset, and refreshes the report.
    ''' </summary>
    Private Sub UnlockSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnlockSheetToolStripMenuItem.Click
        Try
            Dim CaseNumber = dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("CaseNumber").ToString
            Dim dwellingid As Integer = dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("DwellingID")

            ' TopMost is turned off while InputBox is open so this form cannot cover the prompt.
            ' It is set back to True afterwards whatever CheckBox2 says.
            TopMost = False
            Dim attendant As Object = InputBox("Allowing Entry To:", "Requested Information")
            TopMost = True
            ' InputBox returns an empty string on Cancel, so cancelling and a blank entry both
            ' stop here, before any report window opens.
            If attendant Is Nothing Or attendant.ToString().Length = 0 Then
                MsgBox("'Allowing Entry To:' is required!", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' The report form is shown before its report is set up, so any exit below leaves it
            ' open with whatever was loaded so far.
            Dim v = New frmReportView
            v.Show()

            v.rv.LocalReport.EnableExternalImages = True
            v.rv.LocalReport.EnableHyperlinks = True
            v.rv.ProcessingMode = ProcessingMode.Local
            v.rv.LocalReport.ReportPath = SharedFunctions.getRDLCbinary("UnlockSheet")

            v.rv.ShowParameterPrompts = False
            v.rv.SetDisplayMode(DisplayMode.PrintLayout)

            'SET MARGINS SO BARCODE IS SCANNABLE
            v.rv.ShowZoomControl = True
            ' SetPageSettings sits in its own Try, so a failure keeps the default margins instead
            ' of abandoning the report.
            Dim pageSettings As New Printing.PageSettings
            pageSettings.Margins = New Printing.Margins(25, 25, 25, 25)

            Try
                v.rv.SetPageSettings(pageSettings)
            Catch
            End Try

            ' This collection also feeds SQL: every parameter is added to each dataset command
            ' under the same name, with its first value. The queries therefore see exactly these
            ' names and values.
            Dim c As New ReportParameterCollection

            c.Add(New ReportParameter("ClientID", 30))
            c.Add(New ReportParameter("SiteID", 30))
            c.Add(New ReportParameter("SiteName", "x"))
            c.Add(New ReportParameter("Username", "x"))
            c.Add(New ReportParameter("SiteAddr1", "x"))
            c.Add(New ReportParameter("SiteAddr2", "x"))

            c.Add(New ReportParameter("IncludeClientLogo", False))
            c.Add(New ReportParameter("IncludeSiteLogo", True))
            c.Add(New ReportParameter("IncludeSiteAddress", True))

            c.Add(New ReportParameter("FriendlyName", "NOTICE OF ENTRY"))

            c.Add(New ReportParameter("ReportParameter1", My.Application.INI("LastDispatcherName", ""))) 'Dispatcher Name

            c.Add(New ReportParameter("ReportParameter2", CaseNumber))

            c.Add(New ReportParameter("ReportParameter3", frmStatusMap.lookupDwellingLastName(dwellingid)))
            c.Add(New ReportParameter("ReportParameter4", frmStatusMap.lookupDwellingAddress(dwellingid)))
            c.Add(New ReportParameter("ReportParameter5", frmStatusMap.lookupDwellingKeyNumber(dwellingid)))
            c.Add(New ReportParameter("ReportParameter6", frmStatusMap.lookupDwellingPassword(dwellingid)))
            c.Add(New ReportParameter("ReportParameter7", attendant.ToString()))
            c.Add(New ReportParameter("ReportParameter8", frmStatusMap.lookupDwellingAlarmCode(dwellingid)))

            c.Add(New ReportParameter("MasterID", 0))

            c.Add(New ReportParameter("ReportSubtitle", " "))

            ' A SetParameters failure is shown in a message box, but the datasets are still loaded
            ' afterwards.
            Try
                v.rv.LocalReport.SetParameters(c)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' The data sources are cleared first so each report dataset adds exactly one fresh
            ' source below.
            v.rv.LocalReport.DataSources.Clear()

            ' The report file is read again with abdirdl.Report.GetReportFromFile to get each
            ' dataset's name and query text. Each query runs through Lanvodex.GetRemoteDataset on
            ' a new SqlCommand, and its first table becomes the ReportDataSource of the same name.
            Dim r As abdirdl.Report = abdirdl.Report.GetReportFromFile(SharedFunctions.getRDLCbinary("UnlockSheet"))
            For Each reportDataSet As abdirdl.DataSet In r.DataSets
                Dim DS_cmd As New SqlCommand(reportDataSet.Query.CommandText, New SqlConnection)

                For Each p As ReportParameter In c
                    DS_cmd.Parameters.AddWithValue(p.Name, p.Values(0))
                Next
                Dim dt As DataTable
                Select Case reportDataSet.Name
                    ' SiteSettings runs its query unchanged. A Nothing result shows a message and
                    ' stops, leaving the earlier data sources in place.
                    Case "SiteSettings"
                        Dim ds As DataSet = Lanvodex.GetRemoteDataset(DS_cmd)
                        DS_cmd.Dispose()
                        If ds IsNot Nothing Then
                            dt = ds.Tables(0)
                        Else
                            MsgBox("Could not load remote data")
                            Exit Sub
                        End If
                    Case Else

                        ' For every other dataset, a database name and a host name in the query
                        ' text are swapped for different ones before the query runs.
                        DS_cmd.CommandText = DS_cmd.CommandText.Replace("PulseDB-Logs", "PulseDB")
                        DS_cmd.CommandText = DS_cmd.CommandText.Replace("pulse.example", "pulse2.example")
                        Dim ds As DataSet = Lanvodex.GetRemoteDataset(DS_cmd)
                        DS_cmd.Dispose()

                        If ds IsNot Nothing Then
                            ' Each non-null thumbnail link is downloaded with MyWebClient to a
                            ' random .jpg in the temp folder. The link is then replaced by a file
                            ' URL with spaces written as %20, which the report can load because
                            ' external images are enabled.
                            If ds.Tables(0).Columns.Contains("ThumbLink") Then
                                For Each row As DataRow In ds.Tables(0).Rows
                                    If Not IsDBNull(row("Thumblink")) Then
                                        Dim tempLocation As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.IO.Path.GetRandomFileName & ".jpg")
                                        Using mwc As New MyWebClient
                                            mwc.DownloadFile(row("Thumblink"), tempLocation)
                                        End Using

                                        row("ThumbLink") = "file:////" & tempLocation.Replace(" ", "%20")
                                    End If
                                Next
                            End If
                            dt = ds.Tables(0)
                        Else
                            MsgBox("Could not load remote data")
                            Exit Sub
                        End If
                End Select

                Dim rds As New ReportDataSource
                rds.Name = reportDataSet.Name

                rds.Value = dt
                v.rv.LocalReport.DataSources.Add(rds)
            Next

            ' External images and hyperlinks are enabled again just before RefreshReport renders
            ' with the loaded sources.
            v.rv.LocalReport.EnableExternalImages = True
            v.rv.LocalReport.EnableHyperlinks = True
            v.rv.RefreshReport()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The unlock sheet item is enabled only when the PrintUnlocks setting converts to True. An
    ''' empty or non-Boolean setting makes CBool throw, which leaves the item as it was.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As system.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            UnlockSheetToolStripMenuItem.Enabled = CBool(My.Application.INI("PrintUnlocks", ""))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the DI-Detail case report for the selected call. Calls with AdminOnlyView = 1 are
    ''' refused, and closed calls are also refused when ReadSetting("S") returns "70" or "60".
    ''' Otherwise the report is built the same way as the unlock sheet, with site details from the
    ''' INI settings and the call ID as MasterID.
    ''' </summary>
    Private Sub ButtonViewReport_Click(sender As Object, e As EventArgs) Handles ButtonViewReport.Click
        Try
            If (dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("AdminOnlyView") = 1) Then
                MsgBox("You can only view these type of reports in the Desktop Client", MsgBoxStyle.Critical, "SeldaVelPulse")
                Exit Sub
            End If
            If SharedFunctions.ReadSetting("S") = "70" Then
                If dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("CallClosed") = 1 Then
                    MsgBox("You can only view these type of reports (closed) on the Desktop Client", MsgBoxStyle.Critical, "SeldaVelPulse")
                    Exit Sub
                End If
            End If
            If SharedFunctions.ReadSetting("S") = "60" Then
                If dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("CallClosed") = 1 Then
                    MsgBox("You can only view these type of reports (closed) on the Desktop Client", MsgBoxStyle.Critical, "SeldaVelPulse")
                    Exit Sub
                End If
            End If
            Dim v = New frmReportView2
            v.Show()

            v.rv.LocalReport.EnableHyperlinks = True
            v.rv.LocalReport.EnableExternalImages = True
            v.rv.ProcessingMode = ProcessingMode.Local
            v.rv.LocalReport.ReportPath = SharedFunctions.getRDLCbinary("DI-Detail")

            v.rv.ShowParameterPrompts = False
            v.rv.SetDisplayMode(DisplayMode.PrintLayout)

            v.rv.ShowZoomControl = True
            Dim pageSettings As New Printing.PageSettings
            pageSettings.Margins = New Printing.Margins(25, 25, 25, 25)
            Try
                v.rv.SetPageSettings(pageSettings)
            Catch
            End Try


            Dim c As New ReportParameterCollection
            ' ClientID and SiteID both come from ReadSetting("C"). CInt throws on a non-number,
            ' and the outer Catch then ends the click after the report form has already opened.
            c.Add(New ReportParameter("ClientID", CInt(SharedFunctions.ReadSetting("C"))))
            c.Add(New ReportParameter("SiteID", CInt(SharedFunctions.ReadSetting("C"))))
            c.Add(New ReportParameter("SiteName", My.Application.INI("SiteDescription", "")))
            c.Add(New ReportParameter("Username", "x"))
            c.Add(New ReportParameter("SiteAddr1", My.Application.INI("SiteAddress1", "")))
            ' For example, city A, state B and zip C give "A, B C" as the second address line.
            Dim fulladdress = My.Application.INI("SiteCity", "") & ", " & My.Application.INI("SiteState", "") & " " & My.Application.INI("SiteZip", "")
            c.Add(New ReportParameter("SiteAddr2", fulladdress))

            c.Add(New ReportParameter("IncludeClientLogo", False))
            c.Add(New ReportParameter("IncludeSiteLogo", True))
            c.Add(New ReportParameter("IncludeSiteAddress", True))

            c.Add(New ReportParameter("FriendlyName", "Case Report"))

            c.Add(New ReportParameter("NotApproved", False))

            ' MasterID is the selected call's ID as text. Like every parameter, it is also passed
            ' to each dataset query.
            c.Add(New ReportParameter("MasterID", dgvRecentCalls.Rows(dgvRecentCalls.SelectedCells(0).RowIndex).DataBoundItem("ID").ToString()))
            c.Add(New ReportParameter("ReportSubtitle", " "))

            'set parameters
            Try
                v.rv.LocalReport.SetParameters(c)

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            'add data
            v.rv.LocalReport.DataSources.Clear()

            Dim r As abdirdl.Report = abdirdl.Report.GetReportFromFile(SharedFunctions.getRDLCbinary("DI-Detail"))
            For Each reportDataSet As abdirdl.DataSet In r.DataSets
                Dim DS_cmd As New SqlCommand(reportDataSet.Query.CommandText, New SqlConnection)

                For Each p As ReportParameter In c
                    DS_cmd.Parameters.AddWithValue(p.Name, p.Values(0))
                Next
                ' dt starts as an empty table, so a result with more than one table still adds a
                ' data source, only an empty one.
                Dim dt As New DataTable
                Select Case reportDataSet.Name
                    Case "SiteSettings"
                        ' This report uses Lanvodex.GetRemoteDatasetOriginal instead of
                        ' GetRemoteDataset, in both branches.
                        Dim ds As DataSet = Lanvodex.GetRemoteDatasetOriginal(DS_cmd)
                        If ds IsNot Nothing Then
                            dt = ds.Tables(0)
                        Else
                            MsgBox("Could not load remote data")
                            Exit Sub
                        End If
                    Case Else

                        DS_cmd.CommandText = DS_cmd.CommandText.Replace("PulseDB-Logs", "PulseDB")
                        DS_cmd.CommandText = DS_cmd.CommandText.Replace("pulse.example", "pulse2.example")
                        Dim ds As DataSet = Lanvodex.GetRemoteDatasetOriginal(DS_cmd)
                        If ds IsNot Nothing Then
                            ' Only a single-table result is used. Its thumbnails are downloaded to
                            ' temp files exactly as for the unlock sheet.
                            If ds.Tables.Count = 1 Then
                                'Download any correct thumblinks
                                If ds.Tables(0).Columns.Contains("ThumbLink") Then
                                    For Each row As DataRow In ds.Tables(0).Rows
                                        If Not IsDBNull(row("Thumblink")) Then
                                            Dim tempLocation As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, System.IO.Path.GetRandomFileName & ".jpg")
                                            Using mwc As New MyWebClient
                                                mwc.DownloadFile(row("Thumblink"), tempLocation)
                                            End Using

                                            row("ThumbLink") = "file:////" & tempLocation.Replace(" ", "%20")
                                        End If
                                    Next
                                End If
                                dt = ds.Tables(0)
                            End If
                        Else
                            MsgBox("Could not load remote data")
                            Exit Sub
                        End If
                End Select
                ' The command is disposed here for every dataset, except when a failed fetch has
                ' already exited.
                DS_cmd.Dispose()

                Dim rds As New ReportDataSource
                rds.Name = reportDataSet.Name

                rds.Value = dt
                v.rv.LocalReport.DataSources.Add(rds)
            Next

            v.rv.LocalReport.EnableExternalImages = True
            v.rv.LocalReport.EnableHyperlinks = True
            v.rv.RefreshReport()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refreshes on the first tick more than 15 seconds after LastInteraction; a stamp 20 seconds
    ''' old gives 20 &gt; 15 and a refresh. A missing setting falls back to a far-past default, so
    ''' the first tick refreshes at once. The refresh click stamps the time itself, so an idle form
    ''' refreshes again only after another 15 seconds have passed. An unparsable stamp makes CDate
    ''' throw and the tick does nothing.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            If DateDiff(DateInterval.Second, CDate(My.Application.INI("LastInteraction", "01/01/1900")), Now) > 15 Then
                Debug.Print("last inter: " & DateDiff(DateInterval.Second, CDate(My.Application.INI("LastInteraction", "01/01/1900")), Now))
                ButtonRefresh.PerformClick()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ContextMenuStrip1_EndDrag(sender As Object, e As EventArgs) Handles ContextMenuStrip1.EndDrag
    End Sub

    ''' <summary>
    ''' Saves the always-on-top choice to the INI at once and applies it. Load's read of the setting
    ''' runs this too whenever it changes the box.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        Try
            My.Application.INI("RecentCallsAlwaysOnTop", "True") = CStr(CheckBox2.Checked)
            My.Application.INI.Save()
            Me.TopMost = CheckBox2.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' TopMost is applied again once the form is first shown, using the box that Load has already
    ''' set from the INI.
    ''' </summary>
    Private Sub frmRecentCalls_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.TopMost = CheckBox2.Checked
    End Sub
End Class
