' Declares the designer half of a form that holds officer data repeaters, shape and warning
' controls, and public state for edit mode, call and info-layer IDs, and several DataTables; the
' constructor builds the controls and Dispose releases the component container.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmNewCall
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DataRepeaterAvailableOfficers As Microsoft.VisualBasic.PowerPacks.DataRepeater
    Friend WithEvents DataRepeaterAssignedOfficers As Microsoft.VisualBasic.PowerPacks.DataRepeater
    Friend WithEvents ItemTemplate As Microsoft.VisualBasic.PowerPacks.DataRepeaterItem
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShapePoint As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents RectangleShapeDwelling As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents LabelWarningHeader As System.Windows.Forms.Label
    Friend WithEvents TextBoxWarning As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAccountHistory As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox

    Dim arrayAssignedOfficers As New ArrayList
    Dim cMan As CurrencyManager
    Public EditMode As Boolean = False
    Public CallID As Integer = 0
    Public InfoLayerMode As Boolean = False
    ''' <summary>
    ''' Assigning Nothing to a Guid gives Guid.Empty, not a null reference.
    ''' </summary>
    Public InfoLayerID As Guid = Nothing
    Public dtMilestoneResults As New DataTable
    Public dtInspectionResults As New DataTable
    Public snapshotDevices As New DataTable
    Public snapshotDevicesTemp As New DataTable
    Public snapshotUsers As New DataTable
    Public snapshotUsersTemp As New DataTable
    Private center As GMap.NET.WindowsForms.GMapMarker
    Private isMouseDown As Boolean = False
    ''' <summary>
    ''' Unlike the tables above, these two start as Nothing, so readers must check before use.
    ''' </summary>
    Public dtCurrentProgress As DataTable = Nothing
    Public dtCurrentInspection As DataTable = Nothing

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, managed components are left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
