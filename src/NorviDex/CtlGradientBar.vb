Imports System.ComponentModel

''' <summary>
''' The viewer's colour bar: Chart.ColorBar with StartValue at the bottom (Minimum) and StopValue
''' at the top (Maximum), coloured top first StopColor, MidColor3, MidColor2, MidColor1,
''' StartColor, as ClassDrawNoiseContur orders them. A middle colour left Empty takes the blend of
''' its nearest set neighbours, so an unused one is never blended in as black.
''' </summary>
Public Class CtlGradientBar
    Inherits Chart.ColorBar
    Implements ISupportInitialize

    ' 0 = StartColor, 1 to 4 = MidColor1 to MidColor4, 5 = StopColor (MidColor4 is kept but not drawn)
    Private ReadOnly colors() As Color = {Color.Blue, Color.Empty, Color.Empty, Color.Empty, Color.Empty, Color.Red}
    Private _gradientColors As Integer = 4
    Private _borderStyle As BorderStyle = BorderStyle.None

    Public Sub New()
        ColorCount = 256
        UpdateColors()
    End Sub

    Public Property StartValue As Double
        Get
            Return Minimum
        End Get
        Set(value As Double)
            Minimum = value
            Invalidate()
        End Set
    End Property

    Public Property StopValue As Double
        Get
            Return Maximum
        End Get
        Set(value As Double)
            Maximum = value
            Invalidate()
        End Set
    End Property

    Public Property StartColor As Color
        Get
            Return colors(0)
        End Get
        Set(value As Color)
            SetColor(0, value)
        End Set
    End Property

    Public Property MidColor1 As Color
        Get
            Return Effective(1)
        End Get
        Set(value As Color)
            SetColor(1, value)
        End Set
    End Property

    Public Property MidColor2 As Color
        Get
            Return Effective(2)
        End Get
        Set(value As Color)
            SetColor(2, value)
        End Set
    End Property

    Public Property MidColor3 As Color
        Get
            Return Effective(3)
        End Get
        Set(value As Color)
            SetColor(3, value)
        End Set
    End Property

    Public Property MidColor4 As Color
        Get
            Return colors(4)
        End Get
        Set(value As Color)
            colors(4) = value
        End Set
    End Property

    Public Property StopColor As Color
        Get
            Return colors(5)
        End Get
        Set(value As Color)
            SetColor(5, value)
        End Set
    End Property

    ''' <summary>How many colours the designer chose for the gradient.</summary>
    Public Property GradientColors As Integer
        Get
            Return _gradientColors
        End Get
        Set(value As Integer)
            _gradientColors = value
        End Set
    End Property

    Public Property BorderStyle As BorderStyle
        Get
            Return _borderStyle
        End Get
        Set(value As BorderStyle)
            _borderStyle = value
            Invalidate()
        End Set
    End Property

    Private Sub SetColor(index As Integer, value As Color)
        colors(index) = value
        UpdateColors()
    End Sub

    Private Sub UpdateColors()
        ColorArray = {StopColor, MidColor3, MidColor2, MidColor1, StartColor}
    End Sub

    ''' <summary>Colour of stop 1 to 3 as set, or blended between the nearest set stops (Start and Stop count as 0 and 4).</summary>
    Private Function Effective(index As Integer) As Color
        If Not colors(index).IsEmpty Then Return colors(index)
        Dim lower As Integer = index - 1
        While lower > 0 AndAlso colors(lower).IsEmpty
            lower -= 1
        End While
        Dim upper As Integer = index + 1
        While upper < 4 AndAlso colors(upper).IsEmpty
            upper += 1
        End While
        Dim c0 As Color = colors(lower), c1 As Color = If(upper = 4, colors(5), colors(upper))
        Dim t As Double = (index - lower) / (upper - lower)
        Return Color.FromArgb(CInt(c0.A + (CInt(c1.A) - c0.A) * t), CInt(c0.R + (CInt(c1.R) - c0.R) * t),
                              CInt(c0.G + (CInt(c1.G) - c0.G) * t), CInt(c0.B + (CInt(c1.B) - c0.B) * t))
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _borderStyle <> BorderStyle.None Then ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.Black, ButtonBorderStyle.Solid)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class
