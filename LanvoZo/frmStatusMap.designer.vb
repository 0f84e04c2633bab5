Partial Class frmStatusMap
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatusMap))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TimerRefreshMarkers = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClock = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClockAppend = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSyncCheck = New System.Windows.Forms.Timer(Me.components)
        Me.FlowLayoutPanelLayers = New System.Windows.Forms.FlowLayoutPanel()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.LabelLayerTitle = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowJobsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelParentLayers = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.ButtonCloseLayers = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ButtonCloseMapOptions = New System.Windows.Forms.Button()
        Me.FlowLayoutPanelMapOptions = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBoxMapType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBoxMapRotation = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ButtonLock = New System.Windows.Forms.Button()
        Me.ButtonResetPosition = New System.Windows.Forms.Button()
        Me.ButtonZoomIn = New System.Windows.Forms.Button()
        Me.ButtonZoomOut = New System.Windows.Forms.Button()
        Me.ButtonZoomAndCenter = New System.Windows.Forms.Button()
        Me.LabelMapOptionsTitle = New System.Windows.Forms.Label()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.ListAlerts = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GMapControl1 = New GMap.NET.WindowsForms.GMapControl()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ButtonRefreshLive = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ShowLayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonMapOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.LabelClock = New System.Windows.Forms.ToolStripLabel()
        Me.LabelDispatcherName = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ButtonNewCall = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ButtonShowCalls = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ButtonSS = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ButtonBB = New System.Windows.Forms.ToolStripButton()
        Me.ButtonChat = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.ButtonSignOut = New System.Windows.Forms.ToolStripButton()
        Me.FlowLayoutPanelLayers.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.PanelParentLayers.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.FlowLayoutPanelMapOptions.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerRefreshMarkers
        '
        Me.TimerRefreshMarkers.Interval = 10000
        '
        'TimerClock
        '
        Me.TimerClock.Interval = 900000
        '
        'TimerClockAppend
        '
        Me.TimerClockAppend.Enabled = True
        Me.TimerClockAppend.Interval = 500
        '
        'TimerSyncCheck
        '
        Me.TimerSyncCheck.Enabled = True
        Me.TimerSyncCheck.Interval = 900000
        '
        'FlowLayoutPanelLayers
        '
        Me.FlowLayoutPanelLayers.BackColor = System.Drawing.Color.White
        Me.FlowLayoutPanelLayers.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FlowLayoutPanelLayers.Controls.Add(Me.RadioButton1)
        Me.FlowLayoutPanelLayers.Location = New System.Drawing.Point(3, 20)
        Me.FlowLayoutPanelLayers.Name = "FlowLayoutPanelLayers"
        Me.FlowLayoutPanelLayers.Size = New System.Drawing.Size(176, 167)
        Me.FlowLayoutPanelLayers.TabIndex = 24
        Me.FlowLayoutPanelLayers.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(3, 3)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(73, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "No Layers"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'LabelLayerTitle
        '
        Me.LabelLayerTitle.BackColor = System.Drawing.Color.Black
        Me.LabelLayerTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelLayerTitle.ForeColor = System.Drawing.Color.Yellow
        Me.LabelLayerTitle.Location = New System.Drawing.Point(3, 3)
        Me.LabelLayerTitle.Name = "LabelLayerTitle"
        Me.LabelLayerTitle.Size = New System.Drawing.Size(161, 17)
        Me.LabelLayerTitle.TabIndex = 25
        Me.LabelLayerTitle.Text = "InfoLayer Window"
        Me.LabelLayerTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelLayerTitle.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "radioOK.png")
        Me.ImageList1.Images.SetKeyName(1, "radioPOOR.png")
        Me.ImageList1.Images.SetKeyName(2, "radioOLD.png")
        Me.ImageList1.Images.SetKeyName(3, "radioNone.png")
        Me.ImageList1.Images.SetKeyName(4, "111-user.png")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowJobsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(191, 26)
        '
        'ShowJobsToolStripMenuItem
        '
        Me.ShowJobsToolStripMenuItem.Name = "ShowJobsToolStripMenuItem"
        Me.ShowJobsToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.ShowJobsToolStripMenuItem.Text = "Show Upcoming Calls"
        '
        'PanelParentLayers
        '
        Me.PanelParentLayers.Controls.Add(Me.Label9)
        Me.PanelParentLayers.Controls.Add(Me.NumericUpDown4)
        Me.PanelParentLayers.Controls.Add(Me.Label8)
        Me.PanelParentLayers.Controls.Add(Me.NumericUpDown3)
        Me.PanelParentLayers.Controls.Add(Me.ButtonCloseLayers)
        Me.PanelParentLayers.Controls.Add(Me.Label6)
        Me.PanelParentLayers.Controls.Add(Me.NumericUpDown2)
        Me.PanelParentLayers.Controls.Add(Me.Label5)
        Me.PanelParentLayers.Controls.Add(Me.NumericUpDown1)
        Me.PanelParentLayers.Controls.Add(Me.CheckBox1)
        Me.PanelParentLayers.Controls.Add(Me.FlowLayoutPanelLayers)
        Me.PanelParentLayers.Controls.Add(Me.LabelLayerTitle)
        Me.PanelParentLayers.Location = New System.Drawing.Point(10, 40)
        Me.PanelParentLayers.Name = "PanelParentLayers"
        Me.PanelParentLayers.Size = New System.Drawing.Size(182, 331)
        Me.PanelParentLayers.TabIndex = 27
        Me.PanelParentLayers.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 307)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 13)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = """Red"" Speed Limit:"
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(118, 305)
        Me.NumericUpDown4.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDown4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDown4.TabIndex = 40
        Me.NumericUpDown4.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 279)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(109, 13)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = """Yellow"" Speed Limit:"
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(118, 277)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDown3.TabIndex = 38
        Me.NumericUpDown3.Value = New Decimal(New Integer() {17, 0, 0, 0})
        '
        'ButtonCloseLayers
        '
        Me.ButtonCloseLayers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonCloseLayers.Location = New System.Drawing.Point(165, 2)
        Me.ButtonCloseLayers.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonCloseLayers.Name = "ButtonCloseLayers"
        Me.ButtonCloseLayers.Size = New System.Drawing.Size(16, 18)
        Me.ButtonCloseLayers.TabIndex = 37
        Me.ButtonCloseLayers.Text = "x"
        Me.ButtonCloseLayers.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 249)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 13)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = """Yellow"" Min(s) Past:"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(118, 247)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDown2.TabIndex = 34
        Me.NumericUpDown2.Value = New Decimal(New Integer() {240, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 222)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = """Green"" Min(s) Past:"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(118, 220)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDown1.TabIndex = 32
        Me.NumericUpDown1.Value = New Decimal(New Integer() {120, 0, 0, 0})
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(8, 193)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(115, 17)
        Me.CheckBox1.TabIndex = 31
        Me.CheckBox1.Text = "Patrol - Live Status"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.ButtonCloseMapOptions)
        Me.Panel4.Controls.Add(Me.FlowLayoutPanelMapOptions)
        Me.Panel4.Controls.Add(Me.LabelMapOptionsTitle)
        Me.Panel4.Location = New System.Drawing.Point(10, 388)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(182, 347)
        Me.Panel4.TabIndex = 28
        Me.Panel4.Visible = False
        '
        'ButtonCloseMapOptions
        '
        Me.ButtonCloseMapOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonCloseMapOptions.Location = New System.Drawing.Point(162, 2)
        Me.ButtonCloseMapOptions.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonCloseMapOptions.Name = "ButtonCloseMapOptions"
        Me.ButtonCloseMapOptions.Size = New System.Drawing.Size(16, 18)
        Me.ButtonCloseMapOptions.TabIndex = 38
        Me.ButtonCloseMapOptions.Text = "x"
        Me.ButtonCloseMapOptions.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanelMapOptions
        '
        Me.FlowLayoutPanelMapOptions.BackColor = System.Drawing.Color.White
        Me.FlowLayoutPanelMapOptions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.Label1)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.Label2)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.ComboBoxMapType)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.Label3)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.Label7)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.ComboBoxMapRotation)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.Label4)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.ButtonLock)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.ButtonResetPosition)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.ButtonZoomIn)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.ButtonZoomOut)
        Me.FlowLayoutPanelMapOptions.Controls.Add(Me.ButtonZoomAndCenter)
        Me.FlowLayoutPanelMapOptions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanelMapOptions.Location = New System.Drawing.Point(3, 20)
        Me.FlowLayoutPanelMapOptions.Name = "FlowLayoutPanelMapOptions"
        Me.FlowLayoutPanelMapOptions.Size = New System.Drawing.Size(176, 324)
        Me.FlowLayoutPanelMapOptions.TabIndex = 24
        Me.FlowLayoutPanelMapOptions.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "              "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Map Type:"
        '
        'ComboBoxMapType
        '
        Me.ComboBoxMapType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMapType.FormattingEnabled = True
        Me.ComboBoxMapType.Items.AddRange(New Object() {"Default", "Satellite View", "Map View", "Hybrid View", "OpenStreetMap View", "SeldaVel Provided Maps"})
        Me.ComboBoxMapType.Location = New System.Drawing.Point(3, 29)
        Me.ComboBoxMapType.Name = "ComboBoxMapType"
        Me.ComboBoxMapType.Size = New System.Drawing.Size(167, 21)
        Me.ComboBoxMapType.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "              "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Rotation:"
        '
        'ComboBoxMapRotation
        '
        Me.ComboBoxMapRotation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMapRotation.FormattingEnabled = True
        Me.ComboBoxMapRotation.Items.AddRange(New Object() {"0 degrees", "90 degrees", "180 degrees", "270 degrees"})
        Me.ComboBoxMapRotation.Location = New System.Drawing.Point(3, 82)
        Me.ComboBoxMapRotation.Name = "ComboBoxMapRotation"
        Me.ComboBoxMapRotation.Size = New System.Drawing.Size(167, 21)
        Me.ComboBoxMapRotation.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "              "
        '
        'ButtonLock
        '
        Me.ButtonLock.Image = My.Resources.Resources._54_lock
        Me.ButtonLock.Location = New System.Drawing.Point(3, 122)
        Me.ButtonLock.Name = "ButtonLock"
        Me.ButtonLock.Size = New System.Drawing.Size(167, 33)
        Me.ButtonLock.TabIndex = 5
        Me.ButtonLock.Text = "Lock Position as Default"
        Me.ButtonLock.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonLock.UseVisualStyleBackColor = True
        '
        'ButtonResetPosition
        '
        Me.ButtonResetPosition.Location = New System.Drawing.Point(3, 161)
        Me.ButtonResetPosition.Name = "ButtonResetPosition"
        Me.ButtonResetPosition.Size = New System.Drawing.Size(167, 33)
        Me.ButtonResetPosition.TabIndex = 7
        Me.ButtonResetPosition.Text = "Reset Position"
        Me.ButtonResetPosition.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonResetPosition.UseVisualStyleBackColor = True
        '
        'ButtonZoomIn
        '
        Me.ButtonZoomIn.Location = New System.Drawing.Point(3, 200)
        Me.ButtonZoomIn.Name = "ButtonZoomIn"
        Me.ButtonZoomIn.Size = New System.Drawing.Size(167, 33)
        Me.ButtonZoomIn.TabIndex = 10
        Me.ButtonZoomIn.Text = "Zoom In"
        Me.ButtonZoomIn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonZoomIn.UseVisualStyleBackColor = True
        '
        'ButtonZoomOut
        '
        Me.ButtonZoomOut.Location = New System.Drawing.Point(3, 239)
        Me.ButtonZoomOut.Name = "ButtonZoomOut"
        Me.ButtonZoomOut.Size = New System.Drawing.Size(167, 33)
        Me.ButtonZoomOut.TabIndex = 11
        Me.ButtonZoomOut.Text = "Zoom Out"
        Me.ButtonZoomOut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonZoomOut.UseVisualStyleBackColor = True
        '
        'ButtonZoomAndCenter
        '
        Me.ButtonZoomAndCenter.Location = New System.Drawing.Point(3, 278)
        Me.ButtonZoomAndCenter.Name = "ButtonZoomAndCenter"
        Me.ButtonZoomAndCenter.Size = New System.Drawing.Size(167, 33)
        Me.ButtonZoomAndCenter.TabIndex = 12
        Me.ButtonZoomAndCenter.Text = "AutoZoom && Center"
        Me.ButtonZoomAndCenter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonZoomAndCenter.UseVisualStyleBackColor = True
        '
        'LabelMapOptionsTitle
        '
        Me.LabelMapOptionsTitle.BackColor = System.Drawing.Color.Red
        Me.LabelMapOptionsTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelMapOptionsTitle.ForeColor = System.Drawing.Color.White
        Me.LabelMapOptionsTitle.Location = New System.Drawing.Point(3, 3)
        Me.LabelMapOptionsTitle.Name = "LabelMapOptionsTitle"
        Me.LabelMapOptionsTitle.Size = New System.Drawing.Size(158, 17)
        Me.LabelMapOptionsTitle.TabIndex = 25
        Me.LabelMapOptionsTitle.Text = "Map Options"
        Me.LabelMapOptionsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelMapOptionsTitle.Visible = False
        '
        'ListAlerts
        '
        Me.ListAlerts.BackColor = System.Drawing.Color.CadetBlue
        Me.ListAlerts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.ListAlerts.Dock = System.Windows.Forms.DockStyle.Right
        Me.ListAlerts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListAlerts.ForeColor = System.Drawing.Color.White
        Me.ListAlerts.Location = New System.Drawing.Point(989, 21)
        Me.ListAlerts.Name = "ListAlerts"
        Me.ListAlerts.Size = New System.Drawing.Size(138, 820)
        Me.ListAlerts.TabIndex = 29
        Me.ListAlerts.UseCompatibleStateImageBehavior = False
        Me.ListAlerts.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Alerts:"
        Me.ColumnHeader2.Width = 134
        '
        'GMapControl1
        '
        Me.GMapControl1.Bearing = 0!
        Me.GMapControl1.CanDragMap = True
        Me.GMapControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GMapControl1.EmptyTileColor = System.Drawing.Color.Green
        Me.GMapControl1.GrayScaleMode = True
        Me.GMapControl1.HelperLineOption = GMap.NET.WindowsForms.HelperLineOptions.DontShowHelperLines
        Me.GMapControl1.LevelsKeepInMemmory = 5
        Me.GMapControl1.Location = New System.Drawing.Point(0, 0)
        Me.GMapControl1.MarkersEnabled = True
        Me.GMapControl1.MaxZoom = 17
        Me.GMapControl1.MinZoom = 2
        Me.GMapControl1.MouseWheelZoomType = GMap.NET.MouseWheelZoomType.MousePositionAndCenter
        Me.GMapControl1.Name = "GMapControl1"
        Me.GMapControl1.NegativeMode = False
        Me.GMapControl1.PolygonsEnabled = True
        Me.GMapControl1.RetryLoadTile = 0
        Me.GMapControl1.RoutesEnabled = True
        Me.GMapControl1.ScaleMode = GMap.NET.WindowsForms.ScaleModes.[Integer]
        Me.GMapControl1.SelectedAreaFillColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.GMapControl1.ShowTileGridLines = False
        Me.GMapControl1.Size = New System.Drawing.Size(1127, 841)
        Me.GMapControl1.TabIndex = 16
        Me.GMapControl1.Zoom = 0R
        '
        'ListView2
        '
        Me.ListView2.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListView2.BackColor = System.Drawing.Color.ForestGreen
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ListView2.Font = New System.Drawing.Font("Tahoma", 14.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Pixel)
        Me.ListView2.ForeColor = System.Drawing.Color.White
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView2.LargeImageList = Me.ImageList1
        Me.ListView2.Location = New System.Drawing.Point(0, 0)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.ShowGroups = False
        Me.ListView2.Size = New System.Drawing.Size(1127, 21)
        Me.ListView2.TabIndex = 30
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.SmallIcon
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 500
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonRefreshLive, Me.ToolStripLabel1, Me.ToolStripDropDownButton1, Me.ToolStripLabel2, Me.LabelClock, Me.LabelDispatcherName, Me.ToolStripLabel3, Me.ButtonNewCall, Me.ToolStripLabel4, Me.ButtonShowCalls, Me.ToolStripLabel5, Me.ButtonSS, Me.ToolStripLabel6, Me.ButtonBB, Me.ButtonChat, Me.ToolStripLabel7, Me.ButtonSignOut})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 767)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.ShowItemToolTips = False
        Me.ToolStrip1.Size = New System.Drawing.Size(1024, 27)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 33
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ButtonRefreshLive
        '
        Me.ButtonRefreshLive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonRefreshLive.Image = My.Resources.Resources._01_refresh
        Me.ButtonRefreshLive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonRefreshLive.Name = "ButtonRefreshLive"
        Me.ButtonRefreshLive.Size = New System.Drawing.Size(24, 24)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.BackColor = System.Drawing.Color.White
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(20, 24)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowLayersToolStripMenuItem, Me.ButtonMapOptions})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources._19_gear
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(33, 24)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'ShowLayersToolStripMenuItem
        '
        Me.ShowLayersToolStripMenuItem.Name = "ShowLayersToolStripMenuItem"
        Me.ShowLayersToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ShowLayersToolStripMenuItem.Text = "Toggle Layer Window"
        '
        'ButtonMapOptions
        '
        Me.ButtonMapOptions.Name = "ButtonMapOptions"
        Me.ButtonMapOptions.Size = New System.Drawing.Size(189, 22)
        Me.ButtonMapOptions.Text = "Toggle Map Options"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.BackColor = System.Drawing.Color.White
        Me.ToolStripLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(20, 24)
        '
        'LabelClock
        '
        Me.LabelClock.AutoSize = False
        Me.LabelClock.BackColor = System.Drawing.Color.Green
        Me.LabelClock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LabelClock.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelClock.ForeColor = System.Drawing.Color.White
        Me.LabelClock.Name = "LabelClock"
        Me.LabelClock.Size = New System.Drawing.Size(140, 24)
        Me.LabelClock.Text = "N/A"
        '
        'LabelDispatcherName
        '
        Me.LabelDispatcherName.AutoSize = False
        Me.LabelDispatcherName.BackColor = System.Drawing.Color.SpringGreen
        Me.LabelDispatcherName.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LabelDispatcherName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelDispatcherName.ForeColor = System.Drawing.Color.Black
        Me.LabelDispatcherName.Name = "LabelDispatcherName"
        Me.LabelDispatcherName.Size = New System.Drawing.Size(180, 24)
        Me.LabelDispatcherName.Text = "Not Signed On"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.AutoSize = False
        Me.ToolStripLabel3.BackColor = System.Drawing.Color.White
        Me.ToolStripLabel3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolStripLabel3.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(20, 24)
        '
        'ButtonNewCall
        '
        Me.ButtonNewCall.Enabled = False
        Me.ButtonNewCall.Image = My.Resources.Resources._75_phone
        Me.ButtonNewCall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonNewCall.Name = "ButtonNewCall"
        Me.ButtonNewCall.Size = New System.Drawing.Size(99, 24)
        Me.ButtonNewCall.Text = "New Call (F1)"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.AutoSize = False
        Me.ToolStripLabel4.BackColor = System.Drawing.Color.White
        Me.ToolStripLabel4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel4.Enabled = False
        Me.ToolStripLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolStripLabel4.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(10, 24)
        '
        'ButtonShowCalls
        '
        Me.ButtonShowCalls.Image = My.Resources.Resources._06_magnify
        Me.ButtonShowCalls.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonShowCalls.Name = "ButtonShowCalls"
        Me.ButtonShowCalls.Size = New System.Drawing.Size(123, 24)
        Me.ButtonShowCalls.Text = "Recent Cases (F2)"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.AutoSize = False
        Me.ToolStripLabel5.BackColor = System.Drawing.Color.White
        Me.ToolStripLabel5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel5.Enabled = False
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolStripLabel5.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(10, 24)
        '
        'ButtonSS
        '
        Me.ButtonSS.Enabled = False
        Me.ButtonSS.Image = My.Resources.Resources._12_eye
        Me.ButtonSS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonSS.Name = "ButtonSS"
        Me.ButtonSS.Size = New System.Drawing.Size(115, 24)
        Me.ButtonSS.Text = "Site Central (F9)"
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.AutoSize = False
        Me.ToolStripLabel6.BackColor = System.Drawing.Color.White
        Me.ToolStripLabel6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel6.Enabled = False
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolStripLabel6.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(10, 24)
        '
        'ButtonBB
        '
        Me.ButtonBB.Enabled = False
        Me.ButtonBB.Image = My.Resources.Resources._104_index_cards
        Me.ButtonBB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonBB.Name = "ButtonBB"
        Me.ButtonBB.Size = New System.Drawing.Size(105, 24)
        Me.ButtonBB.Text = "Bulletins (F10)"
        '
        'ButtonChat
        '
        Me.ButtonChat.Enabled = False
        Me.ButtonChat.Image = My.Resources.Resources._08_chat
        Me.ButtonChat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonChat.Name = "ButtonChat"
        Me.ButtonChat.Size = New System.Drawing.Size(82, 24)
        Me.ButtonChat.Text = "Chat (F11)"
        Me.ButtonChat.Visible = False
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.AutoSize = False
        Me.ToolStripLabel7.BackColor = System.Drawing.Color.White
        Me.ToolStripLabel7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolStripLabel7.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(10, 24)
        '
        'ButtonSignOut
        '
        Me.ButtonSignOut.BackColor = System.Drawing.Color.Lime
        Me.ButtonSignOut.Image = My.Resources.Resources._111_user
        Me.ButtonSignOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonSignOut.Name = "ButtonSignOut"
        Me.ButtonSignOut.Size = New System.Drawing.Size(103, 24)
        Me.ButtonSignOut.Text = "Sign on (ESC)"
        '
        'frmStatusMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1127, 841)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ListAlerts)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.PanelParentLayers)
        Me.Controls.Add(Me.ListView2)
        Me.Controls.Add(Me.GMapControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1022, 764)
        Me.Name = "frmStatusMap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.FlowLayoutPanelLayers.ResumeLayout(False)
        Me.FlowLayoutPanelLayers.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.PanelParentLayers.ResumeLayout(False)
        Me.PanelParentLayers.PerformLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.FlowLayoutPanelMapOptions.ResumeLayout(False)
        Me.FlowLayoutPanelMapOptions.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
