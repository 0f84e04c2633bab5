''' <summary>
''' Names the seven operating modes that a map can be switched between.
''' </summary>
Public Enum MapOperatingMode
    Normal
    CircleEdit
    CircleRadius
    ShapeEdit
    AllCoverages
    GeofenceEdit
    GeofenceRadius
End Enum
