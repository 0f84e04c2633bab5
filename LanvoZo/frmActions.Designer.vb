<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActions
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
    Friend WithEvents EditedTimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainerWhole = New System.Windows.Forms.SplitContainer()
        Me.SplitContainerTop = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.MoreInfoButton = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.LastLat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LastLong = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SplitContainerMiddle = New System.Windows.Forms.SplitContainer()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.UPriority = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LabelMoreInfoHeader = New System.Windows.Forms.Label()
        Me.ButtonCloseMoreInfo = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelDistanceFromHQ = New System.Windows.Forms.Label()
        Me.LabelLastEventDescription = New System.Windows.Forms.Label()
        Me.LabelPendingCount = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SplitContainerWhole.Panel1.SuspendLayout()
        Me.SplitContainerWhole.Panel2.SuspendLayout()
        Me.SplitContainerWhole.SuspendLayout()
        Me.SplitContainerTop.Panel1.SuspendLayout()
        Me.SplitContainerTop.Panel2.SuspendLayout()
        Me.SplitContainerTop.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerMiddle.Panel1.SuspendLayout()
        Me.SplitContainerMiddle.Panel2.SuspendLayout()
        Me.SplitContainerMiddle.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5000
        '
        'SplitContainerWhole
        '
        Me.SplitContainerWhole.BackColor = System.Drawing.Color.Green
        Me.SplitContainerWhole.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerWhole.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerWhole.Name = "SplitContainerWhole"
        Me.SplitContainerWhole.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerWhole.Panel1
        '
        Me.SplitContainerWhole.Panel1.Controls.Add(Me.SplitContainerTop)
        Me.SplitContainerWhole.Panel1MinSize = 10
        '
        'SplitContainerWhole.Panel2
        '
        Me.SplitContainerWhole.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.SplitContainerWhole.Panel2MinSize = 10
        Me.SplitContainerWhole.Size = New System.Drawing.Size(187, 711)
        Me.SplitContainerWhole.SplitterDistance = 489
        Me.SplitContainerWhole.TabIndex = 4
        '
        'SplitContainerTop
        '
        Me.SplitContainerTop.BackColor = System.Drawing.Color.Green
        Me.SplitContainerTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerTop.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerTop.Name = "SplitContainerTop"
        Me.SplitContainerTop.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerTop.Panel1
        '
        Me.SplitContainerTop.Panel1.Controls.Add(Me.DataGridView1)
        '
        'SplitContainerTop.Panel2
        '
        Me.SplitContainerTop.Panel2.Controls.Add(Me.SplitContainerMiddle)
        Me.SplitContainerTop.Size = New System.Drawing.Size(187, 489)
        Me.SplitContainerTop.SplitterDistance = 241
        Me.SplitContainerTop.SplitterWidth = 1
        Me.SplitContainerTop.TabIndex = 6
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ColumnHeadersVisible = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MoreInfoButton, Me.LastLat, Me.LastLong})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 60
        Me.DataGridView1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowEditingIcon = False
        Me.DataGridView1.ShowRowErrors = False
        Me.DataGridView1.Size = New System.Drawing.Size(187, 241)
        Me.DataGridView1.TabIndex = 5
        '
        'MoreInfoButton
        '
        Me.MoreInfoButton.HeaderText = ""
        Me.MoreInfoButton.Name = "MoreInfoButton"
        Me.MoreInfoButton.ReadOnly = True
        Me.MoreInfoButton.Text = "..."
        Me.MoreInfoButton.Width = 35
        '
        'LastLat
        '
        Me.LastLat.DataPropertyName = "Latitude"
        Me.LastLat.HeaderText = "LastLat"
        Me.LastLat.Name = "LastLat"
        Me.LastLat.ReadOnly = True
        Me.LastLat.Visible = False
        '
        'LastLong
        '
        Me.LastLong.DataPropertyName = "Longitude"
        Me.LastLong.HeaderText = "LastLong"
        Me.LastLong.Name = "LastLong"
        Me.LastLong.ReadOnly = True
        Me.LastLong.Visible = False
        '
        'SplitContainerMiddle
        '
        Me.SplitContainerMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerMiddle.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerMiddle.Name = "SplitContainerMiddle"
        Me.SplitContainerMiddle.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerMiddle.Panel1
        '
        Me.SplitContainerMiddle.Panel1.Controls.Add(Me.Panel3)
        Me.SplitContainerMiddle.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainerMiddle.Panel2
        '
        Me.SplitContainerMiddle.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainerMiddle.Size = New System.Drawing.Size(187, 247)
        Me.SplitContainerMiddle.SplitterDistance = 128
        Me.SplitContainerMiddle.TabIndex = 7
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.DataGridView2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 25)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(187, 103)
        Me.Panel3.TabIndex = 1
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.BackgroundColor = System.Drawing.Color.Black
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.ColumnHeadersVisible = False
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.UPriority})
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataGridView2.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.RowTemplate.Height = 50
        Me.DataGridView2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.ShowEditingIcon = False
        Me.DataGridView2.ShowRowErrors = False
        Me.DataGridView2.Size = New System.Drawing.Size(187, 103)
        Me.DataGridView2.TabIndex = 9
        '
        'UPriority
        '
        Me.UPriority.HeaderText = "UPriority"
        Me.UPriority.Name = "UPriority"
        Me.UPriority.ReadOnly = True
        Me.UPriority.Width = 30
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LabelMoreInfoHeader)
        Me.Panel2.Controls.Add(Me.ButtonCloseMoreInfo)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(187, 25)
        Me.Panel2.TabIndex = 0
        '
        'LabelMoreInfoHeader
        '
        Me.LabelMoreInfoHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelMoreInfoHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMoreInfoHeader.ForeColor = System.Drawing.Color.White
        Me.LabelMoreInfoHeader.Location = New System.Drawing.Point(0, 0)
        Me.LabelMoreInfoHeader.Name = "LabelMoreInfoHeader"
        Me.LabelMoreInfoHeader.Size = New System.Drawing.Size(158, 25)
        Me.LabelMoreInfoHeader.TabIndex = 1
        Me.LabelMoreInfoHeader.Text = "JD's Current Tasks:"
        Me.LabelMoreInfoHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelMoreInfoHeader.UseCompatibleTextRendering = True
        '
        'ButtonCloseMoreInfo
        '
        Me.ButtonCloseMoreInfo.BackColor = System.Drawing.Color.Red
        Me.ButtonCloseMoreInfo.Dock = System.Windows.Forms.DockStyle.Right
        Me.ButtonCloseMoreInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonCloseMoreInfo.ForeColor = System.Drawing.Color.White
        Me.ButtonCloseMoreInfo.Location = New System.Drawing.Point(158, 0)
        Me.ButtonCloseMoreInfo.Name = "ButtonCloseMoreInfo"
        Me.ButtonCloseMoreInfo.Size = New System.Drawing.Size(29, 25)
        Me.ButtonCloseMoreInfo.TabIndex = 0
        Me.ButtonCloseMoreInfo.Text = "X"
        Me.ButtonCloseMoreInfo.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LabelDistanceFromHQ)
        Me.Panel1.Controls.Add(Me.LabelLastEventDescription)
        Me.Panel1.Controls.Add(Me.LabelPendingCount)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(187, 115)
        Me.Panel1.TabIndex = 7
        '
        'LabelDistanceFromHQ
        '
        Me.LabelDistanceFromHQ.BackColor = System.Drawing.Color.Lime
        Me.LabelDistanceFromHQ.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelDistanceFromHQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDistanceFromHQ.ForeColor = System.Drawing.Color.Black
        Me.LabelDistanceFromHQ.Location = New System.Drawing.Point(0, 61)
        Me.LabelDistanceFromHQ.Name = "LabelDistanceFromHQ"
        Me.LabelDistanceFromHQ.Size = New System.Drawing.Size(187, 28)
        Me.LabelDistanceFromHQ.TabIndex = 3
        Me.LabelDistanceFromHQ.Text = "600 feet away"
        Me.LabelDistanceFromHQ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelDistanceFromHQ.UseCompatibleTextRendering = True
        '
        'LabelLastEventDescription
        '
        Me.LabelLastEventDescription.BackColor = System.Drawing.Color.Blue
        Me.LabelLastEventDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelLastEventDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLastEventDescription.ForeColor = System.Drawing.Color.White
        Me.LabelLastEventDescription.Location = New System.Drawing.Point(0, 22)
        Me.LabelLastEventDescription.Name = "LabelLastEventDescription"
        Me.LabelLastEventDescription.Size = New System.Drawing.Size(187, 39)
        Me.LabelLastEventDescription.TabIndex = 2
        Me.LabelLastEventDescription.Text = "Motion Detected" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "as of (09/18/2011 16:00)"
        Me.LabelLastEventDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelLastEventDescription.UseCompatibleTextRendering = True
        '
        'LabelPendingCount
        '
        Me.LabelPendingCount.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPendingCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPendingCount.ForeColor = System.Drawing.Color.White
        Me.LabelPendingCount.Location = New System.Drawing.Point(0, 0)
        Me.LabelPendingCount.Name = "LabelPendingCount"
        Me.LabelPendingCount.Size = New System.Drawing.Size(187, 22)
        Me.LabelPendingCount.TabIndex = 0
        Me.LabelPendingCount.Text = "0 Pending"
        Me.LabelPendingCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelPendingCount.UseCompatibleTextRendering = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 187.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Button2, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Button1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button5, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 3)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(187, 218)
        Me.TableLayoutPanel2.TabIndex = 5
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.Enabled = False
        Me.Button2.Image = Global.LanvoZo.My.Resources.Resources._19_gear
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(3, 111)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(181, 48)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "  Closed Calls"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button2.UseCompatibleTextRendering = True
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.Image = Global.LanvoZo.My.Resources.Resources._75_phone
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(181, 48)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "New Dispatch Request"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseCompatibleTextRendering = True
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button5.Enabled = False
        Me.Button5.Image = Global.LanvoZo.My.Resources.Resources._53_house
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.Location = New System.Drawing.Point(3, 57)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(181, 48)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Dwelling History Lookup"
        Me.Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button5.UseCompatibleTextRendering = True
        Me.Button5.UseVisualStyleBackColor = False
        Me.Button5.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Yellow
        Me.Label5.Location = New System.Drawing.Point(2, 162)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(183, 56)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "12/12 18:23"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label5.UseCompatibleTextRendering = True
        '
        'frmActions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.RoyalBlue
        Me.ClientSize = New System.Drawing.Size(187, 711)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainerWhole)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmActions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Commands"
        Me.TopMost = True
        Me.SplitContainerWhole.Panel1.ResumeLayout(False)
        Me.SplitContainerWhole.Panel2.ResumeLayout(False)
        Me.SplitContainerWhole.ResumeLayout(False)
        Me.SplitContainerTop.Panel1.ResumeLayout(False)
        Me.SplitContainerTop.Panel2.ResumeLayout(False)
        Me.SplitContainerTop.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerMiddle.Panel1.ResumeLayout(False)
        Me.SplitContainerMiddle.Panel2.ResumeLayout(False)
        Me.SplitContainerMiddle.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MobileDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents Timer1 As Timer
    Friend WithEvents SplitContainerWhole As SplitContainer
    Friend WithEvents SplitContainerTop As SplitContainer
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents MoreInfoButton As DataGridViewButtonColumn
    Friend WithEvents LastLat As DataGridViewTextBoxColumn
    Friend WithEvents LastLong As DataGridViewTextBoxColumn
    Friend WithEvents SplitContainerMiddle As SplitContainer
    Friend WithEvents Panel3 As Panel
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents UPriority As DataGridViewTextBoxColumn
    Friend WithEvents Panel2 As Panel
    Friend WithEvents LabelMoreInfoHeader As Label
    Friend WithEvents ButtonCloseMoreInfo As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LabelDistanceFromHQ As Label
    Friend WithEvents LabelLastEventDescription As Label
    Friend WithEvents LabelPendingCount As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Label5 As Label
End Class
