' Renders noise levels on an X-by-Y grid as a contour image, either for one data set or as the
' difference of two sets. Each CreateChart overload reads the trace list in measurement mode 0 and
' the measurement list in any other mode. It reduces each cell to one level: one angle slice, or
' the peak or total over all D slices. Unusable cells become Nothing, and the values go into a
' two-dimensional nullable array. anaume then refills low cells from their neighbours, and the
' array is drawn through Chart2DCreator with a colour scale built from the limits and the shared
' GrdBar.
Imports ChartDirector
Imports EmcControlLib
Imports SaDisplay
Public Class ClassDrawNoiseContur

    ''' <summary>
    ''' Marker for a cell with no reading; CheckBlank treats it the same as ErrorValue.
    ''' </summary>
    Private Const BlankValue As Double = -998
    ''' <summary>
    ''' Marker for an unusable value: the peak and total reductions set it when any D slice of a
    ''' cell is blank, and anaumeAve returns it when no neighbour qualifies.
    ''' </summary>
    Private Const ErrorValue As Double = -999

    ''' <summary>
    ''' Instance scale exposed through ChartScale; the shared CreateChart overloads each build a
    ''' local scale of the same name, so their settings do not reach this field.
    ''' </summary>
    Private ColorScale As Chart.IChartScale = New Chart.ColorBar
    Public ReadOnly Property ChartScale() As Chart.IChartScale
        Get
            Return ColorScale
        End Get
    End Property

    Public Shared Property GrdBar() As CtlGradientBar

    ''' <summary>
    ''' Runs once before the class is first used, registering the ChartDirector licence code before
    ''' any chart is created.
    ''' </summary>
    Shared Sub New()
        ChartDirector.Chart.setLicenseCode("YOUR-CHARTDIRECTOR-LICENSE-CODE")
    End Sub

    ''' <summary>
    ''' Returns Nothing when the data object, its settings, its band or the data list for the band's
    ''' mode is missing. Otherwise the image is (nXCount - 1) * pointPixel by (nYCount - 1) *
    ''' pointPixel; 11 columns at 20 pixels give 200 pixels. angleIndex must be zero or more, or
    ''' match one of the two degree cases, so that every cell adds its z entry.
    ''' </summary>
    Public Shared Function CreateChart(ByVal lowerLimit As Double, ByVal upperLimit As Double,
                                       ByVal angleIndex As Integer, ByVal pointPixel As Integer,
                                      ByVal dataObject As ClassData, ByRef isDrawGRID As Boolean, Gradient As Boolean) As Image
        Dim ImgChart As Image

        If dataObject Is Nothing OrElse dataObject.Settings Is Nothing OrElse dataObject.Settings.Band Is Nothing Then
            Return Nothing
        End If

        ' Only the list belonging to the mode has to be present; the other may be Nothing.
        Dim iMode As Integer = dataObject.Settings.Band.MeasMode
        Dim measDat As ClassMeasDataList = dataObject.MeasData
        Dim traceDat As ClassTraceDataList = dataObject.TraceData

        Dim nDCount As Integer
        Dim nXCount As Integer
        Dim nYCount As Integer
        If iMode = 0 Then
            If traceDat Is Nothing Then
                Return Nothing
            End If

            nDCount = traceDat.CountD
            nXCount = traceDat.CountX
            nYCount = traceDat.CountY
        Else
            If measDat Is Nothing Then
                Return Nothing
            End If

            nDCount = measDat.CountD
            nXCount = measDat.CountX
            nYCount = measDat.CountY
        End If

        ' zData gets one entry per cell in row order, j outer and i inner, and the copy into zD
        ' relies on that order; plist collects the grid positions of blank cells.
        Dim xData As New List(Of Double)
        Dim yData As New List(Of Double)
        Dim zData As New List(Of Double?)
        Dim dData As Double = 0.0
        Dim Xi As New List(Of Integer)
        Dim Yj As New List(Of Integer)
        Dim plist As New List(Of Point)

        If iMode = 0 Then
            ' A non-negative angleIndex selects one D slice; the Peak and Total cases use the
            ' trace list's own per-cell MaxPeak and TotalPeak.
            Select Case angleIndex
                Case Is >= 0
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData = traceDat.PeakValue(angleIndex, i, j)
                            ' CheckBlank returns False for the two marker values, so this branch
                            ' handles unusable cells: z becomes Nothing and the position is
                            ' recorded in plist.
                            If Not CheckBlank(dData) Then
                                xData.Add(i - 1)
                                ' Rows are counted from the bottom here: with 5 rows, j = 0
                                ' becomes 4.
                                yData.Add(nYCount - 1 - j)
                                zData.Add(Nothing)
                                plist.Add(New Point(i, j))
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData)
                            End If
                        Next
                    Next
                Case Degree.DegreeType._Peak 'Max
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData = traceDat.MaxPeak(i, j)
                            If Not CheckBlank(dData) Then
                                xData.Add(i - 1)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(Nothing)
                                plist.Add(New Point(i, j))
                            Else
                                xData.Add(i - 1)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData)
                            End If
                        Next
                    Next
                Case Degree.DegreeType._Total 'Total
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData = traceDat.TotalPeak(i, j)
                            If Not CheckBlank(dData) Then
                                xData.Add(i - 1)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(Nothing)
                                plist.Add(New Point(i, j))
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData)
                            End If
                        Next
                    Next
            End Select
        Else
            Select Case angleIndex
                Case Is >= 0
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData = measDat.MaxLevel(angleIndex, i, j)
                            If Not CheckBlank(dData) Then
                                xData.Add(i - 1)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(Nothing)
                                plist.Add(New Point(i, j))
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData)
                            End If
                        Next
                    Next
                ' Starting at ErrorValue keeps a cell blank when there are no D slices, and any
                ' blank slice blanks the whole cell through Exit For. Slices of 30, 42 and 37 give
                ' 42.
                Case Degree.DegreeType._Peak 'Max
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData = ErrorValue
                            For d As Integer = 0 To nDCount - 1
                                Dim value As Double = measDat.MaxLevel(d, i, j)
                                If Not CheckBlank(value) Then
                                    dData = ErrorValue
                                    Exit For
                                End If
                                dData = Math.Max(dData, value)
                            Next
                            If Not CheckBlank(dData) Then
                                xData.Add(i - 1)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(Nothing)
                                plist.Add(New Point(i, j))
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData)
                            End If
                        Next
                    Next
                ' Slices are summed as power, 10^(L/10), and converted back to dB after the loop;
                ' 10 and 10 give 20, which becomes 13.01. Any blank slice sets ErrorValue and
                ' stops the sum, and with no slices the sum stays 0, so Log10 yields negative
                ' infinity.
                Case Degree.DegreeType._Total 'Total
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData = 0
                            For d As Integer = 0 To nDCount - 1
                                Dim value As Double = measDat.MaxLevel(d, i, j)
                                If Not CheckBlank(value) Then
                                    dData = ErrorValue
                                    Exit For
                                End If
                                dData += System.Math.Pow(10, value / 10)
                            Next
                            ' The test sees the linear sum, which can only equal a marker when the
                            ' loop set ErrorValue, because a sum of powers of ten is never
                            ' negative.
                            If Not CheckBlank(dData) Then
                                xData.Add(i - 1)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(Nothing)
                                plist.Add(New Point(i, j))
                            Else
                                dData = 10 * System.Math.Log10(dData)
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData)
                            End If
                        Next
                    Next

            End Select

        End If

        ' zD is indexed (column, row) in the same order zData was filled; unlike yData, rows are
        ' not flipped here.
        Dim zD(nXCount - 1, nYCount - 1) As Double?

        Dim count As Integer = 0
        For j As Integer = 0 To nYCount - 1
            For i As Integer = 0 To nXCount - 1
                zD(i, j) = zData(count)
                count += 1

            Next
        Next
        ' The grid spans count - 1 intervals, so each axis is one cell shorter than the count
        ' times the pixel size.
        Dim nXHigh As Integer = (nXCount - 1) * pointPixel
        Dim nYHigh As Integer = (nYCount - 1) * pointPixel

        ' A fresh scale per call, so the colour settings apply only to this image.
        Dim ColorScale As Chart.IChartScale = New Chart.ColorBar()
        ColorScale.Maximum = upperLimit
        ColorScale.Minimum = lowerLimit
        ' Low cells are refilled before drawing, using the same lower limit that bounds the colour
        ' scale.
        ClassDrawNoiseContur.anaume(zD, nXCount - 1, lowerLimit)
        ' 250 colours for a smooth gradient, 20 otherwise.
        If Gradient = True Then
            ColorScale.ColorCount = 250
        Else : ColorScale.ColorCount = 20
        End If
        ' GrdBar is Shared, so assigning it changes the colours of every chart drawn afterwards.
        ' When it is Nothing, the scale keeps the colours ColorBar sets.
        If GrdBar IsNot Nothing Then
            ' The five gradient colours are passed from StopColor down to StartColor.
            ColorScale.ColorArray = {GrdBar.StopColor, GrdBar.MidColor3, GrdBar.MidColor2, GrdBar.MidColor1, GrdBar.StartColor}
        End If

        ImgChart = Chart2D.Chart2DCreator.CreateContour(Of Double)(ColorScale, nXHigh, nYHigh, zD, isDrawGRID, nXCount, nYCount)

        ColorScale = Nothing

        ' When any cell was blank, white pixels are made transparent; the cast requires
        ' CreateContour to return a Bitmap.
        If plist.Count > 0 Then
            System.Drawing.Graphics.FromImage(ImgChart).Dispose()
            DirectCast(ImgChart, Bitmap).MakeTransparent(Color.White)

        End If

        ' The grid lines are drawn over the finished image, one per cell boundary given by the
        ' counts.
        If isDrawGRID = True Then
            Chart2D.Chart2DCreator.DrawGrid(ImgChart, Color.Gray, nXCount, nYCount)
        End If

        Return ImgChart

    End Function


    ''' <summary>
    ''' Draws the per-cell difference, first set minus second. Returns Nothing if either object is
    ''' incomplete, if their modes differ, if either lacks the list for that mode, or if their D, X
    ''' or Y counts differ.
    ''' </summary>
    Public Shared Function CreateChart(ByVal lowerLimit As Double, ByVal upperLimit As Double,
                                       ByVal angleIndex As Integer, ByVal pointPixel As Integer,
                                      ByVal dataObject1 As ClassData, ByVal dataObject2 As ClassData, ByRef isDrawGRID As Boolean, Gradient As Boolean) As Image
        Dim ImgChart As Image

        Dim newtDatObject() As ClassData = {dataObject1, dataObject2}

        For Each dat As ClassData In newtDatObject
            If dat Is Nothing OrElse dat.Settings Is Nothing OrElse dat.Settings.Band Is Nothing Then
                Return Nothing
            End If
        Next

        Dim iMode1 As Integer = dataObject1.Settings.Band.MeasMode
        Dim iMode2 As Integer = dataObject2.Settings.Band.MeasMode
        Dim iMode As Integer
        ' Both sets must use the same measurement mode, since one mode decides which list is read
        ' from each.
        If iMode1 = iMode2 Then
            iMode = iMode1
        Else : Return Nothing
        End If
        Dim measDat1 As ClassMeasDataList = dataObject1.MeasData
        Dim traceDat1 As ClassTraceDataList = dataObject1.TraceData
        Dim measDat2 As ClassMeasDataList = dataObject2.MeasData
        Dim traceDat2 As ClassTraceDataList = dataObject2.TraceData

        Dim nDCount1 As Integer
        Dim nXCount1 As Integer
        Dim nYCount1 As Integer
        Dim nDCount2 As Integer
        Dim nXCount2 As Integer
        Dim nYCount2 As Integer
        Dim nDCount As Integer
        Dim nXCount As Integer
        Dim nYCount As Integer
        If iMode = 0 Then
            Dim Dobjects() As ClassTraceDataList = {traceDat1, traceDat2}
            For Each d As ClassTraceDataList In Dobjects
                If d Is Nothing Then
                    Return Nothing
                End If
            Next
            nDCount1 = traceDat1.CountD
            nXCount1 = traceDat1.CountX
            nYCount1 = traceDat1.CountY
            nDCount2 = traceDat2.CountD
            nXCount2 = traceDat2.CountX
            nYCount2 = traceDat2.CountY
            ' Equal counts let one index triple address the same cell in both lists.
            If nDCount1 = nDCount2 AndAlso nXCount1 = nXCount2 AndAlso nYCount1 = nYCount2 Then
                nDCount = nDCount1
                nXCount = nXCount1
                nYCount = nYCount1
            Else : Return Nothing
            End If

        Else
            Dim Mdatas() As ClassMeasDataList = {measDat1, measDat2}
            For Each M As ClassMeasDataList In Mdatas
                If M Is Nothing Then
                    Return Nothing
                End If
            Next
            nDCount1 = measDat1.CountD
            nXCount1 = measDat1.CountX
            nYCount1 = measDat1.CountY
            nDCount2 = measDat2.CountD
            nXCount2 = measDat2.CountX
            nYCount2 = measDat2.CountY
            If nDCount1 = nDCount2 AndAlso nXCount1 = nXCount2 AndAlso nYCount1 = nYCount2 Then
                nDCount = nDCount1
                nXCount = nXCount1
                nYCount = nYCount1
            Else : Return Nothing
            End If
        End If

        Dim xData As New List(Of Double)
        Dim yData As New List(Of Double)
        Dim zData As New List(Of Double?)
        Dim dData1 As Double = 0.0
        Dim dData2 As Double = 0.0
        Dim plist As New List(Of Point)

        ' A cell is blank when either set is blank there; unlike the single-set overload, blank
        ' cells add only a Nothing z entry and no x or y entry.
        If iMode = 0 Then
            Select Case angleIndex
                Case Is >= 0
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData1 = traceDat1.PeakValue(angleIndex, i, j)
                            dData2 = traceDat2.PeakValue(angleIndex, i, j)
                            If Not CheckBlank(dData1, dData2) Then
                                zData.Add(Nothing)
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData1 - dData2)
                            End If
                        Next
                    Next
                Case Degree.DegreeType._Peak 'Max
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData1 = traceDat1.MaxPeak(i, j)
                            dData2 = traceDat2.MaxPeak(i, j)
                            If Not CheckBlank(dData1, dData2) Then
                                zData.Add(Nothing)
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData1 - dData2)
                            End If
                        Next
                    Next
                Case Degree.DegreeType._Total 'Total
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData1 = traceDat1.TotalPeak(i, j)
                            dData2 = traceDat2.TotalPeak(i, j)
                            If Not CheckBlank(dData1, dData2) Then
                                zData.Add(Nothing)
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData1 - dData2)
                            End If
                        Next
                    Next
            End Select
        Else
            Select Case angleIndex
                Case Is >= 0
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData1 = measDat1.MaxLevel(angleIndex, i, j)
                            dData2 = measDat2.MaxLevel(angleIndex, i, j)
                            If Not CheckBlank(dData1, dData2) Then
                                zData.Add(Nothing)
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData1 - dData2)
                            End If
                        Next
                    Next
                ' Each set is reduced to its own maximum over D before subtracting, and a blank
                ' slice in either set blanks the cell for both. Maxima of 42 and 39 give 3.
                Case Degree.DegreeType._Peak 'Max
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData1 = ErrorValue
                            dData2 = ErrorValue
                            For d As Integer = 0 To nDCount - 1
                                Dim value1 As Double = measDat1.MaxLevel(d, i, j)
                                Dim value2 As Double = measDat2.MaxLevel(d, i, j)
                                If Not CheckBlank(value1, value2) Then
                                    dData1 = ErrorValue
                                    dData2 = ErrorValue
                                    Exit For
                                End If
                                dData1 = Math.Max(dData1, value1)
                                dData2 = Math.Max(dData2, value2)
                            Next
                            If Not CheckBlank(dData1, dData2) Then
                                zData.Add(Nothing)
                            Else
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData1 - dData2)
                            End If
                        Next
                    Next
                ' Each set is summed as power and converted to dB separately, then subtracted: 10
                ' and 10 in the first and 10 in the second give 13.01 - 10 = 3.01.
                Case Degree.DegreeType._Total 'Total
                    For j As Integer = 0 To nYCount - 1
                        For i As Integer = 0 To nXCount - 1
                            dData1 = 0
                            dData2 = 0
                            For d As Integer = 0 To nDCount - 1
                                Dim value1 As Double = measDat1.MaxLevel(d, i, j)
                                Dim value2 As Double = measDat2.MaxLevel(d, i, j)
                                If Not CheckBlank(value1, value2) Then
                                    dData1 = ErrorValue
                                    dData2 = ErrorValue
                                    Exit For
                                End If

                                dData1 += System.Math.Pow(10, measDat1.MaxLevel(d, i, j) / 10)
                                dData2 += System.Math.Pow(10, measDat2.MaxLevel(d, i, j) / 10)
                            Next

                            If Not CheckBlank(dData1, dData2) Then
                                zData.Add(Nothing)
                            Else
                                dData1 = 10 * System.Math.Log10(dData1)
                                dData2 = 10 * System.Math.Log10(dData2)
                                xData.Add(i)
                                yData.Add(nYCount - 1 - j)
                                zData.Add(dData1 - dData2)
                            End If

                        Next
                    Next

            End Select

        End If

        Dim count2 As Integer = xData.Count
        Dim count3 As Integer = yData.Count
        ' Filled in the same row order as zData, so each cell gets its own difference or Nothing.
        Dim zD(nXCount - 1, nYCount - 1) As Double?
        Dim sList(nXCount - 1, nYCount - 1) As Double?
        Dim count As Integer = 0
        For j As Integer = 0 To nYCount - 1
            For i As Integer = 0 To nXCount - 1
                zD(i, j) = zData(count)
                count += 1
            Next
        Next
        ' Here the refill compares difference values against the lower limit.
        ClassDrawNoiseContur.anaume(zD, nXCount - 1, lowerLimit)
        Dim nXHigh As Integer = (nXCount - 1) * pointPixel
        Dim nYHigh As Integer = (nYCount - 1) * pointPixel


        Dim ColorScale As Chart.IChartScale = New Chart.ColorBar()
        ColorScale.Maximum = upperLimit
        ColorScale.Minimum = lowerLimit
        If Gradient = True Then
            ColorScale.ColorCount = 250
        Else : ColorScale.ColorCount = 20
        End If
        If GrdBar IsNot Nothing Then
            ColorScale.ColorArray = {GrdBar.StopColor, GrdBar.MidColor3, GrdBar.MidColor2, GrdBar.MidColor1, GrdBar.StartColor}
        End If
        ImgChart = Chart2D.Chart2DCreator.CreateContour(Of Double)(ColorScale, nXHigh, nYHigh, zD, isDrawGRID, nXCount, nYCount)
        ColorScale = Nothing

        ' This overload has no transparency step, so blank cells keep whatever CreateContour drew
        ' there.
        If isDrawGRID = True Then
            Chart2D.Chart2DCreator.DrawGrid(ImgChart, Color.Gray, nXCount, nYCount)
        End If

        Return ImgChart

    End Function

    ''' <summary>
    ''' Returns True only for a usable value. The test uses exact equality, so a computed value such
    ''' as -998.0000001 counts as usable.
    ''' </summary>
    Private Shared Function CheckBlank(ByVal value As Double) As Boolean
        If value = ClassDrawNoiseContur.BlankValue Then
            Return False
        ElseIf value = ClassDrawNoiseContur.ErrorValue Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' True only when both values are usable; a marker in either one makes the pair unusable.
    ''' </summary>
    Private Shared Function CheckBlank(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        If v1 = ClassDrawNoiseContur.BlankValue Then
            Return False
        ElseIf v1 = ClassDrawNoiseContur.ErrorValue Then
            Return False
        End If

        If v2 = ClassDrawNoiseContur.BlankValue Then
            Return False
        ElseIf v2 = ClassDrawNoiseContur.ErrorValue Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Replaces each numeric cell at or below the limit with the mean of qualifying neighbours,
    ''' writing to a copy so a pass reads only the values it started with. Cells left unfilled cause
    ''' another pass on the updated copy, up to six passes in all (CallCount 0 to 5). The result is
    ''' then copied back into the caller's array.
    ''' </summary>
    Private Shared Sub anaume(ByRef DataPlot(,) As System.Nullable(Of Double), ByVal Xn As Integer, ByVal LowerLimit As Double, Optional ByVal CallCount As Integer = 0)

        If CallCount > 5 Then : Exit Sub
        End If
        Dim type1 As Integer = DataPlot.GetLength(0)
        Dim type2 As Integer = DataPlot.GetLength(1)
        Dim noValueCount As Integer = 0
        Dim newDataPlot(,) As Double? = DataPlot.Clone()
        If CallCount = 0 Then
            ' The limit is raised by 0.01 on the first call only, and later passes receive the
            ' raised value; with a limit of 20, a cell at 20.005 is refilled.
            LowerLimit += 0.01
        End If
        For i As Integer = 0 To type1 - 1
            For j As Integer = 0 To type2 - 1
                ' Comparing Nothing yields Nothing, which If treats as False, so blank cells are
                ' left untouched.
                If newDataPlot(i, j) <= LowerLimit Then
                    Dim ave As Double = anaumeAve(i, j,
                                        DataPlot, Xn, LowerLimit)

                    ' A mean of neighbours that are all at or above the limit is itself at or
                    ' above it, so the Else branch counts only cells where anaumeAve found no
                    ' neighbour.
                    If ave >= LowerLimit Then
                        newDataPlot(i, j) = ave
                    Else
                        noValueCount += 1
                    End If
                End If
            Next
        Next
        ' The next pass starts from this pass's result, so filled cells can supply neighbours to
        ' cells that are still unfilled.
        If noValueCount > 0 Then
            anaume(newDataPlot, Xn, LowerLimit, CallCount + 1)
        End If
        ' Array.Copy copies the two-dimensional arrays element by element in storage order; both
        ' arrays have the same shape.
        Array.Copy(newDataPlot, DataPlot, newDataPlot.Length)

    End Sub


    ''' <summary>
    ''' Averages the cells reached by nine offsets that pass the range and limit checks, or returns
    ''' ErrorValue when none qualify.
    ''' </summary>
    Private Shared Function anaumeAve(ByVal i As Integer,
                                      ByVal j As Integer,
                                      ByVal DataPlot(,) As System.Nullable(Of Double),
                                      ByVal Xn As Integer,
                                      ByVal LowerLimit As Double) As Double

        ' Nine offsets built from Xn, which both callers pass as nXCount - 1.
        Dim ary() As Integer = {0 - Xn - 1, 0 - Xn, 0 - Xn + 1,
                                   -1, 0, 1,
                                   Xn - 1, Xn, Xn + 1}
        Dim total As Double = 0.0
        Dim cnt As Integer = 0

        For Each x As Integer In ary
            ' Each offset is split by the second dimension's length into a column step, using
            ' integer division truncated toward zero, and a row step, using Mod with the sign of
            ' the offset. With a second dimension of 4 and Xn of 3, offset -4 gives (i - 1, j),
            ' offset 1 gives (i, j + 1) and offset -3 gives (i, j - 3).
            Dim posx As Integer = i + x \ DataPlot.GetLength(1)
            Dim posy As Integer = j + x Mod DataPlot.GetLength(1)

            ' Positions outside the array are skipped rather than wrapped.
            If posx < 0 OrElse posx >= DataPlot.GetLength(0) OrElse
               posy < 0 OrElse posy >= DataPlot.GetLength(1) Then
                Continue For
            End If
            ' Nothing cells and cells below the limit are left out of both the total and the
            ' count.
            If DataPlot(posx, posy) >= LowerLimit Then
                total += DataPlot(posx, posy)
                cnt += 1
            End If
        Next

        ' With no qualifying neighbour the marker is returned, so the caller's limit test fails
        ' and the cell stays as it was.
        If cnt = 0 Then
            Return ErrorValue
        Else

            Return total / cnt
        End If
    End Function

End Class
