' Holds one set of measurement conditions: the photo, the measurement area, the exclude areas, the
' step, the scan and gap settings, the probe, the directions, the band parameters and the display
' colors. The constructor creates every reference member, and Init, which Dispose also runs, frees
' the photo image and resets the rest. Area and both Contains overloads share one numbering: 0 is
' MeasureArea and i is ExcludeArea(i - 1). A number found by Contains therefore fetches the same
' object from Area, and that object's Fix can then move it.
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' 計測条件保持クラス
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class ClassSettingData

    ' 測定条件構造体
    <Serializable()> Public Structure MeasurePoint
        Public X As Double              ' X座標（ミリ）
        Public Y As Double              ' Y座標（同じくミリ）
        Public Z As Double              ' Z座標（同じくミリ）
        Public Sub New(ByVal XValue As Double, ByVal YValue As Double, ByVal ZValue As Double)
            X = XValue
            Y = YValue
            Z = ZValue
        End Sub
    End Structure

    ' サイズを測定するときの状態
    Public Enum EnumSettingMode
        None = -1
        Photo                   ' 写真データ
        JigArea                 ' Jig範囲
        JigPoint                ' Jig回転中心
        InOut                   ' 測定・除外範囲
        Complete                ' 全面
        Any                     ' 任意
        Points                  ' 測定ポイント列
        D3                      ' 3D
        ModeMF                  ' MF
        CONT_MODE               ' 連続
    End Enum

    ' サイズを測定するときの動作モード
    Public Enum EnumScanMode
        Constant                 '　一定の高さでスキャン
        Gap                      ' ギャップに従ってスキャン
    End Enum

    ' ギャップモード
    Public Enum EnumGapMode
        None                ' 定高
        ExistingData       ' 既存ファイルを使用
        MeasureHeightNewly  ' 新規計測
    End Enum

    Public SetMode As EnumSettingMode            ' サイズ測定時の状態
    Public Photo As ClassPhotoData               ' 写真データ
    Public MeasurePoints As List(Of MeasurePoint)   ' 測定ポイント列
    Public MeasureArea As ClassAreaInfo          ' 測定有効範囲
    Public ExcludeArea As List(Of ClassExcludeAreaInfo) ' 測定除外範囲
    Public MeasureStep As Double                 ' 計測ステップ（ミリ）
    Public ScanMode As EnumScanMode              ' 動作モード
    Public HeightOrGapValue As Double            ' 一定の高さ（ミリ）、または、ギャップ
    Public GapMode As EnumGapMode                ' 更さ設定方法
    Public SurfaceFile As String                 ' サーフェースファイル名
    Public ProbeName As String                       ' プローブ名
    Public Direction As List(Of Integer)             ' 測定方向（軸方向）
    Public Band As ClassSaParameter                 ' 測定帯域パラメータ

    ' 初期設定　
    Public ColorMeasureArea As Color = Color.Blue     ' 測定有効領域カラー
    Public ColorExcludeArea As Color = Color.Green       ' 測定除外領域カラー

    'クロスカーソルカラー追加　Ver.1.22.0　2023/1/31
    Public ColorCrossCursor As Color = Color.Yellow

    ' コンストラクト
    Public Sub New()
        Photo = New ClassPhotoData
        MeasureArea = New ClassAreaInfo
        ExcludeArea = New List(Of ClassExcludeAreaInfo)
        Direction = New List(Of Integer)
        Band = New ClassSaParameter
    End Sub

    ' Disposeメソッド
    Public Sub Dispose()
        ' Initメソッドを呼び出し
        Init()
    End Sub

    ' 初期化
    Public Sub Init()
        ' After Init, MeasureArea and Band are new objects, ClearPhoto has left Photo as Nothing,
        ' and the two lists are emptied in place.
        ClearPhoto()
        ClearMeasureArea()
        ExcludeArea.Clear()
        MeasureStep = 0.0
        ScanMode = EnumScanMode.Constant
        HeightOrGapValue = 0.0
        GapMode = EnumGapMode.None
        SurfaceFile = Nothing
        ProbeName = Nothing
        Direction.Clear()
        ClearBand()
    End Sub

    ' 測定範囲を追加
    Public Sub AddMeasureArea(ByVal value As ClassExcludeAreaInfo)
        ExcludeArea.Add(value)
    End Sub

    ' 除外範囲を追加
    Public Sub AddExcludeArea(ByVal value As ClassExcludeAreaInfo)
        ExcludeArea.Add(value)
    End Sub

    ' 写真を消去
    Public Sub ClearPhoto()
        ' The image is disposed before the reference is dropped, so its resources are released
        ' immediately.
        If Photo IsNot Nothing AndAlso Photo.Image IsNot Nothing Then
            Photo.Image.Dispose()
            Photo.Image = Nothing
        End If
        Photo = Nothing
    End Sub

    ' 測定範囲を消去
    Public Sub ClearMeasureArea()
        MeasureArea = Nothing
        MeasureArea = New ClassAreaInfo
    End Sub

    ' 測定－帯域パラメータパラメータクリア
    Public Sub ClearBand()
        Band = Nothing
        Band = New ClassSaParameter
    End Sub

    ' 指定範囲情報を取得
    Public Function Area(ByVal AreaNo As Integer) As ClassAreaInfo
        ' Valid numbers run from 0 to ExcludeArea.Count. With two exclude areas, 2 returns
        ' ExcludeArea(1), while 3 or -1 return Nothing.
        If AreaNo < 0 OrElse AreaNo > ExcludeArea.Count Then
            Return Nothing
        ElseIf AreaNo = 0 Then
            Return MeasureArea
        Else
            Return ExcludeArea(AreaNo - 1)
        End If
    End Function

    ' 指定座標をフォーカスしている範囲番号を取得
    Public Function Contains(ByVal x As Double, ByVal y As Double, Optional ByVal fix As Double = 0) As Integer
        If ExcludeArea.Count > 0 Then
            ' Exclude areas are searched from last to first, so where they overlap, the one latest
            ' in the list wins. Any exclude-area hit takes priority over MeasureArea. A result
            ' above 0 means any position except OutSideArea.
            For i As Integer = ExcludeArea.Count - 1 To 0 Step -1
                If ExcludeArea(i).Contains(x, y, fix) > 0 Then
                    Return i + 1
                End If
            Next
        End If

        If MeasureArea.Contains(x, y, fix) > 0 Then
            Return 0
        End If
        ' -1 means the point is in or near no area.
        Return -1
    End Function

    ' 指定座標をフォーカスしている範囲番号を取得
    Public Function Contains(ByRef pos As ClassAreaInfo.Position, _
            ByVal x As Double, ByVal y As Double, _
            Optional ByVal fix As Double = 0) As Integer
        If ExcludeArea.Count > 0 Then
            For i As Integer = ExcludeArea.Count - 1 To 0 Step -1
                ' pos is overwritten on each test, so on a -1 return it holds OutSideArea from the
                ' MeasureArea test.
                pos = ExcludeArea(i).Contains(x, y, fix)
                If pos > 0 Then
                    Return i + 1
                End If
            Next
        End If

        pos = MeasureArea.Contains(x, y, fix)
        If pos > 0 Then
            Return 0
        End If
        Return -1
    End Function
End Class
