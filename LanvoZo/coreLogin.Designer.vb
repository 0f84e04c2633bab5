<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class coreLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.ComboUsers = New System.Windows.Forms.ComboBox()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.TextPassword = New System.Windows.Forms.TextBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelUser
        '
        Me.LabelUser.Location = New System.Drawing.Point(12, 15)
        Me.LabelUser.Name = "LabelUser"
        Me.LabelUser.Size = New System.Drawing.Size(80, 20)
        Me.LabelUser.TabIndex = 0
        Me.LabelUser.Text = "User:"
        '
        'ComboUsers
        '
        Me.ComboUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUsers.Location = New System.Drawing.Point(98, 12)
        Me.ComboUsers.Name = "ComboUsers"
        Me.ComboUsers.Size = New System.Drawing.Size(220, 21)
        Me.ComboUsers.TabIndex = 1
        '
        'LabelPassword
        '
        Me.LabelPassword.Location = New System.Drawing.Point(12, 48)
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.Size = New System.Drawing.Size(80, 20)
        Me.LabelPassword.TabIndex = 2
        Me.LabelPassword.Text = "Password:"
        '
        'TextPassword
        '
        Me.TextPassword.Location = New System.Drawing.Point(98, 45)
        Me.TextPassword.Name = "TextPassword"
        Me.TextPassword.Size = New System.Drawing.Size(220, 20)
        Me.TextPassword.TabIndex = 3
        Me.TextPassword.UseSystemPasswordChar = True
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(142, 80)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(85, 28)
        Me.OK.TabIndex = 4
        Me.OK.Text = "&OK"
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(233, 80)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(85, 28)
        Me.Cancel.TabIndex = 5
        Me.Cancel.Text = "&Cancel"
        '
        'coreLogin
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(330, 120)
        Me.Controls.Add(Me.LabelUser)
        Me.Controls.Add(Me.ComboUsers)
        Me.Controls.Add(Me.LabelPassword)
        Me.Controls.Add(Me.TextPassword)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "coreLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SeldaVelPulse - Sign On"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelUser As Label
    Friend WithEvents ComboUsers As ComboBox
    Friend WithEvents LabelPassword As Label
    Friend WithEvents TextPassword As TextBox
    Friend WithEvents OK As Button
    Friend WithEvents Cancel As Button
End Class
