''' <summary>The data library's jobs: saved data files, traces, peaks, the height map and the areas.</summary>
Public Class DataClassTests

    ''' <summary>Two directions over a 2 by 2 grid, three points a trace; position (1,1) of direction 1 is missing.</summary>
    Private Shared Function MakeTraces() As ClassTraceDataList
        Dim list As New ClassTraceDataList(2, 2, 2, 3)
        list.Add(0, 0, 0, "40,10,20")
        list.Add(0, 0, 1, "10,40,-5")
        list.Add(1, 0, 0, "1,2,3")
        list.Add(1, 0, 1, "3,2,1")
        list.Add(0, 1, 0, "-50,-40,-60")
        list.Add(0, 1, 1, "-45,-60,-70")
        list.Add(1, 1, 0, "5,6,7")
        Return list
    End Function

    <Fact>
    Public Sub DataFileSavedAndLoadedAgain()
        Dim data As New ClassData
        data.MeasInfo.Model = "Board A"
        data.Settings.Photo = New ClassPhotoData With {.Image = New Bitmap(8, 6)}
        data.Settings.MeasureArea.SetSize2(10, 20, 30, 40)
        data.Settings.AddExcludeArea(New ClassExcludeAreaInfo With {.X0 = 12, .Y0 = 22, .X1 = 15, .Y1 = 25})
        data.Settings.Direction.AddRange({0, 90})
        data.Settings.Band.FreqStart = "30"
        data.Settings.SetMode = ClassSettingData.EnumSettingMode.InOut
        data.TraceData = MakeTraces()
        data.TraceData.MakePeakAndTotalData()
        Dim file As String = Path.GetTempFileName()
        ClassFileManager.SaveToBinaryFile(data, file)
        Dim back = CType(ClassFileManager.LoadFromBinaryFile(file), ClassData)
        IO.File.Delete(file)
        Assert.Equal("Board A", back.MeasInfo.Model)
        Assert.Equal(New Size(8, 6), back.Settings.Photo.Image.Size)
        Assert.Equal(30.0, back.Settings.MeasureArea.W)
        Assert.Equal(15.0, back.Settings.ExcludeArea(0).X1)
        Assert.Equal({0, 90}, back.Settings.Direction.ToArray())
        Assert.Equal("30", back.Settings.Band.FreqStart)
        Assert.Equal(ClassSettingData.EnumSettingMode.InOut, back.Settings.SetMode)
        Assert.Equal("40,10,20", back.TraceData.GetTrace(0, 0, 0))
        ' Peak and total traces are not saved; they are made again after loading.
        Assert.Null(back.TraceData.PItem)
        Assert.True(back.TraceData.MakePeakAndTotalData())
        Assert.Equal({4000, 4000, 2000}, back.TraceData.PItem(0, 0).TraceData)
        ' A file that names a type no data file holds is refused.
        ClassFileManager.SaveToBinaryFile(New ArrayList From {"not data"}, file)
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Function() ClassFileManager.LoadFromBinaryFile(file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub TracesAreAddedAndReadBack()
        Dim list = MakeTraces()
        Assert.Equal("1,2,3", list.GetTrace(0, 1, 0))
        Assert.Equal({1.0, 2.0, 3.0}, list.TraceData(0, 1, 0))
        Assert.Same(list(0)(1, 0), list(0, 1, 0))
        ' Outside the grid nothing is stored; an empty position reads as "".
        list.Add(2, 0, 0, "9,9,9")
        Assert.Equal("", list.GetTrace(1, 1, 1))
    End Sub

    <Fact>
    Public Sub PeakAndTotalTracesCombineTheDirections()
        Dim list = MakeTraces()
        Assert.True(list.MakePeakAndTotalData())
        Assert.Equal({4000, 4000, 2000}, list.PItem(0, 0).TraceData)
        ' 40 dB and 10 dB summed as powers give 40.004 dB.
        Assert.Equal(4000, list.TItem(0, 0).TraceData(0))
        Dim equal As New ClassTraceDataList(2, 1, 1, 1)
        equal.Add(0, 0, 0, "40")
        equal.Add(0, 0, 1, "40")
        equal.MakePeakAndTotalData()
        Assert.Equal(4301, equal.TItem(0, 0).TraceData(0))
        ' A position missing one direction gets no combined trace.
        Assert.Null(list.PItem(1, 1))
    End Sub

    <Fact>
    Public Sub PeakSearchOverTheWholeRangeAndOverAZone()
        Dim list = MakeTraces()
        list.MakePeakAndTotalData()
        list.PeakSearch()
        Assert.Equal(0, list(0, 0, 0).PeakIndex)
        Assert.Equal(1, list(1, 0, 0).PeakIndex)
        Assert.Equal(40.0, list.TotalMaxLevel)
        ' A zone limits the search; reversed bounds are swapped and bounds outside fall back.
        list.PeakSearch(2, 1)
        Assert.Equal(2, list(0, 0, 0).PeakIndex)
        Assert.Equal(2000, list(0, 0, 0).PeakValue)
        Assert.Equal({-4000, 4000}, list.PeakSearch(0, -1, 99))
        Assert.Equal({-5000, 4000}, list.PeakSearch(0, 0, 0))
        ' A trace shorter than the trace points is searched to its own end.
        list.Add(0, 0, 0, "5,7")
        list.PeakSearch()
        Assert.Equal({1, 700}, {list(0, 0, 0).PeakIndex, list(0, 0, 0).PeakValue})
    End Sub

    <Fact>
    Public Sub PeakSearchAllAngleGivesTheLowestAndHighestPeak()
        Dim list = MakeTraces()
        Assert.Equal({-4500, 4000}, list.PeakSearchAllAngle(0, 2))
        Assert.Equal({-7000, 2000}, list.PeakSearchAllAngle(2, 2))
    End Sub

    <Fact>
    Public Sub SurfaceHeightIsTheHighestPointUnderTheProbe()
        Dim surface As New ClassSurfaceNew
        For x As Integer = 0 To 10
            For y As Integer = 0 To 10
                surface.AddData(x, y, If(x = 5 AndAlso y = 5, 3.5, 1.0))
            Next
        Next
        Assert.Equal(3.5, surface.Hmax)
        surface.SetStep(1, 1)
        ' A probe 2 mm across: half of it plus half the step reaches 1.5 mm around the point.
        surface.SetProbe(New Double(,) {{0, 2}, {0, 0}, {0, 0}}, 0)
        ' The first footprint lies around its own point only.
        Assert.Equal(1.0, surface.GetHeight(8, 5))
        ' The next footprint reaches back over the move from the previous X.
        Assert.Equal(3.5, surface.GetHeight(2, 5))
        ' A second ring 6 mm across lowered by 1 mm reaches the peak from farther away.
        surface.SetProbe(New Double(,) {{0, 2}, {1, 6}, {0, 0}}, 0)
        Assert.Equal(2.5, surface.GetHeight(2, 8))
        ' Data loaded again after Clear is searched with the same probe.
        surface.Clear()
        surface.AddData(5, 5, 3.5)
        surface.AddData(5, 2, 1.0)
        Assert.Equal(2.5, surface.GetHeight(5, 2))
    End Sub

    <Fact>
    Public Sub AreasAreHitFromTheLastExcludedOneDown()
        Dim settings As New ClassSettingData
        settings.MeasureArea.SetSize2(10, 10, 40, 30)
        settings.AddExcludeArea(New ClassExcludeAreaInfo With {.X0 = 20, .Y0 = 20, .X1 = 30, .Y1 = 30})
        settings.AddExcludeArea(New ClassExcludeAreaInfo With {.X0 = 25, .Y0 = 25, .X1 = 35, .Y1 = 35})
        Assert.Equal(0, settings.Contains(12, 35))
        Assert.Equal(1, settings.Contains(21, 21))
        Assert.Equal(2, settings.Contains(27, 27))
        Assert.Equal(-1, settings.Contains(5, 5))
        Dim pos As ClassAreaInfo.Position
        Assert.Equal(0, settings.Contains(pos, 11, 11, 3))
        Assert.Equal(ClassAreaInfo.Position.OnPointTopLeft, pos)
        Assert.Same(settings.ExcludeArea(1), settings.Area(2))
        Assert.Null(settings.Area(3))
    End Sub

    <Fact>
    Public Sub FixMovesAnAreaWithinItsRegionAndSwapsCrossedEdges()
        Dim area As New ClassAreaInfo(0, 0, 100, 100)
        area.SetSize2(5, 10, 20, 20)
        Dim ps As ClassAreaInfo.Position = ClassAreaInfo.Position.InSideArea
        area.Fix(ClassAreaInfo.Position.InSideArea, -8, 5, ps)
        Assert.Equal({0.0, 15.0, 20.0, 35.0}, {area.X0, area.Y0, area.X1, area.Y1})
        ps = ClassAreaInfo.Position.OnLineTop
        area.Fix(ps, 0, 25, ps)
        Assert.Equal({35.0, 40.0}, {area.Y0, area.Y1})
        Assert.Equal(ClassAreaInfo.Position.OnLineBottom, ps)
        ' A corner dragged past the opposite edge sizes the area anew, and a move keeps that size.
        ps = ClassAreaInfo.Position.OnPointTopLeft
        area.Fix(ps, 30, 0, ps)
        Assert.Equal(ClassAreaInfo.Position.OnPointTopRight, ps)
        area.Fix(ClassAreaInfo.Position.InSideArea, 80, 0, ps)
        Assert.Equal({90.0, 100.0, 10.0}, {area.X0, area.X1, area.W})
        ' An edge dragged past the other one stops at the region's limit.
        ps = ClassAreaInfo.Position.OnLineTop
        area.Fix(ps, 0, 70, ps)
        Assert.Equal({40.0, 100.0, 60.0}, {area.Y0, area.Y1, area.L})
    End Sub
End Class
