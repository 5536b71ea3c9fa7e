''' <summary>
''' The spectrum of the chosen position: data set IndexOfD, direction IndexOfA, cell IndexOfX,
''' IndexOfY, drawn on a TraceGraph with its peak. The graph's window is the search zone: each
''' change of it sets SearchIndexS/SearchIndexE (sweep points) and ZonePointS/ZonePointE (pixels
''' on a graph PbW wide) and raises ZoneChanged.
''' </summary>
Public Class UcSaDisplay
    Public Event ZoneChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Property IndexOfD As Integer = -1
    Public Property IndexOfA As Integer = -1
    Public Property IndexOfX As Integer = -1
    Public Property IndexOfY As Integer = -1
    Public Property SearchIndexS As Integer
    Public Property SearchIndexE As Integer

    ''' <summary>Frequency and level of the shown trace's peak, as text.</summary>
    Public Property maxFreqAndLevel As String = ""

    ''' <summary>Width of the graph area in pixels.</summary>
    Public ReadOnly Property PbW As Integer
        Get
            Return Graph.GraphRectangle.Width
        End Get
    End Property

    Public ReadOnly Property ZonePointS As Integer
        Get
            Return IndexToPoint(SearchIndexS)
        End Get
    End Property

    Public ReadOnly Property ZonePointE As Integer
        Get
            Return IndexToPoint(SearchIndexE)
        End Get
    End Property

    Private Function IndexToPoint(index As Integer) As Integer
        Dim points As Integer = If(Graph.Param Is Nothing, 0, Graph.Param.SweepPoints)
        If points < 2 Then Return 0
        Return CInt(index * (PbW - 1) / (points - 1))
    End Function

    ''' <summary>Takes the band of a newly opened data set: the full span is the zone again.</summary>
    Public Sub SetBand(band As ClassSaParameter)
        Graph.Clear()
        IndexOfD = -1 : IndexOfA = -1 : IndexOfX = -1 : IndexOfY = -1
        maxFreqAndLevel = ""
        Graph.Param = If(band Is Nothing, Nothing, New CommonSaParam(band))
        SearchIndexS = 0
        SearchIndexE = If(band Is Nothing, 0, CInt(band.TracePoint) - 1)
    End Sub

    ''' <summary>The unit of the level axis; the trace is drawn again by the next ShowTrace.</summary>
    Public WriteOnly Property LevelUnit As NoiseUnitType
        Set(value As NoiseUnitType)
            Graph.LevelUnit = CType(value, SaDisplayLib.LevelUnitType)
        End Set
    End Property

    ''' <summary>Shows the trace at data set d, direction a, cell (x, y).</summary>
    Public Sub ShowTrace(d As Integer, a As Integer, x As Integer, y As Integer)
        IndexOfD = d : IndexOfA = a : IndexOfX = x : IndexOfY = y
        ShowTrace()
    End Sub

    ''' <summary>Draws the current position again, after a new zone search or unit.</summary>
    Public Sub ShowTrace()
        Graph.Clear()
        maxFreqAndLevel = ""
        Dim list = ClassAppData.ListOfData
        If list Is Nothing OrElse IndexOfD < 0 OrElse IndexOfD >= list.Count Then Return
        Dim traces As ClassTraceDataList = list(IndexOfD).TraceData
        If Not traces.ContainsIndex(IndexOfA, IndexOfX, IndexOfY) Then Return
        Dim trace() As Double = traces.TraceData(IndexOfA, IndexOfX, IndexOfY)
        If trace Is Nothing OrElse trace.Length = 0 Then Return
        Graph.Add(New SaDisplayLib.TraceParam(Degree.GetString(CType(list(IndexOfD).Settings.Direction(IndexOfA), Degree.DegreeType)), "", trace))
        Dim band As ClassSaParameter = list(IndexOfD).Settings.Band
        Dim peak As Integer = traces.PeakIndex(IndexOfA, IndexOfX, IndexOfY)
        If 0 <= peak AndAlso peak < trace.Length Then
            Dim mhz As Double = CDbl(band.FreqStart) + (CDbl(band.FreqStop) - CDbl(band.FreqStart)) * peak / Math.Max(1, trace.Length - 1)
            maxFreqAndLevel = String.Format("{0:0.000} MHz  {1:0.00}{2}", mhz, trace(peak) + CInt(ClassAppData.UnitOfNois), ClassAppData.NoisString)
        End If
    End Sub

    Private Sub Graph_Changed(sender As Object, e As SaDisplayLib.SaDisplayEventArgs) Handles Graph.Changed
        SearchIndexS = e.StartSweepPoint
        SearchIndexE = e.StopSweepPoint
        RaiseEvent ZoneChanged(Me, EventArgs.Empty)
    End Sub
End Class
