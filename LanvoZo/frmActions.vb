''' <summary>
''' A form that shows a clock, opens new-call windows and lists rows in two grids, with a detail
''' panel that opens when a button cell in DataGridView1 is clicked. On load it runs the timer
''' handler once so the clock is filled at once, then collapses the detail panel. A button-cell
''' click fills the panel from the clicked row's bound fields and expands it, and
''' ButtonCloseMoreInfo collapses it again. Formatting each DataGridView1 cell puts the shared blank
''' bitmap in the picture cell when the row has no UserID, and colors the whole row from
''' lastEventID.
''' </summary>
Public Class frmActions
    ' One blank picture serves every cell, so formatting makes no new bitmap each time.
    Private ReadOnly BlankCellImage As New Bitmap(1, 1)

    ''' <summary>
    ''' Adding WS_EX_COMPOSITED makes Windows paint the form and its child controls in one
    ''' double-buffered pass, which cuts flicker when the grids repaint.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams

            ' WS_EX_COMPOSITED Constant (0x2000000)

            cp.ExStyle = (cp.ExStyle Or 33554432)

            ' Return modified instance
            Return cp
        End Get
    End Property

    Private Sub frmActions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The tick handler ignores its arguments, so passing Nothing is enough to show the time
        ' before the first interval passes.
        Timer1_Tick(Nothing, Nothing)
        SplitContainerTop.Panel2Collapsed = True
    End Sub
    Public Sub RefreshMe()

    End Sub
    ''' <summary>
    ''' Show is modeless and a new instance is made on each click, so several new-call windows can
    ''' be open at once.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim newCallForm As frmNewCall
        newCallForm = New frmNewCall
        newCallForm.Show()
    End Sub

    ''' <summary>
    ''' Formatting any one cell restyles every cell of its row. A value of 2 gives DarkGray, and any
    ''' other integer gives White. A missing or DBNull value leaves the colors unchanged, and a
    ''' value that CInt cannot convert throws.
    ''' </summary>
    Public Sub SetWholeRowColor(FieldName As String, e As DataGridViewCellFormattingEventArgs)

        If Not DataGridView1.Rows(e.RowIndex).DataBoundItem(FieldName) Is Nothing And Not DataGridView1.Rows(e.RowIndex).DataBoundItem(FieldName) Is DBNull.Value Then
            Select Case CInt(DataGridView1.Rows(e.RowIndex).DataBoundItem(FieldName))
                Case 2
                    For iCols = 0 To DataGridView1.Columns.Count - 1
                        DataGridView1.Rows(e.RowIndex).Cells(iCols).Style.BackColor = Color.DarkGray
                    Next
                Case Else
                    For iCols = 0 To DataGridView1.Columns.Count - 1
                        DataGridView1.Rows(e.RowIndex).Cells(iCols).Style.BackColor = Color.White
                    Next
            End Select
        End If
    End Sub

    Private Sub dataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
        Try

            ' Only data cells of column 2 are drawn here, and Handled stops the grid from painting
            ' them a second time. An exception is caught and discarded.
            If e.ColumnIndex = 2 AndAlso e.RowIndex > -1 Then

                e.Paint(e.CellBounds, DataGridViewPaintParts.All)

                e.Handled = True

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Header clicks (row -1) and clicks outside button columns do nothing.
        Dim isButtonColumn = TypeOf DataGridView1.Columns(e.ColumnIndex) Is DataGridViewButtonColumn
        If isButtonColumn = True Then
            If Not e.RowIndex = -1 Then
                LabelMoreInfoHeader.Tag = DataGridView1.Rows(e.RowIndex).DataBoundItem("UserID")

                With DataGridView1.Rows(e.RowIndex)
                    ' If either field is DBNull, the fallback text is shown, since the label needs
                    ' both the description and the time.
                    If .DataBoundItem("LastEventDescription") Is DBNull.Value Or .DataBoundItem("ClientBasedServerTime") Is DBNull.Value Then
                        LabelLastEventDescription.Text = "No Last Event Found"
                    Else
                        ' The same time value is formatted twice: first as a short date, then as a
                        ' short time.
                        LabelLastEventDescription.Text = .DataBoundItem("LastEventDescription") & vbCrLf & "as of: " & FormatDateTime(.DataBoundItem("ClientBasedServerTime"), DateFormat.ShortDate) & " " & FormatDateTime(.DataBoundItem("ClientBasedServerTime"), DateFormat.ShortTime)
                    End If
                End With

                SplitContainerTop.Panel2Collapsed = False
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        If Not e.RowIndex = -1 Then

        End If
    End Sub
    ''' <summary>
    ''' The picture lookup runs before the row coloring, and both run for every cell the grid
    ''' formats.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        CellImageLookupForUserPicture("UserID", "Picture", e, BlankCellImage, False, True)
        SetWholeRowColor("lastEventID", e)
    End Sub
    ''' <summary>
    ''' Only the picture column's data cells are touched. A missing key puts BlankImage in the cell.
    ''' A present key is read into fieldValue, and e.Value is left unchanged.
    ''' </summary>
    Public Sub CellImageLookupForUserPicture(FieldName As String, ImageColumnName As String, e As DataGridViewCellFormattingEventArgs, BlankImage As Bitmap, isDispatcher As Boolean,
   Optional showInitials As Boolean = False)
        Dim fieldValue As Integer

        If e.RowIndex > -1 AndAlso e.ColumnIndex = (DataGridView1.Columns(ImageColumnName).Index) Then
            If Not DataGridView1.Rows(e.RowIndex).DataBoundItem(FieldName) Is Nothing And Not DataGridView1.Rows(e.RowIndex).DataBoundItem(FieldName) Is DBNull.Value Then
                fieldValue = CInt(DataGridView1.Rows(e.RowIndex).DataBoundItem(FieldName))
            Else
                e.Value = BlankImage
            End If
        End If
    End Sub

    Private Sub ButtonCloseMoreInfo_Click(sender As Object, e As EventArgs)
        ' Collapsing Panel2 hides the detail panel that CellClick opened.
        SplitContainerTop.Panel2Collapsed = True
    End Sub

    Private Sub DataGridView2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        ' Both columns are looked up by name, so UPriority, CallID and AssignedID must exist in
        ' DataGridView2.
        If e.RowIndex > -1 AndAlso e.ColumnIndex = (DataGridView2.Columns("UPriority").Index) Then
            If Not DataGridView2("CallID", e.RowIndex).Value Is Nothing And Not DataGridView2("CallID", e.RowIndex).Value Is DBNull.Value Then
                Dim TheCallID As Integer = DataGridView2("CallID", e.RowIndex).Value
                Dim AssignedID As Integer

                ' A call not yet assigned has no AssignedID and keeps 0.
                If Not DataGridView2("AssignedID", e.RowIndex).Value Is DBNull.Value Then AssignedID = DataGridView2("AssignedID", e.RowIndex).Value

            End If
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The format gives two-digit month and day, then a 12-hour time with the culture's AM/PM
        ' designator.
        Label5.Text = Now.ToString("MM/dd hh:mm tt")
    End Sub

    ''' <summary>
    ''' This handler and Button1_Click both handle Button1.Click, so each click runs both.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
    End Sub
End Class
