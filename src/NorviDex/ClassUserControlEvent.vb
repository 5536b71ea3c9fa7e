''' <summary>
''' Modes of the viewer's user controls.
''' </summary>
Public Class ClassUserControlEvent
    ''' <summary>How a press on the noise map is taken.</summary>
    Public Enum EnumAreaSettingMode
        ''' <summary>Normal: a click picks the position whose spectrum is shown.</summary>
        CalDoseMode
        ''' <summary>A drag on the map selects an area of grid cells.</summary>
        NoiseImageDragMode
    End Enum
End Class
