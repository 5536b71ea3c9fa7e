' Manages a folder beside a measurement data file, named after that file without its extension.
' The folder holds a measurement image, a composite image and an info file describing the layered
' images. SetDataFilePath, called directly or by the second constructor, must run first because
' every other member builds its paths from ImagePath. MakeImagePath and CopyFile put image files
' into the folder, SaveImageInfo and LoadImageInfo persist the Imagedata list through KeyTable
' with one indexed key per setting, CompositImage reads and writes the composite file, and
' DeleteImagePath removes the folder. Most file errors are caught and ignored.
Imports System
Imports System.Drawing


''' <summary>
''' イメージデータファイル管理クラス
''' </summary>
Public Class ImageComposit
	''' <summary>
	''' 複数イメージの最大数
	''' </summary>
	Public Const CImageMax As Integer = 10
	''' <summary>
	''' 計測データイメージファイル名
	''' </summary>
	Public Const CMeasImg As String = "MeasureImage.jpg"
	''' <summary>
	''' 積層画像データファイル名
	''' </summary>
	Public Const CCompositImg As String = "CompositImage.jpg"
	''' <summary>
	''' 計測データイメージ情報ファイル名
	''' </summary>
	Private Const cImageInfoFile As String = "ImageInfo.cnd"

	''' <summary>
	''' 計測データファイルパス
	''' </summary>
	Private _DataPath As String
	Public Property DataPath() As String
		Get
			Return _DataPath
		End Get
		Set(ByVal Value As String)
			_DataPath = Value
		End Set
	End Property
	''' <summary>
	''' 計測データファイル名
	''' </summary>
	Private _DataName As String
	Public Property DataName() As String
		Get
			Return _DataName
		End Get
		Set(ByVal Value As String)
			_DataName = Value
		End Set
	End Property
	''' <summary>
	''' イメージデータファイルパス
	''' </summary>
	Private _ImagePath As String
	Public Property ImagePath() As String
		Get
			Return _ImagePath
		End Get
		Set(ByVal Value As String)
			_ImagePath = Value
		End Set
	End Property
	''' <summary>
	''' イメージデータフォルダ存在チェック
	''' </summary>
	Private _ExistsImagePath As Boolean
	''' <summary>
	''' Set only by SetDataFilePath, so it reflects the folder at that moment; MakeImagePath and
	''' DeleteImagePath leave it unchanged.
	''' </summary>
	Public Property ExistsImagePath() As Boolean
		Get
			Return _ExistsImagePath
		End Get
		Set(ByVal Value As Boolean)
			_ExistsImagePath = Value
		End Set
	End Property

	''' <summary>
	''' 複数の画像ファイル
	''' </summary>
	Public Imagedata As New List(Of ImageInfo)

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New()
	End Sub
	''' <summary>
	''' データファイル指定付きコンストラクタ
	''' </summary>
	''' <param name="DataF">計測データファイルパス</param>
	Public Sub New(ByVal DataF As String)
		SetDataFilePath(DataF)
	End Sub
	''' <summary>
	''' 計測データファイルパスより、イメージデータファイルパスの作成
	''' </summary>
	''' <param name="DataF">計測データファイルパス</param>
	Public Sub SetDataFilePath(ByVal DataF As String)
		DataPath = System.IO.Path.GetDirectoryName(DataF)
		DataName = System.IO.Path.GetFileNameWithoutExtension(DataF)
		' For data\run1.csv, DataPath is data, DataName is run1 and ImagePath is data\run1.
		ImagePath = System.IO.Path.Combine(DataPath, DataName)
		If System.IO.Directory.Exists(ImagePath) Then
			ExistsImagePath = True
		Else
			ExistsImagePath = False
		End If
	End Sub

	''' <summary>
	''' イメージデータフォルダパス作成
	''' </summary>
	Public Sub MakeImagePath(ByVal MeasImg As System.Drawing.Image)
		Dim MeasImgF As String = System.IO.Path.Combine(ImagePath, CMeasImg)
		Try
			' Any failure here, including folder creation, saving, or reading the image back, is
			' caught and ignored, so the caller gets no error.
			If System.IO.Directory.Exists(ImagePath) = False Then
				System.IO.Directory.CreateDirectory(ImagePath)
			End If
			MeasImg.Save(MeasImgF)
			Imagedata.Add(New ImageInfo)
			' Setting ImageFile loads the saved file and builds its processed bitmap; element 0 is
			' the entry just added only when the list started empty.
			Imagedata(0).ImageFile = MeasImgF	'ビットマップデータ取得
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' イメージデータフォルダにファイルのコピー
	''' </summary>
	Public Function CopyFile(ByVal NewFile As String) As String
		' Paths are compared as plain strings, so the same folder written differently counts as
		' another folder and the file is copied.
		If System.IO.Path.GetDirectoryName(NewFile) <> ImagePath Then
			Try
				Dim DestFile = System.IO.Path.Combine(ImagePath, System.IO.Path.GetFileName(NewFile))
				' An existing file of the same name is overwritten; if the copy fails, the
				' original path is returned unchanged.
				System.IO.File.Copy(NewFile, DestFile, True)
				NewFile = DestFile
			Catch ex As Exception
			End Try
		End If
		Return NewFile
	End Function
	''' <summary>
	''' RectangleF を ストリングに変換
	''' </summary>
	Private Function RectangleFtoString(ByVal Rf As Drawing.RectangleF) As String
		Dim ret As String = ""
		If Not IsNothing(Rf) Then
			' Produces "X,Y,Width,Height", the form that RectangleFfromString splits on commas.
			ret = Rf.X.ToString + "," + Rf.Y.ToString + "," + Rf.Width.ToString + "," + Rf.Height.ToString
		End If
		Return ret
	End Function
	''' <summary>
	''' ストリングより RectangleF に変換
	''' </summary>
	Private Function RectangleFfromString(ByVal Rf As String) As Drawing.RectangleF
		Dim ret As New Drawing.RectangleF
		Try
			' Anything other than exactly four parts, an unparsable number or a null string yields
			' an empty rectangle with all values zero.
			Dim val = Rf.Split(","c)
			If val.Length = 4 Then
				ret = New Drawing.RectangleF(CSng(val(0)), CSng(val(1)), CSng(val(2)), CSng(val(3)))
			End If
		Catch ex As Exception
		End Try
		Return ret
	End Function
	''' <summary>
	''' イメージデータフォルダにイメージ情報を保存する
	''' </summary>
	Public Sub SaveImageInfo(ByVal Photo As Drawing.RectangleF)
		Dim ImgInfoFile = System.IO.Path.Combine(ImagePath, cImageInfoFile)
		Dim cnd As New KeyTable(ImgInfoFile, " =")
		cnd("PhotoInfo") = RectangleFtoString(Photo)
		cnd("ImageNum") = Imagedata.Count.ToString
		For i As Integer = 0 To Imagedata.Count - 1
			Dim sfx As String = "_" + i.ToString
			Dim idt As ImageInfo = Imagedata(i)
			' Only the file name is stored; LoadImageInfo rejoins it with ImagePath, so images
			' must live in the image folder, which CopyFile arranges.
			cnd("ImageFile" + sfx) = idt.FileName
			cnd("Enable" + sfx) = idt.Enable.ToString
			cnd("Opacity" + sfx) = idt.Opacity.ToString
			cnd("TransparentFlg" + sfx) = idt.TransparentFlg.ToString
			' The color is written as its ARGB integer, which Color.FromArgb restores on load.
			cnd("TransparentColor" + sfx) = idt.TransparentColor.ToArgb.ToString
			' Enum ToString writes "L", "M" or "H", the names that toTransparentAccuracy parses
			' back.
			cnd("TransparentAccuracy" + sfx) = idt.TransparentAccuracy.ToString
			cnd("OffsetX" + sfx) = idt.OffsetX.ToString
			cnd("OffsetY" + sfx) = idt.OffsetY.ToString
			cnd("SizeW" + sfx) = idt.SizeW.ToString
			cnd("SizeH" + sfx) = idt.SizeH.ToString
			idt = Nothing
		Next
		cnd.Save()
		cnd = Nothing
	End Sub
	''' <summary>
	''' イメージデータフォルダよりイメージ情報を読み込む
	''' </summary>
	Public Sub LoadImageInfo(ByRef Photo As Drawing.RectangleF)
		' Existing entries are discarded before reading, so the list mirrors the file.
		Imagedata.Clear()
		Dim ImgInfoFile = System.IO.Path.Combine(ImagePath, cImageInfoFile)
		Dim cnd As New KeyTable(ImgInfoFile, " =")
		Photo = RectangleFfromString(cnd("PhotoInfo"))
		For i As Integer = 0 To CInt(cnd("ImageNum")) - 1
			Dim sfx As String = "_" + i.ToString
			Dim IData As New ImageInfo
			IData.Opacity = CInt(cnd("Opacity" + sfx))
			IData.TransparentFlg = CType(cnd("TransparentFlg" + sfx), Boolean)
			IData.TransparentColor = Color.FromArgb(CInt(cnd("TransparentColor" + sfx)))
			IData.TransparentAccuracy = IData.toTransparentAccuracy(cnd("TransparentAccuracy" + sfx))
			IData.OffsetX = CDbl(cnd("OffsetX" + sfx))
			IData.OffsetY = CDbl(cnd("OffsetY" + sfx))
			IData.SizeW = CDbl(cnd("SizeW" + sfx))
			IData.SizeH = CDbl(cnd("SizeH" + sfx))
			' ImageFile is set after the display settings because its setter reads the image and
			' runs Calc with them. A missing file leaves the entry without an image, and a read
			' failure propagates out of this method.
			IData.ImageFile = System.IO.Path.Combine(ImagePath, cnd("ImageFile" + sfx))
			' Set after ImageFile because the setter forces Enable to True on success; the stored
			' value then wins.
			IData.Enable = CType(cnd("Enable" + sfx), Boolean)
			Imagedata.Add(IData)
		Next
	End Sub

	''' <summary>
	''' 積層画像データ
	''' </summary>
	Public Property CompositImage() As System.Drawing.Image
		Get
			Try
				' Each Get reads the file again; a missing or unreadable file yields Nothing.
				Return ImageBaseN.CreateImage(System.IO.Path.Combine(ImagePath, CCompositImg))
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As System.Drawing.Image)
			Dim CompImgF As String = System.IO.Path.Combine(ImagePath, CCompositImg)
			Try
				' The old file is deleted before saving, so if Save fails the composite is gone
				' and the error is ignored.
				If System.IO.File.Exists(CompImgF) Then System.IO.File.Delete(CompImgF)
				Value.Save(CompImgF)
			Catch ex As Exception
			End Try
		End Set
	End Property

	''' <summary>
	''' イメージデータフォルダ,ファイルの削除
	''' </summary>
	Public Sub DeleteImagePath()
		If System.IO.Directory.Exists(ImagePath) Then
			Dim flst = System.IO.Directory.GetFiles(ImagePath)
			For Each f As String In flst
				Try
					System.IO.File.Delete(f)
				Catch ex As Exception
				End Try
			Next
			' This Directory.Delete call is not recursive, so a file that could not be deleted, or
			' any subfolder, makes it throw.
			System.IO.Directory.Delete(ImagePath)
		End If
	End Sub
End Class
