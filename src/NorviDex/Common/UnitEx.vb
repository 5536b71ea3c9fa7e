' Converts between plain numbers and SI-prefixed forms from pico to tera. SubUnit does the core
' work: it takes the floor of log10 of the magnitude, snaps it down to a multiple of three, and
' returns both the prefix letter and that exponent. The formatting and ValuePrefix methods divide
' the value by that power before appending the letter. Magnitudes of 1E15 and above, or below
' 1E-12, yield "?" with exponent 0, and callers switch to scientific format for them. CoefSubUnit,
' CoefPrefix and RemoveSubUnit go the other way, mapping a letter back to its exponent and scaling
' up again.
Imports System.Runtime.InteropServices

Namespace Common
	''' <summary>
	''' 単位と単位記号(SI)を管理するクラス
	''' </summary>
	''' <remarks>
	''' <para>値と単位記号とから"指数"を参照したり、また逆に単位記号を"指数"から得ることができます。</para>
	''' </remarks>
	Public Class UnitEx

		''' <summary>
		''' 値を単位付き数値に変換する
		''' </summary>
		''' <param name="Value">変換する値</param>
		''' <returns>単位記号と、その単位に合わせた値</returns>
		Public Shared Function ConvertToValuePrefix(ByVal Value As Double) As ValuePrefix
			Dim expo As Integer
			' The initializer runs in written order, so SubUnit fills expo before the division
			' reads it. For 0.0047 that gives prefix "m" and value 4.7, while an out-of-range
			' value keeps its full value with prefix "?".
			Return New ValuePrefix With {.prefix = SubUnit(Value, expo), .value = Value / (10 ^ expo)}
		End Function

		''' <summary>
		''' 単位付き数値を値に変換する
		''' </summary>
		''' <param name="vp">単位付き数値</param>
		''' <returns>単位なしの値</returns>
		Public Shared Function ConvertFromValuePrefix(ByVal vp As ValuePrefix) As Double
			' CoefPrefix returns 0 for "?" or any unknown prefix, so such a value comes back
			' unscaled.
			Dim expo As Integer = CoefPrefix(vp.prefix)
			Return vp.value * (10 ^ expo)
		End Function

		''' <summary>
		''' 値を単位記号付きの文字列に変換する
		''' </summary>
		''' <param name="Value">変換する値</param>
		''' <param name="FormatStr">書式文字列</param>
		''' <returns>数値+単位記号の文字列</returns>
		Public Shared Function AddSubUnit(ByVal Value As Double, Optional ByVal FormatStr As String = "") As String
			Dim ret, SubStr As String
			Dim expo As Integer
			SubStr = SubUnit(Value, expo)
			' Out-of-range magnitudes ignore FormatStr and use scientific notation with no prefix.
			If SubStr = "?" Then
				ret = Format(Value, "Scientific")
			Else
				If FormatStr <> "" Then FormatStr = FormatStr.Trim()
				' With the default empty format, 12345 becomes 12.345 followed by "k".
				ret = Format(Value / (10 ^ expo), FormatStr) & SubStr
			End If
			Return ret
		End Function

		''' <summary>
		''' 値を空白区切りの単位記号付き文字列に変換する
		''' </summary>
		''' <param name="Value">変換する値</param>
		''' <param name="FormatStr">書式文字列</param>
		''' <returns>数値+空白+単位記号の文字列</returns>
		Public Shared Function AddSubUnitWs(ByVal Value As Double, Optional ByVal FormatStr As String = "") As String
			Dim ret, SubStr As String
			Dim expo As Integer
			SubStr = SubUnit(Value, expo)
			If SubStr = "?" Then
				ret = Format(Value, "Scientific")
			Else
				If FormatStr <> "" Then FormatStr = FormatStr.Trim()
				' Same as AddSubUnit except that a space separates the number and the prefix, e.g.
				' "12.345 k".
				ret = Format(Value / (10 ^ expo), FormatStr) & " " & SubStr
			End If
			Return ret
		End Function

		''' <summary>
		''' 値の7段階ステップ(指数)を参照し、単位記号"?"以外を取得する。指数範囲'[-12:-3], [0:15]'
		''' </summary>
		''' <param name="Value">評価する値</param>
		''' <param name="expo">メソッドの呼び出し後に、Valueが従う単位つまり指数を示す整数値を返す</param>
		''' <returns>Valueの7段階ステップ(指数)に相当する単位記号の文字列を返す (上段階の記号ググリ返しはしない)</returns>
		''' <remarks>
		''' <example>Value=1.2345E-3〜1.2345E-1までの範囲の時、"m"を返す。</example>
		''' </remarks>
		Public Shared Function SubUnit(ByVal Value As Double, ByRef Expo As Integer) As String
			' Zero is given exponent 0 directly because Log10(0) is negative infinity.
			If Value = 0 Then
				Expo = 0
			Else
				' Int floors toward negative infinity, so 0.0047 (log10 about -2.33) gives -3 and
				' 999 gives 2.
				Expo = CInt(Int(System.Math.Log10(System.Math.Abs(Value))))
			End If
			' Each case replaces Expo with the lowest exponent of its three-step band, so 47000
			' (Expo 4) reports "k" with Expo 3.
			Select Case Expo
				Case Is >= 15 : SubUnit = "?" : Expo = 0
				Case 12 To 14 : SubUnit = "T" : Expo = 12
				Case 9 To 11 : SubUnit = "G" : Expo = 9
				Case 6 To 8 : SubUnit = "M" : Expo = 6
				Case 3 To 5 : SubUnit = "k" : Expo = 3
				Case 0 To 2 : SubUnit = "" : Expo = 0
				Case -3 To -1 : SubUnit = "m" : Expo = -3
				Case -6 To -4 : SubUnit = "u" : Expo = -6
				Case -9 To -7 : SubUnit = "n" : Expo = -9
				Case -12 To -10 : SubUnit = "p" : Expo = -12
				Case Else : SubUnit = "?" : Expo = 0
			End Select
		End Function

		''' <summary>
		''' 単位記号かどうか判定
		''' </summary>
		''' <param name="UnitChar">単位記号チェックキャラクター</param>
		''' <returns>単位記号の場合True</returns>
		Public Shared Function IsSubUnit(ByVal UnitChar As String) As Boolean
			' UnitChar needs at least one character; only the first is tested, and both "k" and
			' "K" count.
			Return (0 <= "pnumkKMGT".IndexOf(UnitChar.Chars(0)))
		End Function

		''' <summary>
		''' 文字列から単位記号を削除する
		''' </summary>
		''' <returns>変換された値(単位なし)</returns>
		Public Shared Function RemoveSubUnit(ByVal WithUnitValue As String) As Double
			Dim ret As Double
			Dim i As Integer
			Dim slen As Integer = 0
			If Not IsNothing(WithUnitValue) Then slen = WithUnitValue.Length
			' Without a prefix letter the whole string is parsed by Val, which reads the leading
			' number and ignores the rest.
			ret = Val(WithUnitValue)
			For i = 0 To slen - 1
				' The first prefix letter anywhere in the string ends the scan: "10 mV" gives
				' Val("10 ") = 10, times 10^-3, which is 0.01.
				If IsSubUnit(CStr(WithUnitValue.Chars(i))) Then
					Dim v As Double = Val(WithUnitValue.Substring(0, i))
					Dim expo As Integer = CoefSubUnit(CStr(WithUnitValue.Chars(i)))
					ret = v * (10.0 ^ expo)
					Exit For
				End If
			Next
			Return ret
		End Function

		''' <summary>
		'''指定された単位記号に相当する係数を得る
		''' </summary>
		''' <param name="UnitChar">単位記号</param>
		''' <returns>対応する10の指数</returns>
		''' <remarks>
		''' パラメータ範囲外の場合0を返す
		''' </remarks>
		Public Shared Function CoefSubUnit(ByVal UnitChar As String) As Integer
			' In Visual Basic a Nothing string compares equal to "", so both tests catch null and
			' empty input; only the first character is examined after that.
			If (UnitChar = Nothing) OrElse (UnitChar = "") Then
				Return 0
			Else
				Select Case UnitChar.Chars(0)
					Case "T"c : Return 12
					Case "G"c : Return 9
					Case "M"c : Return 6
					Case "k"c, "K"c : Return 3
					' A leading null character maps to 0, the same as the fallback.
					Case ChrW(0) : Return 0
					Case "m"c : Return -3
					Case "u"c : Return -6
					Case "n"c : Return -9
					Case "p"c : Return -12
					Case Else
						Return 0
				End Select
			End If
		End Function

		''' <summary>
		'''指定された単位記号に相当する係数を得る
		''' </summary>
		''' <param name="prifix">プレフィックス文字列</param>
		''' <returns>対応する10の(指数)の指数</returns>
		''' <remarks>
		''' パラメータ範囲外の場合0を返す
		''' </remarks>
		Public Shared Function CoefPrefix(ByVal prifix As String) As Integer
			' Unlike CoefSubUnit this compares the whole string, so "km" or "?" falls to 0; "K" is
			' accepted alongside "k".
			Select Case prifix
				Case "T" : Return 12
				Case "G" : Return 9
				Case "M" : Return 6
				Case "k", "K" : Return 3
				Case "" : Return 0
				Case "m" : Return -3
				Case "u" : Return -6
				Case "n" : Return -9
				Case "p" : Return -12
				Case Else
					Return 0
			End Select
		End Function

		''' <summary>
		''' 指定された単位記号の桁数に丸め値を返す
		''' </summary>
		''' <param name="Value">評価する値、単位込み</param>
		''' <param name="Exponent">桁数</param>
		''' <param name="CutDown">指定された桁数で丸めます。OOOOOO.yyyyy  -->  OOO(桁数) OOエクスポート</param>
		''' <returns>単位付き文字列</returns>
		''' <remarks>
		''' <para>指定された単位記号の桁数に丸め値を返す</para>
		''' <para>CutDown:True : 指定された桁数で丸めます。OOOOOO.yyyyy  -->  OOO(桁数) OOエクスポート</para>
		''' </remarks>
		Public Shared Function RoundSubUnit(ByVal Value As Double, ByVal Exponent As Integer, Optional ByVal CutDown As Boolean = False)
			' Declared without a return type, so callers receive Object. SubUnit is called only
			' for its exponent; the result is cut or rounded at the power expo + Exponent.
			Dim expo As Integer
			Call UnitEx.SubUnit(Value, expo)
			Dim factor As Double = 10 ^ (expo + Exponent) ' Exponent には 0 よりも大きな整数値を設定
			' Example: 4567 with Exponent -1 gives expo 3 and factor 100; CutDown returns
			' Int(45.67) * 100 = 4500, otherwise MathEx.Round gives 4600.
			If CutDown Then
				Return Int(Value / factor) * factor
			Else
				Return MathEx.Round(Value, expo + Exponent)
			End If
		End Function

		''' <summary>
		''' 有効桁数で値をフォーマットする
		''' </summary>
		''' <param name="Value">値</param>
		''' <param name="keta">有効桁数</param>
		''' <returns>フォーマットされた値</returns>
		Public Shared Function RoundValue(ByVal Value As Double, ByVal keta As Integer) As String
			'維持したい桁数を小数点より下に持つようにフォーマット
			Dim fmt As String = "F0"

			Dim poi As Integer

			poi = 0
			If Value <> 0 Then
				' poi is the count of digits before the decimal point: 3.14159 gives 1, and 0.0123
				' gives -1 because log10 of about -1.91 floors to -2.
				poi = CInt(Int(System.Math.Log10(System.Math.Abs(Value))) + 1)
			End If

			' Decimals are added only when there are fewer integer digits than keta. So 3.14159
			' with keta 3 gives "F2" and "3.14", 0.0123 with keta 2 gives "F3" and "0.012", and
			' 12345 with keta 3 stays "12345".
			If (poi < keta) Then
				fmt = "F" + (keta - poi).ToString
			End If

			Return Value.ToString(fmt)
		End Function

		''' <summary>
		''' 文字列に変換して返す
		''' </summary>
		''' <param name="Value">変換する値</param>
		''' <param name="keta">出力桁数</param>
		''' <param name="SubStr">単位文字列</param>
		''' <returns>文字列(数値のみ)</returns>
		Public Shared Function RoundValueWithoutSubStr(ByVal Value As Double, ByVal keta As Integer, ByRef SubStr As String) As String
			Dim expo As Integer
			' SubStr receives the prefix for the caller; 0.0047 with keta 2 returns "4.7" and sets
			' SubStr to "m".
			SubStr = SubUnit(Value, expo)
			If SubStr = "?" Then
				' Out-of-range values clear SubStr and ignore keta, returning scientific notation.
				SubStr = ""
				Return Format(Value, "Scientific")
			End If
			Return RoundValue(Value / (10 ^ expo), keta)
		End Function

		''' <summary>
		''' 文字列に単位を付加して返す
		''' </summary>
		''' <param name="Value">変換する値</param>
		''' <param name="keta">出力桁数</param>
		''' <returns>文字列(数値+文字列)</returns>
		Public Shared Function RoundValueWithSubStr(ByVal Value As Double, ByVal keta As Integer) As String
			Dim SubStr As String = ""
			' Operands evaluate left to right, so the call fills SubStr before it is appended.
			Return RoundValueWithoutSubStr(Value, keta, SubStr) + SubStr
		End Function

		''' <summary>
		''' 指定された単位文字列を付加して返す
		''' </summary>
		''' <param name="Value">値</param>
		''' <param name="keta">出力の有効桁数</param>
		''' <param name="SubStr">単位</param>
		''' <returns>数値+単位文字列</returns>
		Public Shared Function RoundValueWithSubStr(ByVal Value As Double, ByVal keta As Integer, ByVal SubStr As String) As String
			Dim expo As Integer
			' The caller picks the prefix instead of SubUnit: 4700 with keta 2 and "k" gives
			' "4.7k". An unknown prefix scales by 1 but is still appended.
			expo = CoefSubUnit(SubStr)
			Return RoundValue(Value / (10 ^ expo), keta) & SubStr
		End Function

		'''<summary>
		'''指定された単位が SubUnit を使用すべきものかどうかを得る
		'''</summary>
		'''<param name="Unit">単位を表す文字列</param>
		'''<returns>SubUnit を使用する場合 True, 使用しない場合 false.</returns>
		Public Shared Function UseSubUnit(ByVal Unit As String) As Boolean
			' Returns False for "%" and for units starting with "dB"; "mdB" still returns True
			' since IndexOf gives 1. Unit must not be Nothing, as IndexOf is called on it.
			Return ((Unit <> "%") AndAlso (Unit.IndexOf("dB") <> 0))
		End Function
	End Class
End Namespace
