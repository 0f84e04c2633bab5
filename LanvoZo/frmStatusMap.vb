Imports System.Data.SqlClient
Imports Mindscape.Raygun4Net
Imports GMap.NET
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.MapProviders
Imports System.Math
Imports System.ComponentModel
Imports GMap.NET.WindowsForms
Imports System.Web.HttpUtility
Imports System.Management
Imports System.Threading
Imports System.Convert

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmStatusMap
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonZoomOut As System.Windows.Forms.Button
    Friend WithEvents ButtonZoomAndCenter As System.Windows.Forms.Button
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonChat As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Shared members belong to the class, not the form, so every open instance of this form reads
    ''' and overwrites the same tables and overlays, and they stay alive after the form closes.
    ''' </summary>
    Public Shared cacheMarkers As DataTable 'cached marker data from last device position check
    Public Shared lastcacheMarkers As DataTable 'cached marker data at APP load... used as a comparison to detect user status mismatch
    Public Shared cacheGeoZones As DataTable
    ''' <summary>
    ''' Unlike the caches around it, this table and the overlay fields below are per instance, so
    ''' they are reachable only through a form reference.
    ''' </summary>
    Public cacheHazards As DataTable
    Public topOverlay As GMapOverlay 'overlay for hazards, geozones
    Public Shared devicesOverlay As GMapOverlay 'overlay for devices
    Public Shared callsOverlay As GMapOverlay 'overlay for calls
    Public hazardsOverlay As GMapOverlay 'overlay for hazards

    Public cachedURL As String 'cached server URL at App Load
    Public cachedSiteID As String 'cached site ID at App load
    Public Shared cachedUsers As DataTable 'cached usernames
    Public Shared cachedDwellings As DataTable 'cached dwellings
    Public Shared cachedCodes As DataTable 'cached Codes
    Public Shared cachedMapCodes As DataTable 'cached code reference for map icons
    Public Shared cachedInspections As DataTable 'cached inspections
    Public Shared cachedMilestones As DataTable 'cached milestones
    Public Shared cachedRecentCalls As DataTable 'cached recent Calls
    Public Shared cachedReportCreation As DataTable ' cached report creation criteria
    Public Shared cachedOutdoorMarkers As DataTable
    Public Shared cachedRecentCallsStatus As DataTable 'cached recent Calls active status
    Public Shared cachedUserRights As DataTable 'cached user rights
    Public Shared cachedCallers As DataTable
    Public Shared cachedReportBinaries As DataTable
    Public Shared patrolstatusOverlay As GMapOverlay

    ''' <summary>
    ''' InitializeComponent must run first: until it does, every WithEvents control field is
    ''' Nothing, and its Handles clauses only attach when the field is assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form release its handle and controls even if disposing the
        ' component container throws.
        Try
            ' The components container is only created when the designer adds non-control
            ' components, so it can be Nothing here. When disposing is False, the call comes from
            ' the finalizer and other managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
