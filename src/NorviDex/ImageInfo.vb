' Holds one layer image with its display settings and the pixel data derived from it. Setting
' ImageFile to an existing path calls ReadImage, which copies the file into ImageBitmap, loads its
' pixels into the ImageBaseN buffer ImageData and runs Calc. Calc writes a copy into ImageBitmap1
' with the transparent color keyed out and opacity applied. Changing a setting afterwards does not
' rerun Calc; callers must call Calc, ReadImage or ImageReSize again. ImageReSize rebuilds the
' buffer from the file, scaled by SizeW and SizeH.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D


''' <summary>
''' 画像情報クラス
''' </summary>
Public Class ImageInfo

	''' <summary>
	''' Per-channel tolerance used by Calc: a pixel whose red, green and blue each lie within this
	''' many levels of TransparentColor is made transparent, so L keys out the widest range.
	''' </summary>
	Enum TpAcc
		L = 51
		M = 26
		H = 13
	End Enum
	Public Sub New()
	End Sub
	''' <summary>
	''' 画像イメージファイル名
	''' </summary>
	Private ImageFile_ As String = ""
	Public Property ImageFile As String
		Get
			Return ImageFile_
		End Get
		Set(ByVal Value As String)
			Try
				' A path to a nonexistent file is ignored, leaving the previous file and Enable as
				' they were.
				If System.IO.File.Exists(Value) Then
					' ImageFile_ must be set before ReadImage, which loads from it.
					ImageFile_ = Value
					ReadImage()
					Enable = True
				End If
			Catch ex As Exception
				' A failed read resets the file and disables the entry before rethrowing.
				Enable = False
				ImageFile_ = ""
				Throw
			End Try
		End Set
	End Property
	''' <summary>
	''' イメージファイル名の参照(パスを除く)
	''' </summary>
	Public Function FileName() As String
		Return System.IO.Path.GetFileName(ImageFile_)
	End Function
	''' <summary>
	''' 画像データの使用有無
	''' </summary>
	Private _Enable As Boolean
	Public Property Enable() As Boolean
		Get
			Return _Enable
		End Get
		Set(ByVal Value As Boolean)
			_Enable = Value
		End Set
	End Property
	''' <summary>
	''' 画像オフセットX[m]
	''' </summary>
	Private _OffsetX As Double
	Public Property OffsetX() As Double
		Get
			Return _OffsetX
		End Get
		Set(ByVal Value As Double)
			_OffsetX = Value
		End Set
	End Property
	''' <summary>
	''' 画像オフセットY[m]
	''' </summary>
	Private _OffsetY As Double
	Public Property OffsetY() As Double
		Get
			Return _OffsetY
		End Get
		Set(ByVal Value As Double)
			_OffsetY = Value
		End Set
	End Property
	''' <summary>
	''' 画像幅サイズW[m]
	''' </summary>
	Private _SizeW As Double = 1
	''' <summary>
	''' ImageReSize multiplies the source pixel width by this value, so 1 keeps the original width
	''' and 0.5 halves it.
	''' </summary>
	Public Property SizeW() As Double
		Get
			Return _SizeW
		End Get
		Set(ByVal Value As Double)
			_SizeW = Value
		End Set
	End Property
	''' <summary>
	''' 画像高さサイズH[m]
	''' </summary>
	Private _SizeH As Double = 1
	Public Property SizeH() As Double
		Get
			Return _SizeH
		End Get
		Set(ByVal Value As Double)
			_SizeH = Value
		End Set
	End Property
	''' <summary>
	''' オパシティー:透過指定
	''' </summary>
	Private _Opacity As Integer = 0
	''' <summary>
	''' Calc scales each alpha by (100 - Opacity) / 100: 0 keeps it, 25 turns 255 into 191, and 100
	''' clears it. Values outside 0 to 100 can push the product outside the Byte range, and CByte
	''' then throws.
	''' </summary>
	Public Property Opacity() As Integer
		Get
			Return _Opacity
		End Get
		Set(ByVal Value As Integer)
			_Opacity = Value
		End Set
	End Property
	''' <summary>
	''' 透過色
	''' </summary>
	Private _TransparentColor As Color = Color.White
	Public Property TransparentColor() As Color
		Get
			Return _TransparentColor
		End Get
		Set(ByVal Value As Color)
			_TransparentColor = Value
		End Set
	End Property
	''' <summary>
	''' 透過色誤差
	''' </summary>
	Private _TransparentAccuracy As TpAcc = TpAcc.L
	Public Property TransparentAccuracy() As TpAcc
		Get
			Return _TransparentAccuracy
		End Get
		Set(ByVal Value As TpAcc)
			_TransparentAccuracy = Value
		End Set
	End Property
	''' <summary>
	''' 透過色の使用状態
	''' </summary>
	Private _TransparentFlg As Boolean = True
	Public Property TransparentFlg() As Boolean
		Get
			Return _TransparentFlg
		End Get
		Set(ByVal Value As Boolean)
			_TransparentFlg = Value
		End Set
	End Property

	''' <summary>
	''' イメージのビットマップデータ
	''' </summary>
	Private ImageBitmap_ As Bitmap
	Public Property ImageBitmap() As Bitmap
		Get
			Return ImageBitmap_
		End Get
		Set(ByVal Value As Bitmap)
			' A clone is stored, so later changes to the caller's bitmap do not reach it;
			' ImageData and ImageBitmap1 are not rebuilt.
			ImageBitmap_ = CType(Value.Clone, Bitmap)
		End Set
	End Property
	''' <summary>
	''' 透過処理等実施済みビットマップデータ
	''' </summary>
	Private ImageBitmap1_ As Bitmap
	Public ReadOnly Property ImageBitmap1() As Bitmap
		Get
			Return ImageBitmap1_
		End Get
	End Property

	''' <summary>
	''' データクリア
	''' </summary>
	Public Sub Clear()
		' ImageBitmap1 is not reset and keeps the last processed bitmap.
		Enable = False
		ImageFile_ = ""
		ImageData_ = Nothing
		ImageBitmap_ = Nothing
		OffsetX = 0
		OffsetY = 0
		SizeW = 1
		SizeH = 1
		Opacity = 0
		TransparentColor = Color.White
		TransparentAccuracy = TpAcc.L
		TransparentFlg = True
	End Sub
	''' <summary>
	''' イメージファイルからビットマップイメージ取得
	''' </summary>
	Public Sub ReadImage()
		ImageData_ = New ImageBaseN
		Using src As Image = ImageBaseN.CreateImage(ImageFile_)
			' Copying into a new Bitmap lets the loaded image be disposed at the end of the Using
			' block.
			ImageBitmap_ = New Bitmap(src)
		End Using
		' The pixel buffer must be filled before Calc, which reads every pixel from it.
		ImageData_.GetBinaryData(ImageBitmap_)
		Calc()
	End Sub
	''' <summary>
	''' 画像データを指定の幅、高さにイメージリサイズする
	''' </summary>
	Public Sub ImageReSize()
		Dim Bmp As Bitmap
		' Always reloads from the file, so repeated calls do not compound: an 800-pixel width with
		' SizeW 0.5 gives 400 each time. ImageData_ must already exist, so ReadImage has to have
		' run. The scaled size must also round to at least one pixel, or the Bitmap constructor
		' throws.
		Using src As Image = ImageBaseN.CreateImage(ImageFile_)
			Bmp = New Bitmap(src)
		End Using
		Dim BmpW, W, BmpH, H As Integer
		Dim img As Bitmap
		Dim g As Graphics
		BmpW = Bmp.Width
		BmpH = Bmp.Height
		W = CInt(BmpW * SizeW)
		H = CInt(BmpH * SizeH)
		img = New Bitmap(W, H)
		g = Graphics.FromImage(img)
		'補間方法として高品質双三次補間を指定する
		g.InterpolationMode = InterpolationMode.HighQualityBicubic
		'PixelOffsetModeをHighQualityに設定する
		g.PixelOffsetMode = PixelOffsetMode.HighQuality
		g.DrawImage(Bmp, 0, 0, W, H)
		'リソースを解放する
		Bmp.Dispose()
		g.Dispose()
		Bmp = Nothing

		ImageBitmap_ = img
		ImageData_.GetBinaryData(img)
		Calc()
	End Sub

	'''<summary>
	'''文字列を TransparentAccuracy に変換する
	'''</summary>
	''' <param name="Acc">L, M, H のいずれか.変換できないときは、L になります.</param>
	'''<returns>Acc に対応して 51, 26, 13, 該当しないときは、51 </returns>
	Public Shadows Function toTransparentAccuracy(ByVal Acc As String) As TpAcc
		' Parses the names that TpAcc.ToString writes in SaveImageInfo; anything else falls back
		' to L.
		Select Case Acc
			Case "L" : Return TpAcc.L
			Case "M" : Return TpAcc.M
			Case "H" : Return TpAcc.H
			Case Else : Return TpAcc.L
		End Select
	End Function
	'''<summary>
	''' TransparentAccuracy の値を取得する.
	'''</summary>
	''' <returns>TransparentAccuracy の値</returns>
	Public Function TransparentAccuracyValue() As Integer
		Return CInt(TransparentAccuracy)
	End Function


	''' <summary>
	''' ImageInfoバイナリデータ参照
	''' </summary>
	Private ImageData_ As ImageBaseN
	Public ReadOnly Property ImageData() As ImageBaseN
		Get
			Return ImageData_
		End Get
	End Property

#Disable Warning BC42105 ' 関数は値を返しませんでした。
#Disable Warning BC42105 ' 関数は値を返しませんでした。
	''' <summary>
	''' ビットマップデータ取得,イメージ変換データブレンド
	''' </summary>
	Public Sub Calc()
		Dim cw As New Stopwatch
		cw.Start()

		'イメージを透過指定色の透過にする->ImageBitmap1

		Dim ImgBin As New ImageBaseN
		' A blank bitmap of the same size gives ImgBin a buffer of matching dimensions to write
		' into.
		Using blank As New Bitmap(ImageData_.ImageWidth, ImageData_.ImageHeight)
			ImgBin.GetBinaryData(blank)
		End Using
		Dim cl As ImageBaseN.PixelData
		cl.Clr32 = TransparentColor.ToArgb
		Dim tacc As Integer = TransparentAccuracyValue
		Dim tF As Boolean = TransparentFlg
		Dim op As Double = (100 - Opacity) / 100
		Dim i, j As Integer
		For i = 0 To ImageData_.ImageWidth - 1
			For j = 0 To ImageData_.ImageHeight - 1
				Dim p As ImageBaseN.PixelData = ImageData_.GetPixelValue(i, j)
				' Example: key color White with L (51) makes (210, 220, 230) transparent, since
				' the differences 45, 35 and 25 are all within 51; with H (13) the pixel stays.
				If tF AndAlso CInt(System.Math.Abs(CInt(cl.R) - p.R)) <= tacc AndAlso CInt(System.Math.Abs(CInt(cl.G) - p.G)) <= tacc AndAlso CInt(System.Math.Abs(CInt(cl.B) - p.B)) <= tacc Then
					p.A = CByte(0)
				End If
				' Applied after keying, so a keyed pixel stays at alpha 0 and the others are
				' scaled.
				p.A = CByte(p.A * op)
				ImgBin.SetPixelValue(i, j, p)
			Next
		Next
		cw.Stop()
		' Timing output only; Debug.Print is dropped from builds without DEBUG defined.
		System.Diagnostics.Debug.Print("Send end - " + (cw.ElapsedTicks / System.Diagnostics.Stopwatch.Frequency * 1000).ToString("F4") + "[ms]")
		cw = Nothing

		' ImageBitmap1 is replaced only after every pixel is done.
		ImageBitmap1_ = CType(ImgBin.ConvertByteToBitmap, Bitmap)
	End Sub
#Enable Warning BC42105 ' 関数は値を返しませんでした。
#Enable Warning BC42105 ' 関数は値を返しませんでした。

	''' <summary>
	''' クラスのコピー
	''' </summary>
	''' <param name="Source">コピー元</param>
	Public Sub CopyFrom(ByVal Source As ImageInfo)
		' The fields are assigned directly, bypassing the ImageFile setter, so nothing is reloaded
		' and Calc does not run; ImageBitmap1 is not copied.
		ImageFile_ = Source.ImageFile_
		' The same Bitmap object is shared with Source rather than cloned, so disposing it through
		' one instance affects the other.
		ImageBitmap_ = Source.ImageBitmap_
		ImageData_ = New ImageBaseN
		ImageData_.CopyFrom(Source.ImageData)
		Enable = Source.Enable
		OffsetX = Source.OffsetX
		OffsetY = Source.OffsetY
		SizeW = Source.SizeW
		SizeH = Source.SizeH
		Opacity = Source.Opacity
		TransparentFlg = Source.TransparentFlg
		TransparentColor = Source.TransparentColor
		TransparentAccuracy = Source.TransparentAccuracy
	End Sub

End Class
