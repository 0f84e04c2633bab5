''' <summary>
''' Signs a dispatcher on: a user of frmStatusMap.cachedUsers whose password hashes to the user's
''' Password. On success it stores the dispatcher and unlocks the map's dispatch buttons.
''' </summary>
Public Class coreLogin

    Private Sub coreLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboUsers.DisplayMember = "Username"
        ComboUsers.DataSource = frmStatusMap.cachedUsers
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim user As DataRowView = ComboUsers.SelectedItem
        If user Is Nothing OrElse Not String.Equals(LogicFunctions.ReliableSQLFunctions.CalculateSHA1(TextPassword.Text, System.Text.Encoding.UTF8), user("Password").ToString, StringComparison.OrdinalIgnoreCase) Then
            MsgBox("Wrong user or password!", vbCritical, "SeldaVelPulse")
            Return
        End If

        My.Application.INI("LastDispatcherID") = user("ID").ToString
        My.Application.INI("LastDispatcherName") = user("Username").ToString
        frmStatusMap.ButtonSignOut.Text = "Sign Off (ESC)"
        frmStatusMap.LabelDispatcherName.Text = user("Username").ToString
        frmStatusMap.ButtonNewCall.Enabled = True
        frmStatusMap.ButtonShowCalls.Enabled = True
        frmStatusMap.ButtonSS.Enabled = True
        frmStatusMap.ButtonBB.Enabled = True
        Me.Close()
    End Sub

End Class
