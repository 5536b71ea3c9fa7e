''' <summary>
''' Defines enumerations for picture-box image layers, image types and noise-map styles, plus zoom
''' limits in Zoom. Form3D passes ImageLayer.NoiseGraph to SetPicture and GetPictInfo to store and
''' read back its chart bitmap.
''' </summary>
Public Class Pict
    Enum ImageLayer
        CrossCursor = 800
        ''' <summary>
        ''' Members after CrossCursor number upward from 800, so Marker is 801 and AreaSetting is
        ''' 806.
        ''' </summary>
        Marker
        MarkDot
        MaxPosMarker
        Text
        Mesh
        AreaSetting
        ''' <summary>
        ''' These explicit values keep the remaining layers at 0 and below, apart from the 800 range
        ''' above.
        ''' </summary>
        MAreaOrEArea = 0
        NoiseGraph = -1
        Surface = -2
        MeasureObject = -3
    End Enum
    Enum ImageType
        None
        Photo
        Height
        HeightAndNoise
        PhotoAndHeight
        PhotoAndNoise
    End Enum
    Enum NoisemapType
        Normal
        Contour
        Gradation
    End Enum
End Class

Public Class Zoom
    Public Const [STEP] As Double = 0.5
    Public Const MIN As Double = 1
    Public Const MAX As Double = 10
End Class
