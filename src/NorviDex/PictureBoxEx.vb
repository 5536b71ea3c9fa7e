Imports System.Drawing.Imaging

Namespace Global.Pictbox

    ''' <summary>
    ''' A PictureBox that draws numbered image layers, lowest number first, placed in user units
    ''' (millimetres on the measured board). The base layer, set with keepView False, gives the
    ''' view extent (Rectangle), which is fitted into the box centred and keeping its aspect as
    ''' SizeMode Zoom does, times BaiRitu.
    ''' </summary>
    Public Class PictureBoxEx
        Inherits PictureBox

        ''' <summary>
        ''' Extent and OnPaint branch on this mode: FrameBox draws only the outline of the layer's
        ''' extent, and any other mode draws the layer's image when it has one. Aspect also changes
        ''' the extent when pSize is empty.
        ''' </summary>
        Public Enum PictMode
            ''' <summary>The image stretched over Pos and pSize.</summary>
            Photo
            ''' <summary>The rectangle Pos, pSize outlined with DrwPen.</summary>
            FrameBox
            ''' <summary>The image at its own pixel size, so the whole image fits the box.</summary>
            Aspect
        End Enum

        ''' <summary>
        ''' Because this is a structure, GetPictInfo hands back a copy, and editing that copy
        ''' changes nothing shown until it goes back through SetPicture.
        ''' </summary>
        Public Structure PictureInfo
            Public Enabled As Boolean
            Public Mode As PictMode
            Public Path As String
            Public Image As Image
            Public Pos As PointF
            Public pSize As SizeF
            ''' <summary>A polyline drawn with DrwPen over the layer, in user units.</summary>
            Public Points() As PointF
            ''' <summary>Opacity, 1 for opaque.</summary>
            Public TranspRatio As Single
            Public DrwPen As Pen
        End Structure

        ''' <summary>
        ''' Keyed by layer number and kept sorted, so OnPaint's walk over Values paints lower
        ''' numbers first and higher ones on top. Negative numbers sort below zero.
        ''' </summary>
        Private ReadOnly layers As New SortedDictionary(Of Integer, PictureInfo)
        ''' <summary>
        ''' The view extent stays empty until the first SetPicture. Clear does not reset it, so the
        ''' old view stays until a layer is set with keepView False.
        ''' </summary>
        Private _rectangle As RectangleF
        Private _baiRitu As Double = 1.0

        ''' <summary>Magnification over the fitted view.</summary>
        Public Property BaiRitu As Double
            Get
                Return _baiRitu
            End Get
            Set(value As Double)
                _baiRitu = value
                ' Repaint so the new magnification takes effect at once.
                Invalidate()
            End Set
        End Property

        ''' <summary>The view extent in user units.</summary>
        Public ReadOnly Property Rectangle As RectangleF
            Get
                Return _rectangle
            End Get
        End Property

        Private Shared Function Extent(info As PictureInfo) As RectangleF
            ' IsEmpty holds only when both width and height are zero. Example: a 640x480 image
            ' gives the extent 0,0,640,480 and ignores Pos.
            If info.Mode = PictMode.Aspect AndAlso info.pSize.IsEmpty AndAlso info.Image IsNot Nothing Then
                Return New RectangleF(0, 0, info.Image.Width, info.Image.Height)
            End If
            Return New RectangleF(info.Pos, info.pSize)
        End Function

        ''' <summary>Sets a layer; with keepView False (the base layer) its extent becomes the view.</summary>
        Public Sub SetPicture(layer As Integer, info As PictureInfo, keepView As Boolean)
            layers(layer) = info
            ' Even with keepView True, a layer sets the view while none has a positive width and
            ' height, so the first layer set always gives the box an extent.
            If Not keepView OrElse _rectangle.Width <= 0 OrElse _rectangle.Height <= 0 Then _rectangle = Extent(info)
            Invalidate()
        End Sub

        Public Function GetPictInfo(layer As Integer) As PictureInfo
            Dim info As PictureInfo = Nothing
            ' For a missing layer, TryGetValue leaves the default structure, with Enabled False
            ' and no image.
            layers.TryGetValue(layer, info)
            Return info
        End Function

        Public Sub Clear()
            layers.Clear()
            Invalidate()
        End Sub

        Private Sub Change(layer As Integer, edit As Func(Of PictureInfo, PictureInfo))
            ' Layers that were never set are ignored, so these setters cannot create a layer.
            If Not layers.ContainsKey(layer) Then Return
            ' The edited copy must be stored back, since the lambda receives the structure by
            ' value.
            layers(layer) = edit(layers(layer))
            Invalidate()
        End Sub

        Public Sub SetPictEnabled(layer As Integer, enabled As Boolean)
            Change(layer, Function(info)
                              info.Enabled = enabled
                              Return info
                          End Function)
        End Sub

        Public Sub SetPictImage(layer As Integer, image As Image)
            Change(layer, Function(info)
                              info.Image = image
                              Return info
                          End Function)
        End Sub

        Public Sub SetPictPos(layer As Integer, pos As PointF)
            Change(layer, Function(info)
                              info.Pos = pos
                              Return info
                          End Function)
        End Sub

        Public Sub SetPictSize(layer As Integer, size As SizeF)
            Change(layer, Function(info)
                              info.pSize = size
                              Return info
                          End Function)
        End Sub

        ''' <summary>Pixels per user unit.</summary>
        Private ReadOnly Property Scale As Double
            Get
                ' This guards the divisions below and the inverse mappings while no view is set.
                If _rectangle.Width <= 0 OrElse _rectangle.Height <= 0 Then Return 1.0
                ' Example: client 400x300 and view 200x100 give Min(2, 3) = 2 pixels per unit, and
                ' BaiRitu 1.5 makes it 3.
                Return Math.Min(ClientSize.Width / _rectangle.Width, ClientSize.Height / _rectangle.Height) * _baiRitu
            End Get
        End Property

        Private ReadOnly Property OffsetX As Double
            Get
                ' This centres the scaled view. With 400 - 200*2 the offset is 0. A BaiRitu above
                ' 1 makes it negative, so the view spills evenly past both edges.
                Return (ClientSize.Width - _rectangle.Width * Scale) / 2
            End Get
        End Property

        Private ReadOnly Property OffsetY As Double
            Get
                ' Example: (300 - 100*2) / 2 = 50 pixels above and below.
                Return (ClientSize.Height - _rectangle.Height * Scale) / 2
            End Get
        End Property

        Public Function PbXtoUserX(x As Double) As Double
            ' This undoes UserXtoPbX. With the offset at 0, pixel 0 maps to the view's left edge.
            Return _rectangle.X + (x - OffsetX) / Scale
        End Function

        Public Function PbYtoUserY(y As Double) As Double
            Return _rectangle.Y + (y - OffsetY) / Scale
        End Function

        Public Function UserXtoPbX(x As Double) As Double
            Return OffsetX + (x - _rectangle.X) * Scale
        End Function

        Public Function UserYtoPbY(y As Double) As Double
            Return OffsetY + (y - _rectangle.Y) * Scale
        End Function

        Private Function ToPb(r As RectangleF) As RectangleF
            ' The corner is shifted and scaled, but the size is only scaled.
            Return New RectangleF(CSng(UserXtoPbX(r.X)), CSng(UserYtoPbY(r.Y)), CSng(r.Width * Scale), CSng(r.Height * Scale))
        End Function

        Protected Overrides Sub OnPaint(pe As PaintEventArgs)
            MyBase.OnPaint(pe)
            Dim g As Graphics = pe.Graphics
            For Each info As PictureInfo In layers.Values
                ' Disabled layers are skipped, including the default returned for a missing one.
                If Not info.Enabled Then Continue For
                Dim r As RectangleF = ToPb(Extent(info))
                If info.Mode = PictMode.FrameBox Then
                    g.DrawRectangle(If(info.DrwPen, Pens.Black), r.X, r.Y, r.Width, r.Height)
                ElseIf info.Image IsNot Nothing Then
                    Using attr As New ImageAttributes()
                        ' The new matrix is the identity, and Matrix33 scales alpha. So 0.75 draws
                        ' at 75% opacity, and a TranspRatio left at 0 draws nothing.
                        attr.SetColorMatrix(New ColorMatrix() With {.Matrix33 = info.TranspRatio})
                        ' The whole source image is drawn into the rounded pixel rectangle, so it
                        ' stretches to the extent.
                        g.DrawImage(info.Image, Drawing.Rectangle.Round(r), 0, 0, info.Image.Width, info.Image.Height, GraphicsUnit.Pixel, attr)
                    End Using
                End If
                ' A polyline needs two points. It is drawn after the frame or image of the same
                ' layer, so it lies on top.
                If info.Points IsNot Nothing AndAlso info.Points.Length > 1 Then
                    g.DrawLines(If(info.DrwPen, Pens.Black), info.Points.Select(Function(p) New PointF(CSng(UserXtoPbX(p.X)), CSng(UserYtoPbY(p.Y)))).ToArray())
                End If
            Next
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ' Scale and both offsets depend on ClientSize, so a resize must repaint.
            Invalidate()
        End Sub
    End Class

End Namespace
