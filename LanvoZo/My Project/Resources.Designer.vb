Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LanvoZo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _01_arrow_east() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_01_arrow_east"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _01_refresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_01_refresh"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _05_arrow_west() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_05_arrow_west"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _06_magnify() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_06_magnify"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _07_map_marker() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_07_map_marker"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _08_chat() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_08_chat"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _104_index_cards() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_104_index_cards"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _111_user() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_111_user"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _11_clock() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_11_clock"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _12_eye() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_12_eye"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _184_warning() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_184_warning"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _19_check() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_19_check"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _19_gear() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_19_gear"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _40_circle_no() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_40_circle_no"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _45_jeep() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_45_jeep"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _49_badge() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_49_badge"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _53_house() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_53_house"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _54_lock() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_54_lock"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _73_radar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_73_radar"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _75_phone() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_75_phone"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ap_smaller_icononly() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ap_smaller_icononly"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property attention() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("attention"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property greenattention() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("greenattention"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property i0() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("i0"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NoPic() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NoPic"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property redattention() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("redattention"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SELDAVEL_Pulse_Logo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SELDAVEL_Pulse_Logo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("pencil"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property plus() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("plus"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property sqlDwellings() As String
            Get
                Return ResourceManager.GetString("sqlDwellings")
            End Get
        End Property

        Friend ReadOnly Property sqlItinStatus() As String
            Get
                Return ResourceManager.GetString("sqlItinStatus")
            End Get
        End Property

        Friend ReadOnly Property sqlOutdoorMarkers() As String
            Get
                Return ResourceManager.GetString("sqlOutdoorMarkers")
            End Get
        End Property

        Friend ReadOnly Property sqlRecentCalls() As String
            Get
                Return ResourceManager.GetString("sqlRecentCalls")
            End Get
        End Property

        Friend ReadOnly Property sqlReportCreation() As String
            Get
                Return ResourceManager.GetString("sqlReportCreation")
            End Get
        End Property

        Friend ReadOnly Property sqlSites() As String
            Get
                Return ResourceManager.GetString("sqlSites")
            End Get
        End Property

    End Module

End Namespace
