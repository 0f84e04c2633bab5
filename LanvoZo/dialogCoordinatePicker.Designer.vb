<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dialogCoordinatePicker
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dialogCoordinatePicker))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonResetMap = New System.Windows.Forms.Button()
        Me.ButtonSetLocation = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SitesDwellingsInfoTypeUDFBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GMapControl1 = New GMap.NET.WindowsForms.GMapControl()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Panel1.SuspendLayout()
        CType(Me.SitesDwellingsInfoTypeUDFBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonResetMap)
        Me.Panel1.Controls.Add(Me.ButtonSetLocation)
        Me.Panel1.Controls.Add(Me.ButtonCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 468)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(655, 32)
        Me.Panel1.TabIndex = 0
        '
        'ButtonResetMap
        '
        Me.ButtonResetMap.BackColor = System.Drawing.Color.Yellow
        Me.ButtonResetMap.Location = New System.Drawing.Point(314, 6)
        Me.ButtonResetMap.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ButtonResetMap.Name = "ButtonResetMap"
        Me.ButtonResetMap.Size = New System.Drawing.Size(59, 21)
        Me.ButtonResetMap.TabIndex = 2
        Me.ButtonResetMap.Text = "Reset Map"
        Me.ButtonResetMap.UseVisualStyleBackColor = False
        '
        'ButtonSetLocation
        '
        Me.ButtonSetLocation.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonSetLocation.Location = New System.Drawing.Point(382, 6)
        Me.ButtonSetLocation.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ButtonSetLocation.Name = "ButtonSetLocation"
        Me.ButtonSetLocation.Size = New System.Drawing.Size(59, 21)
        Me.ButtonSetLocation.TabIndex = 1
        Me.ButtonSetLocation.Text = "Set"
        Me.ButtonSetLocation.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.LightSalmon
        Me.ButtonCancel.Location = New System.Drawing.Point(248, 6)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(59, 21)
        Me.ButtonCancel.TabIndex = 0
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'GMapControl1
        '
        Me.GMapControl1.Bearing = 0!
        Me.GMapControl1.CanDragMap = True
        Me.GMapControl1.GrayScaleMode = False
        Me.GMapControl1.LevelsKeepInMemmory = 5
        Me.GMapControl1.Location = New System.Drawing.Point(0, 0)
        Me.GMapControl1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GMapControl1.MarkersEnabled = True
        Me.GMapControl1.MaxZoom = 17
        Me.GMapControl1.MinZoom = 2
        Me.GMapControl1.MouseWheelZoomType = GMap.NET.MouseWheelZoomType.MousePositionAndCenter
        Me.GMapControl1.Name = "GMapControl1"
        Me.GMapControl1.NegativeMode = False
        Me.GMapControl1.PolygonsEnabled = True
        Me.GMapControl1.RetryLoadTile = 0
        Me.GMapControl1.RoutesEnabled = True
        Me.GMapControl1.ShowTileGridLines = False
        Me.GMapControl1.Size = New System.Drawing.Size(450, 465)
        Me.GMapControl1.TabIndex = 2
        Me.GMapControl1.Zoom = 0R
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(465, 12)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(178, 21)
        Me.ComboBox1.TabIndex = 3
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(465, 39)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(178, 420)
        Me.ListBox1.TabIndex = 4
        '
        'dialogCoordinatePicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(655, 500)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.GMapControl1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dialogCoordinatePicker"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Map Location Selection"
        Me.Panel1.ResumeLayout(False)
        CType(Me.SitesDwellingsInfoTypeUDFBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents SitesDwellingsInfoTypeUDFBindingSource As BindingSource
    Friend WithEvents ButtonSetLocation As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents ButtonResetMap As Button
    Friend WithEvents GMapControl1 As GMap.NET.WindowsForms.GMapControl
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents ListBox1 As ListBox
End Class
