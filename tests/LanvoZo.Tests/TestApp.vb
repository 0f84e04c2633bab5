Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the app's tests share: the dispatch service stand-in on a free loopback port over a fresh SQLite file, the
''' settings as a successful activation leaves them, and a clean program folder. Under vstest the program's folder
''' (Application.StartupPath) is the test host's, so its settings and cache files are reset there.
''' </summary>
Public Module TestApp

    Public Const Dana As String = "d1000000-0000-0000-0000-000000000001"
    Public Const Sam As String = "d1000000-0000-0000-0000-000000000002"
    Private _service As Process
    Public Property DatabaseFile As String
    Public Property ServiceUrl As String

    Public ReadOnly CacheFiles As String() = {"LanvoZo.ini", "reportbinaries.xml", "users.xml", "codes.xml", "mapcodes.xml", "geozones.xml", "dwellings.xml", "dwellings.xmlE", "inspections.xml", "milestones.xml", "reportcreation.xml", "userrights.xml", "outdoormarkers.xml", "callers.xml", "recentcalls.xml", "recentcallsstatus.xml"}

    Public ReadOnly Property INI As IniSettings
        Get
            Return Global.LanvoZo.My.MyProject.Application.INI
        End Get
    End Property

    ''' <summary>
    ''' Starts a new service over a new database (with the shipped sample data when asked) and resets the program. The
    ''' program runs in its site's zone, as the README starts it, and the service in another (UTC).
    ''' </summary>
    Public Sub Start(Optional ByVal sample As Boolean = True)
        [Stop]()
        Environment.SetEnvironmentVariable("TZ", "America/Indiana/Indianapolis")
        TimeZoneInfo.ClearCachedData()
        DatabaseFile = Path.Combine(Path.GetTempPath(), "lanvozo-" & Guid.NewGuid.ToString("N") & ".db")
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DispatchService.exe")
        Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""{3}", exe, port, DatabaseFile, If(sample, " --sample", ""))) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.EnvironmentVariables("TZ") = "UTC"
        _service = Process.Start(info)
        _service.StandardOutput.ReadLine()
        ServiceUrl = String.Format("http://127.0.0.1:{0}/gTour/", port)
        ResetProgram()
    End Sub

    Public Sub [Stop]()
        If _service IsNot Nothing AndAlso Not _service.HasExited Then _service.Kill()
        _service = Nothing
        If DatabaseFile IsNot Nothing Then File.Delete(DatabaseFile)
    End Sub

    ''' <summary>
    ''' Empties the program's folder of its settings and caches, forgets the settings in memory and the map's Shared
    ''' tables, and writes the settings a successful activation of the sample account leaves.
    ''' </summary>
    Public Sub ResetProgram()
        For Each name In CacheFiles.Concat(Directory.GetFiles(Application.StartupPath, "pending*.xml").Select(AddressOf Path.GetFileName))
            File.Delete(Path.Combine(Application.StartupPath, name))
        Next
        If Global.LanvoZo.My.MyProject.Application._raygunClient Is Nothing Then Global.LanvoZo.My.MyProject.Application._raygunClient = New Mindscape.Raygun4Net.RaygunClient
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanvoZo.defaults.ini"), Path.Combine(Application.StartupPath, "LanvoZo.defaults.ini"), True)
        GetType(IniSettings).GetField("_values", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(INI, Nothing)
        ForgetTables()
        SharedFunctions.WriteSetting("True", "A")
        SharedFunctions.WriteSetting(ServiceUrl, "U")
        SharedFunctions.WriteSetting("Sample Client", "CN")
        SharedFunctions.WriteSetting("1", "C")
        SharedFunctions.WriteSetting("1234", "AT")
        INI.Save()
    End Sub

    ''' <summary>Forgets the map's Shared tables, as a new start of the program has none.</summary>
    Public Sub ForgetTables()
        For Each field In GetType(frmStatusMap).GetFields(BindingFlags.Public Or BindingFlags.Static)
            If field.FieldType Is GetType(DataTable) Then field.SetValue(Nothing, Nothing)
        Next
    End Sub

    ''' <summary>Runs SQL straight on the service's database (test data).</summary>
    Public Function Sql(ByVal text As String) As Integer
        Using connection As New SqliteConnection("Data Source=" & DatabaseFile & ";Version=3")
            connection.Open()
            Using command As New SqliteCommand(text, connection)
                Return command.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>Reads one value straight from the service's database.</summary>
    Public Function Scalar(ByVal text As String) As Object
        Using connection As New SqliteConnection("Data Source=" & DatabaseFile & ";Version=3")
            connection.Open()
            Using command As New SqliteCommand(text, connection)
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Lets queued window messages and timers run for a while.</summary>
    Public Sub Pump(Optional ByVal milliseconds As Integer = 300)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < until
    End Sub

    ''' <summary>Reads a setting from the settings file as saved.</summary>
    Public Function Saved(ByVal key As String) As String
        Return New IniSettings(Path.Combine(Application.StartupPath, "LanvoZo.ini"), "").Item(key)
    End Function

    Public Sub SignOn()
        INI("LastDispatcherID") = Dana
        INI("LastDispatcherName") = "Dana Reyes"
    End Sub

    ''' <summary>Opens the map as the site picker's OK does, with the site given or else the first listed; its load syncs the caches.</summary>
    Public Function ShowMap(Optional ByVal site As String = Nothing) As frmStatusMap
        Dim picker As New frmSitePicker
        picker.Show()
        Pump()
        If site IsNot Nothing Then picker.ListSites.SelectedIndex = picker.ListSites.FindStringExact(site)
        picker.OK.PerformClick()
        Pump()
        Return Global.LanvoZo.My.MyProject.Forms.frmStatusMap
    End Function

    ''' <summary>Calls a non-public method of target: a handler or On... method its controls give no public way to.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal ParamArray args As Object())
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    Public Sub Key(ByVal target As Control, ByVal keyData As Keys)
        Raise(target, "OnKeyDown", New KeyEventArgs(keyData))
    End Sub

    ''' <summary>
    ''' Runs act while a timer takes each modal window it opens in turn: a message box has its text noted and gets reply;
    ''' any other window goes to the next of steps, run after the tick so that the step may open windows of its own, or
    ''' without steps has its title noted, typed put in its text boxes when given, and is OKed. Gives the noted texts.
    ''' </summary>
    Public Function Answering(ByVal act As Action, Optional ByVal reply As DialogResult = DialogResult.OK, Optional ByVal typed As String = Nothing, Optional ByVal steps As Action(Of Form)() = Nothing) As String()
        Dim texts As New List(Of String)
        Dim taken As New List(Of Form)
        Dim queue As New Queue(Of Action(Of Form))(If(steps, {}))
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim box As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso Not taken.Contains(f))
                                       If box Is Nothing Then Return
                                       taken.Add(box)
                                       Dim message As FieldInfo = box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       If message IsNot Nothing Then
                                           texts.Add(CStr(message.GetValue(box)))
                                           box.DialogResult = reply
                                       ElseIf steps IsNot Nothing Then
                                           Dim [step] As Action(Of Form) = queue.Dequeue()
                                           box.BeginInvoke(Sub() [step](box))
                                       Else
                                           texts.Add(box.Text)
                                           If typed IsNot Nothing Then box.Controls.OfType(Of TextBox).ToList.ForEach(Sub(t) t.Text = typed)
                                           box.DialogResult = DialogResult.OK
                                       End If
                                   End Sub
            timer.Start()
            act()
        End Using
        Return texts.ToArray
    End Function

End Module

''' <summary>Tests that start the service or open the program's windows: after each, every open window is closed and the service stopped.</summary>
Public MustInherit Class WindowTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form In Application.OpenForms.Cast(Of Form).ToList
            form.Dispose()
        Next
        TestApp.Stop()
    End Sub

End Class
