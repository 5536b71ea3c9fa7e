' Builds a 3D ChartDirector surface image of noise levels over a CountX by CountY grid.
' calcDrawData must run first. It scans the grid twice: once to find the lowest valid level, then
' again to fill the shared dataX, dataY and dataZ lists with one point per cell, using that lowest
' level wherever a cell is blank or in error. createChart sizes the plot from the picture box and
' draws those lists. _createChart builds its own grid arrays from the same data and sizes the plot
' another way. MeasMode 0 reads TraceData and any other value reads MeasData; thetaIndex of 0 or
' more picks one angle index, and otherwise it is matched against Degree.DegreeType._Peak and
' _Total.
Imports ChartDirector

Public Class ClassDrawNoiseSurface
    ''' <summary>
    ''' Sentinel levels in the source data. CheckBlank rejects both, so neither enters the minimum
    ''' scan nor is plotted as a level.
    ''' </summary>
    Private Const BlankValue As Double = -998.0
    Private Const ErrorValue As Double = -999.0

    ''' <summary>
    ''' These three lists are filled by calcDrawData and read by createChart. They always have equal
    ''' length, one scattered (x, y, z) point per grid cell, in row order.
    ''' </summary>
    Private ReadOnly dataZ As Generic.List(Of Double)
    Private ReadOnly dataX As Generic.List(Of Double)
    Private ReadOnly dataY As Generic.List(Of Double)

    Public Sub New()
        dataZ = New Generic.List(Of Double)
        dataX = New Generic.List(Of Double)
        dataY = New Generic.List(Of Double)
        ChartDirector.Chart.setLicenseCode("YOUR-CHARTDIRECTOR-LICENSE-CODE")
    End Sub

    Public Function getName() As String
        Return "Surface Chart (2)"
    End Function

    'チャート数を返す
    Public Function getNoOfCharts() As Integer
        Return 1
    End Function

    '描画するチャートの元データを計算する関数
    Public Sub calcDrawData(drawinData As ClassData, thetaIndex As Integer)
        Dim MeasMode As Integer = drawinData.Settings.Band.MeasMode
        Dim j As Integer = thetaIndex
        Dim countX As Integer = drawinData.TraceData.CountX
        Dim countY As Integer = drawinData.TraceData.CountY
        Dim total As Double = 0.0

        Dim minValue As Double

        '=== 描画データ(Z軸)走査（最小値の算出）====================================
        dataZ.Clear()

        ' First pass: only valid levels are collected, each with the UnitOfNois offset added, so
        ' the minimum below is the lowest level that will actually be plotted.
        If MeasMode = 0 Then
            '--- PEAK Mode ------------------------------------------------------
            '----- Theta Select -------------------------------------------------
            Select Case thetaIndex
                Case Is >= 0
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = drawinData.TraceData.PeakValue(thetaIndex, x, y)
                            ' CInt turns UnitOfNois into a whole number before it is added, and
                            ' the same offset is used in every branch of both passes.
                            If (CheckBlank(total)) Then dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                        Next
                    Next

                Case Degree.DegreeType._Peak
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = drawinData.TraceData.MaxPeak(x, y)
                            If (CheckBlank(total)) Then dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                        Next
                    Next

                Case Degree.DegreeType._Total
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = drawinData.TraceData.TotalPeak(x, y)
                            If (CheckBlank(total)) Then dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                        Next
                    Next

            End Select
        Else
            '--- AVG Mode -----------------------------------------------------------
            '----- Theta Select -------------------------------------------------
            Select Case thetaIndex
                Case Is >= 0
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = drawinData.MeasData.MaxLevel(thetaIndex, x, y)
                            If (CheckBlank(total)) Then dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                        Next
                    Next

                Case Degree.DegreeType._Peak
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = ErrorValue
                            ' Peak over all angles: one blank or error angle makes the whole cell
                            ' ErrorValue, so it is dropped. Otherwise the largest level wins,
                            ' starting from ErrorValue.
                            For i As Integer = 0 To drawinData.MeasData.CountD - 1
                                Dim val As Double = drawinData.MeasData.MaxLevel(i, x, y)
                                If (Not CheckBlank(val)) Then
                                    total = ErrorValue
                                    Exit For
                                Else
                                    total = Math.Max(total, val)
                                End If
                            Next
                            If (CheckBlank(total)) Then dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                        Next
                    Next

                Case Degree.DegreeType._Total
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            ' Power sum of decibel levels: each angle becomes 10^(v/10), the
                            ' powers are summed, and 10*Log10 converts back. For example, two
                            ' angles at 10 give 10 + 10 = 20, and 10*Log10(20) ≈ 13.01. Any blank
                            ' or error angle drops the cell.
                            total = 0.0
                            For i As Integer = 0 To drawinData.MeasData.CountD - 1
                                Dim val As Double = drawinData.MeasData.MaxLevel(i, x, y)
                                If (Not CheckBlank(val)) Then
                                    total = ErrorValue
                                    Exit For
                                Else
                                    total += Math.Pow(10, val / 10)
                                End If
                            Next
                            If (CheckBlank(total)) Then dataZ.Add(10 * Math.Log10(total) + CInt(ClassAppData.UnitOfNois))
                        Next
                    Next
            End Select
        End If

        ' At least one valid cell is needed here, because Enumerable.Min on an empty list throws
        ' InvalidOperationException.
        minValue = dataZ.Min

        '-- 描画データの設定 --------------------------------------------------------
        dataX.Clear()
        dataY.Clear()
        ' dataZ is cleared again because the first pass used it only to find minValue.
        dataZ.Clear()


        ' Second pass: one point per cell, flipping y so source row 0 is drawn on top. For
        ' example, with countY = 5, row 0 gets y = 4 and row 4 gets y = 0.
        If MeasMode = 0 Then
            Select Case thetaIndex
                Case Is >= 0
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = drawinData.TraceData.PeakValue(thetaIndex, x, y)
                            dataX.Add(x)
                            dataY.Add((countY - 1) - y)
                            ' A blank or error cell takes minValue, so the surface has no holes
                            ' and sits at the bottom of the valid range instead of dropping to the
                            ' sentinel value.
                            If (Not CheckBlank(total)) Then
                                dataZ.Add(minValue)
                            Else
                                dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                            End If
                        Next
                    Next

                Case Degree.DegreeType._Peak
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = drawinData.TraceData.MaxPeak(x, y)
                            dataX.Add(x)
                            dataY.Add((countY - 1) - y)
                            If (Not CheckBlank(total)) Then
                                dataZ.Add(minValue)
                            Else
                                dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                            End If
                        Next
                    Next

                Case Degree.DegreeType._Total
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = drawinData.TraceData.TotalPeak(x, y)
                            dataX.Add(x)
                            dataY.Add((countY - 1) - y)
                            If (Not CheckBlank(total)) Then
                                dataZ.Add(minValue)
                            Else
                                dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                            End If
                        Next
                    Next
            End Select
        Else
            Select Case thetaIndex
                Case Is >= 0
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = drawinData.MeasData.MaxLevel(thetaIndex, x, y)
                            dataX.Add(x)
                            dataY.Add((countY - 1) - y)
                            If (Not CheckBlank(total)) Then
                                dataZ.Add(minValue)
                            Else
                                dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                            End If
                        Next
                    Next

                Case Degree.DegreeType._Peak
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            ' Same rule as the first pass: any blank or error angle turns the
                            ' whole cell into ErrorValue, which is then drawn at minValue.
                            total = ErrorValue
                            For i As Integer = 0 To drawinData.MeasData.CountD - 1
                                Dim val As Double = drawinData.MeasData.MaxLevel(i, x, y)
                                If (Not CheckBlank(val)) Then
                                    total = ErrorValue
                                    Exit For
                                Else
                                    total = Math.Max(total, val)
                                End If
                            Next
                            dataX.Add(x)
                            dataY.Add((countY - 1) - y)
                            If (Not CheckBlank(total)) Then
                                dataZ.Add(minValue)
                            Else
                                dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                            End If
                        Next
                    Next

                Case Degree.DegreeType._Total
                    For y = 0 To countY - 1
                        For x = 0 To countX - 1
                            total = 0.0
                            For i As Integer = 0 To drawinData.MeasData.CountD - 1
                                Dim val As Double = drawinData.MeasData.MaxLevel(i, x, y)
                                If (Not CheckBlank(val)) Then
                                    total = ErrorValue
                                    Exit For
                                Else
                                    total += Math.Pow(10, val / 10)
                                End If
                            Next
                            dataX.Add(x)
                            dataY.Add((countY - 1) - y)
                            If (Not CheckBlank(total)) Then
                                dataZ.Add(minValue)
                            Else
                                ' Converts the summed power back to a level before the offset is
                                ' added, matching the first pass exactly so minValue stays
                                ' consistent.
                                total = 10 * (Math.Log10(total))
                                dataZ.Add(total + CInt(ClassAppData.UnitOfNois))
                            End If
                        Next
                    Next
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Draws the lists from the last calcDrawData call. thetaIndex is not read here, and the grid
    ''' size always comes from TraceData, whatever the mode.
    ''' </summary>
    Public Function createChart(lowerLimit As Double, upperLimit As Double, drawinData As ClassData, thetaIndex As Integer,
                                viewAngleX As Integer, viewAngleY As Integer, pctBoxSize As Size, Optional Gradient As Boolean = False) As System.Drawing.Image
        Dim xSize As Integer = drawinData.TraceData.CountX
        Dim ySize As Integer = drawinData.TraceData.CountY

        Dim legendMargin As Integer = 120
        Dim imageLegendWidth As Integer = 1 * Math.Min(pctBoxSize.Width - legendMargin, pctBoxSize.Height)

        '円柱の高さ plotHeight と 全体の高さ pctBoxSize.Height の比率を定数ratio
        Dim ratio As Double = Math.Sqrt(3.0 / 4.0 * Math.Pow(imageLegendWidth, 2))
        Dim newWidth As Double = imageLegendWidth * 0.5 '円柱の底辺 plotWidth と 全体の幅 pctBoxSize.Width の比率を定数ratioとして
        ' newHeight and newDepth keep the ratio xSize:ySize while their squares sum to ratio², so
        ' the diagonal of the plot base equals ratio. Example: a 620x500 box gives
        ' imageLegendWidth 500 and ratio ≈ 433.0; with a 10x10 grid, newHeight = newDepth ≈ 306.2
        ' and newWidth = 250.
        Dim newHeight As Double = Math.Sqrt(Math.Pow(ratio, 2) / (Math.Pow((xSize / ySize), 2) + 1)) '全体の高さ pctBoxSize.Height と円柱の高さ plotHeight の関係式に、比率を当てはめることで得られる
        Dim newDepth As Double = (newHeight / ySize) * xSize                 '円柱の高さ plotHeight と円柱の底面(正方形) plotDepth の関係式。

        Dim pltWidth_int As Integer = CInt(newWidth)
        Dim pltHeight_int As Integer = CInt(newHeight)
        Dim pltDepth_int As Integer = CInt(newDepth)

        ' density is pixels per grid step on the tighter axis. In the example, CInt(306 / 10) =
        ' 31.
        Dim density As Integer = CInt(Math.Min(pltHeight_int / ySize, pltDepth_int / xSize))

        '-- Create a XYZ chart -------------------------------------------------
        Dim c As SurfaceChart = New SurfaceChart(pctBoxSize.Width, pctBoxSize.Height)

        '-- Set the plot region at the centre of the image
        c.setPlotRegion(pctBoxSize.Width * 0.5, pctBoxSize.Height * 0.5, pltDepth_int, pltHeight_int, pltWidth_int)

        ' After the centre point, setPlotRegion takes x width, y depth and z height, so
        ' pltDepth_int spans x, pltHeight_int spans y and pltWidth_int is the vertical extent.
        ' Tick density keeps ticks at least one grid step apart.
        With c.xAxis
            .setTickDensity(density)
        End With
        With c.yAxis
            .setTickDensity(density)
        End With

        '-- Set the view angles to specified values
        c.setViewAngle(viewAngleX, viewAngleY)
        '-- Add a data set for the surface to the chart

        c.setData(dataX.ToArray, dataY.ToArray, dataZ.ToArray)

        '-- Set the surface to be drawn with a smooth transition
        c.setInterpolation(100, 100)
        ' In ChartDirector colours the top byte is transparency, so the axis grid is mostly
        ' transparent black and the contour lines are half-transparent white.
        c.setSurfaceAxisGrid(&HDD000000)
        c.setContourColor(&H80FFFFFF)

        ' The colour legend starts at (10, 10) and runs the image height less 20 pixels.
        c.setColorAxis(10, 10, 7, pctBoxSize.Height - 20, 6)
        ' The colour scale is pinned to lowerLimit..upperLimit, with no rounding outward, so a
        ' given level keeps the same colour whatever range the data covers.
        c.colorAxis.addZone(lowerLimit, upperLimit, 0)
        c.colorAxis.setLinearScale(lowerLimit, upperLimit)
        c.colorAxis.setRounding(False, False)
        '-- Output the chart

        c.setWallVisibility(False, True, True)
        ' With Gradient, the colour axis becomes a continuous gradient, and &HFF000000 makes the
        ' contour lines fully transparent.
        If (Gradient) Then
            c.colorAxis.setColorGradient()
            c.setContourColor(&HFF000000)
        End If

        createChart = c.makeImage()

    End Function

    ''' <summary>
    ''' Ignores calcDrawData: local arrays named dataX, dataY and dataZ shadow the fields, and every
    ''' cell is written straight into grid form.
    ''' </summary>
    Public Function _createChart(lowerLimit As Double, upperLimit As Double, drawinData As ClassData, thetaIndex As Integer,
                                 viewAngleX As Integer, viewAngleY As Integer, pctBoxSize As Size, Optional Gradient As Boolean = False) As System.Drawing.Image
        Dim MeasMode As Integer = drawinData.Settings.Band.MeasMode
        Dim j As Integer = thetaIndex
        Dim xSize As Integer = drawinData.TraceData.CountX
        Dim ySize As Integer = drawinData.TraceData.CountY

        'Create 2 arrays for x and y position. We use the array index as the axis value.
        Dim dataX(0 To xSize - 1) As Double
        Dim dataY(0 To ySize - 1) As Double
        ' The axis values are just the indices 0..xSize-1 and 0..ySize-1. setData then reads dataZ
        ' as a full grid with x changing fastest.
        For i As Integer = 0 To UBound(dataX)
            dataX(i) = i
        Next
        For i As Integer = 0 To UBound(dataY)
            dataY(i) = i
        Next

        'Z values of the surface, one per grid point
        Dim dataZ(0 To (xSize * ySize) - 1) As Double
        Dim total As Double

        If MeasMode = 0 Then
            '--- PEAK Mode ------------------------------------------------------
            '----- Theta Select -------------------------------------------------
            Select Case thetaIndex
                Case Is >= 0
                    For y = 0 To ySize - 1
                        For x = 0 To xSize - 1
                            total = drawinData.TraceData.PeakValue(thetaIndex, x, y)
                            If (total = ErrorValue) Then
                                total = lowerLimit
                            End If
                            ' Rows are flipped as in calcDrawData. With xSize = 3 and ySize = 2,
                            ' cell (x 1, y 0) lands at (2 - 1 - 0) * 3 + 1 = 4. In PEAK mode only
                            ' ErrorValue is replaced, by lowerLimit; BlankValue is stored as it
                            ' is.
                            dataZ((ySize - 1 - y) * xSize + x) = total
                        Next
                    Next

                Case Degree.DegreeType._Peak
                    For y = 0 To ySize - 1
                        For x = 0 To xSize - 1
                            total = drawinData.TraceData.MaxPeak(x, y)
                            If (total = ErrorValue) Then
                                total = lowerLimit
                            End If
                            dataZ((ySize - 1 - y) * xSize + x) = total
                        Next
                    Next

                Case Degree.DegreeType._Total
                    For y = 0 To ySize - 1
                        For x = 0 To xSize - 1
                            total = drawinData.TraceData.TotalPeak(x, y)
                            If (total = ErrorValue) Then
                                total = lowerLimit
                            End If
                            dataZ((ySize - 1 - y) * xSize + x) = total
                        Next
                    Next

            End Select
        Else
            '--- AVG Mode -----------------------------------------------------------
            '----- Theta Select -------------------------------------------------
            Select Case thetaIndex
                ' AVG mode stores levels unchanged, with no sentinel replacement in any branch.
                Case Is >= 0
                    For y = 0 To ySize - 1
                        For x = 0 To xSize - 1
                            total = drawinData.MeasData.MaxLevel(thetaIndex, x, y)
                            dataZ((ySize - 1 - y) * xSize + x) = total
                        Next
                    Next

                Case Degree.DegreeType._Peak
                    For y = 0 To ySize - 1
                        For x = 0 To xSize - 1
                            ' Starting at Double.MinValue means a cell stays at that value when
                            ' CountD is 0.
                            total = Double.MinValue
                            For i As Integer = 0 To drawinData.MeasData.CountD - 1
                                total = Math.Max(total, drawinData.MeasData.MaxLevel(i, x, y))
                            Next

                            dataZ((ySize - 1 - y) * xSize + x) = total
                        Next
                    Next
                Case Degree.DegreeType._Total
                    For y = 0 To ySize - 1
                        For x = 0 To xSize - 1

                            total = 0.0
                            For i As Integer = 0 To drawinData.MeasData.CountD - 1
                                total += Math.Pow(10, drawinData.MeasData.MaxLevel(i, x, y) / 10)
                            Next

                            ' Same power sum as calcDrawData. If CountD is 0, the sum stays 0 and
                            ' Log10 gives negative infinity.
                            total = 10 * (Math.Log10(total))
                            dataZ((ySize - 1 - y) * xSize + x) = total
                        Next
                    Next
            End Select
        End If

        Dim imageWidth As Integer = pctBoxSize.Width
        Dim imageHeight As Integer = pctBoxSize.Height

        Dim sqrt2 As Double = Math.Sqrt(2)
        Dim legendMargin As Integer = 120
        Dim imageLegendWidth As Integer = Math.Min(imageWidth, imageHeight)
        ' density is pixels per cell: min(width, height) divided by √2, less the 120-pixel margin,
        ' shared over the longer grid axis. A 500x500 box with a 10x10 grid gives CInt((353.55 -
        ' 120) / 10) = 23, so each plot dimension is 230.
        Dim density As Integer = CInt((imageLegendWidth / sqrt2 - legendMargin) / Math.Max(xSize, ySize))
        Dim maxPlotSize As Integer = CInt(imageLegendWidth / sqrt2)
        Dim pltWidth_int As Integer = xSize * density
        Dim pltHeight_int As Integer = ySize * density
        ' Depth equals height, so x width follows xSize, while y depth and z height both follow
        ' ySize.
        Dim pltDepth_int As Integer = pltHeight_int

        '-- Create a XYZ chart -------------------------------------------------
        Dim c As SurfaceChart = New SurfaceChart(imageWidth, imageHeight)

        '-- Set the plot region at the centre of the image
        c.setPlotRegion(imageWidth * 0.5, imageHeight * 0.5, pltWidth_int, pltDepth_int, pltHeight_int)

        With c.xAxis
            .setTickDensity(density)
        End With
        With c.yAxis
            .setTickDensity(density)
        End With

        '-- Set the view angles to specified values
        c.setViewAngle(viewAngleX, viewAngleY)

        '-- Add a data set for the surface to the chart

        c.setData(dataX, dataY, dataZ)

        '-- Set the surface to be drawn with a smooth transition
        c.setInterpolation(100, 100)
        c.setSurfaceAxisGrid(&HDD000000)
        c.setContourColor(&H80FFFFFF)

        c.setColorAxis(10, 10, 7, pctBoxSize.Height - 20, 6)

        ' Unlike createChart, no zone is added, rounding is not turned off and wall visibility is
        ' not changed.
        c.colorAxis.setLinearScale(lowerLimit, upperLimit)

        '-- Output the chart
        If (Gradient) Then
            c.colorAxis.setColorGradient()
            c.setContourColor(&HFF000000)
        End If

        _createChart = c.makeImage()

    End Function

    ''' <summary>
    ''' Returns True only when value is neither BlankValue nor ErrorValue, so callers keep a value
    ''' when the result is True.
    ''' </summary>
    Private Overloads Function CheckBlank(ByVal value As Double) As Boolean
        If (value = BlankValue) Then
            Return False
        ElseIf (value = ErrorValue) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Two-value form: True only when neither value is a sentinel.
    ''' </summary>
    Private Overloads Function CheckBlank(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        If (v1 = BlankValue) Then
            Return False
        ElseIf (v1 = ErrorValue) Then
            Return False
        ElseIf (v2 = BlankValue) Then
            Return False
        ElseIf (v2 = ErrorValue) Then
            Return False
        End If

        Return True
    End Function


End Class
