' Exports each measured trace of a ClassData to CSV files, one per grid point and direction, on a
' background thread while this dialog shows progress. The worker thread starts once the form is
' shown, walks direction, X and Y in that order, writes a file per point, and marshals each
' progress update and any error message back to the UI thread with Invoke. The abort flag is
' shared with the UI thread and is checked before each point. Closing is held back until the
' worker has finished, and the worker itself closes the form at the end.
Imports System.Threading
Imports System.Text
Imports System.IO

Public Class FormExportCSV
    Private ReadOnly Data As ClassData
    Private ReadOnly directoryPath As String
    Private ReadOnly maxCount As Integer
    Private ReadOnly startTime As DateTime = DateTime.Now
    ''' <summary>
    ''' The thread is created with the form but only started in OnShown, so the window handle exists
    ''' before the worker calls Invoke.
    ''' </summary>
    Private ReadOnly worker As New Thread(AddressOf Export)
    Private abortFlag As Boolean = False
    Private exportEnded As Boolean = False
    Private ReadOnly RangeOption As Boolean = False
    Private ReadOnly IndexTrace1 As Integer = -1
    Private ReadOnly IndexTrace2 As Integer = -1
    Private ReadOnly IndexX1 As Integer = -1
    Private ReadOnly IndexX2 As Integer = -1
    Private ReadOnly IndexY1 As Integer = -1
    Private ReadOnly IndexY2 As Integer = -1
    Public DataFileName As String

    Sub New(data As ClassData, directoryPath As String)
        ' この呼び出しはデザイナー で必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.directoryPath = directoryPath
        Me.Data = data
        IndexTrace1 = 0
        IndexTrace2 = data.TraceData.TracePoints
        IndexX1 = 0
        IndexX2 = data.TraceData.CountX - 1
        IndexY1 = 0
        IndexY2 = data.TraceData.CountY - 1
        ' Full export counts every point in every direction, e.g. 2 directions × 10 X × 5 Y = 100
        ' files for the progress bar.
        maxCount = data.TraceData.CountD * data.TraceData.CountX * data.TraceData.CountY
        ProgressBar1.Maximum = maxCount
    End Sub
    Sub New(data As ClassData, directoryPath As String, ByVal T1 As Integer, ByVal T2 As Integer, ByVal X1 As Integer, ByVal X2 As Integer, ByVal Y1 As Integer, ByVal Y2 As Integer)
        ' この呼び出しはデザイナー で必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.directoryPath = directoryPath
        Me.Data = data
        RangeOption = True
        IndexTrace1 = T1
        IndexTrace2 = T2
        IndexX1 = X1
        IndexX2 = X2
        IndexY1 = Y1
        IndexY2 = Y2
        ' Ranges are inclusive on both ends, e.g. X1 = 2 and X2 = 4 give 3 columns; all directions
        ' are still exported.
        maxCount = data.TraceData.CountD * (IndexX2 - IndexX1 + 1) * (IndexY2 - IndexY1 + 1)
        ProgressBar1.Maximum = maxCount
    End Sub
    Public Shared Sub CreateAndShowdialog(owner As IWin32Window, dataFileName As String, data As ClassData, directoryPath As String)
        Using form As New FormExportCSV(data, directoryPath)
            form.DataFileName = dataFileName
            form.ShowDialog(owner)
        End Using
    End Sub
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        worker.Start()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        abortFlag = True
    End Sub
    ''' <summary>
    ''' Closing the window while the export runs stops it as the abort button does; the worker then
    ''' closes the form, so it never calls into a closed one.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' exportEnded is needed because the worker is still alive while it waits on its own Invoke
        ' of Close, so IsAlive alone would cancel that final close.
        If worker.IsAlive AndAlso Not exportEnded Then
            abortFlag = True
            e.Cancel = True
        End If
        MyBase.OnFormClosing(e)
    End Sub
    Private Sub Export()
        Dim count = 0
        Try
            For d As Integer = 0 To Data.TraceData.CountD - 1
                Dim directoryName = System.IO.Path.Combine(directoryPath, "angle_" & Data.Settings.Direction(d))
                If Not Directory.Exists(directoryName) Then
                    Directory.CreateDirectory(directoryName)
                End If
                For x As Integer = 0 To Data.TraceData.CountX - 1
                    For y As Integer = 0 To Data.TraceData.CountY - 1
                        ' Abort is only noticed between points, so a file already being written is
                        ' finished first.
                        If abortFlag Then Return
                        If x >= IndexX1 And x <= IndexX2 And y >= IndexY1 And y <= IndexY2 Then
                            ' Indices are zero-padded to four digits, e.g. x = 3, y = 12, d = 1
                            ' gives X0003Y0012R0001.csv.
                            Dim fileName = String.Format("X{0:0000}Y{1:0000}R{2:0000}.csv", x, y, d)
                            Dim filePath = System.IO.Path.Combine(directoryName, fileName)
                            ExportTrace(filePath, x, y, d)
                            ' The count rises even when ExportTrace writes nothing for an empty
                            ' point, so progress still reaches maxCount.
                            count += 1
                            ' Invoke is synchronous, so the worker waits until the labels are
                            ' updated before moving on.
                            Invoke(New Action(Of String, Integer)(AddressOf UpdateProgress), fileName, count)
                        End If
                    Next
                Next
            Next
        Catch ex As Exception
            ' Any exception ends the whole export; the message is shown on the UI thread and the
            ' Finally block then closes the form.
            Invoke(Sub()
                       MessageBox.Show(Me, ex.Message, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                   End Sub)
        Finally
            exportEnded = True
            Invoke(New Action(AddressOf Close))
        End Try
    End Sub
    Private Sub ExportTrace(filePath As String, indexX As Integer, indexY As Integer, indexD As Integer)
        Dim settings = Data.Settings
        Dim freqStart As Double = settings.Band.FreqStart
        Dim freqStop As Double = settings.Band.FreqStop
        Dim angle As Integer = settings.Direction(indexD)
        Dim measureArea = settings.MeasureArea
        Dim measureStep = settings.MeasureStep
        Dim areaXOffset As Double = measureArea.X0
        Dim areaYOffset As Double = measureArea.Y0
        Dim x As Double = areaXOffset + indexX * measureStep
        Dim y As Double = areaYOffset + indexY * measureStep

        Dim trace = Data.TraceData(indexD)(indexX, indexY)
        ' A point with no trace or no values gets no file at all.
        If IsNothing(trace) Then Return
        Dim vals() As Integer = trace.TraceData
        If IsNothing(vals) Then Return

        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        ' False overwrites any existing file of the same name.
        Using sw As StreamWriter = New StreamWriter(filePath, False, enc)
            sw.WriteLine("{0}", Path.GetFileName(Me.DataFileName))
            sw.WriteLine()
            sw.WriteLine("Frequency Start = {0} MHz", freqStart)
            sw.WriteLine("Frequency Stop = {0} MHz", freqStop)
            sw.WriteLine()

            ' In grid modes the position comes from the area origin plus index × step; in Points
            ' mode it is looked up in MeasurePoints by the Y index and also includes Z.
            If Data.Settings.SetMode <> ClassSettingData.EnumSettingMode.Points Then
                sw.WriteLine("x = {0:0.00}mm ({1}) ", x, indexX)
                sw.WriteLine("y = {0:0.00}mm ({1}) ", y, indexY)
            Else
                Dim xx As Double = Data.Settings.MeasurePoints(indexY).X
                Dim yy As Double = Data.Settings.MeasurePoints(indexY).Y
                Dim zz As Double = Data.Settings.MeasurePoints(indexY).Z
                sw.WriteLine("x = {0:0.00}mm", xx)
                sw.WriteLine("y = {0:0.00}mm", yy)
                sw.WriteLine("z = {0:0.00}mm", zz)
            End If

            sw.WriteLine("angle = {0}ﾟ ({1}) ", angle, indexD)
            sw.WriteLine()

            Dim tp = Data.TraceData.TracePoints
            ' Frequency for a trace index is linear between start and stop, e.g. start 100, stop
            ' 200, 101 points gives 1 MHz per step, so index 10 is 110 MHz.
            Dim freq1 = freqStart + ((freqStop - freqStart) / (tp - 1)) * IndexTrace1
            Dim freq2 = freqStart + ((freqStop - freqStart) / (tp - 1)) * IndexTrace2
            ' The frequency range header is written only when the form was built with an explicit
            ' range.
            If RangeOption Then
                sw.WriteLine("Frequency Range")
                sw.WriteLine("freq1 = {0:0.000000} MHz ({1}) ", freq1, IndexTrace1)
                sw.WriteLine("freq2 = {0:0.000000} MHz ({1}) ", freq2, IndexTrace2)
                sw.WriteLine()
            End If

            sw.WriteLine("[MHz],[{0}]", ClassAppData.NoisString.Trim)


            For p As Integer = 0 To vals.Count - 1
                ' Only samples inside the inclusive trace window are written.
                If p >= IndexTrace1 And p <= IndexTrace2 Then
                    Dim freq As Double = freqStart + ((freqStop - freqStart) / (vals.Count - 1)) * p ' MHz
                    ' Stored values are hundredths, e.g. 1234 becomes 12.34 before the integer
                    ' value of UnitOfNois is added.
                    Dim val As Double = vals(p) / 100 + CInt(ClassAppData.UnitOfNois)
                    sw.WriteLine(freq.ToString("0.000000") & "," & val.ToString("0.00"))
                End If
            Next
        End Using
    End Sub
    Private Sub UpdateProgress(fileName As String, nowCount As Integer)
        ' Remaining time extrapolates the average time per file, e.g. 10 s for 5 of 20 files gives
        ' 10 / 5 × 15 = 30 s.
        Dim timeRemain As TimeSpan = TimeSpan.FromSeconds((DateTime.Now - startTime).TotalSeconds / nowCount * (maxCount - nowCount))
        lblFile.Text = fileName
        lblRemain.Text = timeRemain.ToString
        lblProgress1.Text = String.Format("{0}/{1}", nowCount, maxCount)
        ' E.g. 50 of 200 gives 25%; nowCount is at least 1 here, so the time estimate above never
        ' divides by zero.
        lblProgress2.Text = String.Format("{0}%", CInt(nowCount / maxCount * 100).ToString)
        ProgressBar1.Value = nowCount
    End Sub
End Class
