Imports System.Reflection

''' <summary>The viewer's jobs through its main window, as the program joins its parts.</summary>
Public Class ViewerTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test gets its own main
    ''' window, and Dispose tears it down again.
    ''' </summary>
    Private ReadOnly viewer As New FormViewer()
    ''' <summary>
    ''' Read before the constructor deletes the file, so Dispose can put back the user's
    ''' configuration; Nothing means no file existed, and Dispose then deletes whatever the test
    ''' wrote.
    ''' </summary>
    Private ReadOnly savedConfig As String = If(File.Exists(FilePath.APP_DATA), File.ReadAllText(FilePath.APP_DATA), Nothing)
    ''' <summary>
    ''' Captured before the constructor moves the current directory, so Dispose can restore it.
    ''' </summary>
    Private ReadOnly cwd As String = Environment.CurrentDirectory

    Public Sub New()
        ' Relative files used by the tests, such as DataComparCond.csv, other.xml, broken.bin and
        ' prtpdf.bmp, resolve here in the temp folder.
        Environment.CurrentDirectory = Path.GetTempPath()
        ' With no comparison conditions and no saved configuration, the viewer starts from its
        ' defaults: the 1200 by 700 size and the -80 to -20 bar asserted in the first test.
        File.Delete("DataComparCond.csv")
        File.Delete(FilePath.APP_DATA)
        ' The loaded data sets are shared state, and they would otherwise carry over from the
        ' previous test; several tests assert a single set after one open.
        ClassAppData.ListOfData = Nothing
        viewer.Show()
        ' Lets the Load and first paint handlers run before the test touches the controls.
        Pump()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Windows left open by a test, such as the all-spectrum, 3D and display-config windows,
        ' are disposed as well.
        viewer.Dispose()
        ' ToArray copies the list first, because disposing a form removes it from OpenForms while
        ' the loop would be walking it.
        For Each f In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
        ' The If and Else run on one line: the file is either deleted or rewritten with the saved
        ' text.
        If savedConfig Is Nothing Then File.Delete(FilePath.APP_DATA) Else File.WriteAllText(FilePath.APP_DATA, savedConfig)
        Environment.CurrentDirectory = cwd
    End Sub

    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        ' Looks up a non-public instance method whose single parameter has exactly the runtime
        ' type of e, and invokes it. This fires a control's protected On handler without real
        ' input. If no such method matches, GetMethod returns Nothing and the Invoke throws, which
        ' fails the test.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>A left click on the map of data set d at cell (x, y).</summary>
    Private Sub ClickCell(d As Integer, x As Integer, y As Integer)
        ' Pcts(d) is the map picture box of the d-th loaded data set.
        Dim pct As PictureBoxEx = viewer.UcDataDisplay1.PbR.Pcts(d)
        Dim area = ClassAppData.ListOfData(d).Settings.MeasureArea
        ' Aims at the cell centre in millimetres, using the 5 mm step from Sample.Data. For cell
        ' (3, 2) with the area from (10, 20), that is (27.5, 32.5), which is then turned into
        ' picture-box pixels.
        Dim p As New Point(CInt(pct.UserXtoPbX(area.X0 + (x + 0.5) * 5)), CInt(pct.UserYtoPbY(area.Y0 + (y + 0.5) * 5)))
        Raise(pct, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub

    ''' <summary>
    ''' Answers a save-file dialog with the file's path, once Mono's dialog has drawn the pictures
    ''' of its folder's images (closing it while it draws them hangs).
    ''' </summary>
    Private Shared Sub SaveAs(d As Form, file As String)
        Pump(500)
        ' The file-name box is found as the visible editable combo box. Its text is set directly
        ' rather than typed.
        All(d).OfType(Of ComboBox)().First(Function(c) c.Visible AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
        All(d).OfType(Of Button)().First(Function(b) b.Text.Contains("Save")).PerformClick()
    End Sub

    Private Function MapPixels(pct As PictureBoxEx) As Integer()
        ' The noise map layer alone, without the photo and marker layers drawn over it.
        Dim map = CType(pct.GetPictInfo(Pict.ImageLayer.NoiseGraph).Image, Bitmap)
        ' One row of ARGB values through the map's middle. Comparing two such rows shows whether
        ' the map was redrawn.
        Return Enumerable.Range(0, map.Width).Select(Function(i) map.GetPixel(i, map.Height \ 2).ToArgb()).ToArray()
    End Function

    <Fact>
    Public Sub StartTakesTheSavedPlaceAndColourBarOrTheDefaultsAndSavesThemOnClose()
        Assert.Equal(New Size(1200, 700), viewer.Size)
        Assert.Equal(-80.0, viewer.UcGradientBarToolSet1.MinimumValue)
        Assert.Equal(-20.0, viewer.UcGradientBarToolSet1.MaximumValue)
        ' The user changes the size and the bar's maximum and turns Auto on. Close must save all
        ' three.
        viewer.Size = New Size(900, 600)
        viewer.UcGradientBarToolSet1.MaxValue = -10
        viewer.UcGradientBarToolSet1.Checked = True
        viewer.Close()
        ' A second window reads what the first one saved on close.
        Using again As New FormViewer()
            again.Show()
            Assert.Equal(New Size(900, 600), again.Size)
            Assert.Equal(-10.0, again.UcGradientBarToolSet1.MaximumValue)
            Assert.True(again.UcGradientBarToolSet1.Checked)
        End Using
        ' The settings reader reads whatever type it is given.
        XmlReadWriter.Write(New List(Of String) From {"kept"}, "other.xml", GetType(List(Of String)))
        ' The round trip uses a list type that has nothing to do with the settings.
        Assert.Equal({"kept"}, CType(XmlReadWriter.Read("other.xml", GetType(List(Of String))), List(Of String)))
        ' A settings file that cannot be read is let go again.
        File.WriteAllText("broken.bin", "not settings")
        ' Reading text that is not settings must throw rather than return a value.
        Assert.ThrowsAny(Of Exception)(Function() BinaryReadWriter.Read("broken.bin"))
        ' Opening with FileShare.None succeeds only if the failed read has released its handle;
        ' otherwise this line throws.
        File.Open("broken.bin", FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub

    <Fact>
    Public Sub OpenShowsHeaderPhotoAndMapsAndRejectsOtherFiles()
        Assert.True(viewer.OpenData(WriteFile(Sample.Data())))
        Dim data As ClassData = ClassAppData.ListOfData.Single()
        ' Assert.Same checks the reference: the loaded data's settings object itself becomes the
        ' shared conditions.
        Assert.Same(data.Settings, ClassAppData.DataOfCond)
        Assert.NotNull(data.TraceData.PItem(0, 0))
        Assert.Equal("Board A", viewer.UcDataHeader1.GetMeasInfo().Model)
        Assert.NotNull(viewer.UcDataDisplay1.PbL.GetPictInfo(Pict.ImageLayer.MeasureObject).Image)
        ' The left box's noise map is drawn at 0.75 transparency over the photo.
        Assert.Equal(0.75F, viewer.UcDataDisplay1.PbL.GetPictInfo(Pict.ImageLayer.NoiseGraph).TranspRatio)
        Assert.NotNull(viewer.UcDataDisplay1.PbR.Pct0.GetPictInfo(Pict.ImageLayer.NoiseGraph).Image)
        Dim other As String = Path.GetTempFileName()
        File.WriteAllText(other, "not data")
        ' The error box is closed by the answer. OpenData must return False, and the box's text
        ' must name MsgErr001.
        Dim message = Answer(Sub() Assert.False(viewer.OpenData(other)), Sub(d) d.Close())
        Assert.Contains(My.Resources.MyStrings.MsgErr001, message)
        ' The rejected file leaves the data set already loaded untouched.
        Assert.Same(data, ClassAppData.ListOfData.Single())
    End Sub

    <Fact>
    Public Sub DirectionMapTypeBarAndUnitRedrawTheMaps()
        viewer.OpenData(WriteFile(Sample.Data()))
        Dim pct0 = viewer.UcDataDisplay1.PbR.Pct0
        Dim peak = MapPixels(pct0)
        ' Index 1 selects the 90 degree trace, which is 6 dB lower everywhere, so the colours must
        ' change.
        viewer.UcDataDisplay1.CmbDirection.SelectedIndex = 1
        Assert.Equal(1, viewer.UcDataDisplay1.AngleIndex)
        Assert.NotEqual(peak, MapPixels(pct0))
        viewer.UcDataDisplay1.CmbDirection.SelectedIndex = 3
        ' Index 3 of the direction box is the total over both directions.
        Assert.Equal(CInt(Degree.DegreeType._Total), viewer.UcDataDisplay1.AngleIndex)
        viewer.UcDataDisplay1.CmbNoiseImageType.SelectedIndex = Pict.NoisemapType.Gradation
        ' Gradation draws between grid points: 5 by 4 spans of 66 pixels.
        Assert.Equal(New Size(5 * 66, 4 * 66), pct0.GetPictInfo(Pict.ImageLayer.NoiseGraph).Image.Size)
        ' The maximum edited on the keypad takes the bar off Auto and redraws.
        Dim before = MapPixels(pct0)
        ' A click on the maximum label opens the modal keypad. The answer types -25 into it and
        ' confirms.
        Answer(Sub() Raise(viewer.UcGradientBarToolSet1.txtMax, "OnClick", EventArgs.Empty),
               Sub(d)
                   All(d).Single(Function(c) c.Name = "txtValue").Text = "-25"
                   All(d).OfType(Of Button)().Single(Function(b) b.Name = "btnEnter").PerformClick()
               End Sub)
        Assert.Equal(-25.0, viewer.UcGradientBarToolSet1.MaximumValue)
        Assert.NotEqual(before, MapPixels(pct0))
        ' Auto takes the range of the direction peaks: -60 to -30 dBm.
        viewer.UcGradientBarToolSet1.Checked = True
        ' Turning Auto on does not redraw by itself here, so Redraw is called before the range is
        ' read.
        viewer.Redraw()
        Assert.Equal({-60.0, -30.0}, {viewer.UcGradientBarToolSet1.MinimumValue, viewer.UcGradientBarToolSet1.MaximumValue})
        ' Index 1 switches the unit to dBuV.
        viewer.UcDataDisplay1.CmbUnit.SelectedIndex = 1
        Assert.Equal(NoiseUnitType.dBuV, ClassAppData.UnitOfNois)
        ' MaxValue is shown in the chosen unit. 77 is -30 dBm plus 107, the usual dBm to dBuV step
        ' at 50 ohms, while MaximumValue stays in dBm.
        Assert.Equal(77.0, viewer.UcGradientBarToolSet1.MaxValue)
        Assert.Equal(-30.0, viewer.UcGradientBarToolSet1.MaximumValue)
    End Sub

    <Fact>
    Public Sub KeypadButtonsTypeAndAnOutOfRangeMaximumStaysOpenClamped()
        viewer.OpenData(WriteFile(Sample.Data()))
        Dim shown As New List(Of String)
        Answer(Sub() Raise(viewer.UcGradientBarToolSet1.txtMax, "OnClick", EventArgs.Empty),
               Sub(d)
                   Dim f = CType(d, FormNum)
                   Dim closing As Integer = 0
                   AddHandler f.FormClosing, Sub() closing += 1
                   ' Keys 1, 5, 0, 0 and 7 build 15007, and Back removes the 7, which leaves 1500.
                   For Each key In {f.btn1, f.btn5, f.btn0, f.btn0, f.btn7, f.btnBack}
                       key.PerformClick()
                   Next
                   shown.Add(f.txtValue.Text)
                   ' The first Enter rejects 1500. The FormClosing count stays 0 and the text is
                   ' clamped to 999, so the keypad stays open; the second Enter accepts 999.
                   f.btnEnter.PerformClick()
                   shown.Add(closing & "|" & f.txtValue.Text)
                   f.btnEnter.PerformClick()
               End Sub)
        Assert.Equal({"1500", "0|999"}, shown)
        Assert.Equal(999.0, viewer.UcGradientBarToolSet1.MaximumValue)
    End Sub

    <Fact>
    Public Sub MeshFollowsItsPitchAndColour()
        viewer.OpenData(WriteFile(Sample.Data()))
        ' The display config window opens without being modal, so it is taken from OpenForms
        ' instead of through Answer.
        viewer.MenuDisplayConfig.PerformClick()
        Dim config = Application.OpenForms.OfType(Of FormDisplayConfigEasy)().Single()
        Dim colour = Color.FromArgb(10, 200, 30)
        ' A pitch of 7.5 mm does not fit the 5 mm cells, so the mesh lines can be told apart from
        ' cell edges.
        config.num_mesh.Value = 7.5D
        config.btn_mesh.BackColor = colour
        config.chk_mesh.Checked = True
        Dim pct0 = viewer.UcDataDisplay1.PbR.Pct0
        Using shot As New Bitmap(pct0.Width, pct0.Height)
            ' DrawToBitmap renders all the layers as they show on screen, mesh included.
            pct0.DrawToBitmap(shot, New Rectangle(Point.Empty, pct0.Size))
            ' Looks for the mesh colour within one pixel on either side of x, to allow for
            ' rounding. The row used is y = 23 mm, inside the measured area, which starts at 20
            ' mm.
            Dim meshAt = Function(x As Double) Enumerable.Range(-1, 3).Any(Function(i) shot.GetPixel(CInt(pct0.UserXtoPbX(x)) + i, CInt(pct0.UserYtoPbY(23))).ToArgb() = colour.ToArgb())
            ' The measure area runs from x = 10 mm: lines at 17.5, 25 and 32.5 mm, none at the cell edge 20 mm.
            Assert.True(meshAt(17.5) AndAlso meshAt(25) AndAlso meshAt(32.5))
            Assert.False(meshAt(20))
        End Using
    End Sub

    <Fact>
    Public Sub ClickedCellShowsItsTraceAndAZoneSearchesThePeaksAgain()
        viewer.OpenData(WriteFile(Sample.Data()))
        ClickCell(0, 3, 2)
        Dim sa = viewer.UcSaDisplay1
        ' The click selects data set 0, direction 0 and cell (3, 2).
        Assert.Equal({0, 0, 3, 2}, {sa.IndexOfD, sa.IndexOfA, sa.IndexOfX, sa.IndexOfY})
        ' The 21 points from 30 to 230 MHz lie 10 MHz apart, so the peak at point 10 sits at 30 +
        ' 10 × 10 = 130 MHz, with -30 dBm at this cell.
        Assert.StartsWith("130.000 MHz  -30.00 dBm", sa.maxFreqAndLevel)
        Dim before = MapPixels(viewer.UcDataDisplay1.PbR.Pct0)
        ' A zone from 50 to 90 MHz covers points 2 to 6. In it, point 4 at -60 dBm beats the -90
        ' dBm floor, which gives 30 + 4 × 10 = 70 MHz.
        Raise(sa.Graph, "OnChanged", New SaDisplayLib.SaDisplayEventArgs(50000000, 90000000, 2, 6))
        Assert.Equal({2, 6}, {sa.SearchIndexS, sa.SearchIndexE})
        Assert.Equal(4, ClassAppData.ListOfData(0).TraceData.PeakIndex(0, 3, 2))
        Assert.StartsWith("70.000 MHz  -60.00 dBm", sa.maxFreqAndLevel)
        ' The maps are redrawn from the peaks found inside the zone.
        Assert.NotEqual(before, MapPixels(viewer.UcDataDisplay1.PbR.Pct0))
        ' Peak shows the direction with the highest peak there.
        viewer.UcDataDisplay1.CmbDirection.SelectedIndex = 2
        ClickCell(0, 1, 1)
        Assert.Equal(0, sa.IndexOfA)
    End Sub

    <Fact>
    Public Sub ComparisonAddsUpToFourCheckedDataSetsAndClosesThemAgain()
        viewer.OpenData(WriteFile(Sample.Data()))
        ' A second set fills the second map box.
        Assert.True(viewer.AddComparisonData(WriteFile(Sample.Data("Board B"))))
        Assert.NotNull(viewer.UcDataDisplay1.PbR.Pct1.GetPictInfo(Pict.ImageLayer.NoiseGraph).Image)
        ' The conditions saved by FormDataComparCond decide what may be compared.
        File.WriteAllText("DataComparCond.csv", "False,False,True")
        Dim otherBand = Sample.Data("Board C")
        otherBand.Settings.Band.FreqStop = "330"
        Dim message = Answer(Sub() Assert.False(viewer.AddComparisonData(WriteFile(otherBand))), Sub(d) d.Close())
        Assert.Contains(My.Resources.MyStrings.MsgErr002, message)
        File.WriteAllText("DataComparCond.csv", "False,False,False")
        Assert.True(viewer.AddComparisonData(WriteFile(otherBand)))
        ' Boards A, B, C and D make four sets, so the fifth one below is refused with MsgErr003.
        Assert.True(viewer.AddComparisonData(WriteFile(Sample.Data("Board D"))))
        message = Answer(Sub() Assert.False(viewer.AddComparisonData(WriteFile(Sample.Data("Board E")))), Sub(d) d.Close())
        Assert.Contains(My.Resources.MyStrings.MsgErr003, message)
        ' The difference of equal data is zero everywhere.
        viewer.MenuCmp1.PerformClick()
        Assert.True(viewer.UcDataDisplay1.Difference)
        Assert.NotEqual(MapPixels(viewer.UcDataDisplay1.PbR.Pct0), MapPixels(viewer.UcDataDisplay1.PbR.Pct1))
        ' Closing the comparison sets leaves only the first one loaded and clears the second map.
        viewer.MenuClsD.PerformClick()
        Assert.Equal(1, ClassAppData.ListOfData.Count)
        Assert.Null(viewer.UcDataDisplay1.PbR.Pct1.GetPictInfo(Pict.ImageLayer.NoiseGraph).Image)
    End Sub

    <Fact>
    Public Sub OneDirectionDifferenceMapShowsItsRangeAndLeavesTheUsersRange()
        viewer.OpenData(WriteFile(Sample.Data()))
        Dim bar = viewer.UcGradientBarToolSet1
        Dim pct0 = viewer.UcDataDisplay1.PbR.Pct0
        viewer.UcDataDisplay1.CmbDirection.SelectedIndex = 0
        Dim normal = MapPixels(pct0)
        ' The shift of 10 raises every level of the comparison set by 10 dB.
        viewer.AddComparisonData(WriteFile(Sample.Data("Board B", 10)))
        viewer.MenuCmp1.PerformClick()
        ' The labels show the differences' range, also in the other unit.
        Assert.Equal({"10", "0"}, {bar.txtMax.Text, bar.txtMin.Text})
        viewer.UcDataDisplay1.CmbUnit.SelectedIndex = 1
        ' A difference in dB is the same in both units, so the unit change leaves the labels at 10
        ' and 0.
        Assert.Equal({"10", "0"}, {bar.txtMax.Text, bar.txtMin.Text})
        ' The second click leaves difference mode. The labels return to the user's -20 and -80
        ' dBm, shown in dBuV as -20 + 107 = 87 and -80 + 107 = 27.
        viewer.MenuCmp1.PerformClick()
        Assert.Equal({"87", "27"}, {bar.txtMax.Text, bar.txtMin.Text})
        Assert.Equal(normal, MapPixels(pct0))
        ' Closing with the difference map shown saves the user's range.
        viewer.MenuCmp1.PerformClick()
        viewer.Close()
        Dim saved = CType(XmlReadWriter.Read(FilePath.APP_DATA, GetType(AppConfig)), AppConfig)
        ' The user's range is saved, not the 0 to 10 difference range.
        Assert.Equal({-80.0, -20.0}, {saved.NoisMin, saved.NoisMax})
    End Sub

    <Fact>
    Public Sub SaveKeepsTheHeaderEditsCommentAndPhoto()
        viewer.OpenData(WriteFile(Sample.Data()))
        viewer.UcDataHeader1.tbModel.Text = "Board Z"
        ' A click on the comment box opens a modal editor with one text box and one button. Its
        ' protected OnClick is invoked through reflection.
        Answer(Sub() viewer.UcDataHeader1.tbComment.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(viewer.UcDataHeader1.tbComment, {EventArgs.Empty}),
               Sub(d)
                   All(d).OfType(Of TextBox)().Single().Text = "second"
                   All(d).OfType(Of Button)().Single().PerformClick()
               End Sub)
        Dim file As String = Path.GetTempFileName()
        viewer.SaveData(file)
        ' Saving makes the chosen path the viewer's current file name.
        Assert.Equal(file, viewer.OpFileName)
        Dim back = CType(ClassFileManager.LoadFromBinaryFile(file), ClassData)
        Assert.Equal("Board Z", back.MeasInfo.Model)
        Assert.Equal("second", back.MeasInfo.Comment)
        ' The photo comes back from the binary file at its 60 by 50 size.
        Assert.Equal(New Size(60, 50), back.Settings.Photo.Image.Size)
    End Sub

    <Fact>
    Public Sub EveryScreenOpensFromTheMainWindow()
        viewer.OpenData(WriteFile(Sample.Data()))
        Assert.Contains(My.Resources.MyStrings.TxtSetModeI, Answer(AddressOf viewer.MenuDisplayCond.PerformClick, Sub(d) d.Close()))
        ' Each modal window must be closed by the answer for the menu click to return.
        Assert.NotNull(Answer(AddressOf viewer.MenuCmpC.PerformClick, Sub(d) d.Close()))
        Assert.NotNull(Answer(AddressOf viewer.MenuVersion.PerformClick, Sub(d) d.Close()))
        Assert.NotNull(Answer(AddressOf viewer.MenuPhotoConfig.PerformClick, Sub(d) d.Close()))
        Assert.NotNull(Answer(AddressOf viewer.MenuFontSize.PerformClick, Sub(d) d.Close()))
        ' These three windows are not modal. Pump lets them appear in OpenForms before they are
        ' checked.
        viewer.MenuAllSpectrum.PerformClick()
        viewer.Menu3D.PerformClick()
        viewer.MenuDisplayConfig.PerformClick()
        Pump(300)
        Dim open = Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType()).ToArray()
        Assert.Contains(GetType(FormAllSpectrum), open)
        Assert.Contains(GetType(Form3D), open)
        Assert.Contains(GetType(FormDisplayConfigEasy), open)
        ' A zone chosen on the all-spectrum window searches the peaks as the main spectrum's does.
        Dim spectrum = All(Application.OpenForms.OfType(Of FormAllSpectrum)().Single()).OfType(Of SaDisplayLib.TraceGraph)().Single()
        ' The same 50 to 90 MHz zone as in the main spectrum, points 2 to 6.
        Raise(spectrum, "OnChanged", New SaDisplayLib.SaDisplayEventArgs(50000000, 90000000, 2, 6))
        Assert.Equal({2, 6}, {viewer.UcSaDisplay1.SearchIndexS, viewer.UcSaDisplay1.SearchIndexE})
        Assert.Equal(4, ClassAppData.ListOfData(0).TraceData.PeakIndex(0, 3, 2))
        Dim view3D = Application.OpenForms.OfType(Of Form3D)().Single()
        Assert.NotNull(All(view3D).OfType(Of PictureBoxEx)().Single().GetPictInfo(Pict.ImageLayer.NoiseGraph).Image)
        ' Its image is saved as BMP, and the window stays open though no program opens the file.
        Dim bmp As String = Path.Combine(Path.GetTempPath(), "view3d-test.bmp")
        File.Delete(bmp)
        ' SaveAs waits for the dialog to draw its folder, then types the path and presses Save.
        Answer(AddressOf view3D.SaveImageToolStripMenuItem.PerformClick, Sub(d) SaveAs(d, bmp))
        ' BMP files begin with the two characters BM.
        Assert.StartsWith("BM", File.ReadAllText(bmp))
        Assert.True(view3D.Visible)
        ' The PDF report: a file is chosen, the report written and its completion told.
        Dim pdf As String = Path.Combine(Path.GetTempPath(), "report-test.pdf")
        File.Delete(pdf)
        ' The answers come in order: the save dialog gets the path, then the completion message is
        ' closed.
        Dim shown = Answer(AddressOf viewer.MenuReportOutput.PerformClick, Sub(d) SaveAs(d, pdf), Sub(d) d.Close())
        Assert.Contains(My.Resources.MyStrings.MsgPDFComplete, shown)
        ' PDF files begin with %PDF.
        Assert.StartsWith("%PDF", File.ReadAllText(pdf))
        ' The report is drawn on the paper's full size.
        Using page As New Bitmap("prtpdf.bmp")
            Dim paper = New Printing.PrinterSettings().DefaultPageSettings.PaperSize
            ' PaperSize gives width and height in hundredths of an inch, and the bitmap must match
            ' them in pixels.
            Assert.Equal(New Size(paper.Width, paper.Height), page.Size)
        End Using
        viewer.MenuClose.PerformClick()
        ' Closing the data clears the shared list to Nothing and disables Save.
        Assert.Null(ClassAppData.ListOfData)
        Assert.False(viewer.MenuSave.Enabled)
        viewer.MenuExit.PerformClick()
        Assert.False(viewer.Visible)
    End Sub

    <Fact>
    Public Sub CsvExportWritesAFilePerAngleAndPositionAndItsCloseBoxStopsIt()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' The window closes itself when the export ends.
        Answer(Sub() FormExportCSV.CreateAndShowdialog(viewer, "board.dat", Sample.Data(), dir), Sub(d) Pump(0))
        ' One file for each of the 6 × 5 = 30 positions in the 90 degree folder.
        Assert.Equal(30, Directory.GetFiles(Path.Combine(dir, "angle_90")).Length)
        ' The file for cell (3, 2) at 0 degrees holds the 130 MHz peak as a frequency,level line.
        Assert.Contains("130.000000,-30.00", File.ReadAllLines(Path.Combine(dir, "angle_0", "X0003Y0002R0000.csv")))
        ' Closing the window while a long export runs stops it instead of leaving it writing to a closed window.
        Dim large = Sample.Data()
        large.TraceData = New ClassTraceDataList(2, 40, 40, 3)
        ' i runs over 2 × 40 × 40 = 3200 entries. For example, i = 1641 gives x = 1, y = 1 and
        ' direction 1.
        For i As Integer = 0 To 3199
            large.TraceData.Add(i Mod 40, (i \ 40) Mod 40, i \ 1600, "1,2,3")
        Next
        ' The first export's folder is removed, so any files found later come from the second
        ' export.
        Directory.Delete(dir, True)
        Answer(Sub() FormExportCSV.CreateAndShowdialog(viewer, "large.dat", large, dir), Sub(d) d.Close())
        Pump(300)
        If Directory.Exists(dir) Then
            ' Fewer than 3200 files means the export stopped early. If it stopped before writing
            ' anything, the folder may not exist at all.
            Assert.InRange(Directory.GetFiles(dir, "*.csv", SearchOption.AllDirectories).Length, 0, 3199)
            Directory.Delete(dir, True)
        End If
    End Sub

    <Fact>
    Public Sub AllSpectrumOfDataWithoutTracesHasNothingToSearch()
        Dim data = Sample.Data()
        data.TraceData = Nothing
        Using f As New FormAllSpectrum()
            f.SetData(data)
            ' With no trace data, the zone must be handled without throwing; the test passes when
            ' no exception escapes.
            Raise(All(f).OfType(Of SaDisplayLib.TraceGraph)().Single(), "OnChanged", New SaDisplayLib.SaDisplayEventArgs(50000000, 90000000, 2, 6))
        End Using
    End Sub

    ''' <summary>How many jobs the print system holds or has done.</summary>
    Private Shared Function PrintJobs() As Integer
        ' lpstat with -W all -o lists both finished and pending jobs, one per line, and the lines
        ' are counted.
        Using lpstat = Process.Start(New ProcessStartInfo("lpstat", "-W all -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return lpstat.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
        End Using
    End Function

    <Fact>
    Public Sub PrintAfterPrintPreviewSendsAPrintJob()
        viewer.OpenData(WriteFile(Sample.Data()))
        Answer(AddressOf viewer.MenuPrintPreview.PerformClick,
               Sub(d)
                   ' The preview is given time to render its pages before it is closed.
                   Pump(500)
                   d.Close()
               End Sub)
        Dim jobs As Integer = PrintJobs()
        viewer.MenuPrint.PerformClick()
        ' Printing after the preview must add exactly one job.
        Assert.Equal(jobs + 1, PrintJobs())
    End Sub

    <Fact>
    Public Sub AreaTraceIsAnOptionAndDragSelectsAnArea()
        ' Area trace stays disabled until data is open.
        Assert.False(viewer.MenuAreaTrace.Enabled)
        viewer.OpenData(WriteFile(Sample.Data()))
        Using f As New FormSelectedAreaTrace(viewer)
            f.Show()
            Pump()
            Dim pct0 = viewer.UcDataDisplay1.PbR.Pct0
            ' Turns grid units into user millimetres. corner(1.5, 1.5) is (17.5, 27.5), the centre
            ' of cell (1, 1); corner(3.5, 2.5) is the centre of cell (3, 2).
            Dim corner = Function(x As Double, y As Double) New MouseEventArgs(MouseButtons.Left, 1, CInt(pct0.UserXtoPbX(10 + x * 5)), CInt(pct0.UserYtoPbY(20 + y * 5)), 0)
            Raise(pct0, "OnMouseDown", corner(1.5, 1.5))
            Raise(pct0, "OnMouseMove", corner(3.5, 2.5))
            Raise(pct0, "OnMouseUp", corner(3.5, 2.5))
            ' The drag spans columns 1 to 3 and rows 1 to 2.
            Assert.Equal({1, 3, 1, 2}, {viewer.UcDataDisplay1.IndexX1, viewer.UcDataDisplay1.IndexX2, viewer.UcDataDisplay1.IndexY1, viewer.UcDataDisplay1.IndexY2})
            ' 3 × 2 cells times two directions makes 12 files.
            Assert.Equal("12 files", f.LabelGridPoints.Text)
            ' The first column's left edge lies at 10 + 1 × 5 = 15 mm, followed by its index.
            Assert.Equal("X1 = 15.00mm , 1", f.LabelXmm1.Text)
            ' Reset marks the whole grid in place of the dragged area.
            f.ButtonResetArea.PerformClick()
            ' The marker layer is checked at two pixels: one must be magenta and one fully
            ' transparent.
            Dim marks = CType(pct0.GetPictInfo(Pict.ImageLayer.Marker).Image, Bitmap)
            Assert.Equal(Color.Magenta.ToArgb(), marks.GetPixel(1, 20).ToArgb())
            Assert.Equal(0, marks.GetPixel(9, 12).A)
            f.Close()
        End Using
        ' Closing the area window puts the display back in CalDoseMode.
        Assert.Equal(ClassUserControlEvent.EnumAreaSettingMode.CalDoseMode, viewer.UcDataDisplay1.AreaSettingMode)
    End Sub
End Class
