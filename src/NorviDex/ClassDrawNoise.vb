''' <summary>
''' Renders a grid of levels into a bitmap, painting each cell as a square of pointPixel pixels in
''' the colour the gradient bar gives for its value. One CreateChart draws a single data set; the
''' other draws the per-cell difference, second minus first, of two data sets. Both choose TraceData
''' when MeasMode is 0 and MeasData otherwise. A non-negative angleIndex draws that one angle, while
''' _Peak and _Total draw a value combined over all angles. Cells holding a sentinel are left
''' unpainted where their branch tests for one, and a grid is overlaid on cells of 9 pixels or more.
''' </summary>
Public Class ClassDrawNoise
    ''' <summary>
    ''' Sentinel levels matched by exact equality; a cell whose branch tests for them and finds one
    ''' keeps the bitmap's initial transparent pixels.
    ''' </summary>
    Private Const BLANK_VALUE = -998.0
    Private Const ERROR_VALUE = -999.0

    Private Sub New()

    End Sub

    Public Overloads Shared Function CreateChart(ByVal angleIndex As Integer, ByVal pointPixel As Integer, _
                                       ByVal ctrlGrdBar As CtlGradientBar, ByVal dataObject As ClassData, _
                                       ByVal isDrawGRID As Boolean, ByVal magneticFlux As Boolean) As Image

        Dim mdat = dataObject.MeasData
        Dim dat = dataObject.TraceData
        ' 〜ＧＲＩＤ分割数を得る。
        Dim dIndexCount As Integer
        Dim dxCount As Integer
        Dim dyCount As Integer
        ' Grid width, height and the number of angle slices come from the same source the drawing
        ' uses. dIndexCount is read only by the hold-mode _Peak and _Total loops, which walk every
        ' slice.
        Select Case dataObject.Settings.Band.MeasMode
            Case 0
                dIndexCount = dat.CountD
                dxCount = dat.CountX
                dyCount = dat.CountY
            Case Else
                dIndexCount = mdat.CountD
                dxCount = mdat.CountX
                dyCount = mdat.CountY

        End Select
        ' 〜1点のピクセル数を得る。
        Dim pi As Integer = 1
        ' A pointPixel of zero or less falls back to one pixel per cell.
        If 0 < pointPixel Then pi = pointPixel

        ' 〜ビットマップの作成と準備
        Dim bmp As Bitmap = New Bitmap(dxCount * pi, dyCount * pi)
        ' The bitmap is dxCount*pi by dyCount*pi, so a 20 by 10 grid at pointPixel 12 gives 240 by
        ' 120 pixels. A zero count gives a zero-sized Bitmap, which the constructor rejects.
        Dim g As Graphics = Graphics.FromImage(bmp)
        ' 〜色設定
        Dim value As Double
        Dim tBrush As Brush
        Select Case dataObject.Settings.Band.MeasMode
            Case 0 ' ピークモード
                Select Case angleIndex
                    Case Is >= 0 ' レポートを選択している場合
                        For i As Integer = 0 To dxCount - 1
                            For d As Integer = 0 To dyCount - 1
                                ' i runs along x and d along y, so cell (i, d) fills the square
                                ' whose top-left pixel is (i*pi, d*pi).
                                value = dat.PeakValue(angleIndex, i, d)
                                ' The brush is made before the sentinel test and disposed after it
                                ' on every path, so each cell costs one brush whether or not it is
                                ' painted.
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(value))

                                If value = BLANK_VALUE OrElse value = ERROR_VALUE Then
                                    ' 何もしない
                                Else
                                    g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                End If
                                tBrush.Dispose()

                            Next
                        Next

                    ' In peak mode the combined values come ready-made from MaxPeak and TotalPeak,
                    ' and these two branches test only for ERROR_VALUE.
                    Case Degree.DegreeType._Peak
                        For i As Integer = 0 To dxCount - 1
                            For d As Integer = 0 To dyCount - 1
                                value = dat.MaxPeak(i, d)
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(value))
                                If value = ERROR_VALUE Then
                                    ' 何もしない
                                Else
                                    g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)

                                    ' 磁束密度矢印表示（追加）
                                    If magneticFlux = True Then
                                        ' The arrow angle is looked up in Settings.Direction by
                                        ' the angle index where the cell peaked. DrawArrow
                                        ' receives pointPixel rather than pi, and it returns
                                        ' without drawing unless pointPixel exceeds 9.
                                        DrawArrow(g, dataObject.Settings.Direction(dat.MaxPeakDegreeIndex(i, d)), i, d, pointPixel)
                                    End If
                                End If
                                tBrush.Dispose()
                            Next
                        Next

                    Case Degree.DegreeType._Total
                        For i As Integer = 0 To dxCount - 1
                            For d As Integer = 0 To dyCount - 1
                                value = dat.TotalPeak(i, d)
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(value))
                                If value = ERROR_VALUE Then
                                    ' 何もしない
                                Else
                                    g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                End If
                                tBrush.Dispose()
                            Next
                        Next

                End Select
            Case Else ' ホールドモード
                Select Case angleIndex
                    Case Is >= 0 ' レポートを選択している場合
                        For i As Integer = 0 To dxCount - 1
                            For d As Integer = 0 To dyCount - 1
                                value = mdat.MaxLevel(angleIndex, i, d)
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(value))

                                If value = BLANK_VALUE OrElse value = ERROR_VALUE Then
                                    ' 何もしない
                                Else
                                    g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                End If
                                tBrush.Dispose()

                            Next
                        Next

                    Case Degree.DegreeType._Peak
                        For i As Integer = 0 To dxCount - 1
                            For d As Integer = 0 To dyCount - 1
                                ' Starting from ERROR_VALUE lets Math.Max take the first real
                                ' level. For levels 40, 47 and 43 the cell gets 47. A sentinel at
                                ' any angle marks the whole cell as an error and stops the scan,
                                ' so one missing angle hides the cell. With no angle slices the
                                ' value stays ERROR_VALUE and nothing is painted.
                                value = ERROR_VALUE

                                For index As Integer = 0 To dIndexCount - 1
                                    Dim cellLevel As Double = mdat.MaxLevel(index, i, d)
                                    If cellLevel = ERROR_VALUE OrElse cellLevel = BLANK_VALUE Then
                                        value = ERROR_VALUE
                                        Exit For
                                    End If

                                    value = Math.Max(value, cellLevel)

                                Next
                                If value = BLANK_VALUE OrElse value = ERROR_VALUE Then
                                    ' 何もしない
                                Else

                                    tBrush = New SolidBrush(ctrlGrdBar.GetColor(value))
                                    g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                    tBrush.Dispose()
                                End If

                            Next
                        Next

                    Case Degree.DegreeType._Total
                        For i As Integer = 0 To dxCount - 1
                            For d As Integer = 0 To dyCount - 1
                                ' Levels are summed as power, not as decibels. Each level L
                                ' becomes 10^(L/10), the sum returns to decibels with 10*log10,
                                ' and so two angles at 50 give 10*log10(200000), about 53.01.
                                value = 0.0

                                For index As Integer = 0 To dIndexCount - 1
                                    Dim cellLevel As Double = mdat.MaxLevel(index, i, d)

                                    ' Writes every level of every angle of every cell to the
                                    ' console, so output grows with cells times angles.
                                    Console.WriteLine("tp =" & cellLevel.ToString())

                                    If cellLevel = BLANK_VALUE OrElse cellLevel = ERROR_VALUE Then
                                        value = ERROR_VALUE
                                        Exit For
                                    End If
                                    value += Math.Pow(10, cellLevel / 10)

                                Next
                                If value = BLANK_VALUE OrElse value = ERROR_VALUE Then
                                    ' 何もしない
                                Else

                                    ' Any cell reaching this point had at least one power term
                                    ' added, so the sum is positive and the logarithm is finite.
                                    value = 10 * Math.Log10(value)
                                    Console.WriteLine("vl =" & value.ToString())

                                    tBrush = New SolidBrush(ctrlGrdBar.GetColor(value))

                                    g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                    tBrush.Dispose()
                                End If

                            Next
                        Next

                End Select

        End Select


        ' 〜間隔線を引く.
        If isDrawGRID AndAlso pi >= 9 Then
            ' Grid lines are drawn only when requested and when each cell is at least 9 pixels
            ' wide; w and h span the whole bitmap.
            Dim w As Integer = dxCount * pi
            Dim h As Integer = dyCount * pi

            ' The border is drawn first with a 2-pixel solid pen set to Inset so it stays within
            ' the bitmap edge. The same pen is then narrowed, dashed and centred for the inner
            ' lines.
            Dim gridPen As Pen = New Pen(Color.DarkGray, 2) With {
                .DashStyle = System.Drawing.Drawing2D.DashStyle.Solid,
                .Alignment = System.Drawing.Drawing2D.PenAlignment.Inset
            }
            g.DrawRectangle(gridPen, New Rectangle(0, 0, w, h))

            gridPen.Width = 1
            gridPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            gridPen.Alignment = System.Drawing.Drawing2D.PenAlignment.Center
            Dim i2 As Integer
            ' Inner lines sit at each multiple of pi from pi to w-pi, leaving the edges to the
            ' border. With w 240 and pi 12 that gives 19 vertical lines at 12 through 228.
            For i As Double = pi To w - pi Step pi
                i2 = CInt(i)
                g.DrawLine(gridPen, i2, 0, i2, h)
            Next
            For i As Double = pi To h - pi Step pi
                i2 = CInt(i)
                g.DrawLine(gridPen, 0, i2, w, i2)
            Next

            gridPen.Dispose()
            gridPen = Nothing
        End If


        ' 〜イメージを返す。
        g.Dispose()
        ' The Graphics is released here; the caller receives the Bitmap and is responsible for
        ' disposing it.
        Return bmp


    End Function
    Public Overloads Shared Function CreateChart(ByVal angleIndex As Integer, ByVal pointPixel As Integer, _
                                    ByVal ctrlGrdBar As CtlGradientBar, ByVal dataObject1 As ClassData, _
                                     ByVal dataObject2 As ClassData, ByVal isDrawGRID As Boolean) As Image

        ' Mode and grid size are taken from dataObject1 alone. dataObject2 must therefore have the
        ' same mode and at least the same grid and angle counts, since it is indexed with
        ' dataObject1's counts.
        Dim isPeakMode As Boolean = dataObject1.Settings.Band.MeasMode = 0
        ' The grid comes from the traces in peak mode and from the measurement data in hold mode.
        Dim dIndexCount As Integer = If(isPeakMode, dataObject1.TraceData.CountD, dataObject1.MeasData.CountD)
        Dim dxCount As Integer = If(isPeakMode, dataObject1.TraceData.CountX, dataObject1.MeasData.CountX)
        Dim dyCount As Integer = If(isPeakMode, dataObject1.TraceData.CountY, dataObject1.MeasData.CountY)

        ' 〜1点のピクセル数を得る。
        Dim pi As Integer = 1
        If 0 < pointPixel Then pi = pointPixel

        ' 〜ビットマップの作成と準備
        Dim bmp As Bitmap = New Bitmap(dxCount * pi, dyCount * pi)
        Dim g As Graphics = Graphics.FromImage(bmp)

        Dim tBrush As Brush
        ' 〜色設定
        If isPeakMode Then
            Dim tra1 As ClassTraceDataList = dataObject1.TraceData
            Dim tra2 As ClassTraceDataList = dataObject2.TraceData
            Dim val1, val2, val3 As Double

            Select Case angleIndex
                Case Is >= 0 ' レポートを選択している場合

                    ' Two passes are made: the first finds the smallest and largest difference to
                    ' set the gradient bar's range, and the second paints. Because min and max
                    ' start at 0, the range always includes 0, so differences from 2 to 5 give a
                    ' range of 0 to 5.
                    Dim max As Double = 0.0
                    Dim min As Double = 0.0

                    For i As Integer = 0 To dxCount - 1
                        For d As Integer = 0 To dyCount - 1
                            val1 = tra1.PeakValue(angleIndex, i, d)
                            val2 = tra2.PeakValue(angleIndex, i, d)

                            If CheckBlank(val1, val2) Then
                                ' A positive difference means the second data set reads higher, so
                                ' 45 and 48 give +3.
                                val3 = val2 - val1
                                If val3 > max Then
                                    max = val3
                                End If
                                If val3 < min Then
                                    min = val3
                                End If
                            End If
                        Next
                    Next
                    ' The new range stays on ctrlGrdBar after return; only this single-angle
                    ' branch rescales it, and the other branches colour with whatever range the
                    ' bar already holds.
                    ctrlGrdBar.StartValue = min
                    ctrlGrdBar.StopValue = max
                    For i As Integer = 0 To dxCount - 1
                        For d As Integer = 0 To dyCount - 1
                            val1 = tra1.PeakValue(angleIndex, i, d)
                            val2 = tra2.PeakValue(angleIndex, i, d)

                            If CheckBlank(val1, val2) Then
                                val3 = val2 - val1
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(val3))
                                g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                tBrush.Dispose()
                            End If
                        Next
                    Next

                ' Each data set's ready-made combined value is taken, and their difference is
                ' drawn; the two maxima may come from different angles.
                Case Degree.DegreeType._Peak
                    For i As Integer = 0 To dxCount - 1
                        For d As Integer = 0 To dyCount - 1
                            val1 = tra1.MaxPeak(i, d)
                            val2 = tra2.MaxPeak(i, d)

                            If CheckBlank(val1, val2) Then
                                val3 = val2 - val1
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(val3))
                                g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                tBrush.Dispose()
                            End If

                        Next
                    Next

                Case Degree.DegreeType._Total
                    For i As Integer = 0 To dxCount - 1
                        For d As Integer = 0 To dyCount - 1
                            val1 = tra1.TotalPeak(i, d)
                            val2 = tra2.TotalPeak(i, d)

                            If CheckBlank(val1, val2) Then
                                val3 = val2 - val1
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(val3))
                                g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                tBrush.Dispose()
                            End If

                        Next
                    Next

            End Select
        Else
            Dim mra As ClassMeasDataList = dataObject1.MeasData
            Dim mrb As ClassMeasDataList = dataObject2.MeasData
            Dim val1, val2, val3 As Double

            Select Case angleIndex
                Case Is >= 0 ' レポートを選択している場合
                    For i As Integer = 0 To dxCount - 1
                        For d As Integer = 0 To dyCount - 1
                            val1 = mra.MaxLevel(angleIndex, i, d)
                            val2 = mrb.MaxLevel(angleIndex, i, d)

                            If CheckBlank(val1, val2) Then
                                val3 = val2 - val1
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(val3))
                                g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                tBrush.Dispose()

                            End If
                        Next
                    Next

                Case Degree.DegreeType._Peak
                    For i As Integer = 0 To dxCount - 1
                        For d As Integer = 0 To dyCount - 1
                            ' The maximum of each set is found on its own and only then
                            ' subtracted. A sentinel in either set at any angle voids the cell for
                            ' both, and with no angle slices both stay ERROR_VALUE, so CheckBlank
                            ' keeps the cell unpainted.
                            val1 = ERROR_VALUE
                            val2 = ERROR_VALUE

                            For index As Integer = 0 To dIndexCount - 1
                                Dim tmpa As Double = mra.MaxLevel(index, i, d)
                                Dim tmpb As Double = mrb.MaxLevel(index, i, d)

                                If Not CheckBlank(tmpa, tmpb) Then
                                    val1 = ERROR_VALUE
                                    val2 = ERROR_VALUE
                                    Exit For
                                End If

                                val1 = Math.Max(val1, tmpa)
                                val2 = Math.Max(val2, tmpb)

                            Next
                            If CheckBlank(val1, val2) Then
                                val3 = val2 - val1
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(val3))
                                g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                tBrush.Dispose()
                            End If


                        Next
                    Next

                Case Degree.DegreeType._Total
                    For i As Integer = 0 To dxCount - 1
                        For d As Integer = 0 To dyCount - 1
                            ' Each set is power-summed separately and the decibel totals are
                            ' subtracted. For set one at 50 and 50 and set two at 50 and 53, this
                            ' gives about 53.01 and 54.76, a difference near 1.75.
                            val1 = 0.0
                            val2 = 0.0

                            For index As Integer = 0 To dIndexCount - 1
                                Dim tmpa As Double = mra.MaxLevel(index, i, d)
                                Dim tmpb As Double = mrb.MaxLevel(index, i, d)

                                If Not CheckBlank(tmpa, tmpb) Then
                                    val1 = ERROR_VALUE
                                    val2 = ERROR_VALUE
                                    Exit For
                                End If

                                val1 += Math.Pow(10, tmpa / 10)
                                val2 += Math.Pow(10, tmpb / 10)

                            Next

                            ' After a sentinel break both sums hold ERROR_VALUE, which this test
                            ' catches. Otherwise both sums are positive and the logarithms are
                            ' finite.
                            If CheckBlank(val1, val2) Then
                                val1 = 10 * Math.Log10(val1)
                                val2 = 10 * Math.Log10(val2)
                                val3 = val2 - val1
                                tBrush = New SolidBrush(ctrlGrdBar.GetColor(val3))
                                g.FillRectangle(tBrush, i * pi, d * pi, pi, pi)
                                tBrush.Dispose()
                            End If

                        Next
                    Next


            End Select
        End If

        ' 〜間隔線を引く.
        If isDrawGRID AndAlso pi >= 9 Then
            Dim w As Integer = dxCount * pi
            Dim h As Integer = dyCount * pi

            ' Unlike the single-set chart, the border here is one pixel wide, and the dashed inner
            ' lines keep that width.
            Dim gridPen As Pen = New Pen(Color.DarkGray, 1) With {
                .DashStyle = System.Drawing.Drawing2D.DashStyle.Solid,
                .Alignment = System.Drawing.Drawing2D.PenAlignment.Inset
            }
            g.DrawRectangle(gridPen, New Rectangle(0, 0, w, h))

            gridPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            gridPen.Alignment = System.Drawing.Drawing2D.PenAlignment.Center
            Dim i2 As Integer
            For i As Double = pi To w - pi Step pi
                i2 = CInt(i)
                g.DrawLine(gridPen, i2, 0, i2, h)
            Next
            For i As Double = pi To h - pi Step pi
                i2 = CInt(i)
                g.DrawLine(gridPen, 0, i2, w, i2)
            Next
            gridPen.Dispose()
            gridPen = Nothing
        End If

        ' 〜イメージを返す。
        g.Dispose()
        Return bmp


    End Function
    ''' <summary>
    ''' Returns True when the value is usable, that is, when it equals neither sentinel.
    ''' </summary>
    Private Shared Function CheckBlank(ByVal value As Double) As Boolean
        If value = BLANK_VALUE OrElse value = ERROR_VALUE Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns True only when both values are usable; a sentinel in either makes it False.
    ''' </summary>
    Private Shared Function CheckBlank(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        If v1 = BLANK_VALUE OrElse v1 = ERROR_VALUE OrElse v2 = BLANK_VALUE OrElse v2 = ERROR_VALUE Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Draws a line through the cell centre at d degrees, running r to either side, so its length
    ''' equals pointPixel. With d 0, pointPixel 20 and cell (1, 2), the line runs from (40, 50) to
    ''' (20, 50). Because y grows downward, a positive angle turns clockwise on screen. Arrows need
    ''' cells larger than 9 pixels, whereas the grid appears from 9.
    ''' </summary>
    Private Shared Sub DrawArrow(ByVal g As Graphics, ByVal d As Integer, ByVal x As Integer, ByVal y As Integer, ByVal pointPixel As Integer)
        If pointPixel <= 9 Then Exit Sub

        ' Converts degrees to radians; the opposite end uses d plus 180, so the line is symmetric
        ' about the centre.
        Dim rad1 As Double = d / (180 / Math.PI)
        Dim rad2 As Double = (d + 180) / (180 / Math.PI)
        Dim r As Double = pointPixel * 0.5

        Dim p1 As PointF = New PointF(r * Math.Cos(rad1), r * Math.Sin(rad1))
        Dim p2 As PointF = New PointF(r * Math.Cos(rad2), r * Math.Sin(rad2))

        Dim dx As Single = (x + 0.5) * pointPixel
        Dim dy As Single = (y + 0.5) * pointPixel

        p1.X = p1.X + dx
        p1.Y = p1.Y + dy
        p2.X = p2.X + dx
        p2.Y = p2.Y + dy

        g.DrawLine(New Pen(Color.DarkGray, 1), p1, p2)

    End Sub

End Class
