''' <summary>
''' Builds a read-only summary of the current measurement settings when the form loads. It takes the
''' settings object from ClassAppData.DataOfCond and lists the area mode, then the scan mode, gap
''' and step (for InOut and Complete only), then the directions, the probe and the frequency band.
''' Each section is a heading followed by its values, with a Nothing entry as a separator. The
''' collected lines are written to the text box in one assignment at the end.
''' </summary>
Public Class FormCondition

    Private Sub FormCondition_Load( 
            ByVal sender As System.Object, 
            ByVal e As System.EventArgs
    ) _
    Handles MyBase.Load

        Dim aData As ClassSettingData = ClassAppData.DataOfCond
        Dim lines As New List(Of String)

        ' With no settings object, the text box is left as the designer set it.
        If aData Is Nothing Then Return

        '測定エリアの表示
        lines.Add(My.Resources.MyStrings.TxtSetMode)        'Area Mode
        Select Case aData.SetMode
            Case ClassSettingData.EnumSettingMode.InOut
                lines.Add(My.Resources.MyStrings.TxtSetModeI)
                ' Each Nothing added to the list separates one section from the next.
                lines.Add(Nothing)
                AddSetMode(aData, lines)
            Case ClassSettingData.EnumSettingMode.Complete
                lines.Add(My.Resources.MyStrings.TxtSetModeJ)
                lines.Add(Nothing)
                AddSetMode(aData, lines)
            Case ClassSettingData.EnumSettingMode.Any
                lines.Add(My.Resources.MyStrings.TxtSetModeP)
                lines.Add(Nothing)
            Case Else
                ' A mode outside these three stops the load before anything is written, so the
                ' text box stays unchanged.
                Return
        End Select

        '方向の表示
        lines.Add(My.Resources.MyStrings.TxtAngles)
        Dim str As String = ""
        ' Joins the directions with ", ". For example, items 0 and 90 give "0, 90". An empty
        ' collection gives an empty line under the heading.
        For ii As Integer = 0 To aData.Direction.Count - 1
            If ii > 0 Then str += ", "
            str += aData.Direction.Item(ii).ToString
        Next
        lines.Add(str): lines.Add(Nothing)

        'プローブの表示
        lines.Add(My.Resources.MyStrings.TxtProbe)     'Probe
        lines.Add(aData.ProbeName): lines.Add(Nothing)

        '周波数帯域表示
        Dim band As ClassSaParameter = aData.Band
        lines.Add(My.Resources.MyStrings.TxtBand)   'Frequency band
        lines.Add(band.SaName)
        Dim aStart As String = band.FreqStart
        Dim aStop As String = band.FreqStop
        Dim unit As String = " MHz"
        ' The band start and stop are shown as given, each followed by " MHz". For example, 30 and
        ' 1000 give "Start 30 MHz    Stop 1000 MHz".
        lines.Add("Start " + aStart + unit + "    Stop " + aStop + unit)

        ' The whole list replaces the text box contents at once, so earlier content never mixes
        ' with the new lines.
        TextBox1.Lines = lines.ToArray

    End Sub

    ''' <summary>
    ''' Appends the scan-mode block to the caller's list in place.
    ''' </summary>
    Private Sub AddSetMode(
        ByVal aData As ClassSettingData, 
        ByRef aLines As List(Of String)
    )
        aLines.Add(My.Resources.MyStrings.TxtScanMode) 'Scan Mode
        ' Only Constant and Gap add a mode name and a matching label. Any other value adds just
        ' the heading before the value line.
        Select Case aData.ScanMode
            Case ClassSettingData.EnumScanMode.Constant
                aLines.Add(My.Resources.MyStrings.TxtScanModeC)
                aLines.Add(Nothing)
                aLines.Add(My.Resources.MyStrings.TxtGapC)
            Case ClassSettingData.EnumScanMode.Gap
                aLines.Add(My.Resources.MyStrings.TxtScanModeG)
                aLines.Add(Nothing)
                aLines.Add(My.Resources.MyStrings.TxtGapG)
        End Select
        ' The same numeric field is printed under either label, with the millimetre unit string
        ' appended.
        aLines.Add(aData.HeightOrGapValue & My.Resources.MyStrings.TxtUnitMm)    'mm
        aLines.Add(Nothing)
        'ステップの表示
        aLines.Add(My.Resources.MyStrings.TxtStep)             'Step
        aLines.Add(aData.MeasureStep & My.Resources.MyStrings.TxtUnitMm): aLines.Add(Nothing)
    End Sub
End Class
