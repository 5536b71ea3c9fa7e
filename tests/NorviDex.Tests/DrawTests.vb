''' <summary>The viewer's drawing parts on small data: maps, 3D data, the PDF, the layered picture box and the colour bar.</summary>
Public Class DrawTests

    Private Shared Function Bar() As CtlGradientBar
        ' Each test gets a new bar, because CreateChart can change its range (the difference map
        ' sets it to the differences).
        Return New CtlGradientBar With {.StartValue = -80, .StopValue = -20, .StartColor = Color.Blue, .StopColor = Color.Red}
    End Function

    <Fact>
    Public Sub NormalMapHasACellOfPointPixelsInTheBarColourOfItsPeak()
        Dim data = Sample.Data()
        data.TraceData.MakePeakAndTotalData()
        data.TraceData.PeakSearch()
        Dim bar = DrawTests.Bar()
        ' 24 by 20 pixels at 4 pixels a cell is a grid of 6 by 5 cells.
        Using map = CType(ClassDrawNoise.CreateChart(0, 4, bar, data, False, False), Bitmap)
            Assert.Equal(New Size(24, 20), map.Size)
            ' Pixel (3*4+1, 2*4+1) = (13, 9) lies one pixel inside cell (3, 2), clear of the
            ' cell's edge.
            Assert.Equal(bar.GetColor(-30).ToArgb(), map.GetPixel(3 * 4 + 1, 2 * 4 + 1).ToArgb())
            Assert.Equal(bar.GetColor(-55).ToArgb(), map.GetPixel(0, 0).ToArgb())
        End Using
        ' Peak takes the highest direction; Total sums the powers of both.
        Using map = CType(ClassDrawNoise.CreateChart(-20, 4, bar, data, False, False), Bitmap)
            ' Pixel (13, 9) is cell (3, 2) again, so the colour must come from that cell's total
            ' peak.
            Assert.Equal(bar.GetColor(data.TraceData.TotalPeak(3, 2)).ToArgb(), map.GetPixel(13, 9).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub DifferenceMapOfOneDirectionColoursEachCellByItsDifferenceOnAnUprightBar()
        ' Two separate loads, so changing c's traces leaves a as it was.
        Dim a = Sample.Data(), c = Sample.Data()
        ' c less a: +10 dB at the peak cell (3, 2), -20 dB at the corner (0, 0), 0 elsewhere.
        c.TraceData.Add(3, 2, 0, String.Join(",", Enumerable.Repeat("-20", 21)))
        c.TraceData.Add(0, 0, 0, String.Join(",", Enumerable.Repeat("-75", 21)))
        a.TraceData.PeakSearch()
        c.TraceData.PeakSearch()
        Dim bar = DrawTests.Bar()
        Using map = CType(ClassDrawNoise.CreateChart(0, 4, bar, a, c, False), Bitmap)
            ' The bar is reset to the lowest and highest difference, so +10 maps to the stop
            ' colour red and -20 to the start colour blue.
            Assert.Equal({-20.0, 10.0}, {bar.StartValue, bar.StopValue})
            Assert.Equal(Color.Red.ToArgb(), map.GetPixel(3 * 4 + 1, 2 * 4 + 1).ToArgb())
            ' Pixel (1, 1) is inside cell (0, 0), the -20 dB corner.
            Assert.Equal(Color.Blue.ToArgb(), map.GetPixel(1, 1).ToArgb())
        End Using
        ' Hold mode takes its grid from the measurement data and subtracts in the same order.
        For Each d In {a, c}
            d.Settings.Band.MeasMode = 1
            d.MeasData = New ClassMeasDataList(2, 2, 1)
            d.MeasData.Add(0, 0, 0, New ClassMeasData(-50, 100))
            d.MeasData.Add(1, 0, 0, New ClassMeasData(-50, 100))
        Next
        ' Only c's cell (0, 0) changes: -40 less -50 is +10, while cell (1, 0) stays equal and so
        ' gives 0.
        c.MeasData.Add(0, 0, 0, New ClassMeasData(-40, 100))
        Using map = CType(ClassDrawNoise.CreateChart(0, 4, bar, a, c, False), Bitmap)
            ' 8 by 4 pixels at 4 a cell is the 2 by 1 cells that hold measurement data.
            Assert.Equal(New Size(8, 4), map.Size)
            Assert.Equal(bar.GetColor(10).ToArgb(), map.GetPixel(1, 1).ToArgb())
            ' Pixel x 5 divided by 4 is cell 1, the unchanged cell.
            Assert.Equal(bar.GetColor(0).ToArgb(), map.GetPixel(5, 1).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ContourMapHasItsGridPointsInTheBarColoursOfTheirLevels()
        Dim data = Sample.Data()
        data.TraceData.PeakSearch()
        ClassDrawNoiseContur.GrdBar = Bar()
        Using map = CType(ClassDrawNoiseContur.CreateChart(-80, -20, 0, 10, data, False, False), Bitmap)
            Assert.Equal(New Size(50, 40), map.Size)
            ' The expected colours come from a separate scale with GrdBar's colours in reverse
            ' order and 20 steps, not from GrdBar.GetColor.
            Dim scale As New Chart.ColorBar With {.Minimum = -80, .Maximum = -20, .ColorCount = 20}
            With ClassDrawNoiseContur.GrdBar
                scale.ColorArray = {.StopColor, .MidColor3, .MidColor2, .MidColor1, .StartColor}
            End With
            ' The corner pixels lie exactly on the corner grid points.
            Assert.Equal(scale.GetColor(-55).ToArgb(), map.GetPixel(0, 0).ToArgb())
            Assert.Equal(scale.GetColor(-50).ToArgb(), map.GetPixel(49, 39).ToArgb())
        End Using
        ' GrdBar is shared, so it is cleared for the other tests.
        ClassDrawNoiseContur.GrdBar = Nothing
    End Sub

    <Fact>
    Public Sub SurfaceDataInAveragingModeCoversEveryDirection()
        Dim data = Sample.Data()
        data.Settings.Band.MeasMode = 1
        data.MeasData = New ClassMeasDataList(2, 2, 1)
        For x As Integer = 0 To 1
            data.MeasData.Add(x, 0, 0, New ClassMeasData(-40 - x, 100))
            data.MeasData.Add(x, 0, 1, New ClassMeasData(-40, 100))
        Next
        data.TraceData = New ClassTraceDataList(2, 2, 1, 3)
        Dim surface As New ClassDrawNoiseSurface()
        ' The list is taken once; the asserts below read it after each calcDrawData call, so they
        ' rely on that call refilling this same list.
        Dim z = CType(GetType(ClassDrawNoiseSurface).GetField("dataZ", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(surface), List(Of Double))
        surface.calcDrawData(data, 0)
        ' Direction 0 alone: x 0 gives -40 and x 1 gives -40 - 1 = -41.
        Assert.Equal({-40.0, -41.0}, z.ToArray())
        surface.calcDrawData(data, Degree.DegreeType._Peak)
        Assert.Equal({-40.0, -40.0}, z.ToArray())
        surface.calcDrawData(data, Degree.DegreeType._Total)
        ' Total of -40 and -40 dB: 10·log10(2·10^-4) = -36.99; for x 1, 10·log10(10^-4.1 + 10^-4)
        ' = -37.46.
        Assert.Equal(-36.99, z(0), 2)
        Assert.Equal(-37.46, z(1), 2)
        Using img = surface.createChart(-80, -20, data, Degree.DegreeType._Total, 60, 30, New Size(200, 150))
            Assert.Equal(New Size(200, 150), img.Size)
        End Using
    End Sub

    <Fact>
    Public Sub PdfHoldsTheGivenImage()
        Dim file As String = Path.GetTempFileName()
        Dim pdf As New PDFOut()
        pdf.PdfDocOpen(file, "A4")
        pdf.SetMargin(0, 0, 0, 0)
        Using img As New Bitmap(40, 30)
            pdf.DrawSetImage(img, 10, 100, 40, 30)
        End Using
        pdf.DrawDashLine(0, 0, 50, 0, {3, 2}, Color.Black)
        pdf.DrawLineH(0, 10, 50)
        pdf.PdfClose()
        Dim text As String = IO.File.ReadAllText(file, System.Text.Encoding.ASCII)
        Dim page As String = System.Text.Encoding.ASCII.GetString(New iTextSharp.text.pdf.PdfReader(file).GetPageContent(1))
        IO.File.Delete(file)
        Assert.StartsWith("%PDF", text)
        Assert.Contains("/Subtype/Image", text.Replace(" ", ""))
        Assert.Contains("/Width 40", text)
        ' The image is as large as asked: 40 by 30 mm is 113.4 by 85 points.
        Dim matrix = System.Text.RegularExpressions.Regex.Match(page, "([\d.]+) 0 0 ([\d.]+) [\d.]+ [\d.]+ cm")
        ' One millimetre is 72/25.4 points, so 40 mm gives 113.39 and 30 mm gives 85.04.
        Assert.Equal({"113.39", "85.04"}, {matrix.Groups(1).Value, matrix.Groups(2).Value})
        ' A line after a dashed one is solid.
        Assert.True(page.LastIndexOf("[] 0 d") > page.IndexOf("[3 2] 0 d"), page)
    End Sub

    <Fact>
    Public Sub PictureBoxMapsUserUnitsToPixelsAsZoomFitsTheBaseLayer()
        Using box As New PictureBoxEx With {.ClientSize = New Size(300, 300)}
            ' The width fits at 300/30 = 10 pixels a unit (the height alone would allow 20), so
            ' the 15 units are 150 pixels tall.
            box.SetPicture(-3, New PictureBoxEx.PictureInfo With {.Enabled = True, .Pos = New PointF(10, 20), .pSize = New SizeF(30, 15)}, False)
            ' 10 pixels a unit, centred: 75 pixels above and below.
            Assert.Equal(0.0, box.UserXtoPbX(10))
            Assert.Equal(75.0, box.UserYtoPbY(20))
            Assert.Equal(300.0, box.UserXtoPbX(40))
            ' Pixel 150 is 10 + 150/10 = 25 units.
            Assert.Equal(25.0, box.PbXtoUserX(150))
            Assert.Equal(New RectangleF(10, 20, 30, 15), box.Rectangle)
            ' An overlay keeps the view; a new base layer sets it.
            box.SetPicture(-1, New PictureBoxEx.PictureInfo With {.Pos = New PointF(0, 0), .pSize = New SizeF(5, 5)}, True)
            Assert.Equal(New RectangleF(10, 20, 30, 15), box.Rectangle)
            box.BaiRitu = 2
            ' At twice the scale the centre, 25 units, stays at pixel 150: (40 - 25)·20 + 150 =
            ' 450.
            Assert.Equal(600.0, box.UserXtoPbX(40) + 150)
        End Using
    End Sub

    <Fact>
    Public Sub GradientBarColoursAtTheEndsAndInTheMiddle()
        Dim b = Bar()
        b.MidColor1 = Color.Empty
        Assert.Equal(Color.Blue.ToArgb(), b.GetColor(-80).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), b.GetColor(-20).ToArgb())
        ' Unused middle colours blend their neighbours rather than black.
        Dim mid = b.GetColor(-50)
        ' With the first middle colour empty, -50 blends blue and red, so both R and B stay high.
        Assert.True(mid.R > 100 AndAlso mid.B > 100, mid.ToString())
        b.MidColor2 = Color.Lime
        mid = b.GetColor(-50)
        ' -50 is halfway along -80..-20, where the second middle colour sits, so it comes out as
        ' pure lime.
        Assert.True(mid.G > 250 AndAlso mid.R < 5 AndAlso mid.B < 5, mid.ToString())
        Assert.Equal(Color.Lime.ToArgb(), b.MidColor2.ToArgb())
    End Sub

    <Fact>
    Public Sub PhotoLayerMakesItsKeyColourTransparentAndKeepsOtherColours()
        Dim png = Path.Combine(Path.GetTempPath(), "KeyRedLayer.png")
        Using bmp As New Bitmap(2, 1)
            ' A red a little off the key, as at a shape's edge, is within the default accuracy.
            bmp.SetPixel(0, 0, Color.FromArgb(230, 20, 20))
            bmp.SetPixel(1, 0, Color.Lime)
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        Dim layer As New ImageInfo With {.ImageFile = png, .TransparentColor = Color.Red}
        ' Calc has to run before ImageBitmap1 is read.
        layer.Calc()
        ' The near-red pixel becomes fully transparent, while the lime one stays opaque.
        Assert.Equal(0, layer.ImageBitmap1.GetPixel(0, 0).A)
        Assert.Equal(255, layer.ImageBitmap1.GetPixel(1, 0).A)
        File.Delete(png)
    End Sub
End Class
