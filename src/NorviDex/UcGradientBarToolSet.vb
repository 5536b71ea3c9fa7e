''' <summary>
''' Wraps a gradient colour bar with clickable maximum and minimum labels, three intermediate level
''' labels, a unit label and an auto check box. The bar keeps its start and stop values in the first
''' unit, while the maximum and minimum labels show them shifted by UnitDistance times the current
''' unit index, so each path that writes the bar subtracts that offset and each path that writes the
''' labels adds it. ChangeUnit, SetUnit and Fix first pass through CheckMaxAndLow, which shows a
''' message and stops them when a label is not numeric. Fix raises FixButtonClick after updating the
''' bar, and ticking the box raises CheckedChanged unless Checked is set from code.
''' </summary>
Public Class UcGradientBarToolSet
    Public Property Format As String = "0.##"
    Dim UnitArray() As String
    Dim UnitIndex As Integer
    Dim UnitDstnc As Double
    Event FixButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' The getter treats an empty array like Nothing; the setter resets the index to the first unit
    ''' but leaves the bar and labels as they are, so the shown numbers are then read in the first
    ''' unit.
    ''' </summary>
    Public Property Unit() As String()
        Get
            If UnitArray Is Nothing OrElse UnitArray.Count = 0 Then
                Return Nothing
            Else
                Return UnitArray
            End If
        End Get
        Set(ByVal Value() As String)
            UnitArray = Value
            If UnitArray Is Nothing OrElse UnitArray.Count = 0 Then
                lblUnit.Text = Nothing
                UnitIndex = -1
            Else
                lblUnit.Text = UnitArray(0)
                UnitIndex = 0
            End If
        End Set
    End Property
    Public Property UnitDistance() As Double
        Get
            Return UnitDstnc
        End Get
        Set(ByVal Value As Double)
            UnitDstnc = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads the shown maximum, or Double.MaxValue if it is not numeric; setting stores the shown
    ''' value and moves the bar to the first-unit value, e.g. UnitDistance 10, unit index 2, Value
    ''' 100 gives a bar stop of 80.
    ''' </summary>
    Public Property MaxValue() As Double
        Get
            If Not IsNumeric(txtMax.Text) Then
                Return Double.MaxValue
            End If
            Return txtMax.Text
        End Get
        Set(ByVal Value As Double)
            ' Level labels are only recomputed when the opposite label holds a number to pair
            ' with.
            If IsNumeric(txtMin.Text) Then
                Dim Minimum As Double = txtMin.Text
                SetLabelValue(Value, Minimum)
            End If
            txtMax.Text = Value.ToString(_Format)
            bar.StopValue = Value - UnitDstnc * UnitIndex
        End Set
    End Property
    ''' <summary>
    ''' Mirror of MaxValue for the lower end, falling back to Double.MinValue when the label is not
    ''' numeric.
    ''' </summary>
    Public Property MinValue() As Double
        Get
            If Not IsNumeric(txtMin.Text) Then
                Return Double.MinValue
            End If
            Return txtMin.Text
        End Get
        Set(ByVal Value As Double)
            If IsNumeric(txtMax.Text) Then
                Dim Maximum As Double = txtMax.Text
                SetLabelValue(Maximum, Value)
            End If
            txtMin.Text = Value.ToString(_Format)
            bar.StartValue = Value - UnitDstnc * UnitIndex
        End Set
    End Property
    Public Property MaxColor() As Color
        Get
            Return bar.StopColor
        End Get
        Set(value As Color)
            bar.StopColor = value
        End Set
    End Property
    Public Property MinColor() As Color
        Get
            Return bar.StartColor
        End Get
        Set(value As Color)
            bar.StartColor = value
        End Set
    End Property
    Public Property MidColor1() As Color
        Get
            Return bar.MidColor1
        End Get
        Set(value As Color)
            bar.MidColor1 = value
        End Set
    End Property
    Public Property MidColor2() As Color
        Get
            Return bar.MidColor2
        End Get
        Set(value As Color)
            bar.MidColor2 = value
        End Set
    End Property
    Public Property MidColor3() As Color
        Get
            Return bar.MidColor3
        End Get
        Set(value As Color)
            bar.MidColor3 = value
        End Set
    End Property
    Public Property GradientColors() As Integer
        Get
            Return bar.GradientColors
        End Get
        Set(value As Integer)
            bar.GradientColors = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike MaxValue and MinValue, this and MinimumValue report the bar's first-unit values, with
    ''' no unit offset.
    ''' </summary>
    Public ReadOnly Property MaximumValue() As Double
        Get
            Return bar.StopValue
        End Get
    End Property
    Public ReadOnly Property MinimumValue() As Double
        Get
            Return bar.StartValue
        End Get
    End Property

    Public ReadOnly Property IndexOfUnit() As Integer
        Get
            Return UnitIndex
        End Get
    End Property
    Public Property Checked() As Boolean
        Get
            Return cAuto.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' Detaching the handler keeps a value set from code from raising CheckedChanged.
            RemoveHandler cAuto.CheckedChanged, AddressOf HandleCheckChanged
            cAuto.Checked = Value
            AddHandler cAuto.CheckedChanged, AddressOf HandleCheckChanged
        End Set
    End Property

    Private Sub UcGradientBarToolSet_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        bar.Refresh()
    End Sub

    ''' <summary>
    ''' Steps to the next unit, wrapping from the last to 0, and keeps the bar in place: shown
    ''' values lose the old offset and gain the new one. With UnitDistance 10, three units and index
    ''' 2, a shown maximum of 50 becomes 30 in the first unit and, after wrapping to 0, is shown as
    ''' 30.
    ''' </summary>
    Public Sub ChangeUnit()
        If UnitArray Is Nothing OrElse UnitArray.Count = 0 Then Exit Sub
        Dim NewMax, NewMin As Double
        If CheckMaxAndLow(NewMax, NewMin) = False Then Exit Sub
        NewMax = NewMax - UnitDstnc * UnitIndex
        NewMin = NewMin - UnitDstnc * UnitIndex

        Dim UnitMax As Integer = UBound(UnitArray)
        If UnitIndex = UnitMax Then
            UnitIndex = 0
        Else
            UnitIndex += 1
        End If
        ' The bar only changes here if CheckMaxAndLow swapped a reversed pair.
        bar.StopValue = NewMax
        bar.StartValue = NewMin

        NewMax = NewMax + UnitDstnc * UnitIndex
        NewMin = NewMin + UnitDstnc * UnitIndex
        txtMax.Text = NewMax.ToString(_Format)
        txtMin.Text = NewMin.ToString(_Format)
        Call SetLabelValue(NewMax, NewMin)

        lblUnit.Text = UnitArray(UnitIndex)
    End Sub
    ''' <summary>
    ''' Same conversion as ChangeUnit but to a given unit; an index outside the array falls back to
    ''' 0. UnitIndex is assigned last because the old offset is still needed above.
    ''' </summary>
    Public Sub ChangeUnit(ByVal index As Integer)
        If UnitArray Is Nothing OrElse UnitArray.Count = 0 Then Exit Sub
        Dim NewMax, NewMin As Double
        If CheckMaxAndLow(NewMax, NewMin) = False Then Exit Sub

        Dim UnitMax As Integer = UBound(UnitArray)
        If index > UnitMax Then
            index = 0
        ElseIf index < 0 Then
            index = 0
        End If
        NewMax = NewMax - UnitDstnc * UnitIndex
        NewMin = NewMin - UnitDstnc * UnitIndex

        bar.StopValue = NewMax
        bar.StartValue = NewMin

        NewMax = NewMax + UnitDstnc * index
        NewMin = NewMin + UnitDstnc * index
        txtMax.Text = NewMax.ToString(_Format)
        txtMin.Text = NewMin.ToString(_Format)
        Call SetLabelValue(NewMax, NewMin)

        lblUnit.Text = UnitArray(index)
        UnitIndex = index
    End Sub
    ''' <summary>
    ''' Unlike ChangeUnit, this keeps the shown numbers and reads them in the new unit, so the bar
    ''' moves: shown maximum 50 with index 1 and UnitDistance 10 gives a bar stop of 40. An index
    ''' outside the array is ignored.
    ''' </summary>
    Public Sub SetUnit(ByVal index As Integer)
        If index < 0 Then Exit Sub
        If UnitArray Is Nothing OrElse UnitArray.Count = 0 Then Exit Sub
        If UnitArray.Length <= index Then Exit Sub
        Dim NewMax, NewMin As Double
        If CheckMaxAndLow(NewMax, NewMin) = False Then Exit Sub

        bar.StopValue = NewMax - UnitDstnc * index
        bar.StartValue = NewMin - UnitDstnc * index
        txtMax.Text = NewMax.ToString(_Format)
        txtMin.Text = NewMin.ToString(_Format)
        Call SetLabelValue(NewMax, NewMin)

        lblUnit.Text = UnitArray(index)
        UnitIndex = index
    End Sub

    ''' <summary>
    ''' On success returns the two label values ordered so max is at least min and rewrites both
    ''' labels in Format; "3" and "7" as maximum and minimum come back as 7 and 3. The ByRef outputs
    ''' are left untouched when it returns False.
    ''' </summary>
    Private Function CheckMaxAndLow(ByRef max As Double, ByRef min As Double) As Boolean
        If Not IsNumeric(txtMax.Text) Then
            MessageBox.Show(My.Resources.MyStrings.MsgErr010)
            Return False
        End If
        If Not IsNumeric(txtMin.Text) Then
            MessageBox.Show(My.Resources.MyStrings.MsgErr011)
            Return False
        End If
        max = CDbl(txtMax.Text)
        min = CDbl(txtMin.Text)

        Dim tempmax As Double = Math.Max(max, min)
        Dim tempmin As Double = Math.Min(max, min)

        max = tempmax
        min = tempmin
        txtMax.Text = max.ToString(_Format)
        txtMin.Text = min.ToString(_Format)
        Return True
    End Function

    ''' <summary>
    ''' The labels alone show a difference map's range (lower, upper) as it is, or with Nothing the
    ''' bar's range in the shown unit again; the bar keeps its range.
    ''' </summary>
    Public Sub ShowRange(ByVal range() As Double)
        ' With Nothing the range is rebuilt from the bar in the shown unit, which undoes an
        ' earlier difference-map range.
        If range Is Nothing Then range = {bar.StartValue + UnitDstnc * UnitIndex, bar.StopValue + UnitDstnc * UnitIndex}
        txtMin.Text = range(0).ToString(_Format)
        txtMax.Text = range(1).ToString(_Format)
        Call SetLabelValue(range(1), range(0))
    End Sub

    Private Sub SetLabelValue(ByVal max As Double, ByVal min As Double)
        ' Splits the range into quarters; maximum 100 and minimum 20 give a step of 20 and levels
        ' 40, 60 and 80.
        Dim c As Double = (max - min) / 4
        lblLvL.Text = (min + c * 1).ToString(_Format)
        lblLvM.Text = (min + c * 2).ToString(_Format)
        lblLvH.Text = (min + c * 3).ToString(_Format)
    End Sub
    ''' <summary>
    ''' Lets through digits, minus, period and backspace, judging each key alone.
    ''' </summary>
    Private Sub HandleKeyPress(ByVal s As Object, ByVal e As KeyPressEventArgs)
        If ((e.KeyChar < Chr(48)) Or (e.KeyChar > Chr(57))) And _
            (e.KeyChar <> "-") And (e.KeyChar <> ".") And (e.KeyChar <> vbBack) Then
            e.Handled = True
        End If
    End Sub
    Public Sub HandleCheckChanged(ByVal s As Object, ByVal e As EventArgs) Handles cAuto.CheckedChanged
        RaiseEvent CheckedChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Applies the shown range to the bar in first-unit terms, then tells listeners the range is
    ''' fixed.
    ''' </summary>
    Public Sub Fix()
        Dim NewMax, NewMin As Double
        If CheckMaxAndLow(NewMax, NewMin) = False Then Exit Sub

        bar.StopValue = NewMax - UnitDstnc * UnitIndex
        bar.StartValue = NewMin - UnitDstnc * UnitIndex
        Call SetLabelValue(NewMax, NewMin)

        RaiseEvent FixButtonClick(Me, EventArgs.Empty)
    End Sub

    Private Sub txtMax_Click(sender As Object, e As EventArgs) Handles txtMax.Click
        EditValue(txtMax, "Maximum Level")
    End Sub

    Private Sub txtMin_Click(sender As Object, e As EventArgs) Handles txtMin.Click
        EditValue(txtMin, "Minimum Level")
    End Sub

    Public Sub EditValue(label As Label, title As String)
        ' The label text must parse as a Decimal; the dialog works within -999 to 999.
        Using form As New FormNum(Decimal.Parse(label.Text), -999, 999, title)
            form.Font = Me.Font
            If form.ShowDialog(Me) Then
                ' Set on the box directly, so unlike the Checked property this raises
                ' CheckedChanged.
                cAuto.Checked = False
                ' The other label may show a difference map's range: the edit starts from the bar's.
                ShowRange(Nothing)
                ' Written after ShowRange so the new value is not overwritten, then Fix pushes
                ' both labels to the bar.
                label.Text = form.Value.ToString()
                Fix()
            End If
        End Using
    End Sub
End Class
