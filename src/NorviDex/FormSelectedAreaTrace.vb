' Switches the viewer's shared data display into a noise-image area-drag mode while the dialog is
' open, and mirrors the selected X/Y grid rectangle and frequency zone into labels, converting
' indices to millimetres and MHz. The current indices live in fields that are refreshed from the
' display controls' SelectedAreaChanged and ZoneChanged events, and from the reset button. Both
' export buttons read those fields. One passes the ranges to FormExportCSV for per-trace files,
' the other averages the selected traces for each direction and writes one CSV. Closing the form
' restores the calculation mode and the viewer menus.
Imports System.IO
Imports System.Text
Public Class FormSelectedAreaTrace
    ''' <summary>
    ''' Supplies the shared display controls, the menus that are locked while this form is open, and
    ''' OpFileName, which is written as the data file name in both exports.
    ''' </summary>
    Private ReadOnly formViewr As FormViewer = Nothing
    ''' <summary>
    ''' Held WithEvents so this form's handlers run on the viewer's own control; it is set to
    ''' Nothing on close so the handlers stop firing.
    ''' </summary>
    Private WithEvents UcDataDisplay1 As UcDataDisplay = Nothing
    Private WithEvents UcSaDisplay1 As UcSaDisplay = Nothing
    ''' <summary>
    ''' Always the first entry of ClassAppData.ListOfData, fixed at construction.
    ''' </summary>
    Private ReadOnly Data As ClassData = Nothing

    ''' <summary>
    ''' Inclusive start and end frequency-point indices of the zone, taken from
    ''' UcSaDisplay1.SearchIndexS and SearchIndexE.
    ''' </summary>
    Private IndexTrace1, IndexTrace2 As Integer
    ''' <summary>
    ''' The inclusive X and Y grid indices of the selected rectangle are what both exports use.
    ''' </summary>
    Private IndexX1, IndexX2 As Integer
    Private IndexY1, IndexY2 As Integer

    ''' <summary>
    ''' Borrows the viewer's existing display controls instead of creating its own, so events raised
    ''' by the viewer's UI reach this form.
    ''' </summary>
    Public Sub New(ByRef form As FormViewer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Me.formViewr = form
        Me.UcDataDisplay1 = form.UcDataDisplay1
        Me.UcSaDisplay1 = form.UcSaDisplay1

        Me.Data = ClassAppData.ListOfData(0)
    End Sub

    Private Sub FormSelectedAreaTrace_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The mode is set before anything else so that drags on the image now select an area; the
        ' context menu and file menu stay disabled until FormClosing re-enables them.
        Me.UcDataDisplay1.AreaSettingMode = ClassUserControlEvent.EnumAreaSettingMode.NoiseImageDragMode
        Me.formViewr.ContextMenuStrip1.Enabled = False
        Me.formViewr.MenuFile.Enabled = False

        Me.UcDataDisplay1.CmbNoiseImageType.SelectedIndex = 0
        ' Labels are seeded from the controls' current state, because the change events only fire
        ' on later edits.
        Me.SetAndDispTraceIndex(UcSaDisplay1.SearchIndexS, UcSaDisplay1.SearchIndexE)
        Me.SetAndDispAreaIndex(Me.UcDataDisplay1.IndexX1, Me.UcDataDisplay1.IndexX2, _
                               Me.UcDataDisplay1.IndexY1, Me.UcDataDisplay1.IndexY2)
        ' In ModeMF there is no measurement area in mm, so the area group is hidden and no noise
        ' image is drawn.
        If Me.Data.Settings.SetMode <> ClassSettingData.EnumSettingMode.ModeMF Then
            Me.UcDataDisplay1.DrawNoise()
        Else
            GroupBoxArea.Visible = False
        End If

    End Sub

    Private Sub FormSelectedAreaTrace_FormClosing(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Undoes Load: returns the display to CalDoseMode and clears the area overlay only in the
        ' modes where Load drew it.
        Me.UcDataDisplay1.AreaSettingMode = ClassUserControlEvent.EnumAreaSettingMode.CalDoseMode

        If Me.Data.Settings.SetMode <> ClassSettingData.EnumSettingMode.ModeMF Then
            Me.UcDataDisplay1.MarkPctBox.Clear(Color.Transparent)
        End If

        Me.formViewr.ContextMenuStrip1.Enabled = True
        Me.formViewr.MenuFile.Enabled = True
        ' A closed form no longer follows the viewer's area and zone.
        Me.UcDataDisplay1 = Nothing
        Me.UcSaDisplay1 = Nothing

    End Sub

    Private Sub UcDataDisplay1_SelectedAreaChanged() Handles UcDataDisplay1.SelectedAreaChanged
        SetAndDispAreaIndex(Me.UcDataDisplay1.IndexX1, Me.UcDataDisplay1.IndexX2 _
        , Me.UcDataDisplay1.IndexY1, Me.UcDataDisplay1.IndexY2)
    End Sub

    Private Sub UcSaDisplay1_ZoneCanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcSaDisplay1.ZoneChanged
        SetAndDispTraceIndex(Me.UcSaDisplay1.SearchIndexS, Me.UcSaDisplay1.SearchIndexE)
    End Sub

    ''' <summary>
    ''' Stores the indices and updates the labels. The count label is CountD times the inclusive
    ''' cell count, e.g. CountD=3, X 2..4, Y 0..1 gives 3*3*2 = 18. In ModeMF only the count label
    ''' changes.
    ''' </summary>
    Public Sub SetAndDispAreaIndex(ByVal indexX1 As Integer, ByVal indexX2 As Integer, _
                                   ByVal indexY1 As Integer, ByVal indexY2 As Integer)
        Me.IndexX1 = indexX1
        Me.IndexX2 = indexX2
        Me.IndexY1 = indexY1
        Me.IndexY2 = indexY2

        Dim setting As ClassSettingData = Me.Data.Settings

        '----- point lable -----
        Dim countPoints As Integer = Me.Data.TraceData.CountD _
                                * (indexX2 - indexX1 + 1) * (indexY2 - indexY1 + 1)
        Me.LabelGridPoints.Text = String.Format("{0} files", countPoints)

        If setting.SetMode <> ClassSettingData.EnumSettingMode.ModeMF Then

            Dim area As ClassSizeInfo = CType(setting.MeasureArea, ClassSizeInfo)
            Dim step_ As Double = setting.MeasureStep

            ' Grid index to position: X0 + index*step, e.g. X0 = -10, step 0.5, index 4 gives
            ' -8.00 mm.
            Dim xmm1 As Double = area.X0 + Me.IndexX1 * step_
            Dim xmm2 As Double = area.X0 + Me.IndexX2 * step_
            Dim ymm1 As Double = area.Y0 + Me.IndexY1 * step_
            Dim ymm2 As Double = area.Y0 + Me.IndexY2 * step_

            Me.LabelXmm1.Text = String.Format("X1 = {0:0.00}mm , {1}", xmm1, Me.IndexX1)
            Me.LabelXmm2.Text = String.Format("X2 = {0:0.00}mm , {1}", xmm2, Me.IndexX2)
            Me.LabelYmm1.Text = String.Format("Y1 = {0:0.00}mm , {1}", ymm1, Me.IndexY1)
            Me.LabelYmm2.Text = String.Format("Y2 = {0:0.00}mm , {1}", ymm2, Me.IndexY2)

            Me.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Stores the zone indices and labels them with frequencies interpolated linearly across the
    ''' band. For example, 100 to 200 MHz with 1001 points at index 250 gives 100 + 100*250/1000 =
    ''' 125.000000 MHz.
    ''' </summary>
    Public Sub SetAndDispTraceIndex(ByVal index1 As Integer, ByVal index2 As Integer)
        Me.IndexTrace1 = index1
        Me.IndexTrace2 = index2

        Dim ss As ClassSettingData = Me.Data.Settings
        Dim freqStart As Double = ss.Band.FreqStart  'unit = MHz
        Dim freqStop As Double = ss.Band.FreqStop
        Dim points As Integer = ss.Band.TracePoint

        Dim traceMHz1 As Double = freqStart + (freqStop - freqStart) * Me.IndexTrace1 / (points - 1)
        Dim traceMHz2 As Double = freqStart + (freqStop - freqStart) * Me.IndexTrace2 / (points - 1)

        Me.LabelTraceMHz1.Text = String.Format("Freq1 = {0:0.000000} MHz , {1}", traceMHz1, Me.IndexTrace1)
        Me.LabelTraceMHz2.Text = String.Format("Freq2 = {0:0.000000} MHz , {1}", traceMHz2, Me.IndexTrace2)

        Me.Refresh()

    End Sub

    Private Sub ButtonResetArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResetArea.Click
        Dim curData = Me.Data
        ' Writes the full grid, 0 to Count-1 on each axis, into the display control and then reads
        ' it back, so the control and this form agree.
        Me.UcDataDisplay1.IndexX1 = 0
        Me.UcDataDisplay1.IndexX2 = curData.TraceData.CountX - 1
        Me.UcDataDisplay1.IndexY1 = 0
        Me.UcDataDisplay1.IndexY2 = curData.TraceData.CountY - 1
        Me.SetAndDispAreaIndex(Me.UcDataDisplay1.IndexX1, Me.UcDataDisplay1.IndexX2 _
                               , Me.UcDataDisplay1.IndexY1, Me.UcDataDisplay1.IndexY2)
        If curData.Settings.SetMode <> ClassSettingData.EnumSettingMode.ModeMF Then
            Me.UcDataDisplay1.DrawNoise()
        End If
    End Sub

    Private Sub ButtonExportEachTraces_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExportEachTraces.Click
        Using fd As New FolderBrowserDialog
            If fd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim saveFolder As String = fd.SelectedPath
                ' The current fields are passed as they stand, so the exported range is whatever
                ' the labels last showed.
                Using form As New FormExportCSV(Me.Data, saveFolder, IndexTrace1, IndexTrace2, IndexX1, IndexX2, IndexY1, IndexY2)
                    form.DataFileName = Me.formViewr.OpFileName    'データファイル名
                    ' Shown modally with this form's owner as parent.
                    form.ShowDialog(Me.Owner)
                End Using
            End If
        End Using
    End Sub

    Private Sub ButtonExportAreaAveTrace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExportAreaAveTrace.Click
        'avecalc --> export trace data

        Dim dlg As New SaveFileDialog With {
            .Filter = My.Resources.MyStrings.DialogFileFilter1,
            .FilterIndex = 1
        }

        If dlg.ShowDialog() = DialogResult.OK Then
            ' Both forms are repainted before the wait cursor so that the closed dialog leaves no
            ' blank region during the export.
            formViewr.Refresh()
            Me.Refresh()

            Cursor.Current = Cursors.WaitCursor
            Me.ExportAreaAveTrace(dlg.FileName, IndexTrace1, IndexTrace2, IndexX1, IndexX2, IndexY1, IndexY2)
            Cursor.Current = Cursors.Default
        End If
        dlg.Dispose()

    End Sub

    ''' <summary>
    ''' Averages every stored trace inside the inclusive X/Y rectangle for each direction over the
    ''' frequency range, then writes a CSV with a power-average block and a plain level-average
    ''' block side by side.
    ''' </summary>
    Private Sub ExportAreaAveTrace(ByVal filePath As String, ByVal indexFreq1 As Integer, ByVal indexFreq2 As Integer, ByVal indexX1 As Integer, ByVal indexX2 As Integer, ByVal indexY1 As Integer, ByVal indexY2 As Integer)

        Dim datafilePath As String = formViewr.OpFileName
        Dim curData As ClassData = Me.Data
        Dim freqPointCount As Integer = curData.TraceData.TracePoints
        Dim dirCount As Integer = curData.TraceData.CountD
        Dim countX As Integer = curData.TraceData.CountX
        Dim countY As Integer = curData.TraceData.CountY

        ' Only the lower end of indexFreq1 and the upper end of indexFreq2 are clamped to the
        ' trace length.
        If indexFreq1 < 0 Then indexFreq1 = 0
        If indexFreq2 > freqPointCount - 1 Then indexFreq2 = freqPointCount - 1

        ' Arrays cover every frequency point, but only indexFreq1..indexFreq2 are filled and
        ' written.
        Dim powSum(dirCount - 1, freqPointCount - 1) As Double
        Dim addSum(dirCount - 1, freqPointCount - 1) As Double
        Dim AveArray(dirCount - 1, freqPointCount - 1) As Double
        Dim addSumAve(dirCount - 1, freqPointCount - 1) As Double

        Try

            'Calc Ave data of each freq points for each dir (each elevation angle)
            For di As Integer = 0 To dirCount - 1

                ' Counts, per direction, the cells whose trace and value array both exist; missing
                ' traces are left out of the divisor rather than counted as zero.
                Dim counter As Integer = 0
                For i As Integer = 0 To countX - 1
                    For j As Integer = 0 To countY - 1
                        'computation of areaAve trace
                        If i >= indexX1 And i <= indexX2 And j >= indexY1 And j <= indexY2 Then
                            Dim trace As ClassTraceData = curData.TraceData(di)(i, j)
                            If Not IsNothing(trace) Then
                                Dim vals() As Integer = trace.TraceData
                                If Not IsNothing(vals) Then
                                    For fi As Integer = indexFreq1 To indexFreq2
                                        ' Stored values are integers in hundredths, so -4512
                                        ' becomes -45.12, plus the UnitOfNois offset converted to
                                        ' Integer.
                                        Dim den = vals(fi) / 100 + CInt(ClassAppData.UnitOfNois)   'Anlyz unit
                                        ' Power average: each level is summed in linear form
                                        ' 10^(den/10) and then converted back with
                                        ' 10*log10(sum/counter). For two traces at 0 and 10, this
                                        ' gives 1 + 10 = 11, mean 5.5, result 7.40, while the
                                        ' plain average beside it is 5.00.
                                        powSum(di, fi) += 10 ^ (den / 10)
                                        addSum(di, fi) += den
                                    Next
                                    counter += 1
                                End If
                            End If
                        End If
                    Next
                Next
                For fi As Integer = indexFreq1 To indexFreq2
                    AveArray(di, fi) = 10.0 * Math.Log10(powSum(di, fi) / counter)
                    addSumAve(di, fi) = addSum(di, fi) / counter
                Next

            Next

        Catch ex As Exception
            ' Any failure during averaging shows the message and returns before the output file is
            ' created.
            MsgBox(My.Resources.MyStrings.MsgErr008)
            Exit Sub
        End Try

        ' Declared outside the Try so Finally can close the writer even when a write throws.
        Dim streamW As StreamWriter = Nothing
        Try

            Dim sett As ClassSettingData = curData.Settings
            Dim freqStart As Double = sett.Band.FreqStart 'MHz
            Dim freqStop As Double = sett.Band.FreqStop

            Dim area As ClassAreaInfo = sett.MeasureArea
            Dim dstep_ As Double = sett.MeasureStep
            Dim xmm1 As Double = CType(area, ClassSizeInfo).X0 + indexX1 * dstep_
            Dim ymm1 As Double = CType(area, ClassSizeInfo).Y0 + indexY1 * dstep_
            Dim xmm2 As Double = CType(area, ClassSizeInfo).X0 + indexX2 * dstep_
            Dim ymm2 As Double = CType(area, ClassSizeInfo).Y0 + indexY2 * dstep_

            '--- Data Write ---
            Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
            ' False overwrites an existing file; the text is encoded as Shift_JIS.
            streamW = New StreamWriter(filePath, False, enc)

            'File Name
            streamW.WriteLine("{0}", Path.GetFileName(datafilePath))
            streamW.WriteLine()

            'Band 
            streamW.WriteLine("Frequency Start = {0} MHz", freqStart)
            streamW.WriteLine("Frequency Stop = {0} MHz", freqStop)
            streamW.WriteLine()

            ' The area section is written only outside ModeMF, matching the hidden area group in
            ' Load.
            If sett.SetMode <> ClassSettingData.EnumSettingMode.ModeMF Then
                'Selected Area
                streamW.WriteLine("Selected Area")
                streamW.WriteLine("x1 = {0:0.00}mm ({1}) ", xmm1, indexX1)
                streamW.WriteLine("x2 = {0:0.00}mm ({1}) ", xmm2, indexX2)
                streamW.WriteLine("y1 = {0:0.00}mm ({1}) ", ymm1, indexY1)
                streamW.WriteLine("y2 = {0:0.00}mm ({1}) ", ymm2, indexY2)
                streamW.WriteLine()
            End If

            'freq range
            Dim freq1 As Double = freqStart + (freqStop - freqStart) / (freqPointCount - 1) * indexFreq1  'unit MHz
            Dim freq2 As Double = freqStart + (freqStop - freqStart) / (freqPointCount - 1) * indexFreq2
            streamW.WriteLine("Frequency Range")
            streamW.WriteLine("freq1 = {0:0.000000} MHz ({1}) ", freq1, indexFreq1)
            streamW.WriteLine("freq2 = {0:0.000000} MHz ({1}) ", freq2, indexFreq2)
            streamW.WriteLine()

            'title
            streamW.Write("PowAve")
            For di As Integer = 0 To dirCount - 1
                streamW.Write(",")
            Next
            streamW.Write(",,")
            streamW.Write("Ave")
            For di As Integer = 0 To dirCount - 1
                streamW.Write(",")
            Next
            streamW.Write(vbCrLf)

            'title2 (angle)
            streamW.Write("freq")
            For di As Integer = 0 To dirCount - 1
                ' Column order follows sett.Direction(di), the same index used for TraceData(di).
                streamW.Write(",angle={0}ﾟ", sett.Direction(di))
            Next
            streamW.Write(",,")
            streamW.Write("freq")
            For di As Integer = 0 To dirCount - 1
                streamW.Write(",angle={0}ﾟ", sett.Direction(di))
            Next
            streamW.Write(vbCrLf)

            'unit title
            streamW.Write("[MHz]")
            For di As Integer = 0 To dirCount - 1
                streamW.Write(",[{0}]", ClassAppData.NoisString.Trim())
            Next
            streamW.Write(",,")
            streamW.Write("[MHz]")
            For di As Integer = 0 To dirCount - 1
                streamW.Write(",[{0}]", ClassAppData.NoisString.Trim())
            Next
            streamW.Write(vbCrLf)

            '---------data write -------------------
            For fi As Integer = indexFreq1 To indexFreq2
                ' Uses the same linear interpolation as the labels; each row gives the power
                ' averages and then the plain averages for every direction at two decimals.
                Dim freq As Double = freqStart + (freqStop - freqStart) / (freqPointCount - 1) * fi  'unit MHz
                streamW.Write(freq.ToString("0.000000"))
                For di As Integer = 0 To dirCount - 1
                    streamW.Write("," & AveArray(di, fi).ToString("0.00"))
                Next
                streamW.Write(",,")
                streamW.Write(freq.ToString("0.000000"))
                For di As Integer = 0 To dirCount - 1
                    streamW.Write("," & addSumAve(di, fi).ToString("0.00"))
                Next
                streamW.Write(vbCrLf)
            Next

        Catch ex As Exception
            ' A write failure shows the same message, and lines already written stay in the file.
            MsgBox(My.Resources.MyStrings.MsgErr008)
        Finally
            If Not IsNothing(streamW) Then
                streamW.Close()
                streamW.Dispose()
            End If
        End Try

    End Sub

End Class
