' A modal dialog for entering a frequency in hertz within a range. Keypad buttons type into the
' text box through SendKey. A unit button parses the text, scales it by that unit and clamps it to
' the bounds. A value inside the range sets Hz and closes the dialog with OK. Enter picks the unit
' button from the typed suffix.
Option Strict On

Public Class FormFreq
    ''' <summary>
    ''' Bounds in Hz for the clamp in UnitButton_Click; ShowDialog also compares Initial with the
    ''' result.
    ''' </summary>
    Private ReadOnly Initial, Minimum, Maximum As Long '単位Hz

    ''' <summary>
    ''' Stays 0 until a unit button accepts a value that is inside the range.
    ''' </summary>
    Private _hz As Long

    Public ReadOnly Property Hz As Long
        Get
            Return Me._hz
        End Get
    End Property

    Public Sub New(ByVal initial As Long, ByVal minimum As Long,
                   ByVal maximum As Long, ByVal [text] As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = [text]
        Me.Initial = initial
        Me.Minimum = minimum
        Me.Maximum = maximum
        ' The initial value is selected, so the first key typed replaces it.
        Me.txtValue.Text = New Frequency(initial).ToString()
        Me.txtValue.SelectAll()
        Me.txtValue.Focus()
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog closed with OK and the accepted value differs from
    ''' Initial; cancelling or re-entering the same value gives False.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal owner As IWin32Window) As Boolean
        Return MyBase.ShowDialog(owner) = System.Windows.Forms.DialogResult.OK AndAlso
               (Me.Initial <> Me.Hz)
    End Function

    Public Sub UnitButton_Click(sender As Object, e As EventArgs) Handles btnGHz.Click, btnkHz.Click, btnMHz.Click, btnHz.Click
        Dim str As String = Me.txtValue.Text
        Dim val As Decimal
        If Decimal.TryParse(str, val) = False Then
            Try
                Dim unitLength As Integer = 3
                ' Strip the unit: two characters for Hz (a digit before it), three otherwise.
                ' Text that still does not parse leaves the dialog open.
                If Char.IsDigit(str, str.Length - 3) Then unitLength = 2
                ' For example, "12.5MHz" has 'M' third from the end, so three characters are
                ' removed and "12.5" is left; "500Hz" has '0' there, so two are removed.
                str = str.Remove(str.Length - unitLength, unitLength) '数字とドットだけを残す
                If Not Decimal.TryParse(str, val) Then Return
            Catch ex As Exception
                Return
            End Try
        End If
        ' Index 0 to 3 in the order Hz, kHz, MHz, GHz, so the multiplier is 1000^index; for
        ' example, 12.5 with MHz gives 12,500,000.
        Dim index As Integer = Array.IndexOf(New Button() {btnHz, btnkHz, btnMHz, btnGHz}, CType(sender, Button))
        Dim freq As Long
        Try
            freq = Convert.ToInt64(val * FormFreq.Pow(1000, index))
        Catch ex As Exception
            ' An overflow becomes the matching Long extreme, so the clamp below turns it into
            ' Minimum or Maximum.
            freq = If(val < 0, Long.MinValue, Long.MaxValue)
        End Try
        Dim prev As Long = freq
        freq = Math.Max(freq, Minimum)
        freq = Math.Min(freq, Maximum)
        If freq <> prev Then
            Me.lblOutRange.Visible = True
            Me.txtValue.Text = New Frequency(freq).ToString()
            Me.txtValue.Focus()
            Me.txtValue.SelectAll()
            ' The dialog stays open to show the clamped value, and Hz stays unchanged.
            Me.Refresh()
        Else
            Me._hz = freq
            ' Setting DialogResult closes the modal form.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Public Sub TenkeyButton_Click(sender As Object, e As EventArgs) Handles btnDot.Click, btn9.Click, btn8.Click, btn7.Click, btn6.Click, btn5.Click, btn4.Click, btn3.Click, btn2.Click, btn1.Click, btn0.Click, btnMinus.Click
        Me.SendKey(CType(sender, Button).Text)
    End Sub

    Public Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        Me.SendKey(ControlChars.Back)
    End Sub

    Public Sub btnEnter_Click(sender As Object, e As EventArgs) Handles btnEnter.Click
        Dim t As String = "0"
        Dim u As String = ""
        Frequency.SeparateUnit(Me.txtValue.Text, t, u)
        ' A suffix that is none of these four does nothing, and the dialog stays open.
        Select Case u
            Case "GHz" : Me.btnGHz.PerformClick()
            Case "MHz" : Me.btnMHz.PerformClick()
            Case "kHz" : Me.btnkHz.PerformClick()
            Case "Hz" : Me.btnHz.PerformClick()
        End Select
    End Sub

    Public Sub SendKey(ByVal text As String)
        Dim before As Integer = Me.txtValue.SelectionStart
        Dim len As Integer = Me.txtValue.SelectionLength
        ' The keys go to the text box, so focus returns to it with the selection saved before the
        ' button took it.
        Me.txtValue.Focus()
        Me.txtValue.Select(before, len)
        Me.txtValue.TypeKeys(text)
    End Sub

    ''' <summary>
    ''' Multiplies v1 into 1 once for each whole step from 1 to v2, so any v2 below 1 gives 1;
    ''' Pow(1000, 2) gives 1,000,000.
    ''' </summary>
    Public Shared Function Pow(v1 As Decimal, v2 As Decimal) As Decimal
        Dim d As Decimal = 1
        Dim i As Decimal = 1
        While i <= v2
            d *= v1
            i += 1
        End While
        Return d
    End Function
End Class
