Namespace My

    Partial Friend Class MyApplication

        Public _raygunClient As Mindscape.Raygun4Net.RaygunClient

        Public Property ServerClock As Date

        Public Shared ReadOnly Property INI As New IniSettings(IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "LanvoZo.ini"), IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "LanvoZo.defaults.ini"))

        ''' <summary>
        ''' frmActivation is the main form and stays hidden unless allowshowdisplay is set: it shows
        ''' only while the program is not activated; otherwise the start goes on to the site picker,
        ''' as the activation's OK does.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            _raygunClient = New Mindscape.Raygun4Net.RaygunClient
            Me.MainForm = Global.LanvoZo.frmActivation
            If SharedFunctions.ReadSetting("A") <> "True" Then
                frmActivation.allowshowdisplay = True
            Else
                Global.LanvoZo.frmSitePicker.Show()
            End If
        End Sub

        ''' <summary>
        ''' The map becomes the main form, so frmActivation can go without ending the program and
        ''' only the map is open when its load syncs (frmSyncProgress runs only with exactly two
        ''' open forms).
        ''' </summary>
        Friend Sub ShowStatusMap()
            Me.MainForm = Global.LanvoZo.frmStatusMap
            Global.LanvoZo.frmActivation.Dispose()
            Global.LanvoZo.frmStatusMap.Show()
        End Sub

    End Class

End Namespace
