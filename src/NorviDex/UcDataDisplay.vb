''' <summary>
''' The noise maps: PbL lays the first data set's map over its photo (photo at layer -3, map at
''' -1 over the measure area at 0.75 opacity), and PbR shows the maps of up to four data sets in
''' Pct0 to Pct3, or with Difference each comparison set less the first. The map shows the
''' direction of CmbDirection (each angle of Settings.Direction, Peak -10, Total -20) as the map
''' type of CmbNoiseImageType, coloured by GradientBar, with IsDrawGrid a mesh over each map. A
''' click on Pct0 to Pct3 raises CellClicked; in NoiseImageDragMode Pct0 marks the selected area
''' IndexX1..IndexX2, IndexY1..IndexY2, and a drag on it selects the area and raises
''' SelectedAreaChanged. MarkPctBox draws the marks shown over Pct0. A one-direction difference
''' map is coloured on its own range, which ClassDrawNoise sets on the bar; the bar takes its range
''' back for the other maps, and Drawn hands the difference range on (Nothing when none is shown).
''' </summary>
Public Class UcDataDisplay
    Public Event SelectedAreaChanged()
    Public Event CellClicked(ByVal d As Integer, ByVal x As Integer, ByVal y As Integer)
    Public Event Drawn(ByVal differenceRange() As Double)

    ''' <summary>The four maps of PbR, two by two.</summary>
    Public Class MapPanel
        Inherits TableLayoutPanel
        Public ReadOnly Pct0, Pct1, Pct2, Pct3 As New PictureBoxEx With {.Dock = DockStyle.Fill, .BackColor = Color.White, .Margin = New Padding(1)}

        Public Sub New()
            ColumnCount = 2
            RowCount = 2
            For i As Integer = 0 To 1
                ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
                RowStyles.Add(New RowStyle(SizeType.Percent, 50))
            Next
            Controls.Add(Pct0, 0, 0)
            Controls.Add(Pct1, 1, 0)
            Controls.Add(Pct2, 0, 1)
            Controls.Add(Pct3, 1, 1)
        End Sub

        Public ReadOnly Property Pcts As PictureBoxEx()
            Get
                Return {Pct0, Pct1, Pct2, Pct3}
            End Get
        End Property
    End Class

    Public Property GradientBar As CtlGradientBar
    Public Property IsDrawGrid As Boolean
    ''' <summary>The mesh's lines lie MeshPitch user units (the measure area's mm) apart.</summary>
    Public Property MeshPitch As Double = 10
    Public Property MeshColor As Color = Color.Yellow
    Public Property Difference As Boolean
    Public Property IndexX1 As Integer
    Public Property IndexX2 As Integer
    Public Property IndexY1 As Integer
    Public Property IndexY2 As Integer

    Private _areaSettingMode As ClassUserControlEvent.EnumAreaSettingMode = ClassUserControlEvent.EnumAreaSettingMode.CalDoseMode
    Public Property AreaSettingMode As ClassUserControlEvent.EnumAreaSettingMode
        Get
            Return _areaSettingMode
        End Get
        Set(value As ClassUserControlEvent.EnumAreaSettingMode)
            _areaSettingMode = value
            PbR.Pct0.Invalidate()
        End Set
    End Property

    ' Marks over Pct0, drawn in cells of MarkScale pixels.
    Private Const MarkScale As Integer = 8
    Private marks As New Bitmap(1, 1)
    Public Property MarkPctBox As Graphics = Graphics.FromImage(marks)
    Private dragStart As Point = New Point(-1, -1)

    Public Sub New()
        InitializeComponent()
        CmbNoiseImageType.SelectedIndex = Pict.NoisemapType.Normal
        CmbUnit.SelectedIndex = 0
    End Sub

    ''' <summary>Index of the shown direction: an angle index, -10 for Peak or -20 for Total.</summary>
    Public ReadOnly Property AngleIndex As Integer
        Get
            Dim count As Integer = CmbDirection.Items.Count - 2
            Select Case CmbDirection.SelectedIndex
                Case count : Return Degree.DegreeType._Peak
                Case count + 1 : Return Degree.DegreeType._Total
                Case Else : Return Math.Max(0, CmbDirection.SelectedIndex)
            End Select
        End Get
    End Property

    ''' <summary>Takes a newly opened first data set: its directions, the whole grid as the area, no marks.</summary>
    Public Sub SetData()
        CmbDirection.Items.Clear()
        Dim list = ClassAppData.ListOfData
        If list Is Nothing OrElse list.Count = 0 Then
            DrawNoise()
            Return
        End If
        Dim data As ClassData = list(0)
        For Each angle As Integer In data.Settings.Direction
            CmbDirection.Items.Add(Degree.GetString(CType(angle, Degree.DegreeType)))
        Next
        CmbDirection.Items.Add(Degree.GetString(Degree.DegreeType._Peak))
        CmbDirection.Items.Add(Degree.GetString(Degree.DegreeType._Total))
        IndexX1 = 0 : IndexX2 = data.TraceData.CountX - 1
        IndexY1 = 0 : IndexY2 = data.TraceData.CountY - 1
        marks = New Bitmap(Math.Max(1, data.TraceData.CountX * MarkScale), Math.Max(1, data.TraceData.CountY * MarkScale))
        MarkPctBox = Graphics.FromImage(marks)
        CmbDirection.SelectedIndex = CmbDirection.Items.Count - 2
    End Sub

    ''' <summary>Where a data set's map lies in user units: its measure area, or one unit a cell without one.</summary>
    Private Shared Function MapRect(data As ClassData) As RectangleF
        Dim area As ClassAreaInfo = data.Settings.MeasureArea
        If area IsNot Nothing AndAlso area.W > 0 AndAlso area.L > 0 Then Return area.Rectangle
        Return New RectangleF(0, 0, data.TraceData.CountX, data.TraceData.CountY)
    End Function

    Private Function CreateMap(data As ClassData, other As ClassData) As Image
        Dim counts As Integer = Math.Max(1, Math.Max(data.TraceData.CountX, data.TraceData.CountY))
        Dim pointPixel As Integer = Math.Max(2, 400 \ counts)
        Dim lower As Double = GradientBar.StartValue, upper As Double = GradientBar.StopValue
        Select Case CType(CmbNoiseImageType.SelectedIndex, Pict.NoisemapType)
            Case Pict.NoisemapType.Normal
                If other Is Nothing Then Return ClassDrawNoise.CreateChart(AngleIndex, pointPixel, GradientBar, data, False, False)
                Return ClassDrawNoise.CreateChart(AngleIndex, pointPixel, GradientBar, other, data, False)
            Case Else
                Dim gradation As Boolean = CmbNoiseImageType.SelectedIndex = Pict.NoisemapType.Gradation
                If other Is Nothing Then Return ClassDrawNoiseContur.CreateChart(lower, upper, AngleIndex, pointPixel, data, False, gradation)
                Return ClassDrawNoiseContur.CreateChart(lower, upper, AngleIndex, pointPixel, data, other, False, gradation)
        End Select
    End Function

    Private Shared Function Layer(image As Image, rect As RectangleF, opacity As Single) As PictureBoxEx.PictureInfo
        Return New PictureBoxEx.PictureInfo With {.Enabled = True, .Mode = PictureBoxEx.PictMode.Photo, .Path = String.Empty,
            .Image = image, .Pos = rect.Location, .pSize = rect.Size, .TranspRatio = opacity}
    End Function

    ''' <summary>
    ''' The mesh over a map: its frame and lines MeshPitch apart from its corner, drawn as one
    ''' polyline whose joins run along the frame.
    ''' </summary>
    Private Function MeshLayer(rect As RectangleF) As PictureBoxEx.PictureInfo
        Dim pts As New List(Of PointF) From {rect.Location}
        For x As Double = rect.Left + MeshPitch To rect.Right Step MeshPitch
            Dim y As Single = pts.Last().Y
            pts.AddRange({New PointF(CSng(x), y), New PointF(CSng(x), rect.Top + rect.Bottom - y)})
        Next
        pts.Add(New PointF(rect.Right, pts.Last().Y))
        For y As Double = rect.Top + MeshPitch To rect.Bottom Step MeshPitch
            Dim x As Single = pts.Last().X
            pts.AddRange({New PointF(x, CSng(y)), New PointF(rect.Left + rect.Right - x, CSng(y))})
        Next
        Return New PictureBoxEx.PictureInfo With {.Enabled = True, .Mode = PictureBoxEx.PictMode.FrameBox,
            .Pos = rect.Location, .pSize = rect.Size, .Points = pts.ToArray(), .DrwPen = New Pen(MeshColor)}
    End Function

    ''' <summary>Draws every map again.</summary>
    Public Sub DrawNoise()
        PbL.Clear()
        For Each pct In PbR.Pcts
            pct.Clear()
        Next
        Dim list = ClassAppData.ListOfData
        If list Is Nothing OrElse list.Count = 0 OrElse GradientBar Is Nothing Then
            RaiseEvent Drawn(Nothing)
            Return
        End If
        Dim range() As Double = {GradientBar.StartValue, GradientBar.StopValue}
        If AreaSettingMode = ClassUserControlEvent.EnumAreaSettingMode.NoiseImageDragMode Then Mark(IndexX1, IndexY1, IndexX2, IndexY2)
        For i As Integer = 0 To Math.Min(list.Count, 4) - 1
            Dim map As Image = CreateMap(list(i), If(Difference AndAlso i > 0, list(0), Nothing))
            If map Is Nothing Then Continue For
            PbR.Pcts(i).SetPicture(Pict.ImageLayer.NoiseGraph, Layer(map, MapRect(list(i)), 1.0F), False)
            If IsDrawGrid Then PbR.Pcts(i).SetPicture(Pict.ImageLayer.Mesh, MeshLayer(MapRect(list(i))), True)
            If i = 0 Then
                PbR.Pct0.SetPicture(Pict.ImageLayer.Marker, Layer(marks, MapRect(list(0)), 1.0F), True)
                Dim photo As ClassPhotoData = list(0).Settings.Photo
                If photo IsNot Nothing AndAlso photo.Image IsNot Nothing Then
                    PbL.SetPicture(Pict.ImageLayer.MeasureObject, Layer(photo.Image, photo.Rectangle, 1.0F), False)
                End If
                PbL.SetPicture(Pict.ImageLayer.NoiseGraph, Layer(map, MapRect(list(0)), 0.75F), True)
                If IsDrawGrid Then PbL.SetPicture(Pict.ImageLayer.Mesh, MeshLayer(MapRect(list(0))), True)
            End If
        Next
        Dim drawn() As Double = {GradientBar.StartValue, GradientBar.StopValue}
        GradientBar.StartValue = range(0)
        GradientBar.StopValue = range(1)
        RaiseEvent Drawn(If(drawn.SequenceEqual(range), Nothing, drawn))
    End Sub

    ''' <summary>The grid cell under a pixel of a map, or Nothing outside the grid.</summary>
    Private Function CellAt(d As Integer, p As Point) As Point?
        Dim list = ClassAppData.ListOfData
        If list Is Nothing OrElse d >= list.Count Then Return Nothing
        Dim pct As PictureBoxEx = PbR.Pcts(d)
        Dim rect As RectangleF = MapRect(list(d))
        Dim traces As ClassTraceDataList = list(d).TraceData
        Dim x As Integer = CInt(Math.Floor((pct.PbXtoUserX(p.X) - rect.X) / rect.Width * traces.CountX))
        Dim y As Integer = CInt(Math.Floor((pct.PbYtoUserY(p.Y) - rect.Y) / rect.Height * traces.CountY))
        If x < 0 OrElse y < 0 OrElse x >= traces.CountX OrElse y >= traces.CountY Then Return Nothing
        Return New Point(x, y)
    End Function

    ''' <summary>Marks the cells x1..x2, y1..y2 over Pct0.</summary>
    Public Sub Mark(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        MarkPctBox.Clear(Color.Transparent)
        MarkPctBox.DrawRectangle(New Pen(Color.Magenta, 2), x1 * MarkScale + 1, y1 * MarkScale + 1, (x2 - x1 + 1) * MarkScale - 2, (y2 - y1 + 1) * MarkScale - 2)
        PbR.Pct0.Invalidate()
    End Sub

    Private Sub Pct_MouseClick(sender As Object, e As MouseEventArgs)
        If AreaSettingMode <> ClassUserControlEvent.EnumAreaSettingMode.CalDoseMode OrElse e.Button <> MouseButtons.Left Then Return
        Dim d As Integer = Array.IndexOf(PbR.Pcts, sender)
        Dim cell As Point? = CellAt(d, e.Location)
        If cell Is Nothing Then Return
        If d = 0 Then Mark(cell.Value.X, cell.Value.Y, cell.Value.X, cell.Value.Y)
        RaiseEvent CellClicked(d, cell.Value.X, cell.Value.Y)
    End Sub

    Private Sub Pct0_Drag(sender As Object, e As MouseEventArgs)
        If AreaSettingMode <> ClassUserControlEvent.EnumAreaSettingMode.NoiseImageDragMode OrElse e.Button <> MouseButtons.Left Then Return
        Dim cell As Point? = CellAt(0, e.Location)
        If cell Is Nothing Then Return
        If dragStart.X < 0 Then dragStart = cell.Value
        IndexX1 = Math.Min(dragStart.X, cell.Value.X) : IndexX2 = Math.Max(dragStart.X, cell.Value.X)
        IndexY1 = Math.Min(dragStart.Y, cell.Value.Y) : IndexY2 = Math.Max(dragStart.Y, cell.Value.Y)
        Mark(IndexX1, IndexY1, IndexX2, IndexY2)
    End Sub

    Private Sub Pct0_MouseUp(sender As Object, e As MouseEventArgs)
        If dragStart.X < 0 Then Return
        dragStart = New Point(-1, -1)
        RaiseEvent SelectedAreaChanged()
    End Sub

    Private Sub UcDataDisplay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each pct In PbR.Pcts
            AddHandler pct.MouseClick, AddressOf Pct_MouseClick
        Next
        AddHandler PbR.Pct0.MouseDown, AddressOf Pct0_Drag
        AddHandler PbR.Pct0.MouseMove, AddressOf Pct0_Drag
        AddHandler PbR.Pct0.MouseUp, AddressOf Pct0_MouseUp
    End Sub

    Private Sub CmbNoiseImageType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbNoiseImageType.SelectedIndexChanged
        DrawNoise()
    End Sub
End Class
