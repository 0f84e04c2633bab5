''' <summary>
''' Lists the sites of the activated account; OK stores the chosen site's settings as the sync does,
''' makes the site's centre the dispatch point, and opens the status map.
''' </summary>
Public Class frmSitePicker

    Private Sub frmSitePicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim command As SqlClient.SqlCommand = New SqlClient.SqlCommand(My.Resources.sqlSites, Nothing)
            command.Parameters.AddWithValue("@ActivationToken", CInt(SharedFunctions.ReadSetting("AT")))
            command.Parameters.AddWithValue("@ClientName", SharedFunctions.ReadSetting("CN"))
            Dim ds As DataSet = Lanvodex.GetRemoteDataset(command)
            command.Dispose()
            ListSites.DisplayMember = "SiteDescription"
            ListSites.DataSource = ds.Tables(0)
        Catch ex As Exception
            MsgBox("The account's sites could not be loaded!", vbCritical, "SeldaVelPulse")
        End Try
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If ListSites.SelectedItem Is Nothing Then
            MsgBox("Choose a site!", vbExclamation, "SeldaVelPulse")
            Return
        End If
        Dim row As DataRow = CType(ListSites.SelectedItem, DataRowView).Row
        frmSyncProgress.StoreSite(row)
        My.Application.INI("DispatchLatitude") = row("SiteCenterLat").ToString
        My.Application.INI("DispatchLongitude") = row("SiteCenterLong").ToString
        My.Application.INI("DispatchDescription") = row("SiteDescription").ToString
        My.Application.INI.Save()

        Me.Close()
        My.Application.ShowStatusMap()
    End Sub

    ''' <summary>
    ''' End, as the hidden main form has no window for Application.Exit to end the program through.
    ''' </summary>
    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        End
    End Sub

End Class
