''' <summary>
''' The viewer's main window: the open data file's header, its noise maps with the colour bar, the
''' spectrum of the chosen position, and the menus that reach every screen.
''' </summary>
Public Class FormViewer
    ''' <summary>Path of the open data file; "" when none is open.</summary>
    Public Property OpFileName As String = ""

    ''' <summary>
    ''' Report builder made once in the constructor with this form; every report menu reaches it
    ''' through RunReport, so its failures end as a message box.
    ''' </summary>
    Private report As ClassPrintReport
    ''' <summary>
    ''' Created on the first All Spectrum click and kept after that; until then the null-conditional
    ''' calls below send it nothing.
    ''' </summary>
    Private allSpectrum As FormAllSpectrum
    ''' <summary>
    ''' Created once on first use, so its Changed handler is attached only once however often the
    ''' menu is clicked.
    ''' </summary>
    Private displayConfig As FormDisplayConfigEasy

    <STAThread>
    Public Shared Sub Main()
        ' Runs the form's VB default instance as the main window; the application ends when that
        ' window closes.
        Application.Run(FormViewer)
    End Sub

    Public Sub New()
        InitializeComponent()
        ' The colour bar offers the two units in this order, dBm first.
        UcGradientBarToolSet1.Unit = {NoiseUnitType.dBm.ToString(), NoiseUnitType.dBuV.ToString()}
        ' The difference of the two enum values serves as the dB distance between the units;
        ' Redraw and Menu3D multiply it by IndexOfUnit to get the offset added to dBm values.
        UcGradientBarToolSet1.UnitDistance = NoiseUnitType.dBuV - NoiseUnitType.dBm
        ' The data display and the contour drawing share this one bar object, so a change to its
        ' colours or range reaches both.
        UcDataDisplay1.GradientBar = UcGradientBarToolSet1.bar
        ClassDrawNoiseContur.GrdBar = UcGradientBarToolSet1.bar
        ' The report keeps a reference to this form, which it gets before any data is open.
        report = New ClassPrintReport(Me)
        ' The combo boxes belong to the user control, so their events are wired here by hand
        ' rather than with Handles.
        AddHandler UcDataDisplay1.CmbUnit.SelectedIndexChanged, AddressOf CmbUnit_SelectedIndexChanged
        AddHandler UcDataDisplay1.CmbDirection.SelectedIndexChanged, AddressOf CmbDirection_SelectedIndexChanged
    End Sub

    ''' <summary>Window place, size and colour-bar range from the saved AppConfig, or its defaults.</summary>
    Private Sub FormViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' When Read returns Nothing, the If operator falls back to a new AppConfig, so the code
        ' below always has values to apply.
        ClassAppData.GrdBarVals = If(CType(XmlReadWriter.Read(FilePath.APP_DATA, GetType(AppConfig)), AppConfig), New AppConfig)
        With ClassAppData.GrdBarVals
            Location = .Location
            Size = .Size
            WindowState = .State
            UcGradientBarToolSet1.MinValue = .NoisMin
            UcGradientBarToolSet1.MaxValue = .NoisMax
            UcGradientBarToolSet1.Checked = .NoisAut
        End With
        ' The unit always starts as dBm; it is not among the saved settings.
        ClassAppData.UnitOfNois = NoiseUnitType.dBm
        ' This menu depends only on an option flag set at load; UpdateMenus never touches it.
        MenuAreaTrace.Enabled = OptionEnabled.EnabledAreaSelectTrace
        ' No data is open yet, so this disables every menu that needs data.
        UpdateMenus()
    End Sub

    Private Sub FormViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        With ClassAppData.GrdBarVals
            ' A minimized window is saved as Normal, so the next start does not open minimized.
            .State = If(WindowState = FormWindowState.Minimized, FormWindowState.Normal, WindowState)
            ' When maximized or minimized, RestoreBounds holds the normal bounds, so the size and
            ' place saved are the ones to return to.
            .Location = If(WindowState = FormWindowState.Normal, Location, RestoreBounds.Location)
            .Size = If(WindowState = FormWindowState.Normal, Size, RestoreBounds.Size)
            ' The user's limits are saved from MinimumValue and MaximumValue, while load writes
            ' them through MinValue and MaxValue.
            .NoisMin = UcGradientBarToolSet1.MinimumValue
            .NoisMax = UcGradientBarToolSet1.MaximumValue
            .NoisAut = UcGradientBarToolSet1.Checked
        End With
        ' Written on every close, whether or not anything changed.
        XmlReadWriter.Write(ClassAppData.GrdBarVals, FilePath.APP_DATA, GetType(AppConfig))
    End Sub

    ''' <summary>
    ''' False both when no file is open (list is Nothing) and when the list is empty.
    ''' </summary>
    Private ReadOnly Property HasData As Boolean
        Get
            Return ClassAppData.ListOfData IsNot Nothing AndAlso ClassAppData.ListOfData.Count > 0
        End Get
    End Property

    Private Sub UpdateMenus()
        ' Every item here needs at least one data set.
        For Each item In {MenuSave, MenuSaveAs, MenuClose, MenuExport1, MenuPrintPreview, MenuPrint, MenuReportOutput,
                          MenuDisplayCond, MenuAllSpectrum, Menu3D, MenuOpnD, ContextMenu3D, ContextMenuAllSpectrum}
            item.Enabled = HasData
        Next
        ' The ?. operator makes a missing Photo count the same as a missing image, so the menu
        ' stays off in both cases.
        MenuPhotoConfig.Enabled = HasData AndAlso ClassAppData.ListOfData(0).Settings.Photo?.Image IsNot Nothing
        ' Unloading comparison data and showing the difference both need a second data set, so the
        ' two menus go on and off together.
        MenuClsD.Enabled = HasData AndAlso ClassAppData.ListOfData.Count > 1
        MenuCmp1.Enabled = MenuClsD.Enabled
    End Sub

    ''' <summary>A control's picture, for the report.</summary>
    Public Function GetPbImage(ctrl As Control) As Image
        Return ControlCapture.CaptureByDrawToBitmap(ctrl)
    End Function

#Region "Data files"
    ''' <summary>
    ''' Reads a data file and makes again what is not saved with it (peak, total and peak search).
    ''' A file that is not a data file gives a message and Nothing.
    ''' </summary>
    Private Function LoadData(path As String) As ClassData
        ' Any exception in reading is swallowed, and TryCast yields Nothing for an object of
        ' another type, so both cases lead to the same error message.
        Dim data As ClassData = Nothing
        Try
            data = TryCast(ClassFileManager.LoadFromBinaryFile(path), ClassData)
        Catch ex As Exception
        End Try
        If data Is Nothing Then
            MessageBox.Show(My.Resources.MyStrings.MsgErr001, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If
        ' Peak and total data are built first; the peak search that follows runs with no zone,
        ' unlike AddComparisonData and SearchZone, which pass the current zone.
        data.TraceData.MakePeakAndTotalData()
        data.TraceData.PeakSearch()
        Return data
    End Function

    ''' <summary>Opens a data file as the only data; False leaves the window as it was.</summary>
    Public Function OpenData(path As String) As Boolean
        Dim data As ClassData = LoadData(path)
        If data Is Nothing Then Return False
        ' Replaces the whole list, so opening a file also drops any comparison data sets.
        ClassAppData.ListOfData = New List(Of ClassData) From {data}
        ClassAppData.DataOfCond = data.Settings
        OpFileName = path
        UcDataHeader1.SetMeasInfo(data.MeasInfo)
        UcSaDisplay1.SetBand(data.Settings.Band)
        ' Updates the spectrum window only if it was opened before; otherwise it gets the data
        ' when it is first created.
        allSpectrum?.SetData(data)
        ' SetData selects the first shown direction, and that selection draws everything.
        UcDataDisplay1.SetData()
        ' Data now exists, so the data menus turn on.
        UpdateMenus()
        Return True
    End Function

    Private Sub MenuOpen_Click(sender As Object, e As EventArgs) Handles MenuOpen.Click
        Using dlg As New OpenFileDialog With {.Filter = My.Resources.MyStrings.DialogFileFilter2}
            If dlg.ShowDialog(Me) = DialogResult.OK Then OpenData(dlg.FileName)
        End Using
    End Sub

    ''' <summary>Saves the first data set with the header's edits, its comment and photo.</summary>
    Public Sub SaveData(path As String)
        ' Only the first data set is written; comparison sets are not saved. The Save menus are
        ' enabled only with data, so index 0 exists when they call this.
        Dim data As ClassData = ClassAppData.ListOfData(0)
        ' The header's edits are copied into the data before writing, so the file holds what the
        ' user sees.
        data.MeasInfo = UcDataHeader1.GetMeasInfo()
        ClassFileManager.SaveToBinaryFile(data, path)
        ' After Save As, a later plain Save writes to the new path.
        OpFileName = path
    End Sub

    Private Sub MenuSave_Click(sender As Object, e As EventArgs) Handles MenuSave.Click
        ' OpFileName holds the opened or last saved path here, because this menu is enabled only
        ' while data is loaded.
        SaveData(OpFileName)
    End Sub

    Private Sub MenuSaveAs_Click(sender As Object, e As EventArgs) Handles MenuSaveAs.Click
        Using dlg As New SaveFileDialog With {.Filter = My.Resources.MyStrings.DialogFileFilter2, .FileName = IO.Path.GetFileName(OpFileName)}
            If dlg.ShowDialog(Me) = DialogResult.OK Then SaveData(dlg.FileName)
        End Using
    End Sub

    Public Sub CloseData()
        ' Both shared references are cleared, so HasData turns False and the display has nothing
        ' to draw.
        ClassAppData.ListOfData = Nothing
        ClassAppData.DataOfCond = Nothing
        OpFileName = ""
        UcDataHeader1.SetMeasInfo(New ClassMeasInfo)
        UcSaDisplay1.SetBand(Nothing)
        UcDataDisplay1.SetData()
        ' The spectrum window is hidden, not disposed; it keeps its zone handler, and the next
        ' OpenData hands it the new data.
        allSpectrum?.Hide()
        UpdateMenus()
    End Sub

    Private Sub MenuClose_Click(sender As Object, e As EventArgs) Handles MenuClose.Click
        CloseData()
    End Sub

    Private Sub MenuExit_Click(sender As Object, e As EventArgs) Handles MenuExit.Click
        Close()
    End Sub
#End Region

#Region "Comparison"
    ''' <summary>Whether other may be compared with first on the conditions that FormDataComparCond saves.</summary>
    Public Shared Function IsComparable(first As ClassData, other As ClassData, cond As FormDataComparCond) As Boolean
        ' Each check runs only when its condition is switched on. For example, with only
        ' StartPoint on, two sets that start at the same X0 and Y0 but cover different bands are
        ' comparable.
        Dim s1 As ClassSettingData = first.Settings, s2 As ClassSettingData = other.Settings
        If cond.StartPoint AndAlso (s1.MeasureArea.X0 <> s2.MeasureArea.X0 OrElse s1.MeasureArea.Y0 <> s2.MeasureArea.Y0) Then Return False
        If cond.ProbeHeight AndAlso s1.HeightOrGapValue <> s2.HeightOrGapValue Then Return False
        ' Start and stop frequency, trace points and RBW must all be exactly equal.
        If cond.SaCond AndAlso (s1.Band.FreqStart <> s2.Band.FreqStart OrElse s1.Band.FreqStop <> s2.Band.FreqStop OrElse
                                s1.Band.TracePoint <> s2.Band.TracePoint OrElse s1.Band.Rbw <> s2.Band.Rbw) Then Return False
        Return True
    End Function

    ''' <summary>Adds a data file to compare, up to four data sets in all, if its conditions fit.</summary>
    Public Function AddComparisonData(path As String) As Boolean
        ' The count includes the first data set, so at most three comparison sets can be added to
        ' it.
        If ClassAppData.ListOfData.Count >= 4 Then
            MessageBox.Show(My.Resources.MyStrings.MsgErr003, Text)
            Return False
        End If
        Dim data As ClassData = LoadData(path)
        If data Is Nothing Then Return False
        ' A new FormDataComparCond is used only to read the conditions that were chosen, and Using
        ' disposes it afterwards.
        Using cond As New FormDataComparCond()
            If Not IsComparable(ClassAppData.ListOfData(0), data, cond) Then
                MessageBox.Show(My.Resources.MyStrings.MsgErr002, Text)
                Return False
            End If
        End Using
        ' The new set is searched in the current zone so its peaks match those of the sets already
        ' loaded.
        data.TraceData.PeakSearch(UcSaDisplay1.SearchIndexS, UcSaDisplay1.SearchIndexE)
        ClassAppData.ListOfData.Add(data)
        Redraw()
        UpdateMenus()
        Return True
    End Function

    Private Sub MenuOpnD_Click(sender As Object, e As EventArgs) Handles MenuOpnD.Click
        Using dlg As New OpenFileDialog With {.Filter = My.Resources.MyStrings.DialogFileFilter2}
            If dlg.ShowDialog(Me) = DialogResult.OK Then AddComparisonData(dlg.FileName)
        End Using
    End Sub

    Private Sub MenuClsD_Click(sender As Object, e As EventArgs) Handles MenuClsD.Click
        ' Keeps only index 0. For example, with three sets loaded, this removes two starting at
        ' index 1.
        ClassAppData.ListOfData.RemoveRange(1, ClassAppData.ListOfData.Count - 1)
        ' With no second set left, the difference view has nothing to compare, so it is switched
        ' off with its menu check.
        MenuCmp1.Checked = False
        UcDataDisplay1.Difference = False
        Redraw()
        UpdateMenus()
    End Sub

    Private Sub MenuCmp1_Click(sender As Object, e As EventArgs) Handles MenuCmp1.Click
        MenuCmp1.Checked = Not MenuCmp1.Checked
        UcDataDisplay1.Difference = MenuCmp1.Checked
        Redraw()
    End Sub

    Private Sub MenuCmpC_Click(sender As Object, e As EventArgs) Handles MenuCmpC.Click
        Using f As New FormDataComparCond()
            ' New conditions apply only to data added later; sets already loaded are not checked
            ' again.
            f.ShowDialog(Me)
        End Using
    End Sub
#End Region

#Region "Maps, colour bar and spectrum"
    ''' <summary>With Auto, the colour bar takes the range of the peaks in the search zone; then every map is drawn again.</summary>
    Public Sub Redraw()
        ' Auto range uses the first data set only. The peak range comes back in hundredths, so
        ' {-5000, -2000} becomes -50.00 to -20.00 in dBm, and the dBuV offset is added when that
        ' unit is chosen.
        If HasData AndAlso UcGradientBarToolSet1.Checked Then
            Dim range() As Integer = ClassAppData.ListOfData(0).TraceData.PeakSearchAllAngle(UcSaDisplay1.SearchIndexS, UcSaDisplay1.SearchIndexE)
            ' When the minimum is above the maximum, the bar keeps its previous limits.
            If range(0) <= range(1) Then
                Dim offset As Double = UcGradientBarToolSet1.UnitDistance * UcGradientBarToolSet1.IndexOfUnit
                UcGradientBarToolSet1.MinValue = range(0) / 100.0 + offset
                UcGradientBarToolSet1.MaxValue = range(1) / 100.0 + offset
            End If
        End If
        ' The maps are drawn first, and then the spectrum trace.
        UcDataDisplay1.DrawNoise()
        UcSaDisplay1.ShowTrace()
    End Sub

    ''' <summary>
    ''' Both fixing the limits and switching Auto on or off need the bar range and maps redone.
    ''' </summary>
    Private Sub UcGradientBarToolSet1_Changed(sender As Object, e As EventArgs) Handles UcGradientBarToolSet1.FixButtonClick, UcGradientBarToolSet1.CheckedChanged
        Redraw()
    End Sub

    ''' <summary>dBm or dBuV: the colour bar's labels, the spectrum and the 3D view follow.</summary>
    Private Sub CmbUnit_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' ChangeUnit converts the labels: they show the user's range first, not a difference map's.
        UcGradientBarToolSet1.ShowRange(Nothing)
        UcGradientBarToolSet1.ChangeUnit(UcDataDisplay1.CmbUnit.SelectedIndex)
        ' The selected item is the enum value itself, so it is cast straight to NoiseUnitType.
        ClassAppData.UnitOfNois = CType(UcDataDisplay1.CmbUnit.SelectedItem, NoiseUnitType)
        UcSaDisplay1.LevelUnit = ClassAppData.UnitOfNois
        allSpectrum?.SetUnit(ClassAppData.UnitOfNois)
        Redraw()
    End Sub

    ''' <summary>The colour bar's labels show a one-direction difference map's range while it is shown, else the user's.</summary>
    Private Sub UcDataDisplay1_Drawn(differenceRange() As Double) Handles UcDataDisplay1.Drawn
        ' Receives the range from the display after each draw; ShowRange(Nothing) elsewhere brings
        ' back the user's range.
        UcGradientBarToolSet1.ShowRange(differenceRange)
    End Sub

    Private Sub CmbDirection_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Emptying the list (a new or closed data file) selects nothing; there is nothing to draw yet.
        If UcDataDisplay1.CmbDirection.SelectedIndex < 0 Then Return
        Redraw()
        ' The spectrum window follows the direction only if it exists.
        allSpectrum?.SetProbeAngle(UcDataDisplay1.AngleIndex)
    End Sub

    ''' <summary>Shows the spectrum of a clicked cell: the chosen direction, or for Peak and Total the one with the highest peak.</summary>
    Private Sub UcDataDisplay1_CellClicked(d As Integer, x As Integer, y As Integer) Handles UcDataDisplay1.CellClicked
        ' A negative AngleIndex means Peak or Total. The cell's direction with the highest peak is
        ' used instead, and Math.Max turns a negative result into direction 0.
        Dim angle As Integer = UcDataDisplay1.AngleIndex
        If angle < 0 Then angle = Math.Max(0, ClassAppData.ListOfData(d).TraceData.MaxPeakDegreeIndex(x, y))
        UcSaDisplay1.ShowTrace(d, angle, x, y)
    End Sub

    ''' <summary>A new zone: the peaks of every data set are searched in it and the maps drawn again.</summary>
    Public Sub SearchZone(startIndex As Integer, stopIndex As Integer)
        ' The zone is stored on the spectrum display first, because Redraw reads SearchIndexS and
        ' SearchIndexE from it for the auto range.
        UcSaDisplay1.SearchIndexS = startIndex
        UcSaDisplay1.SearchIndexE = stopIndex
        For Each one As ClassData In ClassAppData.ListOfData
            one.TraceData.PeakSearch(startIndex, stopIndex)
        Next
        Redraw()
    End Sub

    Private Sub UcSaDisplay1_ZoneChanged(sender As Object, e As EventArgs) Handles UcSaDisplay1.ZoneChanged
        ' The zone can change with no file open, so the search runs only when there is data.
        If HasData Then SearchZone(UcSaDisplay1.SearchIndexS, UcSaDisplay1.SearchIndexE)
    End Sub

    Private Sub AllSpectrum_ZoneChanged(sender As Object, e As SaDisplayLib.SaDisplayEventArgs)
        ' A zone chosen in the spectrum window goes through the same path, so the main spectrum
        ' display takes on its indices as well.
        SearchZone(e.StartSweepPoint, e.StopSweepPoint)
    End Sub
#End Region

#Region "Screens"
    Private Sub MenuDisplayCond_Click(sender As Object, e As EventArgs) Handles MenuDisplayCond.Click
        Using f As New FormCondition()
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MenuAllSpectrum_Click(sender As Object, e As EventArgs) Handles MenuAllSpectrum.Click, ContextMenuAllSpectrum.Click
        ' Created and given the first data set only once; later files reach it through OpenData.
        If allSpectrum Is Nothing Then
            allSpectrum = New FormAllSpectrum()
            AddHandler allSpectrum.ZoneChanged, AddressOf AllSpectrum_ZoneChanged
            allSpectrum.SetData(ClassAppData.ListOfData(0))
        End If
        ' Unit and direction can change while the window is hidden, so they are sent again on
        ' every show.
        allSpectrum.SetUnit(ClassAppData.UnitOfNois)
        allSpectrum.SetProbeAngle(UcDataDisplay1.AngleIndex)
        allSpectrum.Show(Me)
    End Sub

    Private Sub Menu3D_Click(sender As Object, e As EventArgs) Handles Menu3D.Click, ContextMenu3D.Click
        ' The map limits are kept in dBm, so the unit offset is added to give the 3D view limits
        ' in the chosen unit.
        Dim offset As Double = UcGradientBarToolSet1.UnitDistance * UcGradientBarToolSet1.IndexOfUnit
        ' A new 3D window is made on each click and is not kept by this form.
        Dim f As New Form3D With {.DisplayData = ClassAppData.ListOfData(0), .AngleIndex = UcDataDisplay1.AngleIndex,
                                  .LowerLimit = UcGradientBarToolSet1.MinimumValue + offset, .UpperLimit = UcGradientBarToolSet1.MaximumValue + offset}
        f.Show(Me)
    End Sub

    Private Sub MenuPhotoConfig_Click(sender As Object, e As EventArgs) Handles MenuPhotoConfig.Click
        Dim data As ClassData = ClassAppData.ListOfData(0)
        Using f As New FormPhotoConfig(data, UcGradientBarToolSet1.bar, data.Settings.ColorMeasureArea, OpFileName)
            If f.ShowDialog(Me) = DialogResult.OK Then
                ' The photo is stored in the settings, so the next save writes it, and UpdateMenus
                ' re-checks the photo menu.
                data.Settings.Photo = f.GetPhotoData()
                Redraw()
                UpdateMenus()
            End If
        End Using
    End Sub

    Private Sub MenuAreaTrace_Click(sender As Object, e As EventArgs) Handles MenuAreaTrace.Click
        If HasData Then
            ' Each click opens another window, given this form.
            Dim f As New FormSelectedAreaTrace(Me)
            f.Show(Me)
        End If
    End Sub

    Private Sub MenuExport1_Click(sender As Object, e As EventArgs) Handles MenuExport1.Click
        Using dlg As New FolderBrowserDialog()
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' Exports only the first data set, into the chosen folder.
                FormExportCSV.CreateAndShowdialog(Me, OpFileName, ClassAppData.ListOfData(0), dlg.SelectedPath)
            End If
        End Using
    End Sub

    Private Sub MenuDisplayConfig_Click(sender As Object, e As EventArgs) Handles MenuDisplayConfig.Click
        If displayConfig Is Nothing Then
            displayConfig = New FormDisplayConfigEasy()
            AddHandler displayConfig.Changed, AddressOf DisplayConfig_Changed
        End If
        displayConfig.Show(Me)
    End Sub

    ''' <summary>Mesh on the maps at its pitch and colour, and the colour bar in BarDivision bands or smooth.</summary>
    Private Sub DisplayConfig_Changed(sender As Object, e As EventArgs)
        UcDataDisplay1.IsDrawGrid = displayConfig.IsMesh
        UcDataDisplay1.MeshPitch = displayConfig.MeshValue
        UcDataDisplay1.MeshColor = displayConfig.MeshColor
        ' In band mode the bar has BarDivision + 1 colours, for example 10 colours for 9
        ' divisions; the smooth mode uses 256.
        UcGradientBarToolSet1.bar.ColorCount = CUShort(If(displayConfig.IsBar, displayConfig.BarDivision + 1, 256))
        Redraw()
    End Sub

    Private Sub MenuFontSize_Click(sender As Object, e As EventArgs) Handles MenuFontSize.Click
        Using f As New FormFontSize(Font.Size)
            ' Keeps the font family and takes only the new size from the dialog.
            If f.ShowDialog(Me) = DialogResult.OK Then Font = New Font(Font.Name, f.Font.Size)
        End Using
    End Sub

    Private Sub MenuVersion_Click(sender As Object, e As EventArgs) Handles MenuVersion.Click
        Using f As New FormVersion()
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Any exception from a report action is shown as a message box, and the window stays open.
    ''' </summary>
    Private Sub RunReport(action As Action)
        Try
            action()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text)
        End Try
    End Sub

    Private Sub MenuPrintSetting_Click(sender As Object, e As EventArgs) Handles MenuPrintSetting.Click
        ' The delegate is bound to the report made in the constructor.
        RunReport(AddressOf report.ShowDialog)
    End Sub

    Private Sub MenuPrintPreview_Click(sender As Object, e As EventArgs) Handles MenuPrintPreview.Click
        RunReport(AddressOf report.Preview)
    End Sub

    Private Sub MenuPrint_Click(sender As Object, e As EventArgs) Handles MenuPrint.Click
        RunReport(AddressOf report.Print)
    End Sub

    Private Sub MenuReportOutput_Click(sender As Object, e As EventArgs) Handles MenuReportOutput.Click
        RunReport(AddressOf report.PrintPDF)
    End Sub
#End Region
End Class
