<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDwellingSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDwellingSearch))
        Me.ButtonDwellingSearch = New System.Windows.Forms.Button()
        Me.ListDwellingResults = New System.Windows.Forms.ListBox()
        Me.TextDwellingSearch = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ButtonSelect = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RadioButtonF1 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButtonF2 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButtonF3 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RadioButtonF4 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RadioButtonF5 = New System.Windows.Forms.RadioButton()
        Me.ButtonAccountHistory = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonDwellingSearch
        '
        Me.ButtonDwellingSearch.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonDwellingSearch, "ButtonDwellingSearch")
        Me.ButtonDwellingSearch.Name = "ButtonDwellingSearch"
        Me.ButtonDwellingSearch.UseVisualStyleBackColor = False
        '
        'ListDwellingResults
        '
        resources.ApplyResources(Me.ListDwellingResults, "ListDwellingResults")
        Me.ListDwellingResults.FormattingEnabled = True
        Me.ListDwellingResults.Name = "ListDwellingResults"
        '
        'TextDwellingSearch
        '
        Me.TextDwellingSearch.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TextDwellingSearch, "TextDwellingSearch")
        Me.TextDwellingSearch.Name = "TextDwellingSearch"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources._06_magnify
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'ButtonSelect
        '
        Me.ButtonSelect.BackColor = System.Drawing.Color.Lime
        resources.ApplyResources(Me.ButtonSelect, "ButtonSelect")
        Me.ButtonSelect.Name = "ButtonSelect"
        Me.ButtonSelect.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Label4)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioButtonF1)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioButtonF2)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label2)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioButtonF3)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label3)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioButtonF4)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label5)
        Me.FlowLayoutPanel1.Controls.Add(Me.RadioButtonF5)
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Name = "Label4"
        '
        'RadioButtonF1
        '
        Me.RadioButtonF1.Checked = True
        resources.ApplyResources(Me.RadioButtonF1, "RadioButtonF1")
        Me.RadioButtonF1.Name = "RadioButtonF1"
        Me.RadioButtonF1.TabStop = True
        Me.RadioButtonF1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'RadioButtonF2
        '
        resources.ApplyResources(Me.RadioButtonF2, "RadioButtonF2")
        Me.RadioButtonF2.Name = "RadioButtonF2"
        Me.RadioButtonF2.TabStop = True
        Me.RadioButtonF2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Name = "Label2"
        '
        'RadioButtonF3
        '
        resources.ApplyResources(Me.RadioButtonF3, "RadioButtonF3")
        Me.RadioButtonF3.Name = "RadioButtonF3"
        Me.RadioButtonF3.TabStop = True
        Me.RadioButtonF3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Name = "Label3"
        '
        'RadioButtonF4
        '
        resources.ApplyResources(Me.RadioButtonF4, "RadioButtonF4")
        Me.RadioButtonF4.Name = "RadioButtonF4"
        Me.RadioButtonF4.TabStop = True
        Me.RadioButtonF4.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Name = "Label5"
        '
        'RadioButtonF5
        '
        resources.ApplyResources(Me.RadioButtonF5, "RadioButtonF5")
        Me.RadioButtonF5.Name = "RadioButtonF5"
        Me.RadioButtonF5.TabStop = True
        Me.RadioButtonF5.UseVisualStyleBackColor = True
        '
        'ButtonAccountHistory
        '
        Me.ButtonAccountHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.ButtonAccountHistory, "ButtonAccountHistory")
        Me.ButtonAccountHistory.Image = My.Resources.Resources._11_clock
        Me.ButtonAccountHistory.Name = "ButtonAccountHistory"
        Me.ButtonAccountHistory.UseVisualStyleBackColor = False
        '
        'frmDwellingSearch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.Controls.Add(Me.ButtonAccountHistory)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSelect)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonDwellingSearch)
        Me.Controls.Add(Me.ListDwellingResults)
        Me.Controls.Add(Me.TextDwellingSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "frmDwellingSearch"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ButtonDwellingSearch As Button
    Friend WithEvents ListDwellingResults As ListBox
    Friend WithEvents TextDwellingSearch As TextBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ButtonSelect As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Label4 As Label
    Friend WithEvents RadioButtonF1 As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents RadioButtonF2 As RadioButton
    Friend WithEvents Label2 As Label
    Friend WithEvents RadioButtonF3 As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents RadioButtonF4 As RadioButton
    Friend WithEvents Label5 As Label
    Friend WithEvents RadioButtonF5 As RadioButton
    Friend WithEvents ButtonAccountHistory As Button
End Class
