' Hosts a WebBrowser that loads one of three pages chosen by the form's caption, and closes itself
' once navigation leaves pages whose URL contains "gTour2" or "messenger.example". The refresh
' handler builds the URL from settings and INI values. DocumentCompleted hooks mouse and key
' events that stamp LastSSInteraction in the INI. Timer1 compares that stamp with the clock and
' re-runs the refresh after more than 30 idle seconds. On closing, the matching button on
' frmStatusMap is re-enabled, and the always-on-top choice is saved and restored through
' CheckBox1.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Web

Public Class frmWebDetail

#Region "command in send to browser"
    Private Sub RefreshToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshToolStripMenuItem.Click
        Dim LastDisID As String
        Try
            ' An empty saved dispatcher ID falls back to the Guid.Empty string, so the uid
            ' parameter is never blank.
            If My.Application.INI("LastDispatcherID", "") = "" Then
                LastDisID = Guid.Empty.ToString
            Else
                LastDisID = My.Application.INI("LastDispatcherID", "")
            End If

            ' URL-encoded so spaces or & in the description cannot break the query string.
            Dim dispatchDescription As String = HttpUtility.UrlEncode(My.Application.INI("DispatchDescription", ""))
            WebBrowser1.Navigate("#")
            ' The "gTour2" substitution matters because Navigated and DocumentCompleted close the
            ' form for URLs without it. A base already containing gTour2 becomes gTour22, which
            ' still passes that check.
            Dim sUri As String = SharedFunctions.ReadSetting("U").ToString.Replace("gTour", "gTour2")

            ' Checked in order, so a caption containing several of these phrases gets the first
            ' match.
            If Me.Text.Contains("Site Central") Then
                ' The False argument keeps navigation inside this control rather than opening a
                ' new window.
                WebBrowser1.Navigate(String.Format("{0}web/myReports/index.aspx?sid={1}&uid={2}&dl={3}&desktop=1", sUri, SharedFunctions.ReadSetting("S").ToString, LastDisID, dispatchDescription), False)
            ElseIf Me.Text.Contains("Bulletin Board") Then
                WebBrowser1.Navigate(String.Format("{0}web/myReports/BulletinBoard.aspx?sid={1}&uid={2}&dl={3}&desktop=1", sUri, SharedFunctions.ReadSetting("S").ToString, LastDisID, dispatchDescription), False)
            ElseIf Me.Text.Contains("SeldaVelPulse Chat") Then
                ' The format string has no {0}, so sUri is ignored here; the dispatch description
                ' is sent as loc.
                WebBrowser1.Navigate(String.Format("https://messenger.example/cometchat/pulse-sso.php?sid={1}&uid={2}&winforms=1&loc={3}", sUri, SharedFunctions.ReadSetting("S").ToString, LastDisID, dispatchDescription))
            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Web"

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Try
            ' Uses And, so both Contains calls run; any other host closes the form before handlers
            ' are attached.
            If Not WebBrowser1.Url.ToString.Contains("gTour2") And Not WebBrowser1.Url.ToString.Contains("messenger.example") Then
                Me.Close()
                Return
            End If
            ' Chat pages get no interaction handlers, so they do not update LastSSInteraction.
            If WebBrowser1.Url.ToString.Contains("messenger.example") Then
                Return
            End If
            If WebBrowser1.Document IsNot Nothing Then

                Dim htmlDoc As HtmlDocument = WebBrowser1.Document
                ' htmlDoc_MouseMove takes no parameters; VB relaxed delegate conversion lets it
                ' handle both MouseMove and KeyDown.
                AddHandler WebBrowser1.Document.MouseMove, AddressOf htmlDoc_MouseMove
                'mouse moves on body but we cant pickup key press until we click in window (mouse moves occur how for)
                AddHandler WebBrowser1.Document.Body.KeyDown, AddressOf htmlDoc_MouseMove

                Dim objWindow As HtmlWindow = htmlDoc.Window

                ' Each frame's document is hooked separately, so movement over framed content also
                ' counts as interaction.
                If objWindow.Frames.Count > 0 Then
                    For Each objFrame As HtmlWindow In objWindow.Frames
                        AddHandler objFrame.Document.MouseMove, AddressOf htmlDoc_MouseMove
                    Next
                End If
                htmlDoc = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub htmlDoc_MouseMove()
        Try
            System.Diagnostics.Debug.WriteLine("html event")
            ' Stores the current time; Timer1_Tick reads it back with CDate to measure idle time.
            My.Application.INI("LastSSInteraction", "") = Now()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub WebBrowser1_Navigated(sender As Object, e As EventArgs) Handles WebBrowser1.Navigated
        Try
            ' Url can be Nothing, for example before anything has loaded, so the host check is
            ' skipped.
            If WebBrowser1.Url Is Nothing Then Return
            If Not WebBrowser1.Url.ToString.Contains("gTour2") And Not WebBrowser1.Url.ToString.Contains("messenger.example") Then
                Me.Close()
            End If
        Catch ex As Exception


        End Try
    End Sub

    Private Sub frmWebDetail_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' If frmStatusMap is not open, the lookup yields Nothing, and the resulting exception
            ' is swallowed below.
            If Me.Text.Contains("Site Central") Then
                CType(My.Application.OpenForms("frmStatusMap"), frmStatusMap).ButtonSS.Enabled = True
            ElseIf Me.Text.Contains("Bulletin Board") Then
                CType(My.Application.OpenForms("frmStatusMap"), frmStatusMap).ButtonBB.Enabled = True
            ElseIf Me.Text.Contains("SeldaVelPulse Chat") Then
                CType(My.Application.OpenForms("frmStatusMap"), frmStatusMap).ButtonChat.Enabled = True
            End If
        Catch ex As Exception
            'throws, been reported, not important
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' With no stored interaction the 1900 default makes the gap huge, so the first tick
            ' refreshes. A stamp 45 s old gives 45 > 30 and triggers a refresh; exactly 30 does
            ' not.
            If DateDiff(DateInterval.Second, CDate(My.Application.INI("LastSSInteraction", "01/01/1900")), Now()) > 30 Then
                System.Diagnostics.Debug.Print("last inter: " & DateDiff(DateInterval.Second, CDate(My.Application.INI("LastSSInteraction", "01/01/1900")), Now()))
                ' PerformClick runs RefreshToolStripMenuItem_Click, which rebuilds and reloads the
                ' page.
                RefreshToolStripMenuItem.PerformClick()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Try
            ' Saved so frmWebDetail_Load can restore the choice next time the form opens.
            My.Application.INI("WebAlwaysOnTop", "True") = CheckBox1.Checked
            Me.TopMost = CheckBox1.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmWebDetail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Setting Checked raises CheckedChanged, which saves the value and applies TopMost. A
            ' saved False leaves Checked unchanged and raises nothing, so TopMost is applied here too.
            ' The "True" default matches the designer's TopMost.
            CheckBox1.Checked = My.Application.INI("WebAlwaysOnTop", "True")
            Me.TopMost = CheckBox1.Checked
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
