''' <summary>
''' A user control for editing SA frequency conditions: start, stop, measurement mode and a single
''' frequency point. Setting SaDef reads the unit, default, minimum and maximum from the definition
''' and fills all three fields with the default. Setting SaCond shows the parameter's values scaled
''' into Hz, and reading SaCond validates the fields and writes them back in the definition's unit.
''' SaDef should therefore be set before SaCond, because the unit starts as Hz and GetCond does
''' nothing while SaDefine is Nothing. Clicking a field opens a FormFreq dialog bounded by the
''' minimum and maximum.
''' </summary>
Public Class ControlSaCondFreq
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        AddHandler numericStart.Click, AddressOf TextBox_Click
        AddHandler numericStop.Click, AddressOf TextBox_Click
        AddHandler numericFreqPoint.Click, AddressOf TextBox_Click
    End Sub
    ''' <summary>SA測定条件の取得、設定</summary>
    Public Property SaCond As ClassSaParameter
        Get
            ' Reading the property has side effects: GetCond may show a message box and blank
            ' FreqStart and FreqStop before the object is returned.
            If Not IsNothing(SaParameter) Then
                GetCond()
            End If
            Return SaParameter
        End Get
        Set(value As ClassSaParameter)
            ' The field is stored even when value is Nothing, so a later read returns Nothing.
            SaParameter = value
            If Not IsNothing(value) Then
                SetCond()
            End If
        End Set
    End Property
    ''' <summary>SA定義の取得、設定</summary>
    Public Property SaDef As ClassSaDefine
        Get
            Return SaDefine
        End Get
        Set(value As ClassSaDefine)
            SaDefine = value
            If Not IsNothing(value) Then SetDefine()
        End Set
    End Property
    Private SaDefine As ClassSaDefine
    Private SaParameter As ClassSaParameter
    Private freqUnit As FrequencyUnit = FrequencyUnit.Hz
    Private freqDef As Frequency
    Private freqMin As Frequency
    Private freqMax As Frequency
    ''' <summary>設定値の表示</summary>
    Private Sub SetCond()
        ' A parse failure skips only that one assignment, and the remaining fields are still
        ' updated.
        On Error Resume Next
        ' The stored strings are in the definition's unit; for example, "2.5" with a unit value of
        ' 1000 becomes a 2500 Hz Frequency.
        Dim unit As Decimal = freqUnit.Value
        numericStart.Text = New Frequency(Decimal.Parse(SaParameter.FreqStart) * unit).ToString
        numericStop.Text = New Frequency(Decimal.Parse(SaParameter.FreqStop) * unit).ToString
        ComboMeasMode.SelectedIndex = SaParameter.MeasMode
        numericFreqPoint.Text = New Frequency(Decimal.Parse(SaParameter.FreqMeasPoint) * unit).ToString
        ' The handler is called directly because SelectionChangeCommitted does not fire for
        ' programmatic SelectedIndex changes.
        ComboMeasMode_SelectedIndexChanged(ComboMeasMode, New System.EventArgs)
    End Sub
    ''' <summary>測定条件の入力値チェック</summary>
    Friend Shared Function CheckInput(InCtrl As NumericUpDown, Name As String) As String
        ' Checks run in order (empty, non-numeric, below Minimum, above Maximum); an empty string
        ' means the input passed.
        If InCtrl.Text = "" Then Return Name & My.Resources.Message.IsEmpty
        If Not IsNumeric(InCtrl.Text) Then Return Name & My.Resources.Message.IsNotNumeric
        If InCtrl.Value < InCtrl.Minimum Then Return Name & My.Resources.Message.IsLessMinVal
        If InCtrl.Value > InCtrl.Maximum Then Return Name & My.Resources.Message.ExcessMaxVal
        Return ""
    End Function
    ''' <summary>測定条件の入力値チェック</summary>
    Function CheckInput(inCtrl As TextBox, name As String) As String
        ' Parse exceptions are not caught here and reach the caller.
        Dim freqValue As Frequency = Frequency.Parse(inCtrl.Text)
        Dim inTextHz = freqValue.Hz
        ' When freqMin or freqMax is Nothing, the lifted comparison is not True, so that bound is
        ' skipped.
        If freqMin?.Hz > inTextHz Then Return name & My.Resources.Message.IsLessMinVal
        If freqMax?.Hz < inTextHz Then Return name & My.Resources.Message.ExcessMaxVal
        Return String.Empty
    End Function
    ''' <summary>画面データを解析用に変換</summary>
    Private Sub GetCond()
        If SaDefine Is Nothing OrElse SaParameter Is Nothing Then Return

        ' Each check runs only while msg is still empty, so only the first failure is reported.
        Dim msg = CheckInput(numericStart, "Start")
        If msg = "" Then msg = CheckInput(numericStop, "Stop")
        Dim freqStart As Frequency = Frequency.Parse(numericStart.Text)
        Dim freqStop As Frequency = Frequency.Parse(numericStop.Text)
        If msg = "" AndAlso freqStop.Hz < freqStart.Hz Then msg = My.Resources.Message.CheckVal1
        Dim freq As Frequency = Frequency.Parse(numericFreqPoint.Text)
        ' Mode index 2 is the one that uses the frequency point, which must lie between start and
        ' stop inclusive.
        If msg = "" AndAlso ComboMeasMode.SelectedIndex = 2 Then
            msg = CheckInput(numericFreqPoint, "Freq Point")
            If msg = "" Then
                If freq.Hz < freqStart.Hz OrElse freqStop.Hz < freq.Hz Then msg = My.Resources.Message.CheckVal2
            End If
        End If

        If msg = "" Then
            Dim unit As Decimal = freqUnit.Value
            ' Dividing by the unit restores the definition's unit; for example, 2500 Hz with a
            ' unit value of 1000 is stored as "2.5".
            SaParameter.FreqStart = (freqStart.Hz / unit).ToString
            SaParameter.FreqStop = (freqStop.Hz / unit).ToString
            SaParameter.MeasMode = ComboMeasMode.SelectedIndex
            ' The point is written whatever the mode, taken from the field's current text.
            SaParameter.FreqMeasPoint = (freq.Hz / unit).ToString
        Else
            MsgBox(msg, MsgBoxStyle.OkOnly, "SA Condition")
            ' On failure the start and stop strings are blanked, so callers of SaCond see empty
            ' values.
            SaParameter.FreqStart = ""
            SaParameter.FreqStop = ""
        End If
    End Sub

    ''' <summary>定義情報をデフォルト値として画面表示</summary>
    Private Sub SetDefine()
        If IsNothing(SaDefine) Then Return

        On Error Resume Next
        ' This local shadows the field of the same name, which is why the assignments below use
        ' Me.
        Dim freqDef As ClassSaDefine.saData = SaDefine.Freq
        freqUnit = FrequencyUnit.FreqUnit(freqDef.Unit)
        Dim unit As Decimal = freqUnit.Value
        Me.freqDef = New Frequency(Decimal.Parse(freqDef.Def) * unit)
        Me.freqMin = New Frequency(Decimal.Parse(freqDef.Min) * unit)
        Me.freqMax = New Frequency(Decimal.Parse(freqDef.Max) * unit)
        ' All three fields start at the default value.
        numericStart.Text = Me.freqDef?.ToString
        numericStop.Text = Me.freqDef?.ToString
        numericFreqPoint.Text = Me.freqDef?.ToString
    End Sub
    ''' <summary>測定モード選択によるFreq pointの有効/無効制御</summary>
    Private Sub ComboMeasMode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboMeasMode.SelectionChangeCommitted
        ' Only index 2 enables the point label and field, matching the check in GetCond.
        If ComboMeasMode.SelectedIndex = 2 Then
            LabelTitleFreqPoint.Enabled = True
            numericFreqPoint.Enabled = True
        Else
            LabelTitleFreqPoint.Enabled = False
            numericFreqPoint.Enabled = False
        End If
    End Sub
    ''' <summary>Text領域クリック処理</summary>
    Public Sub TextBox_Click(sender As Object, e As EventArgs)
        ' Any failure, such as unparsable text or freqMin being Nothing, is swallowed and no
        ' dialog opens.
        Try
            Dim t As TextBox = DirectCast(sender, TextBox)
            ' Values are converted to whole Hz as Int64 for the dialog.
            Dim p = Convert.ToInt64(Frequency.Parse(t.Text).Hz)
            Dim f0 = Convert.ToInt64(freqMin.Hz)
            Dim f1 = Convert.ToInt64(freqMax.Hz)
            Dim name = "Freq Point"
            If sender Is numericStart Then
                name = "Start"
            ElseIf sender Is numericStop Then
                name = "Stop"
            End If
            Dim msg = String.Format("{0} : {1} - {2}", name, New Frequency(f0).ToString, New Frequency(f1).ToString)
            Using f As New FormFreq(p, f0, f1, msg)
                ' On success the dialog's Hz result replaces the clicked field's text, formatted
                ' by Frequency.
                If f.ShowDialog(Me) Then
                    t.Text = New Frequency(f.Hz).ToString
                End If
            End Using
        Catch ex As Exception

        End Try
    End Sub
End Class
