''' <summary>Small measurement data and the pumping and dialog answering that window tests need.</summary>
Public Module Sample
    ''' <summary>
    ''' Directions 0 and 90 over a 6 by 5 grid of 5 mm cells from (10, 20), 21 points from 30 to
    ''' 230 MHz. Each trace lies at -90 dBm with a peak at point 10 that is highest (-30 dBm at 0
    ''' degrees) at cell (3, 2); the 90 degree trace is 6 dB lower. Shift raises every level.
    ''' </summary>
    Public Function Data(Optional model As String = "Board A", Optional shift As Double = 0) As ClassData
        Dim d As New ClassData
        d.MeasInfo.Model = model
        d.MeasInfo.Comment = "first"
        With d.Settings
            .SetMode = ClassSettingData.EnumSettingMode.InOut
            .MeasureArea.SetSize2(10, 20, 30, 25)
            .MeasureStep = 5
            .Direction.AddRange({0, 90})
            .Photo = New ClassPhotoData With {.Image = New Bitmap(60, 50)}
            .Photo.SetSize2(0, 0, 60, 50)
            Using g = Graphics.FromImage(.Photo.Image)
                g.Clear(Color.DarkGreen)
            End Using
            .Band = New ClassSaParameter With {.SaName = "Stand-in SA", .FreqStart = "30", .FreqStop = "230", .TracePoint = "21", .AttDb = "10", .ReferenceLevelDbm = "0",
                .SweepTimeS = "100", .Rbw = "120", .Vbw = "300", .SweepCount = "1", .MeasMode = 0}
        End With
        d.TraceData = New ClassTraceDataList(2, 6, 5, 21)
        For x As Integer = 0 To 5
            For y As Integer = 0 To 4
                For a As Integer = 0 To 1
                    Dim peak As Double = -30 - 6 * a - 5 * (Math.Abs(x - 3) + Math.Abs(y - 2))
                    d.TraceData.Add(x, y, a, String.Join(",", Enumerable.Range(0, 21).Select(Function(i) (If(i = 10, peak, If(i = 4, -60.0, -90.0)) + shift).ToString())))
                Next
            Next
        Next
        Return d
    End Function

    Public Function WriteFile(d As ClassData) As String
        Dim path As String = IO.Path.GetTempFileName()
        ClassFileManager.SaveToBinaryFile(d, path)
        Return path
    End Function

    Public Sub Pump(Optional ms As Integer = 100)
        Dim watch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While watch.ElapsedMilliseconds < ms
    End Sub

    ''' <summary>
    ''' Runs action; each modal window it opens in turn is handed to the next of answers, which must
    ''' close it. Returns what each window showed.
    ''' </summary>
    Public Function Answer(action As Action, ParamArray answers() As Action(Of Form)) As String
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso Not handled.Contains(f))
                                   If dialog Is Nothing Then Return
                                   handled.Add(dialog)
                                   ' Mono's message box draws its text itself and keeps it in a field.
                                   Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(dialog)
                                   seen.Add(dialog.Text & "|" & CStr(message) & "|" & String.Join("|", All(dialog).Select(Function(c) c.Text)))
                                   If seen.Count >= answers.Length Then timer.Stop()
                                   answers(seen.Count - 1)(dialog)
                               End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return String.Join("||", seen)
    End Function

    Public Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Module
