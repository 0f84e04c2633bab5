Partial Class frmNewCall
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewCall))
        Me.ImageListTabs = New System.Windows.Forms.ImageList(Me.components)
        Me.ItemTemplate = New Microsoft.VisualBasic.PowerPacks.DataRepeaterItem()
        Me.FlowLayoutPanelMilestones = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanelQuestions = New System.Windows.Forms.FlowLayoutPanel()
        Me.PanelDispatcher = New System.Windows.Forms.Panel()
        Me.LabelDispatcher = New System.Windows.Forms.Label()
        Me.ButtonDispatcher = New System.Windows.Forms.Button()
        Me.PanelCaller = New System.Windows.Forms.Panel()
        Me.TextCaller = New System.Windows.Forms.ComboBox()
        Me.ButtonCaller = New System.Windows.Forms.Button()
        Me.PanelNotes = New System.Windows.Forms.Panel()
        Me.TextNotes = New System.Windows.Forms.TextBox()
        Me.PanelAssignees = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.DataRepeaterAssignedOfficers = New Microsoft.VisualBasic.PowerPacks.DataRepeater()
        Me.ButtonRemoveAssignment = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ListBoxProfile = New System.Windows.Forms.ListBox()
        Me.DataRepeaterAvailableOfficers = New Microsoft.VisualBasic.PowerPacks.DataRepeater()
        Me.PictureBoxJeep = New System.Windows.Forms.PictureBox()
        Me.LabelRowNumber = New System.Windows.Forms.Label()
        Me.LabelDistance = New System.Windows.Forms.Label()
        Me.LabelOfficerInitials = New System.Windows.Forms.Label()
        Me.LabelOfficerName = New System.Windows.Forms.Label()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.ButtonAllAvailable = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.LabelOOT = New System.Windows.Forms.Label()
        Me.PanelAddressInfo = New System.Windows.Forms.Panel()
        Me.GMapControl1 = New GMap.NET.WindowsForms.GMapControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ButtonProximity = New System.Windows.Forms.Button()
        Me.PictureBoxCode = New System.Windows.Forms.PictureBox()
        Me.LabelCallCode = New System.Windows.Forms.Label()
        Me.ButtonSetCode = New System.Windows.Forms.Button()
        Me.DestinationLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelTitleHeader = New System.Windows.Forms.Label()
        Me.LabelF1 = New System.Windows.Forms.Label()
        Me.LabelF2 = New System.Windows.Forms.Label()
        Me.LabelF3 = New System.Windows.Forms.Label()
        Me.LabelF4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PictureBoxPoint = New System.Windows.Forms.PictureBox()
        Me.LabelF5 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShapePoint = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectangleShapeDwelling = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LabelCTime = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonCloseCase = New System.Windows.Forms.Button()
        Me.ButtonDeleteCase = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonAccountHistory = New System.Windows.Forms.Button()
        Me.LabelWarningHeader = New System.Windows.Forms.Label()
        Me.TextBoxWarning = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.FlowLayoutPanelMilestones.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PanelDispatcher.SuspendLayout()
        Me.PanelCaller.SuspendLayout()
        Me.PanelNotes.SuspendLayout()
        Me.PanelAssignees.SuspendLayout()
        Me.DataRepeaterAssignedOfficers.ItemTemplate.SuspendLayout()
        Me.DataRepeaterAssignedOfficers.SuspendLayout()
        Me.DataRepeaterAvailableOfficers.ItemTemplate.SuspendLayout()
        Me.DataRepeaterAvailableOfficers.SuspendLayout()
        CType(Me.PictureBoxJeep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAddressInfo.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBoxCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageListTabs
        '
        Me.ImageListTabs.ImageStream = CType(resources.GetObject("ImageListTabs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTabs.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTabs.Images.SetKeyName(0, "45-jeep.png")
        Me.ImageListTabs.Images.SetKeyName(1, "53-house.png")
        Me.ImageListTabs.Images.SetKeyName(2, "07-map-marker.png")
        Me.ImageListTabs.Images.SetKeyName(3, "03-loopback.png")
        Me.ImageListTabs.Images.SetKeyName(4, "103-map@2x.png")
        '
        'ItemTemplate
        '
        Me.ItemTemplate.Size = New System.Drawing.Size(69, 59)
        '
        'FlowLayoutPanelMilestones
        '
        Me.FlowLayoutPanelMilestones.AutoScroll = True
        Me.FlowLayoutPanelMilestones.BackColor = System.Drawing.Color.PeachPuff
        Me.FlowLayoutPanelMilestones.Controls.Add(Me.Panel4)
        Me.FlowLayoutPanelMilestones.Location = New System.Drawing.Point(6, 563)
        Me.FlowLayoutPanelMilestones.Name = "FlowLayoutPanelMilestones"
        Me.FlowLayoutPanelMilestones.Padding = New System.Windows.Forms.Padding(1)
        Me.FlowLayoutPanelMilestones.Size = New System.Drawing.Size(265, 235)
        Me.FlowLayoutPanelMilestones.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Controls.Add(Me.DateTimePicker1)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Location = New System.Drawing.Point(4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(200, 71)
        Me.Panel4.TabIndex = 0
        Me.Panel4.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(162, 31)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Label5"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources._11_clock
        Me.Button1.Location = New System.Drawing.Point(164, 38)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(36, 31)
        Me.Button1.TabIndex = 2
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CustomFormat = ""
        Me.DateTimePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker1.Location = New System.Drawing.Point(0, 16)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 22)
        Me.DateTimePicker1.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Label4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FlowLayoutPanelQuestions
        '
        Me.FlowLayoutPanelQuestions.AutoScroll = True
        Me.FlowLayoutPanelQuestions.BackColor = System.Drawing.Color.PeachPuff
        Me.FlowLayoutPanelQuestions.Location = New System.Drawing.Point(281, 563)
        Me.FlowLayoutPanelQuestions.Name = "FlowLayoutPanelQuestions"
        Me.FlowLayoutPanelQuestions.Size = New System.Drawing.Size(382, 235)
        Me.FlowLayoutPanelQuestions.TabIndex = 1
        '
        'PanelDispatcher
        '
        Me.PanelDispatcher.Controls.Add(Me.LabelDispatcher)
        Me.PanelDispatcher.Controls.Add(Me.ButtonDispatcher)
        Me.PanelDispatcher.Enabled = False
        Me.PanelDispatcher.Location = New System.Drawing.Point(444, 804)
        Me.PanelDispatcher.Name = "PanelDispatcher"
        Me.PanelDispatcher.Size = New System.Drawing.Size(552, 37)
        Me.PanelDispatcher.TabIndex = 55
        '
        'LabelDispatcher
        '
        Me.LabelDispatcher.BackColor = System.Drawing.Color.Transparent
        Me.LabelDispatcher.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelDispatcher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDispatcher.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDispatcher.ForeColor = System.Drawing.Color.White
        Me.LabelDispatcher.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelDispatcher.Location = New System.Drawing.Point(43, 0)
        Me.LabelDispatcher.Name = "LabelDispatcher"
        Me.LabelDispatcher.Size = New System.Drawing.Size(509, 37)
        Me.LabelDispatcher.TabIndex = 61
        Me.LabelDispatcher.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonDispatcher
        '
        Me.ButtonDispatcher.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButtonDispatcher.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDispatcher.Image = My.Resources.Resources._111_user
        Me.ButtonDispatcher.Location = New System.Drawing.Point(0, 0)
        Me.ButtonDispatcher.Name = "ButtonDispatcher"
        Me.ButtonDispatcher.Size = New System.Drawing.Size(43, 37)
        Me.ButtonDispatcher.TabIndex = 62
        Me.ButtonDispatcher.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonDispatcher.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonDispatcher.UseVisualStyleBackColor = True
        '
        'PanelCaller
        '
        Me.PanelCaller.Controls.Add(Me.TextCaller)
        Me.PanelCaller.Controls.Add(Me.ButtonCaller)
        Me.PanelCaller.Enabled = False
        Me.PanelCaller.Location = New System.Drawing.Point(450, 352)
        Me.PanelCaller.Name = "PanelCaller"
        Me.PanelCaller.Size = New System.Drawing.Size(552, 34)
        Me.PanelCaller.TabIndex = 67
        '
        'TextCaller
        '
        Me.TextCaller.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TextCaller.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TextCaller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextCaller.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCaller.FormattingEnabled = True
        Me.TextCaller.Location = New System.Drawing.Point(43, 0)
        Me.TextCaller.Name = "TextCaller"
        Me.TextCaller.Size = New System.Drawing.Size(509, 33)
        Me.TextCaller.TabIndex = 84
        '
        'ButtonCaller
        '
        Me.ButtonCaller.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButtonCaller.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCaller.Image = My.Resources.Resources._75_phone
        Me.ButtonCaller.Location = New System.Drawing.Point(0, 0)
        Me.ButtonCaller.Name = "ButtonCaller"
        Me.ButtonCaller.Size = New System.Drawing.Size(43, 34)
        Me.ButtonCaller.TabIndex = 62
        Me.ButtonCaller.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCaller.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCaller.UseVisualStyleBackColor = True
        '
        'PanelNotes
        '
        Me.PanelNotes.Controls.Add(Me.TextNotes)
        Me.PanelNotes.Enabled = False
        Me.PanelNotes.Location = New System.Drawing.Point(669, 563)
        Me.PanelNotes.Name = "PanelNotes"
        Me.PanelNotes.Size = New System.Drawing.Size(331, 235)
        Me.PanelNotes.TabIndex = 65
        '
        'TextNotes
        '
        Me.TextNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextNotes.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextNotes.Location = New System.Drawing.Point(0, 0)
        Me.TextNotes.Multiline = True
        Me.TextNotes.Name = "TextNotes"
        Me.TextNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextNotes.Size = New System.Drawing.Size(331, 235)
        Me.TextNotes.TabIndex = 63
        '
        'PanelAssignees
        '
        Me.PanelAssignees.Controls.Add(Me.Button2)
        Me.PanelAssignees.Controls.Add(Me.DataRepeaterAssignedOfficers)
        Me.PanelAssignees.Enabled = False
        Me.PanelAssignees.Location = New System.Drawing.Point(450, 291)
        Me.PanelAssignees.Name = "PanelAssignees"
        Me.PanelAssignees.Size = New System.Drawing.Size(552, 53)
        Me.PanelAssignees.TabIndex = 55
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = My.Resources.Resources._49_badge
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(43, 53)
        Me.Button2.TabIndex = 63
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button2.UseVisualStyleBackColor = True
        '
        'DataRepeaterAssignedOfficers
        '
        Me.DataRepeaterAssignedOfficers.AllowDrop = True
        Me.DataRepeaterAssignedOfficers.BackColor = System.Drawing.Color.White
        Me.DataRepeaterAssignedOfficers.Dock = System.Windows.Forms.DockStyle.Right
        Me.DataRepeaterAssignedOfficers.ForeColor = System.Drawing.Color.White
        Me.DataRepeaterAssignedOfficers.ItemHeaderSize = 0
        Me.DataRepeaterAssignedOfficers.ItemTemplate.Controls.Add(Me.ButtonRemoveAssignment)
        Me.DataRepeaterAssignedOfficers.ItemTemplate.Controls.Add(Me.Label7)
        Me.DataRepeaterAssignedOfficers.ItemTemplate.Size = New System.Drawing.Size(129, 51)
        Me.DataRepeaterAssignedOfficers.LayoutStyle = Microsoft.VisualBasic.PowerPacks.DataRepeaterLayoutStyles.Horizontal
        Me.DataRepeaterAssignedOfficers.Location = New System.Drawing.Point(47, 0)
        Me.DataRepeaterAssignedOfficers.Name = "DataRepeaterAssignedOfficers"
        Me.DataRepeaterAssignedOfficers.Padding = New System.Windows.Forms.Padding(0)
        Me.DataRepeaterAssignedOfficers.Size = New System.Drawing.Size(505, 53)
        Me.DataRepeaterAssignedOfficers.TabIndex = 59
        '
        'ButtonRemoveAssignment
        '
        Me.ButtonRemoveAssignment.BackColor = System.Drawing.Color.OrangeRed
        Me.ButtonRemoveAssignment.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonRemoveAssignment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRemoveAssignment.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRemoveAssignment.ForeColor = System.Drawing.Color.White
        Me.ButtonRemoveAssignment.Image = My.Resources.Resources._40_circle_no
        Me.ButtonRemoveAssignment.Location = New System.Drawing.Point(104, 5)
        Me.ButtonRemoveAssignment.Name = "ButtonRemoveAssignment"
        Me.ButtonRemoveAssignment.Size = New System.Drawing.Size(21, 20)
        Me.ButtonRemoveAssignment.TabIndex = 33
        Me.ButtonRemoveAssignment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonRemoveAssignment.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Green
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 33)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "JR / Patrol 1"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBoxProfile
        '
        Me.ListBoxProfile.BackColor = System.Drawing.Color.Black
        Me.ListBoxProfile.Dock = System.Windows.Forms.DockStyle.Top
        Me.ListBoxProfile.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ListBoxProfile.ForeColor = System.Drawing.Color.White
        Me.ListBoxProfile.HorizontalExtent = 606
        Me.ListBoxProfile.HorizontalScrollbar = True
        Me.ListBoxProfile.ItemHeight = 17
        Me.ListBoxProfile.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxProfile.Name = "ListBoxProfile"
        Me.ListBoxProfile.Size = New System.Drawing.Size(438, 395)
        Me.ListBoxProfile.TabIndex = 55
        '
        'DataRepeaterAvailableOfficers
        '
        Me.DataRepeaterAvailableOfficers.BackColor = System.Drawing.Color.Black
        Me.DataRepeaterAvailableOfficers.ItemHeaderSize = 0
        Me.DataRepeaterAvailableOfficers.ItemTemplate.BackColor = System.Drawing.Color.LightGray
        Me.DataRepeaterAvailableOfficers.ItemTemplate.Controls.Add(Me.PictureBoxJeep)
        Me.DataRepeaterAvailableOfficers.ItemTemplate.Controls.Add(Me.LabelRowNumber)
        Me.DataRepeaterAvailableOfficers.ItemTemplate.Controls.Add(Me.LabelDistance)
        Me.DataRepeaterAvailableOfficers.ItemTemplate.Controls.Add(Me.LabelOfficerInitials)
        Me.DataRepeaterAvailableOfficers.ItemTemplate.Controls.Add(Me.LabelOfficerName)
        Me.DataRepeaterAvailableOfficers.ItemTemplate.Size = New System.Drawing.Size(120, 104)
        Me.DataRepeaterAvailableOfficers.LayoutStyle = Microsoft.VisualBasic.PowerPacks.DataRepeaterLayoutStyles.Horizontal
        Me.DataRepeaterAvailableOfficers.Location = New System.Drawing.Point(450, 139)
        Me.DataRepeaterAvailableOfficers.Name = "DataRepeaterAvailableOfficers"
        Me.DataRepeaterAvailableOfficers.Size = New System.Drawing.Size(552, 112)
        Me.DataRepeaterAvailableOfficers.TabIndex = 56
        '
        'PictureBoxJeep
        '
        Me.PictureBoxJeep.BackColor = System.Drawing.Color.White
        Me.PictureBoxJeep.BackgroundImage = My.Resources.Resources._45_jeep
        Me.PictureBoxJeep.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBoxJeep.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxJeep.Name = "PictureBoxJeep"
        Me.PictureBoxJeep.Size = New System.Drawing.Size(24, 23)
        Me.PictureBoxJeep.TabIndex = 12
        Me.PictureBoxJeep.TabStop = False
        '
        'LabelRowNumber
        '
        Me.LabelRowNumber.BackColor = System.Drawing.Color.White
        Me.LabelRowNumber.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelRowNumber.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRowNumber.ForeColor = System.Drawing.Color.Black
        Me.LabelRowNumber.Image = My.Resources.Resources.i0
        Me.LabelRowNumber.Location = New System.Drawing.Point(0, 69)
        Me.LabelRowNumber.Name = "LabelRowNumber"
        Me.LabelRowNumber.Size = New System.Drawing.Size(119, 38)
        Me.LabelRowNumber.TabIndex = 11
        Me.LabelRowNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDistance
        '
        Me.LabelDistance.BackColor = System.Drawing.Color.Lime
        Me.LabelDistance.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelDistance.ForeColor = System.Drawing.Color.Black
        Me.LabelDistance.Location = New System.Drawing.Point(0, 46)
        Me.LabelDistance.Name = "LabelDistance"
        Me.LabelDistance.Size = New System.Drawing.Size(119, 23)
        Me.LabelDistance.TabIndex = 10
        Me.LabelDistance.Text = "2.3 Miles"
        Me.LabelDistance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelOfficerInitials
        '
        Me.LabelOfficerInitials.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelOfficerInitials.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelOfficerInitials.ForeColor = System.Drawing.Color.Black
        Me.LabelOfficerInitials.Location = New System.Drawing.Point(0, 23)
        Me.LabelOfficerInitials.Name = "LabelOfficerInitials"
        Me.LabelOfficerInitials.Size = New System.Drawing.Size(119, 23)
        Me.LabelOfficerInitials.TabIndex = 8
        Me.LabelOfficerInitials.Text = "2 Calls"
        Me.LabelOfficerInitials.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelOfficerName
        '
        Me.LabelOfficerName.BackColor = System.Drawing.Color.Green
        Me.LabelOfficerName.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelOfficerName.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelOfficerName.ForeColor = System.Drawing.Color.White
        Me.LabelOfficerName.Location = New System.Drawing.Point(0, 0)
        Me.LabelOfficerName.Name = "LabelOfficerName"
        Me.LabelOfficerName.Size = New System.Drawing.Size(119, 23)
        Me.LabelOfficerName.TabIndex = 6
        Me.LabelOfficerName.Text = "JR / Patrol 1"
        Me.LabelOfficerName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.OrangeRed
        Me.ButtonCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonCancel.ForeColor = System.Drawing.Color.White
        Me.ButtonCancel.Image = My.Resources.Resources._40_circle_no
        Me.ButtonCancel.Location = New System.Drawing.Point(631, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(195, 37)
        Me.ButtonCancel.TabIndex = 39
        Me.ButtonCancel.Text = "CANCEL CHANGES (ESC)"
        Me.ButtonCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'ButtonSave
        '
        Me.ButtonSave.BackColor = System.Drawing.Color.Lime
        Me.ButtonSave.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonSave.Image = My.Resources.Resources._19_check
        Me.ButtonSave.Location = New System.Drawing.Point(832, 3)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(174, 37)
        Me.ButtonSave.TabIndex = 38
        Me.ButtonSave.Text = " SAVE CALL (F12)"
        Me.ButtonSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonSave.UseVisualStyleBackColor = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.RadioButton1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RadioButton1.Location = New System.Drawing.Point(-1, 0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(125, 19)
        Me.RadioButton1.TabIndex = 59
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Available"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.RadioButton2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RadioButton2.Location = New System.Drawing.Point(130, 1)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(106, 19)
        Me.RadioButton2.TabIndex = 60
        Me.RadioButton2.Text = "Everyone"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'ButtonAllAvailable
        '
        Me.ButtonAllAvailable.BackColor = System.Drawing.Color.White
        Me.ButtonAllAvailable.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonAllAvailable.ForeColor = System.Drawing.Color.Black
        Me.ButtonAllAvailable.Location = New System.Drawing.Point(450, 257)
        Me.ButtonAllAvailable.Name = "ButtonAllAvailable"
        Me.ButtonAllAvailable.Size = New System.Drawing.Size(166, 27)
        Me.ButtonAllAvailable.TabIndex = 65
        Me.ButtonAllAvailable.Text = "PICK ALL AVAILABLE"
        Me.ButtonAllAvailable.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.White
        Me.Button8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Button8.ForeColor = System.Drawing.Color.Black
        Me.Button8.Location = New System.Drawing.Point(622, 257)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(192, 27)
        Me.Button8.TabIndex = 66
        Me.Button8.Text = "PICK NEAREST"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'LabelOOT
        '
        Me.LabelOOT.BackColor = System.Drawing.Color.Yellow
        Me.LabelOOT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelOOT.ForeColor = System.Drawing.Color.Black
        Me.LabelOOT.Location = New System.Drawing.Point(0, 450)
        Me.LabelOOT.Name = "LabelOOT"
        Me.LabelOOT.Size = New System.Drawing.Size(438, 45)
        Me.LabelOOT.TabIndex = 56
        Me.LabelOOT.Visible = False
        '
        'PanelAddressInfo
        '
        Me.PanelAddressInfo.Controls.Add(Me.LabelOOT)
        Me.PanelAddressInfo.Controls.Add(Me.ListBoxProfile)
        Me.PanelAddressInfo.Controls.Add(Me.GMapControl1)
        Me.PanelAddressInfo.Font = New System.Drawing.Font("Segoe UI Semilight", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelAddressInfo.Location = New System.Drawing.Point(6, 25)
        Me.PanelAddressInfo.Name = "PanelAddressInfo"
        Me.PanelAddressInfo.Size = New System.Drawing.Size(438, 495)
        Me.PanelAddressInfo.TabIndex = 0
        '
        'GMapControl1
        '
        Me.GMapControl1.Bearing = 0!
        Me.GMapControl1.CanDragMap = True
        Me.GMapControl1.EmptyTileColor = System.Drawing.Color.Navy
        Me.GMapControl1.GrayScaleMode = False
        Me.GMapControl1.HelperLineOption = GMap.NET.WindowsForms.HelperLineOptions.DontShow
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
        Me.GMapControl1.ScaleMode = GMap.NET.WindowsForms.ScaleModes.[Integer]
        Me.GMapControl1.SelectedAreaFillColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.GMapControl1.ShowTileGridLines = False
        Me.GMapControl1.Size = New System.Drawing.Size(438, 496)
        Me.GMapControl1.TabIndex = 57
        Me.GMapControl1.Visible = False
        Me.GMapControl1.Zoom = 0R
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Location = New System.Drawing.Point(450, 119)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(254, 21)
        Me.Panel1.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Red
        Me.Label8.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(203, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 16)
        Me.Label8.TabIndex = 98
        Me.Label8.Text = "F7"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Red
        Me.Label6.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(78, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 16)
        Me.Label6.TabIndex = 97
        Me.Label6.Text = "F6"
        '
        'ButtonProximity
        '
        Me.ButtonProximity.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonProximity.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonProximity.Location = New System.Drawing.Point(475, 3)
        Me.ButtonProximity.Name = "ButtonProximity"
        Me.ButtonProximity.Size = New System.Drawing.Size(150, 37)
        Me.ButtonProximity.TabIndex = 68
        Me.ButtonProximity.Text = "PROXIMITY MAP (F11)"
        Me.ButtonProximity.UseVisualStyleBackColor = False
        '
        'PictureBoxCode
        '
        Me.PictureBoxCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PictureBoxCode.BackgroundImage = My.Resources.Resources._53_house
        Me.PictureBoxCode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBoxCode.Location = New System.Drawing.Point(30, 9)
        Me.PictureBoxCode.Name = "PictureBoxCode"
        Me.PictureBoxCode.Size = New System.Drawing.Size(44, 32)
        Me.PictureBoxCode.TabIndex = 79
        Me.PictureBoxCode.TabStop = False
        Me.PictureBoxCode.Tag = "0"
        '
        'LabelCallCode
        '
        Me.LabelCallCode.AccessibleDescription = "00000000-0000-0000-0000-000000000000"
        Me.LabelCallCode.BackColor = System.Drawing.Color.Yellow
        Me.LabelCallCode.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelCallCode.ForeColor = System.Drawing.Color.Red
        Me.LabelCallCode.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelCallCode.Location = New System.Drawing.Point(14, 72)
        Me.LabelCallCode.Name = "LabelCallCode"
        Me.LabelCallCode.Size = New System.Drawing.Size(245, 31)
        Me.LabelCallCode.TabIndex = 77
        Me.LabelCallCode.Text = "No Call Code Set"
        Me.LabelCallCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonSetCode
        '
        Me.ButtonSetCode.Image = My.Resources.Resources._05_arrow_west
        Me.ButtonSetCode.Location = New System.Drawing.Point(265, 71)
        Me.ButtonSetCode.Name = "ButtonSetCode"
        Me.ButtonSetCode.Size = New System.Drawing.Size(36, 32)
        Me.ButtonSetCode.TabIndex = 78
        Me.ButtonSetCode.UseVisualStyleBackColor = True
        '
        'DestinationLabel
        '
        Me.DestinationLabel.BackColor = System.Drawing.Color.Navy
        Me.DestinationLabel.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.DestinationLabel.ForeColor = System.Drawing.Color.White
        Me.DestinationLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DestinationLabel.Location = New System.Drawing.Point(14, 38)
        Me.DestinationLabel.Name = "DestinationLabel"
        Me.DestinationLabel.Size = New System.Drawing.Size(287, 31)
        Me.DestinationLabel.TabIndex = 75
        Me.DestinationLabel.Text = "No Destination Set"
        Me.DestinationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(6, 538)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(265, 22)
        Me.Label1.TabIndex = 81
        Me.Label1.Text = "Tracked Events:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(281, 538)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(382, 22)
        Me.Label2.TabIndex = 82
        Me.Label2.Text = "Questionnaire:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTitleHeader
        '
        Me.LabelTitleHeader.BackColor = System.Drawing.Color.Navy
        Me.LabelTitleHeader.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelTitleHeader.ForeColor = System.Drawing.Color.White
        Me.LabelTitleHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelTitleHeader.Location = New System.Drawing.Point(4, 3)
        Me.LabelTitleHeader.Name = "LabelTitleHeader"
        Me.LabelTitleHeader.Size = New System.Drawing.Size(440, 23)
        Me.LabelTitleHeader.TabIndex = 83
        Me.LabelTitleHeader.Text = "Destination:"
        Me.LabelTitleHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelF1
        '
        Me.LabelF1.BackColor = System.Drawing.Color.Red
        Me.LabelF1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelF1.ForeColor = System.Drawing.Color.White
        Me.LabelF1.Location = New System.Drawing.Point(7, 61)
        Me.LabelF1.Name = "LabelF1"
        Me.LabelF1.Size = New System.Drawing.Size(22, 15)
        Me.LabelF1.TabIndex = 84
        Me.LabelF1.Text = "F1"
        '
        'LabelF2
        '
        Me.LabelF2.BackColor = System.Drawing.Color.Red
        Me.LabelF2.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelF2.ForeColor = System.Drawing.Color.White
        Me.LabelF2.Location = New System.Drawing.Point(29, 61)
        Me.LabelF2.Name = "LabelF2"
        Me.LabelF2.Size = New System.Drawing.Size(22, 15)
        Me.LabelF2.TabIndex = 85
        Me.LabelF2.Text = "F2"
        '
        'LabelF3
        '
        Me.LabelF3.BackColor = System.Drawing.Color.Red
        Me.LabelF3.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelF3.ForeColor = System.Drawing.Color.White
        Me.LabelF3.Location = New System.Drawing.Point(51, 61)
        Me.LabelF3.Name = "LabelF3"
        Me.LabelF3.Size = New System.Drawing.Size(22, 15)
        Me.LabelF3.TabIndex = 86
        Me.LabelF3.Text = "F3"
        '
        'LabelF4
        '
        Me.LabelF4.BackColor = System.Drawing.Color.Red
        Me.LabelF4.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelF4.ForeColor = System.Drawing.Color.White
        Me.LabelF4.Location = New System.Drawing.Point(73, 61)
        Me.LabelF4.Name = "LabelF4"
        Me.LabelF4.Size = New System.Drawing.Size(22, 15)
        Me.LabelF4.TabIndex = 87
        Me.LabelF4.Text = "F4"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Red
        Me.Label9.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(235, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 16)
        Me.Label9.TabIndex = 88
        Me.Label9.Text = "F10"
        '
        'PictureBoxPoint
        '
        Me.PictureBoxPoint.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PictureBoxPoint.BackgroundImage = My.Resources.Resources._73_radar
        Me.PictureBoxPoint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBoxPoint.Location = New System.Drawing.Point(149, 9)
        Me.PictureBoxPoint.Name = "PictureBoxPoint"
        Me.PictureBoxPoint.Size = New System.Drawing.Size(44, 32)
        Me.PictureBoxPoint.TabIndex = 91
        Me.PictureBoxPoint.TabStop = False
        Me.PictureBoxPoint.Tag = "0"
        '
        'LabelF5
        '
        Me.LabelF5.BackColor = System.Drawing.Color.Red
        Me.LabelF5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelF5.ForeColor = System.Drawing.Color.White
        Me.LabelF5.Location = New System.Drawing.Point(158, 59)
        Me.LabelF5.Name = "LabelF5"
        Me.LabelF5.Size = New System.Drawing.Size(24, 16)
        Me.LabelF5.TabIndex = 92
        Me.LabelF5.Text = "F5"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Red
        Me.Label12.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(588, 275)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 16)
        Me.Label12.TabIndex = 93
        Me.Label12.Text = "F8"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Red
        Me.Label13.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(795, 275)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 16)
        Me.Label13.TabIndex = 94
        Me.Label13.Text = "F9"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.LabelF3)
        Me.Panel2.Controls.Add(Me.LabelF5)
        Me.Panel2.Controls.Add(Me.LabelF4)
        Me.Panel2.Controls.Add(Me.LabelF2)
        Me.Panel2.Controls.Add(Me.LabelF1)
        Me.Panel2.Controls.Add(Me.PictureBoxCode)
        Me.Panel2.Controls.Add(Me.PictureBoxPoint)
        Me.Panel2.Controls.Add(Me.ShapeContainer1)
        Me.Panel2.Location = New System.Drawing.Point(457, 27)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(220, 83)
        Me.Panel2.TabIndex = 95
        Me.Panel2.Tag = ""
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label17.Location = New System.Drawing.Point(125, 44)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(85, 13)
        Me.Label17.TabIndex = 95
        Me.Label17.Text = "POINT ON MAP"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label16.Location = New System.Drawing.Point(3, 44)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(94, 15)
        Me.Label16.TabIndex = 94
        Me.Label16.Text = "DWELLING"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label15.Location = New System.Drawing.Point(99, 47)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 15)
        Me.Label15.TabIndex = 93
        Me.Label15.Text = "OR"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShapePoint, Me.RectangleShapeDwelling})
        Me.ShapeContainer1.Size = New System.Drawing.Size(220, 83)
        Me.ShapeContainer1.TabIndex = 96
        Me.ShapeContainer1.TabStop = False
        '
        'RectangleShapePoint
        '
        Me.RectangleShapePoint.BackColor = System.Drawing.Color.Red
        Me.RectangleShapePoint.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShapePoint.Location = New System.Drawing.Point(123, 3)
        Me.RectangleShapePoint.Name = "RectangleShapePoint"
        Me.RectangleShapePoint.Size = New System.Drawing.Size(93, 76)
        Me.RectangleShapePoint.Visible = False
        '
        'RectangleShapeDwelling
        '
        Me.RectangleShapeDwelling.BackColor = System.Drawing.Color.Red
        Me.RectangleShapeDwelling.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShapeDwelling.Location = New System.Drawing.Point(3, 3)
        Me.RectangleShapeDwelling.Name = "RectangleShapeDwelling"
        Me.RectangleShapeDwelling.Size = New System.Drawing.Size(93, 76)
        Me.RectangleShapeDwelling.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.LabelCTime)
        Me.Panel3.Controls.Add(Me.DestinationLabel)
        Me.Panel3.Controls.Add(Me.ButtonSetCode)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.LabelCallCode)
        Me.Panel3.Location = New System.Drawing.Point(684, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(318, 109)
        Me.Panel3.TabIndex = 96
        '
        'LabelCTime
        '
        Me.LabelCTime.BackColor = System.Drawing.Color.MediumVioletRed
        Me.LabelCTime.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelCTime.ForeColor = System.Drawing.Color.White
        Me.LabelCTime.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelCTime.Location = New System.Drawing.Point(14, 4)
        Me.LabelCTime.Name = "LabelCTime"
        Me.LabelCTime.Size = New System.Drawing.Size(287, 31)
        Me.LabelCTime.TabIndex = 89
        Me.LabelCTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(669, 538)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(331, 22)
        Me.Label3.TabIndex = 97
        Me.Label3.Text = "Call Notes:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonCloseCase
        '
        Me.ButtonCloseCase.BackColor = System.Drawing.Color.Yellow
        Me.ButtonCloseCase.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonCloseCase.ForeColor = System.Drawing.Color.Black
        Me.ButtonCloseCase.Image = My.Resources.Resources._54_lock
        Me.ButtonCloseCase.Location = New System.Drawing.Point(330, 3)
        Me.ButtonCloseCase.Name = "ButtonCloseCase"
        Me.ButtonCloseCase.Size = New System.Drawing.Size(139, 37)
        Me.ButtonCloseCase.TabIndex = 98
        Me.ButtonCloseCase.Text = "CLOSE THIS CASE"
        Me.ButtonCloseCase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCloseCase.UseVisualStyleBackColor = False
        '
        'ButtonDeleteCase
        '
        Me.ButtonDeleteCase.BackColor = System.Drawing.Color.Crimson
        Me.ButtonDeleteCase.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonDeleteCase.ForeColor = System.Drawing.Color.White
        Me.ButtonDeleteCase.Image = My.Resources.Resources._54_lock
        Me.ButtonDeleteCase.Location = New System.Drawing.Point(185, 3)
        Me.ButtonDeleteCase.Name = "ButtonDeleteCase"
        Me.ButtonDeleteCase.Size = New System.Drawing.Size(139, 37)
        Me.ButtonDeleteCase.TabIndex = 99
        Me.ButtonDeleteCase.Text = "DELETE THIS CASE"
        Me.ButtonDeleteCase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonDeleteCase.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Red
        Me.Label10.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(826, 264)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(141, 14)
        Me.Label10.TabIndex = 100
        Me.Label10.Text = "Control w/ # to Select a Unit"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonSave)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonProximity)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonCloseCase)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonDeleteCase)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonAccountHistory)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 848)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1009, 43)
        Me.FlowLayoutPanel1.TabIndex = 101
        '
        'ButtonAccountHistory
        '
        Me.ButtonAccountHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ButtonAccountHistory.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ButtonAccountHistory.Image = My.Resources.Resources._11_clock
        Me.ButtonAccountHistory.Location = New System.Drawing.Point(6, 3)
        Me.ButtonAccountHistory.Name = "ButtonAccountHistory"
        Me.ButtonAccountHistory.Size = New System.Drawing.Size(173, 37)
        Me.ButtonAccountHistory.TabIndex = 90
        Me.ButtonAccountHistory.Text = "ACCOUNT HISTORY"
        Me.ButtonAccountHistory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAccountHistory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonAccountHistory.UseVisualStyleBackColor = False
        Me.ButtonAccountHistory.Visible = False
        '
        'LabelWarningHeader
        '
        Me.LabelWarningHeader.BackColor = System.Drawing.Color.Black
        Me.LabelWarningHeader.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.LabelWarningHeader.ForeColor = System.Drawing.Color.Red
        Me.LabelWarningHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelWarningHeader.Location = New System.Drawing.Point(451, 392)
        Me.LabelWarningHeader.Name = "LabelWarningHeader"
        Me.LabelWarningHeader.Size = New System.Drawing.Size(552, 22)
        Me.LabelWarningHeader.TabIndex = 103
        Me.LabelWarningHeader.Text = "Special Instructions/Warnings:"
        Me.LabelWarningHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxWarning
        '
        Me.TextBoxWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextBoxWarning.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.TextBoxWarning.Location = New System.Drawing.Point(449, 417)
        Me.TextBoxWarning.Multiline = True
        Me.TextBoxWarning.Name = "TextBoxWarning"
        Me.TextBoxWarning.ReadOnly = True
        Me.TextBoxWarning.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxWarning.Size = New System.Drawing.Size(553, 103)
        Me.TextBoxWarning.TabIndex = 105
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(457, 5)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(172, 17)
        Me.CheckBox1.TabIndex = 106
        Me.CheckBox1.Text = "Float Above Other Windows"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'frmNewCall
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Teal
        Me.ClientSize = New System.Drawing.Size(1009, 891)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.TextBoxWarning)
        Me.Controls.Add(Me.LabelWarningHeader)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.ButtonAllAvailable)
        Me.Controls.Add(Me.LabelTitleHeader)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataRepeaterAvailableOfficers)
        Me.Controls.Add(Me.PanelDispatcher)
        Me.Controls.Add(Me.PanelCaller)
        Me.Controls.Add(Me.PanelNotes)
        Me.Controls.Add(Me.PanelAssignees)
        Me.Controls.Add(Me.PanelAddressInfo)
        Me.Controls.Add(Me.FlowLayoutPanelQuestions)
        Me.Controls.Add(Me.FlowLayoutPanelMilestones)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmNewCall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OfficerPulse - NEW DISPATCHED CALL"
        Me.TopMost = True
        Me.FlowLayoutPanelMilestones.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.PanelDispatcher.ResumeLayout(False)
        Me.PanelCaller.ResumeLayout(False)
        Me.PanelNotes.ResumeLayout(False)
        Me.PanelNotes.PerformLayout()
        Me.PanelAssignees.ResumeLayout(False)
        Me.DataRepeaterAssignedOfficers.ItemTemplate.ResumeLayout(False)
        Me.DataRepeaterAssignedOfficers.ResumeLayout(False)
        Me.DataRepeaterAvailableOfficers.ItemTemplate.ResumeLayout(False)
        Me.DataRepeaterAvailableOfficers.ResumeLayout(False)
        CType(Me.PictureBoxJeep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAddressInfo.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBoxCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
