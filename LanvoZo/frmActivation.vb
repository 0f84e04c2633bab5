' Activates the application against a remote service and only then opens the site picker. OK_Click
' checks that both fields are filled in and calls GetActivation, which reads the service's XML
' reply into a DataSet and saves the returned client settings through
' SharedFunctions.WriteSetting. SetVisibleCore keeps the form hidden until the shared flag
' allowshowdisplay is set. Load registers process-wide handlers that show any unhandled exception
' and then exit.
Imports System.Data
Imports System.Reflection
Imports System.Xml
Imports System.Xml.XPath

Public Class frmActivation

    ''' <summary>
    ''' Shared, so it is set from outside before the form is shown; while it is False,
    ''' SetVisibleCore forces the form to stay hidden.
    ''' </summary>
    Public Shared allowshowdisplay As Boolean = False

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim sLoginName As String
        Dim sPassword As String
        Dim bDoneWithOK = True

        'Setup parameters for login.
        sLoginName = accountNameTextbox.Text
        sPassword = passwordTextBox.Text

        If (sLoginName.Length = 0) Then
            MsgBox("Account Name is missing!", vbCritical, "SeldaVelPulse")
            Return
        End If

        If (sPassword.Length = 0) Then
            MsgBox("Account License # is missing!", vbCritical, "SeldaVelPulse")
            Return
        End If

        'Need to check login.
        Dim bAllowedIn As Boolean
        bAllowedIn = GetActivation(sLoginName, sPassword)
        If (bAllowedIn = False) Then
            'I am naughty must leave.
            MsgBox("Account Activation Failure!", vbCritical, "SeldaVelPulse")
            Return
        End If

        ' bDoneWithOK is always True, so this branch runs exactly when activation succeeded.
        If (bAllowedIn = bDoneWithOK) Then
            Me.Hide()
            frmSitePicker.Show()
        End If

    End Sub


    Public Function GetActivation(ByVal _clientName As String, ByVal _clientToken As String) As Boolean
        Dim uri As String = String.Format("https://activation.example/gTourWinForms/ReturnActivation.aspx?cn={0}&cc={1}&dt=0&pt=0", _clientName, _clientToken)
        ' On one specific machine name, the user can choose a second endpoint instead of the
        ' default one.
        If My.Computer.Name = "DEV-WS01" Then
            If MsgBox("Local?", MsgBoxStyle.YesNo) = vbYes Then
                uri = String.Format("http://devhost.example/gTour/ReturnActivation.aspx?cn={0}&cc={1}&dt=0&pt=0", _clientName, _clientToken)
            End If
        End If
        Dim SviDeviceData As XmlTextReader = New XmlTextReader(uri)
        ' A reply that contains a DOCTYPE makes reading throw; the outer Catch then turns that
        ' into a failed activation.
        SviDeviceData.DtdProcessing = DtdProcessing.Prohibit
        Dim ds As New DataSet

        Try

            ds.ReadXml(SviDeviceData)

            ' Only a reply that loads as exactly one table is accepted; any other count returns
            ' False.
            If ds.Tables.Count = 1 Then

                If ds.Tables(0).Rows.Count > 0 Then

                    ' The first row's Status is compared with "0" and "1" as text. Any other
                    ' value, such as "2", falls to Case Else and fails.
                    Select Case ds.Tables(0).Rows(0)("Status")
                        Case "0"
                            Return False  'InActivate 
                        Case "1"
                            Try
                                ' The activated flag is written first so that a failure in a later
                                ' write can be rolled back in the Catch block.
                                SharedFunctions.WriteSetting("True", "A")

                                SharedFunctions.WriteSetting(ds.Tables(0).Rows(0)("CustomServiceURL"), "U")
                                SharedFunctions.WriteSetting(ds.Tables(0).Rows(0)("ClientName"), "CN")
                                SharedFunctions.WriteSetting(ds.Tables(0).Rows(0)("ClientID"), "C")
                                SharedFunctions.WriteSetting(_clientToken, "AT")
                            Catch ex As Exception
                                ' Resets the activated flag and clears the stored entries so that
                                ' a partly written activation is not left behind.
                                SharedFunctions.WriteSetting("False", "A")
                                My.Application.INI("U") = ""
                                My.Application.INI("CN") = Nothing
                                My.Application.INI("C") = Nothing
                                My.Application.INI("AT") = Nothing
                                Return False
                            End Try

                            Return True
                        Case Else
                            Return False
                    End Select

                End If
            Else
                Return False
            End If


            ' Reached when the single table has no rows.
            Return False
        Catch x As Exception
            Return False
        End Try
    End Function


    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Application.Exit()
    End Sub

    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        ' Passes the requested visibility only when allowshowdisplay is True. For example, calling
        ' Show() while the flag is False requests True, but False is passed on, so the form stays
        ' hidden.
        MyBase.SetVisibleCore(If(allowshowdisplay, value, allowshowdisplay))
    End Sub

    Private Sub frmActivation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim currentDomain As AppDomain = AppDomain.CurrentDomain
        ' Covers exceptions on any thread, while ThreadException covers exceptions raised on the
        ' UI thread. Both handlers end the application.
        AddHandler currentDomain.UnhandledException, New UnhandledExceptionEventHandler(AddressOf MYExceptionHandler)
        AddHandler Application.ThreadException, New System.Threading.ThreadExceptionEventHandler(AddressOf MYThreadHandler)
    End Sub

    Private Sub MYExceptionHandler(sender As Object, e As UnhandledExceptionEventArgs)
        MsgBox("Error: Contact SELDAVEL| " & "UnhandledExceptionEventArgs" & e.ExceptionObject.ToString)
        Application.Exit()
    End Sub
    Private Sub MYThreadHandler(sender As Object, e As Threading.ThreadExceptionEventArgs)
        MsgBox("Error: Contact SELDAVEL| " & "ThreadExceptionEventArgs" & e.Exception.Message & If(e.Exception.InnerException IsNot Nothing, e.Exception.InnerException.Message, ""))
        Application.Exit()
    End Sub

    Private Sub Label1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Label1.MouseDoubleClick
        If e.Button = MouseButtons.Right Then
            Dim x = 0, y = 0, z = 0
            ' Integer division by zero raises DivideByZeroException on the UI thread, so a right
            ' double-click sends it to MYThreadHandler.
            x = y \ z
        End If
    End Sub

End Class
