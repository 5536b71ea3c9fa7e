''' <summary>
''' A modal numeric keypad dialog that edits one Decimal within a minimum and maximum. Digit, dot,
''' minus and back buttons type into the text box through SendKey. Enter, from the button or the
''' box's DownEnterKey event, parses and clamps the entry. An out-of-range entry is replaced by its
''' clamped value and flagged, while an in-range one is stored and closes the dialog with OK.
''' </summary>
Public Class FormNum
    Private ReadOnly Initial As Decimal
    Private ReadOnly Minimum As Decimal
    Private ReadOnly Maximum As Decimal
    Private _value As Decimal

    Public ReadOnly Property Value() As Decimal
        Get
            Value = _value
        End Get
    End Property

    Public Sub New(ByVal initial As Decimal, ByVal minimum As Decimal, ByVal maximum As Decimal, ByVal text As String)
        InitializeComponent()

        Me.Text = text
        Me.Initial = initial
        Me.Minimum = minimum
        Me.Maximum = maximum

        Me.txtValue.Text = initial.ToString()
        Me.txtValue.SelectAll()
        Me.txtValue.Focus()
    End Sub

    Public Overloads Function ShowDialog(ByVal owner As IWin32Window) As Boolean
        ' Gives True only when the dialog closed with OK and the accepted value differs from the
        ' initial one, so re-entering the initial value returns False.
        Return (MyBase.ShowDialog(owner) = Windows.Forms.DialogResult.OK) AndAlso Me.Initial <> Me.Value
    End Function

    Public Sub TenkeyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn0.Click, btn1.Click, btn2.Click, _
                      btn3.Click, btn4.Click, btn5.Click, btn6.Click, btn7.Click, btn8.Click, btn9.Click, _
                      btnDot.Click, btnMinus.Click
        SendKey(CType(sender, Button).Text)
    End Sub

    Public Sub BtnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        ' ChrW(8) is the backspace character, so TypeKeys deletes as the Back key would.
        SendKey(ChrW(8))
    End Sub
    Public Sub txtValue_DownEnterKey(ByVal sender As Object, ByVal e As EventArgs) Handles txtValue.DownEnterKey
        Me.btnEnter.PerformClick()
    End Sub
    Public Sub BtnEnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Dim Newvalue As Decimal
        ' Unparsable text, such as "-" alone, leaves the dialog open with no message.
        If (Decimal.TryParse(txtValue.Text, Newvalue) = False) Then
            Return
        End If

        Dim x As Decimal = Newvalue
        Newvalue = Math.Max(Newvalue, Minimum)
        Newvalue = Math.Min(Newvalue, Maximum)
        ' With range 0 to 10, an entry of 12 clamps to 10 and differs, so 10 replaces the text and
        ' a second Enter accepts it.
        If (Newvalue <> x) Then
            Me.lblOutRange.Visible = True
            Me.txtValue.Text = Newvalue.ToString()
            Me.txtValue.Focus()
            Me.txtValue.SelectAll()
            Me.Refresh()
        Else
            Me._value = Newvalue
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Public Sub SendKey(ByVal text As String)
        Dim start As Integer = Me.txtValue.SelectionStart
        Dim length As Integer = Me.txtValue.SelectionLength
        ' Clicking a keypad button takes focus, so focus and the caret or selection are restored
        ' before the keys are typed into the box.
        Me.txtValue.Focus()
        Me.txtValue.Select(start, length)
        Me.txtValue.TypeKeys(text)
    End Sub

    Public Overloads Shared Function [Pow](ByVal v1 As Decimal, ByVal v2 As Decimal) As Decimal
        Dim r As Decimal = Decimal.One
        ' Multiplies by v1 once per whole step from 1 up to v2, so Pow(2, 3) is 8 and a v2 below 1
        ' gives 1.
        For i As Decimal = Decimal.One To v2
            r = Decimal.Multiply(r, v1)
        Next
        Return r
    End Function
End Class
