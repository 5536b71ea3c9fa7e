Namespace Common
	''' <summary>
	''' 数値計算関連メソッドを提供するクラス
	''' </summary>
	Public Class MathEx

		''' <summary>
		''' 補間演算を行う
		''' </summary>
		''' <param name="X">補間する値</param>
		''' <param name="X1">値X1</param>
		''' <param name="X2">値X2</param>
		''' <param name="Y1">値Y1</param>
		''' <param name="Y2">値Y2</param>
		''' <returns>補間された値</returns>
		Public Shared Function Interpolate(ByVal X As Double, ByVal X1 As Double, _
					ByVal X2 As Double, ByVal Y1 As Double, ByVal Y2 As Double) As Double
			' With equal X1 and X2 the line is undefined, so Y1 is returned instead of dividing by
			' zero.
			If X2 - X1 = 0 Then
				Return Y1
			End If
			' Linear through (X1,Y1) and (X2,Y2), and it extrapolates outside that span. For
			' example, X=15, X1=10, X2=20, Y1=0, Y2=100 gives 50.
			Return (Y2 - Y1) / (X2 - X1) * (X - X1) + Y1
		End Function


		''' <summary>
		''' 指定した桁数に丸める
		''' </summary>
		''' <param name="Value">丸める値</param>
		''' <param name="Exponent">指数</param>
		''' <returns>丸めた値</returns>
		Public Shared Function Round(ByVal Value As Double, ByVal Exponent As Integer) As Double
			Dim p10 As Decimal = System.Math.Pow(10, Exponent) ' Exponent には 0 よりも大きな整数値を設定
			' Rounds to a multiple of 10^Exponent. For example, 1234 with Exponent 2 becomes
			' 12.34, then "12", then 1200.
			Return CDec((Value / p10).ToString("0")) * p10
		End Function

		''' <summary>
		''' 指定した桁数で切り捨てる
		''' </summary>
		''' <param name="Value">切り捨てる値</param>
		''' <param name="Exponent">指数</param>
		''' <returns>切り捨てた値</returns>
		Public Shared Function RoundDown(ByVal Value As Double, ByVal Exponent As Integer) As Double
			Dim factor As Decimal = System.Math.Pow(10, Exponent) ' Exponent には 0 よりも大きな整数値を設定
			' Int floors toward negative infinity, so -1234 with Exponent 2 gives -1300.
			Return CDec(Int(Value / factor).ToString("0")) * factor
		End Function

		''' <summary>
		''' 指定した桁数で繰り上げる
		''' </summary>
		''' <param name="Value">繰り上げる値</param>
		''' <param name="Exponent">指数</param>
		''' <returns>繰り上げた値</returns>
		Public Shared Function RoundUp(ByVal Value As Double, ByVal Exponent As Integer) As Double
			Dim factor As Decimal = CDec(System.Math.Pow(10, Exponent)) ' Exponent には 0 よりも大きな整数値を設定
			Dim result As Decimal = CDec(Int(Value / factor).ToString("0"))
			result = CDec(result * factor)

			' Steps up only when the remainder exceeds 1% of factor. For example, 1205 with
			' Exponent 2 gives 1300, while 1200.5 stays 1200.
			If System.Math.Abs(Value - CDbl((result))) > factor * 0.01 Then result += factor

			Return CDbl(result)
		End Function

		''' <summary>
		''' 値を入れ替える
		''' </summary>
		''' <param name="Value1">値1</param>
		''' <param name="Value2">値2</param>
		Public Shared Sub Swap(ByRef Value1 As Double, ByRef Value2 As Double)
			Dim tmp As Double = Value1
			Value1 = Value2
			Value2 = tmp
		End Sub

		''' <summary>
		''' 値を入れ替える
		''' </summary>
		''' <param name="Value1">値1</param>
		''' <param name="Value2">値2</param>
		Public Shared Sub Swap(ByRef Value1 As Integer, ByRef Value2 As Integer)
			Dim tmp As Integer = Value1
			Value1 = Value2
			Value2 = tmp
		End Sub

		''' <summary>
		''' 角度の差を求める
		''' </summary>
		''' <param name="Angle1">角度1</param>
		''' <param name="Angle2">角度2</param>
		''' <returns>角度の差(-180〜180[deg])</returns>
		''' <remarks>
		''' <para>角度の差は、Angle2 - Angle1 とします。 つまり、Angle2 が Angle1 から右回りにどれだけ進ん
		''' でいるかを正の角度で表します。</para>
		''' 
		''' <example>
		''' 次の例では、AngleDiff 関数は45と計算し、IF ステートメントをReturnsTrueにします。
		''' <code>
		''' dim c as double =  NorviDex.Common.MathEx.AngleDiff(5, 50)
		''' If c = 45 Then
		'''    Console.WriteLine("true")   ' True
		''' Else
		'''    Console.WriteLine("false")
		''' End If
		''' </code>
		''' </example>
		''' </remarks>
		Public Shared Function AngleDiff(ByVal Angle1 As Double, _
						ByVal Angle2 As Double) As Double

			Return Angle180(Angle2 - Angle1)
		End Function

		''' <summary>
		''' 角度を-180〜180[deg]の範囲に丸める
		''' </summary>
		''' <param name="Angle360">丸める角度</param>
		''' <returns>-180から180[deg]に丸めた角度</returns>
		Public Shared Function Angle180(ByVal Angle360 As Double) As Double
			' Mod keeps the sign of the dividend, so both -180 and 180 can be returned. For
			' example, 270 gives -90 and -540 gives -180.
			Dim Angle As Double = Angle360 Mod 360
			If Angle > 180 Then
				Angle -= 360
			End If
			If Angle < -180 Then
				Angle += 360
			End If
			Return Angle
		End Function

		''' <summary>
		''' コンストラクタ
		''' </summary>
		Public Sub New()
		End Sub
	End Class
End Namespace
