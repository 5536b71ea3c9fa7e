''' <summary>
''' NoiseMap 除外周波数リストクラス
''' </summary>
''' <remarks></remarks>
Public Class RejectTraceInfo
    ''' <summary> 除外周波数範囲 </summary>
    Public Structure RejectRng
        ''' <summary> 範囲が有効な場合に true </summary>
        Public Valid As Boolean
        ''' <summary> 開始周波数 </summary>
        Public StartFreq As Double
        ''' <summary> 終了周波数 </summary>
        Public StopFreq As Double
        ''' <summary> コメント </summary>
        Public note As String
    End Structure
    ''' <summary> 除外周波数範囲 </summary>
    Public RjRngArray() As RejectRng = {}

    ' 除外リストの有効無効
    Public TraceVisible As Boolean = False

    ''' <summary> 縦軸間引きリスト。除外の開始点と終了点から１つずつ間引き後データを取得するためのリスト </summary>
    Public RjIdxList As New List(Of Integer())

    ''' <summary> 除外リスト(データ表用) </summary>
    Public RejV() As Boolean = {}

    '表示軸情報(RjIdxList作成時に入力)
    Private xStart As Double
    Private xStop As Double
    Private TracePoints As Integer

    Sub New()
    End Sub
    ''' <summary>
    ''' `RjRngArray` and `RejV` get new arrays with copied elements. The new `RjIdxList` is a
    ''' separate list, but it holds the same `Integer()` pairs as the source.
    ''' </summary>
    Sub New(ByVal src As RejectTraceInfo)
        xStart = src.xStart
        xStop = src.xStop
        TracePoints = src.TracePoints
        ReDim RjRngArray(src.RjRngArray.Length - 1)
        Array.Copy(src.RjRngArray, RjRngArray, src.RjRngArray.Length)
        TraceVisible = src.TraceVisible
        RjIdxList = New List(Of Integer())(src.RjIdxList)
        ReDim RejV(src.RejV.Length - 1)
        Array.Copy(src.RejV, RejV, src.RejV.Length)
    End Sub
    ''' <summary> 初期化 </summary>
    Sub Clear()
        xStart = 0
        xStop = 0
        TracePoints = 0
        ReDim RjRngArray(-1)
        RjIdxList.Clear()
        ReDim RejV(-1)
    End Sub
    ''' <summary> 
    ''' 除外周波数範囲インデックステーブルを作成>> RjIdxList
    ''' 除外点数分の除外ビットマスク RejV()を作成
    ''' </summary>
    Sub MakeIndexData(ByVal xStart As Double, ByVal xStop As Double, ByVal TracePoints As Integer)
        ' Rebuilds the index pairs and the mask from scratch for the given axis. A range is
        ' skipped if it is not valid, if it is reversed, or if it lies wholly outside
        ' `xStart`..`xStop`.
        Me.xStart = xStart
        Me.xStop = xStop
        Me.TracePoints = TracePoints
        RjIdxList.Clear()
        ReDim RejV(-1)

        Try
            For i As Integer = 0 To RjRngArray.Length - 1
                If Not RjRngArray(i).Valid Then Continue For
                If RjRngArray(i).StartFreq > RjRngArray(i).StopFreq Then Continue For
                If RjRngArray(i).StopFreq < Me.xStart Then Continue For
                If RjRngArray(i).StartFreq > Me.xStop Then Continue For
                Dim vx As Double
                Dim vy As Double
                vx = XValueToIndexValue(RjRngArray(i).StartFreq)
                vy = XValueToIndexValue(RjRngArray(i).StopFreq)
                ' Ceiling and floor keep only the points that fall inside the range. With `xStart`
                ' 100, `xStop` 200 and 101 points, 120.5–130.2 maps to 20.5–30.2, which becomes
                ' indices 21 to 30. A range that falls between two points yields `idx1` > `idx2`,
                ' so it marks nothing.
                Dim idx1 = CInt(Math.Ceiling(vx))
                Dim idx2 = CInt(Math.Floor(vy))

                RjIdxList.Add({idx1, idx2})     '除外間引きリスト(表示用、印刷用)
            Next

            ' `RejV` stays empty when no range was kept. Otherwise it holds one flag per trace
            ' point.
            If RjIdxList.Count > 0 Then
                ReDim RejV(TracePoints - 1)
            
                '除外インデックスリストからビットマスク作成
                For i As Integer = 0 To RjIdxList.Count - 1
                    Dim sidx As Integer = RjIdxList(i)(0)   '除外開始点
                    Dim eidx As Integer = RjIdxList(i)(1)   '除外終了点
                    For k As Integer = sidx To eidx
                        ' Ranges that extend past the axis keep their unclamped indices in
                        ' `RjIdxList`. Only the indices inside the trace are flagged in the mask.
                        If k < 0 OrElse k > RejV.Length - 1 Then Continue For
                        RejV(k) = True
                    Next
                Next
            End If
        Catch ex As Exception   ' その他の例外
            ' Any failure, such as `CInt` on the NaN returned for a zero-width axis, clears both
            ' outputs so that no partial result is left behind.
            RjIdxList.Clear()
            ReDim RejV(-1)
        End Try

    End Sub

    ' xValueをindex数値に変換
    Private Function XValueToIndexValue(ByVal xValue As Double) As Double
        ' Maps `xStart` to index 0 and `xStop` to `TracePoints` - 1 linearly. A zero-width axis
        ' returns NaN instead of dividing by zero.
        If xStart = xStop Then Return Double.NaN
        Return (xValue - xStart) / (xStop - xStart) * (TracePoints - 1)
    End Function

End Class
