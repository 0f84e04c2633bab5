<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportView2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportView2))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ButtonExportReport = New System.Windows.Forms.ToolStripButton()
        Me.ButtonPrintReport = New System.Windows.Forms.ToolStripButton()
        Me.ButtonEmailReport = New System.Windows.Forms.ToolStripButton()
        Me.rv = New Microsoft.Reporting.WinForms.ReportViewer()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonExportReport, Me.ButtonPrintReport, Me.ButtonEmailReport})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(682, 25)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ButtonExportReport
        '
        Me.ButtonExportReport.Enabled = False
        Me.ButtonExportReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonExportReport.Name = "ButtonExportReport"
        Me.ButtonExportReport.Size = New System.Drawing.Size(111, 22)
        Me.ButtonExportReport.Text = "Save/Export Report"
        '
        'ButtonPrintReport
        '
        Me.ButtonPrintReport.Enabled = False
        Me.ButtonPrintReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonPrintReport.Name = "ButtonPrintReport"
        Me.ButtonPrintReport.Size = New System.Drawing.Size(74, 22)
        Me.ButtonPrintReport.Text = "Print Report"
        '
        'ButtonEmailReport
        '
        Me.ButtonEmailReport.Enabled = False
        Me.ButtonEmailReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonEmailReport.Name = "ButtonEmailReport"
        Me.ButtonEmailReport.Size = New System.Drawing.Size(78, 22)
        Me.ButtonEmailReport.Text = "Email Report"
        '
        'rv
        '
        Me.rv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rv.Location = New System.Drawing.Point(0, 25)
        Me.rv.Name = "rv"
        Me.rv.Size = New System.Drawing.Size(682, 663)
        Me.rv.TabIndex = 10
        '
        'frmReportView2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 688)
        Me.Controls.Add(Me.rv)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReportView2"
        Me.Text = "SeldaVelPulse - Report Viewer"
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ButtonExportReport As ToolStripButton
    Friend WithEvents ButtonPrintReport As ToolStripButton
    Friend WithEvents ButtonEmailReport As ToolStripButton
    Friend WithEvents rv As Microsoft.Reporting.WinForms.ReportViewer
End Class
