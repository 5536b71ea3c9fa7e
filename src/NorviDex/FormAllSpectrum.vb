''' <summary>
''' 全体画面か、ビューW画面を表示する
''' </summary>
''' <remarks></remarks>
Public Class FormAllSpectrum
    Public Event ZoneChanged As SaDisplayLib.SaDisplayEventHandler

    Protected data As ClassData
    Protected array As DisplayData
    Protected probeAngleIndex As Integer

    ''' <summary>
    ''' A user close only hides the form, so its graph and data survive and it can be shown again.
    ''' Closes for other reasons, such as application exit, proceed normally.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub MenuClose_Click(sender As Object, e As EventArgs) Handles menuClose.Click
        ' Close goes through OnFormClosing as a user close, so the menu item hides the form.
        Close()
    End Sub

    Private Sub SpectrumGraph_Changed(ByVal sender As System.Object, ByVal e As SaDisplayLib.SaDisplayEventArgs) Handles spectrumGraph.Changed
        ' 表示周波数範囲に基づき、レベルが最大の値を探す
        ' Data without traces builds no display array, so there is nothing to search.
        If data IsNot Nothing AndAlso array IsNot Nothing Then
            ' The search covers only the sweep-point range the graph reports as shown, so the
            ' status follows zooming and panning.
            Dim max = array.GetMax(e.StartSweepPoint, e.StopSweepPoint)
            ViewStatus(max)
            '
            RaiseEvent ZoneChanged(spectrumGraph, e)
        End If
    End Sub

    Public Sub SetData(ByVal value As ClassData)
        ' Data is replaced only when band settings exist; otherwise the previous data and graph
        ' stay as they were.
        Dim p = value?.Settings?.Band
        If p IsNot Nothing Then
            data = value
            Me.spectrumGraph.Param = New CommonSaParam(p)
            CreateUniqueData()
        End If
    End Sub

    Public Sub SetProbeAngle(ByVal value As Integer)
        ' Changing the angle rebuilds the whole max-hold trace from the stored data.
        probeAngleIndex = value
        CreateUniqueData()
    End Sub

    Public Sub SetFreqRange(ByVal startSweepPoint As Integer, ByVal endSweepPoint As Integer)
        Me.spectrumGraph.SetFreqAxis(startSweepPoint, endSweepPoint)
        Me.spectrumGraph.Invalidate()
    End Sub

    Public Sub SetUnit(ByVal value As NoiseUnitType)
        ' Unit values not listed leave the graph's current unit unchanged.
        Select Case value
            Case NoiseUnitType.dBm
                Me.spectrumGraph.LevelUnit = SaDisplayLib.LevelUnitType.dBm
            Case NoiseUnitType.dBuV
                Me.spectrumGraph.LevelUnit = SaDisplayLib.LevelUnitType.dBuV
        End Select
    End Sub

    Protected Sub CreateUniqueData()
        Dim p = data?.TraceData
        If p IsNot Nothing Then
            Dim dCount = p.CountD
            Dim pointCount = p.TracePoints
            ' 全ポイントのレベル最大を求める
            array = New DisplayData(pointCount)
            For y = 0 To p.CountY - 1
                For x = 0 To p.CountX - 1
                    For d = 0 To dCount - 1
                        ' プローブ角度が指定されているときは、指定外のデータは除外する
                        If 0 > probeAngleIndex OrElse probeAngleIndex >= dCount OrElse probeAngleIndex = d Then
                            For i = 0 To pointCount - 1
                                Dim q = p(d, x, y)
                                ' Positions without trace data are skipped and do not affect the
                                ' maximum.
                                If q?.TraceData IsNot Nothing AndAlso q.TraceData.Length > 0 Then
                                    Dim temp = array.Items(i)
                                    Dim v As IndexedPointValue
                                    v.Level = q.TraceData(i)
                                    v.IndexX = x
                                    v.IndexY = y
                                    v.IndexD = d
                                    ' Each slot keeps the highest level seen at that sweep point,
                                    ' along with the X/Y/direction indices where it occurred.
                                    If temp.IsEmpty OrElse temp.Level < v.Level Then
                                        array.Items(i) = v
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
            Next
            ' 全ポイントのレベル最大を表示する
            Me.spectrumGraph.Clear()
            ' With zero trace points nothing is added, and the graph stays cleared.
            If array.Length > 0 Then
                Dim traceData = array.ToDoubleArray
                Dim p2 As New SaDisplayLib.TraceParam(" ", " ", traceData)
                Me.spectrumGraph.Add(p2)
                Me.spectrumGraph.Invalidate()
            End If
        End If
    End Sub

    Protected Sub ViewStatus(ByVal value As IndexedPointValue)
        If Not value.IsEmpty Then
            Dim s = data?.Settings
            Dim area = s?.MeasureArea
            If area IsNot Nothing Then
                Dim step_ = s.MeasureStep
                ' The position is the area origin plus the step times the index. For example, X0 =
                ' 10 with step 2.5 and IndexX 4 gives 20.00mm.
                Dim x = area.X0 + step_ * value.IndexX
                Dim y = area.Y0 + step_ * value.IndexY
                ' Direction is indexed by the stored direction index to get the angle in degrees.
                Dim angle = s.Direction(value.IndexD)
                labelStatus.Text = String.Format("(X:{0:0.00}mm, Y:{1:0.00}mm) ProbeAngle:{2}deg", x, y, angle)
            End If
        End If
    End Sub
End Class

Public Class DisplayData
    Public ReadOnly Items As IndexedPointValue()

    Public Sub New(ByVal count As Integer)
        ' ReDim to count-1 gives exactly count elements; a count of 0 gives an empty array.
        ReDim Items(count - 1)
    End Sub

    Public ReadOnly Property Length As Integer
        Get
            Return Items.Length
        End Get
    End Property

    Public Function ToDoubleArray() As Double()
        ' Converts the stored hundredths into real levels for the graph trace.
        Return Array.ConvertAll(Me.Items, Function(i) i.RealLevel)
    End Function

    Public Function GetMax() As IndexedPointValue
        Return GetMax(0, Me.Items.Count - 1)
    End Function

    ''' <summary>
    ''' The start and end are clamped to the array bounds before scanning.
    ''' </summary>
    Public Function GetMax(ByVal startIndex As Integer, ByVal endIndex As Integer) As IndexedPointValue
        If startIndex < 0 Then
            startIndex = 0
        End If
        If Me.Items.Count <= endIndex Then
            endIndex = Me.Items.Count - 1
        End If
        ' Starting from Integer.MinValue lets the first item in range win. Strict less-than keeps
        ' the earliest index on ties; for levels 5, 9, 9 the index is 1.
        Dim max = Integer.MinValue
        Dim index As Integer
        For i = startIndex To endIndex
            Dim q = Me.Items(i)
            If max < q.Level Then
                max = q.Level
                index = i
            End If
        Next
        Return Me.Items(index)
    End Function
End Class

Public Structure IndexedPointValue
    ''' <summary>
    ''' レベルx100
    ''' </summary>
    ''' <remarks></remarks>
    Public Level As Integer
    Public IndexX As Integer
    Public IndexY As Integer
    Public IndexD As Integer

    Public Property RealLevel As Double
        Get
            ' Level is stored in hundredths, so 1234 becomes 12.34.
            Return Me.Level / 100
        End Get
        Set(value As Double)
        End Set
    End Property

    Public Function IsEmpty() As Boolean
        ' A slot that was never assigned holds the default structure value, with every field zero,
        ' and counts as empty.
        Return Me.Level = 0 And Me.IndexX = 0 And Me.IndexY = 0 And Me.IndexD = 0
    End Function
End Structure
