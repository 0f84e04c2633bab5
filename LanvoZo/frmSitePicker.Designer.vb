<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSitePicker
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
        Me.LabelSites = New System.Windows.Forms.Label()
        Me.ListSites = New System.Windows.Forms.ListBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelSites
        '
        Me.LabelSites.Location = New System.Drawing.Point(12, 9)
        Me.LabelSites.Name = "LabelSites"
        Me.LabelSites.Size = New System.Drawing.Size(360, 20)
        Me.LabelSites.TabIndex = 0
        Me.LabelSites.Text = "Site:"
        '
        'ListSites
        '
        Me.ListSites.FormattingEnabled = True
        Me.ListSites.IntegralHeight = False
        Me.ListSites.Location = New System.Drawing.Point(12, 32)
        Me.ListSites.Name = "ListSites"
        Me.ListSites.Size = New System.Drawing.Size(360, 180)
        Me.ListSites.TabIndex = 1
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(196, 222)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(85, 28)
        Me.OK.TabIndex = 2
        Me.OK.Text = "&OK"
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(287, 222)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(85, 28)
        Me.Cancel.TabIndex = 3
        Me.Cancel.Text = "&Cancel"
        '
        'frmSitePicker
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 262)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelSites)
        Me.Controls.Add(Me.ListSites)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSitePicker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SeldaVelPulse - Site Selection"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelSites As Label
    Friend WithEvents ListSites As ListBox
    Friend WithEvents OK As Button
    Friend WithEvents Cancel As Button
End Class
