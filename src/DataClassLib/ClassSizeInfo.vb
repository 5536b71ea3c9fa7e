' Keeps an axis-aligned rectangle in two forms: the corners (X0, Y0)-(X1, Y1), and the width W
' with the length L. The property setters keep the two forms in step: setting a corner recomputes
' W or L, while setting W or L moves X1 or Y1 and leaves X0 or Y0 fixed. Location, Size and
' Rectangle pass the values to System.Drawing in single precision. SetSize1 builds the rectangle
' from two points and SetSize2 from an origin and a size; ClassAreaInfo overrides both to clamp to
' its limits.
Imports System.Drawing

''' <summary>
''' 大きさ情報クラス
''' <para>範囲、測定写真などの大きさ情報を持つクラス</para>
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class ClassSizeInfo

#Region " プロパティ "
    ' X0
    Protected _X0 As Double
    Public Property X0() As Double
        Get
            Return _X0
        End Get
        Set(ByVal Value As Double)
            _X0 = Value
            ' W is X1 - X0 without Abs, so moving X0 past X1 leaves a negative width; Y0 and L
            ' behave the same way.
            _W = _X1 - _X0
        End Set
    End Property

    ' Y0
    Protected _Y0 As Double
    Public Property Y0() As Double
        Get
            Return _Y0
        End Get
        Set(ByVal Value As Double)
            _Y0 = Value
            _L = _Y1 - _Y0
        End Set
    End Property

    ' X1
    Protected _X1 As Double
    Public Property X1() As Double
        Get
            Return _X1
        End Get
        Set(ByVal Value As Double)
            _X1 = Value
            _W = _X1 - _X0
        End Set
    End Property

    ' Y1
    Protected _Y1 As Double
    Public Property Y1() As Double
        Get
            Return _Y1
        End Get
        Set(ByVal Value As Double)
            _Y1 = Value
            _L = _Y1 - _Y0
        End Set
    End Property

    ' Width
    Protected _W As Double
    Public Property W() As Double
        Get
            Return _W
        End Get
        Set(ByVal Value As Double)
            _W = Value
            _X1 = _X0 + _W
        End Set
    End Property

    ' Height
    Protected _L As Double
    Public Property L() As Double
        Get
            Return _L
        End Get
        Set(ByVal Value As Double)
            _L = Value
            _Y1 = _Y0 + _L
        End Set
    End Property

    ' サイズ情報を取得（左上）
    Public ReadOnly Property Location() As PointF
        Get
            Return New PointF(CSng(_X0), CSng(_Y0))
        End Get
    End Property

    ' サイズ情報を取得（サイズ）
    Public ReadOnly Property Size() As SizeF
        Get
            Return New SizeF(CSng(_W), CSng(_L))
        End Get
    End Property
    Public ReadOnly Property Rectangle() As RectangleF
        Get
            Return New RectangleF(CSng(_X0), CSng(_Y0), CSng(_W), CSng(_L))
        End Get
    End Property
#End Region

    ' コンストラクタ
    Public Sub New()

    End Sub

    ' サイズ情報設定①
    Public Overridable Function SetSize1(ByVal StartPositionX As Double, ByVal StartPositionY As Double, _
            ByVal EndPositionX As Double, ByVal EndPositionY As Double) As Boolean
        ' The points may come in any order: start (30, 5) and end (10, 20) give X0 = 10, X1 = 30,
        ' Y0 = 5, Y1 = 20, W = 20, L = 15.
        _X0 = Math.Min(StartPositionX, EndPositionX)
        _Y0 = Math.Min(StartPositionY, EndPositionY)
        _X1 = Math.Max(StartPositionX, EndPositionX)
        _Y1 = Math.Max(StartPositionY, EndPositionY)

        _W = Math.Abs(EndPositionX - StartPositionX)
        _L = Math.Abs(EndPositionY - StartPositionY)
        Return True
    End Function

    ' サイズ情報設定②
    Public Overridable Function SetSize2(ByVal X As Double, ByVal Y As Double, ByVal W As Double, ByVal H As Double) As Boolean
        ' A zero or negative size returns False and keeps the current rectangle.
        If W <= 0 OrElse H <= 0 Then
            Return False
        End If

        _X0 = X
        _Y0 = Y
        _X1 = X + W
        _Y1 = Y + H

        _W = W
        _L = H

        Return True
    End Function

End Class
