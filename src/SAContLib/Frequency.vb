''' <summary>
''' Holds a frequency in hertz, or a duration in milliseconds when Utype is Time, and converts it to
''' and from text with a unit suffix. Parse splits the text with SeparateUnit, treats "s" and "ms"
''' in any case as times and sends any other unit to FrequencyUnit.FreqUnit. ToString walks
''' FrequencyUnit.Items from the largest unit to the smallest.
''' </summary>
Public Class Frequency

    Private Const ErrorMessage As String = "引数の書式が有効ではありません"

    Private _Hz As Decimal
    Public Property Hz() As Decimal
        Get
            Return _Hz
        End Get
        Set(value As Decimal)
            _Hz = value
        End Set
    End Property

    Private _Utype As UnitType
    Public Enum UnitType
        Freq = 0
        Time = 1
    End Enum

    Public Property Utype() As UnitType
        Get
            Return _Utype
        End Get
        Set(value As UnitType)
            _Utype = value
        End Set
    End Property

    Public Sub New(ByVal herz As Decimal)
        Hz = herz
        Utype = UnitType.Freq
    End Sub

    Public Sub New(ByVal herz As Decimal, ByVal typ As UnitType)
        Hz = herz
        Utype = typ
    End Sub

    Public Overrides Function ToString() As String

        ' 2500000 prints as "2.5MHz", because MHz is the first unit not above it. Values below 1,
        ' negatives included, match no unit and print as plain hertz. Times above 1000 ms print in
        ' seconds, so 1500 gives "1.50S" while 1000 gives "1000.00ms".
        If Utype = UnitType.Freq Then

            For Each unit As FrequencyUnit In FrequencyUnit.Items
                If Math.Abs(unit.Value) <= Hz Then Return (Hz / unit.Value).ToString("0.#########") & unit.Text
            Next

            Return Hz.ToString & FrequencyUnit.Hz.Text
        Else
            If Hz > 1000 Then
                Return (Hz / 1000).ToString("F2") & "S"
            Else
                Return (Hz).ToString("F2") & "ms"
            End If
        End If
    End Function

    Public Shared Function Parse(ByVal s As String) As Frequency

        Try

            Dim val As String = "0"
            Dim unit As String = ""
            SeparateUnit(s, val, unit)

            If unit.ToLower() = "s" Then
                ' Seconds are stored as milliseconds, so "2s" holds 2000.
                Return New Frequency(CDec(val) * 1000, UnitType.Time)
            ElseIf unit.ToLower() = "ms" Then
                Return New Frequency(CDec(val), UnitType.Time)
            Else
                ' An empty or unrecognised unit ends up as MHz, so "100" parses as 100 MHz.
                Return New Frequency(CDec(val) * FrequencyUnit.FreqUnit(unit).Value)
            End If

        Catch ex As Exception
            ' Any failure, such as a value CDec cannot convert, becomes an ArgumentException with
            ' the fixed message.
            Throw New ArgumentException(ErrorMessage)
        End Try

    End Function

    Public Shared Sub SeparateUnit(ByVal S As String, ByRef Val As String, ByRef Unit As String)

        If S Is Nothing Then S = "0"
        If S = "" Then S = "0"

        Dim c As Char() = S.ToCharArray()
        ' Splits at the first character whose code is above '9', so letters start the unit while
        ' digits, '.', '-' and spaces stay in the value: "2.5MHz" gives i = 3, Val "2.5" and Unit
        ' "MHz". With no such character the whole string is the value, and with one at index 0 the
        ' value is "0".
        Dim i As Integer = Array.FindIndex(Of Char)(c, Function(chr As Char) chr > "9"c)

        If (0 < i) Then
            If S.Length > i Then
                Val = S.Substring(0, i)
                Unit = S.Substring(i)
            End If
        ElseIf 0 > i Then
            '# 0以上9以下、つまりvalだけで構成されています.
            Val = S
            Unit = ""
        Else

            '# 0, つまりunitだけで構成されています.
            Val = "0"
            Unit = S
        End If

    End Sub
End Class

Public Class FrequencyUnit

    Public Shared ReadOnly GHz As New FrequencyUnit("GHz", 1000000000)
    Public Shared ReadOnly MHz As New FrequencyUnit("MHz", 1000000)
    Public Shared ReadOnly kHz As New FrequencyUnit("kHz", 1000)
    Public Shared ReadOnly Hz As New FrequencyUnit("Hz", 1D)
    ''' <summary>
    ''' Keep this order from largest to smallest, because Frequency.ToString takes the first unit
    ''' not above the value.
    ''' </summary>
    Public Shared ReadOnly Items() As FrequencyUnit = {GHz, MHz, kHz, Hz}

    Public Sub New(ByVal t As String, ByVal v As Decimal)
        Text = t : Value = v
    End Sub
    Public ReadOnly Text As String
    Public ReadOnly Value As Decimal

    Public Shared Function Parse(ByVal s As String) As FrequencyUnit
        Dim unit As FrequencyUnit = FreqUnit(s)
        If unit Is Nothing Then Throw New ArgumentException()
        Return unit
    End Function

    Public Shared Function FreqUnit(ByVal strUnit As String) As FrequencyUnit
        ' Looks for an exact, case-sensitive match on Text first, then the short forms below;
        ' anything else, "khz" included, maps to MHz.
        Dim unit As FrequencyUnit = Array.Find(Items, Function(item As FrequencyUnit) item.Text = strUnit)
        If unit Is Nothing Then
            Select Case strUnit
                Case "GZ", "G"
                    unit = FrequencyUnit.GHz
                Case "MZ", "M"
                    unit = FrequencyUnit.MHz
                Case "KZ", "K"
                    unit = FrequencyUnit.kHz
                Case "Z"
                    unit = FrequencyUnit.Hz
                Case Else
                    unit = FrequencyUnit.MHz
            End Select
        End If
        Return unit
    End Function
End Class
