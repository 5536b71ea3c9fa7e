''' <summary>
''' The detailed SA conditions. SaDef lays out the entries from the definition's ranges and lists
''' (an entry the definition has no range or list for is disabled); SaCond shows a condition, and
''' reading it back checks every enabled entry and writes it into the same object.
''' </summary>
Public Class ControlSaCondition
    Private SaDefine As ClassSaDefine
    ''' <summary>
    ''' GetCond writes the entries into this same object, so reading SaCond changes the instance
    ''' that was passed to the setter and returns it rather than a copy.
    ''' </summary>
    Private SaParameter As ClassSaParameter

    ''' <summary>SA定義の取得、設定</summary>
    Public Property SaDef As ClassSaDefine
        Get
            Return SaDefine
        End Get
        Set(value As ClassSaDefine)
            SaDefine = value
            ' SetDefine puts every entry back to its default (range text or first list item), so
            ' SaDef has to be set before SaCond or the shown condition is overwritten.
            If Not IsNothing(value) Then SetDefine()
        End Set
    End Property

    ''' <summary>
    ''' SA測定条件の取得、設定. A bad entry shows its message and throws, and the condition is left
    ''' as it was.
    ''' </summary>
    Public Property SaCond As ClassSaParameter
        Get
            ' A Nothing condition is returned as Nothing without checking any entry.
            If Not IsNothing(SaParameter) Then GetCond()
            Return SaParameter
        End Get
        Set(value As ClassSaParameter)
            SaParameter = value
            If Not IsNothing(value) Then SetCond()
        End Set
    End Property

    ''' <summary>
    ''' Only these numeric entries are checked by CheckCond, and in this order; the combo boxes and
    ''' check boxes are never validated.
    ''' </summary>
    Private ReadOnly Property NumericEntries As NumericUpDown()
        Get
            Return {numRef, numAtt, numRbw, numVbw, numSwTim, numSwCnt, numPoint, numTrigLevel, numTrigRetryL, numTrigDelay, numTrigTimout}
        End Get
    End Property

    Private Function RowTitle(entry As Control) As Control
        ' The title is the control in column 0 of the entry's own row, so each entry must sit in a
        ' TableLayoutPanel1 row with its label in the first column.
        Return TableLayoutPanel1.GetControlFromPosition(0, TableLayoutPanel1.GetRow(entry))
    End Function

    ''' <summary>定義情報を入力範囲と選択肢として画面表示</summary>
    Private Sub SetDefine()
        SetRange(numRef, "REF", SaDefine.Ref)
        SetRange(numAtt, "ATT", SaDefine.Att)
        SetRange(numRbw, "RBW", SaDefine.Rbw)
        SetRange(numVbw, "VBW", SaDefine.Vbw)
        SetRange(numSwTim, "SWTIM", SaDefine.SwTim)
        SetRange(numSwCnt, "SWCNT", SaDefine.SwCnt)
        SetRange(numPoint, "POINT", SaDefine.Points)
        SetList(comboPoint2, "POINT", SaDefine.Points2)
        ' Exactly one of the two point entries is used, as SetDefaultParam and SetParams choose.
        numPoint.Enabled = numPoint.Enabled AndAlso Not comboPoint2.Enabled
        SetList(comboDet, "DET", SaDefine.Det)
        SetList(comboTrMode, "TRMODE", SaDefine.TrcMode)
        ' PrAmp is clamped to 0..2 and that many extra items are taken after OFF, e.g. PrAmp 1
        ' gives {"OFF","ON1"}, 5 gives all three, and 0 or less gives {"OFF"} alone.
        SetList(comboPreAmp, "PREAMP", New String() {"OFF", "ON1", "ON2"}.Take(Math.Max(0, Math.Min(SaDefine.PrAmp, 2)) + 1).ToArray())
        ' SetList has just enabled the list because OFF is always in it, so the enabled state is
        ' decided here from PrAmp instead.
        comboPreAmp.Enabled = SaDefine.PrAmp > 0
        SetList(comboTrigMode, "TRIG MODE", SaDefine.TrigMode)
        SetList(comboTrigSlope, "TRIG SLOPE", SaDefine.TrigSlope)
        SetRange(numTrigLevel, "TRIG LEVEL", SaDefine.TrigLevel)
        SetRange(numTrigRetryL, "TRIG RETRY LEVEL", SaDefine.TrigRetryL)
        SetRange(numTrigDelay, "TRIG DELAY", SaDefine.TrigDelay)
        SetRange(numTrigTimout, "TRIG TIMEOUT", SaDefine.TrigTimout)
    End Sub

    Private Sub SetRange(entry As NumericUpDown, title As String, range As ClassSaDefine.saData)
        ' With a unit the title becomes, e.g., "ATT (dB)"; CheckCond later passes this same text
        ' into the entry's message.
        RowTitle(entry).Text = If(String.IsNullOrEmpty(range.Unit), title, title & " (" & range.Unit & ")")
        ' Both limits are needed; with either missing the entry is disabled and keeps whatever
        ' limits and text it had.
        entry.Enabled = Not String.IsNullOrEmpty(range.Min) AndAlso Not String.IsNullOrEmpty(range.Max)
        If Not entry.Enabled Then Return
        entry.Minimum = Decimal.Parse(range.Min)
        entry.Maximum = Decimal.Parse(range.Max)
        Dim stp As String = If(range.Stp, "")
        If stp <> "" Then entry.Increment = Decimal.Parse(stp)
        ' The decimals follow the step's text, e.g. "0.01" gives 2 and "5" gives 0; with no step
        ' the increment is left as it was and no decimals are shown.
        entry.DecimalPlaces = If(stp.Contains("."), stp.Length - stp.IndexOf(".") - 1, 0)
        entry.Text = range.Def
    End Sub

    Private Sub SetList(entry As ComboBox, title As String, items As String())
        RowTitle(entry).Text = title
        entry.Items.Clear()
        ' A Nothing list leaves the box empty, and the next line then disables it.
        If items IsNot Nothing Then entry.Items.AddRange(items)
        entry.Enabled = entry.Items.Count > 0
        If entry.Enabled Then entry.SelectedIndex = 0
    End Sub

    ''' <summary>設定値の表示</summary>
    Private Sub SetCond()
        ' A value that does not fit its entry skips only its own line.
        On Error Resume Next
        numRef.Text = SaParameter.ReferenceLevelDbm
        numAtt.Text = SaParameter.AttDb
        chkAttAuto.Checked = SaParameter.AttAuto
        numRbw.Text = SaParameter.Rbw
        chkRbwAuto.Checked = SaParameter.RbwAuto
        numVbw.Text = SaParameter.Vbw
        chkVbwAuto.Checked = SaParameter.VbwAuto
        numSwTim.Text = SaParameter.SweepTimeS
        chkSwTimAuto.Checked = SaParameter.SweepTimeAuto
        numSwCnt.Text = SaParameter.SweepCount
        numPoint.Text = SaParameter.TracePoint
        comboPoint2.SelectedItem = SaParameter.TracePoint2
        ' The stored value is used as a position in the definition's list, so it must follow that
        ' list's order; an index past the end is skipped by On Error Resume Next and the default
        ' from SetDefine stays.
        comboDet.SelectedIndex = SaParameter.Detector
        comboTrMode.SelectedIndex = SaParameter.TraceMode
        comboPreAmp.SelectedIndex = SaParameter.PreAmp
        comboTrigMode.SelectedItem = SaParameter.TrigMode
        comboTrigSlope.SelectedItem = SaParameter.TrigSlope
        numTrigLevel.Text = SaParameter.TrigLevel
        numTrigRetryL.Text = SaParameter.TrigRetryL
        numTrigDelay.Text = SaParameter.TrigDelay
        numTrigTimout.Text = SaParameter.TrigTimout
    End Sub

    ''' <summary>測定条件の入力値チェック. Returns the first enabled entry's message, or "".</summary>
    Public Function CheckCond() As String
        ' Disabled entries are skipped, and the first failing entry ends the check.
        For Each entry In NumericEntries
            If entry.Enabled Then
                Dim msg As String = ControlSaCondFreq.CheckInput(entry, RowTitle(entry).Text)
                If msg <> "" Then Return msg
            End If
        Next
        Return ""
    End Function

    ''' <summary>画面データを条件に書き戻す</summary>
    Private Sub GetCond()
        Dim msg As String = CheckCond()
        If msg <> "" Then
            MsgBox(msg, MsgBoxStyle.OkOnly, "SA Condition")
            ' The throw is what keeps FormSaParam open, since its OK handler catches it before
            ' setting DialogResult.
            Throw New ArgumentException(msg)
        End If
        ' A disabled entry leaves its field untouched, so values the definition has no range for
        ' keep what the condition already held.
        If numRef.Enabled Then SaParameter.ReferenceLevelDbm = numRef.Text
        If numAtt.Enabled Then SaParameter.AttDb = numAtt.Text
        ' The check boxes are written whether or not their entries are enabled.
        SaParameter.AttAuto = chkAttAuto.Checked
        If numRbw.Enabled Then SaParameter.Rbw = numRbw.Text
        SaParameter.RbwAuto = chkRbwAuto.Checked
        If numVbw.Enabled Then SaParameter.Vbw = numVbw.Text
        SaParameter.VbwAuto = chkVbwAuto.Checked
        If numSwTim.Enabled Then SaParameter.SweepTimeS = numSwTim.Text
        SaParameter.SweepTimeAuto = chkSwTimAuto.Checked
        If numSwCnt.Enabled Then SaParameter.SweepCount = numSwCnt.Text
        If numPoint.Enabled Then SaParameter.TracePoint = numPoint.Text
        ' SetDefine never leaves both point entries enabled, so at most one of TracePoint and
        ' TracePoint2 is written here.
        If comboPoint2.Enabled Then SaParameter.TracePoint2 = comboPoint2.Text
        ' Detector, TraceMode and PreAmp are stored as list positions, whereas TrigMode and
        ' TrigSlope are stored as the item text.
        If comboDet.Enabled Then SaParameter.Detector = comboDet.SelectedIndex
        If comboTrMode.Enabled Then SaParameter.TraceMode = comboTrMode.SelectedIndex
        If comboPreAmp.Enabled Then SaParameter.PreAmp = comboPreAmp.SelectedIndex
        If comboTrigMode.Enabled Then SaParameter.TrigMode = comboTrigMode.Text
        If comboTrigSlope.Enabled Then SaParameter.TrigSlope = comboTrigSlope.Text
        If numTrigLevel.Enabled Then SaParameter.TrigLevel = numTrigLevel.Text
        If numTrigRetryL.Enabled Then SaParameter.TrigRetryL = numTrigRetryL.Text
        If numTrigDelay.Enabled Then SaParameter.TrigDelay = numTrigDelay.Text
        If numTrigTimout.Enabled Then SaParameter.TrigTimout = numTrigTimout.Text
    End Sub
End Class
