''' <summary>
''' 除外範囲（測定不可）情報クラス
''' </summary>
<Serializable()> Public Class ClassExcludeAreaInfo
    Inherits ClassAreaInfo

    ' 測定の追加フラグと測定高さ
    Private _Measure As Boolean
    ''' <summary>
    ''' The base initializer has already set _H to 50 when this runs, so MeasureHeight starts equal
    ''' to the default height.
    ''' </summary>
    Private _MeasureHeight As Double = _H
    Public Property Measure() As Boolean
        Get
            Return _Measure
        End Get
        Set(ByVal value As Boolean)
            ' Turning the flag off resets MeasureHeight to the current H; turning it on keeps
            ' whatever height was set.
            If value = False Then
                _MeasureHeight = _H
            End If
            _Measure = value
        End Set
    End Property
    Public Property MeasureHeight() As Double
        Get
            Return _MeasureHeight
        End Get
        Set(ByVal value As Double)
            _MeasureHeight = value
        End Set
    End Property

    ' コンストラクタ
    Public Sub New()

    End Sub

    ' コンストラクタ
    Public Sub New(ByVal minX As Double, ByVal minY As Double, ByVal maxW As Double, ByVal maxH As Double)
        ' The bounds fields are set directly after the base parameterless constructor, with maxW
        ' and maxH stored as the upper X and Y limits.
        _MinX = minX
        _MinY = minY
        _MaxX = maxW
        _MaxY = maxH
    End Sub

End Class
