''' <summary>
''' 範囲情報クラス
''' <para>測定範囲や除外範囲情報を扱うクラス</para>
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class ClassAreaInfo
    Inherits ClassSizeInfo


    ' 高さ（ミリ）
    Protected _H As Double = 50
    ''' <summary>
    ''' The setter ignores zero and negative values, so H keeps its previous value (50 by default)
    ''' unless it is given a positive number.
    ''' </summary>
    Public Property H() As Double
        Get
            Return _H
        End Get
        Set(ByVal Value As Double)
            If Value > 0.0 Then
                _H = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' OutSideArea is the first member and so has the value 0, while every other member is greater
    ''' than 0. ClassSettingData.Contains tests results with &gt; 0 on that basis, and Fix uses
    ''' these values to choose which edge, corner or whole area to move.
    ''' </summary>
    Public Enum Position
        OutSideArea
        InSideArea
        OnLineTop
        OnLineBottom
        OnLineLeft
        OnlineRight
        OnPointTopLeft
        OnPointTopRight
        OnPointBottomLeft
        OnPointBottomRight
    End Enum

    ' 測定可能領域のサイズ情報
    Protected _MinX As Double = Double.MinValue
    Protected _MinY As Double = Double.MinValue
    Protected _MaxX As Double = Double.MaxValue
    Protected _MaxY As Double = Double.MaxValue

    ' コンストラクタ
    Public Sub New()

    End Sub

    ' コンストラクタ
    Public Sub New(ByVal minX As Double, ByVal minY As Double, ByVal maxW As Double, ByVal maxH As Double)
        ' The limits default to the whole Double range, so an area made with New() is never
        ' clamped. Here and in SetRegion, maxW and maxH are stored as the largest allowed X and Y
        ' coordinates.
        _MinX = minX
        _MinY = minY
        _MaxX = maxW
        _MaxY = maxH
    End Sub

    ' ウィンドウサイズの設定
    Public Sub SetRegion(ByVal minX As Double, ByVal minY As Double, ByVal maxW As Double, ByVal maxH As Double)
        ' Only the limits change here; the current corners are not clamped again until the next
        ' SetSize1, SetSize2 or Fix call.
        _MinX = minX
        _MinY = minY
        _MaxX = maxW
        _MaxY = maxH
    End Sub

    ' サイズ情報設定①
    Public Overrides Function SetSize1(ByVal StartPositionX As Double, ByVal StartPositionY As Double, _
            ByVal EndPositionX As Double, ByVal EndPositionY As Double) As Boolean
        ' The corners are sorted first, so the two points may come in any order, and then each
        ' side is clamped to its limit on its own. With limits 0 to 100, start (120, 10) and end
        ' (50, 40) give X0 = 50, X1 = 100, Y0 = 10, Y1 = 40, W = 50, L = 30.
        Dim x0 As Double = Math.Min(StartPositionX, EndPositionX)
        Dim y0 As Double = Math.Min(StartPositionY, EndPositionY)
        Dim x1 As Double = Math.Max(StartPositionX, EndPositionX)
        Dim y1 As Double = Math.Max(StartPositionY, EndPositionY)

        If x0 < _MinX Then
            x0 = _MinX
        End If

        If y0 < _MinY Then
            y0 = _MinY
        End If

        If x1 > _MaxX Then
            x1 = _MaxX
        End If

        If y1 > _MaxY Then
            y1 = _MaxY
        End If

        _X0 = x0
        _Y0 = y0
        _X1 = x1
        _Y1 = y1

        ' W and L come from the clamped corners, not from the raw inputs.
        _W = Math.Abs(x1 - x0)
        _L = Math.Abs(y1 - y0)
        Return True
    End Function

    ' サイズ情報設定②
    Public Overrides Function SetSize2(ByVal X As Double, ByVal Y As Double, ByVal W As Double, ByVal L As Double) As Boolean
        ' A non-positive size is rejected before any clamping; the call returns False and leaves
        ' the current rectangle untouched.
        If W <= 0 OrElse L <= 0 Then
            Return False
        End If

        ' A start below the lower limit is moved up without changing W or L, so with MinX = 0, X =
        ' -10 and W = 30, the area becomes 0 to 30.
        If X < _MinX Then
            X = _MinX
        End If

        If Y < _MinY Then
            Y = _MinY
        End If

        ' The far side is pulled in by shrinking the size, not by moving the start: with MaxX =
        ' 100, X = 80 and W = 50, W becomes 20 and X1 = 100.
        If X + W > _MaxX Then
            W = _MaxX - X
        End If

        If Y + L > _MaxY Then
            L = _MaxY - Y
        End If

        _X0 = X
        _Y0 = Y
        _X1 = X + W
        _Y1 = Y + L

        _W = W
        _L = L

        Return True
    End Function

#Region " 範囲の位置調整"

    ' 範囲の位置調整
    Public Function Fix(ByVal FixObject As Position, _
            ByVal dx As Double, ByVal dy As Double, ByRef ps As Position) As Boolean
        ' dx and dy are added to the current coordinates, so they are offsets from the last
        ' applied position. OutSideArea matches no case and leaves the area unchanged, and the
        ' result is True either way. The edge and corner handlers rewrite ps when the drag crosses
        ' the opposite side; passing the updated ps back on the next call continues the drag on
        ' the part that now holds the pointer.
        Select Case FixObject
            Case Position.InSideArea
                MoveArea(dx, dy)
            Case Position.OnLineTop
                MoveLineTop(dx, dy, ps)
            Case Position.OnLineBottom
                MoveLineBottom(dx, dy, ps)
            Case Position.OnLineLeft
                MoveLineLeft(dx, dy, ps)
            Case Position.OnlineRight
                MoveLineRight(dx, dy, ps)
            Case Position.OnPointTopLeft
                MovePointTopLeft(dx, dy, ps)
            Case Position.OnPointTopRight
                MovePointTopRight(dx, dy, ps)
            Case Position.OnPointBottomLeft
                MovePointBottomLeft(dx, dy, ps)
            Case Position.OnPointBottomRight
                MovePointBottomRight(dx, dy, ps)
        End Select

        Return True
    End Function

    ' 範囲移動
    Private Function MoveArea(ByVal dx As Double, ByVal dy As Double) As Boolean
        ' The whole area moves with W and L kept. On each axis, a move that would cross a limit
        ' instead places the area flush against that limit and drops the offset for that axis,
        ' while the other axis still moves normally.
        Dim isXValid As Boolean = True
        Dim isYValid As Boolean = True

        ' With MinX = 0, X0 = 5, X1 = 25 and dx = -10, the area is placed at X0 = 0, X1 = 20
        ' rather than at -5 to 15.
        If _X0 + dx < _MinX Then
            _X0 = _MinX
            _X1 = _MinX + _W
            isXValid = False
        End If
        If _X1 + dx > _MaxX Then
            _X1 = _MaxX
            _X0 = _MaxX - _W
            isXValid = False
        End If
        If _Y0 + dy < _MinY Then
            _Y0 = _MinY
            _Y1 = _MinY + _L
            isYValid = False
        End If
        If _Y1 + dy > _MaxY Then
            _Y1 = _MaxY
            _Y0 = _MaxY - _L
            isYValid = False
        End If

        ' The offset is applied only on an axis that was not placed against a limit above.
        If isXValid Then
            _X0 += dx
            _X1 += dx
        End If

        If isYValid Then
            _Y0 += dy
            _Y1 += dy
        End If

        Return True
    End Function

    ' ライン調整（上）
    Private Sub MoveLineTop(ByVal dx As Double, ByVal dy As Double, ByRef ps As Position)
        ' The top edge stops at MinY. Reaching or passing the bottom edge swaps the edges and
        ' hands the drag to the bottom edge, which stops at MaxY. With Y0 = 10, Y1 = 30 and dy =
        ' 25 the result is Y0 = 30, Y1 = 35, L = 5; dy = 20 gives L = 0.
        If _Y0 + dy < _MinY Then
            _Y0 = _MinY
            _L = Math.Abs(_Y1 - _Y0)
        ElseIf _Y0 + dy >= _Y1 Then
            ' The target is saved before Y0 is overwritten, because Y0 takes the old bottom edge
            ' and the target becomes the new bottom.
            Dim t As Double = _Y0 + dy
            _Y0 = _Y1
            _Y1 = Math.Min(t, _MaxY)
            _L = Math.Abs(_Y1 - _Y0)
            ps = Position.OnLineBottom
        Else
            _Y0 += dy
            _L = Math.Abs(_Y1 - _Y0)
        End If
    End Sub

    ' ライン調整（下）
    Private Sub MoveLineBottom(ByVal dx As Double, ByVal dy As Double, ByRef ps As Position)
        ' The bottom edge stops at MaxY. Reaching or passing the top edge swaps the edges and
        ' hands the drag to the top edge, which stops at MinY.
        If _Y1 + dy > _MaxY Then
            _Y1 = _MaxY
            _L = Math.Abs(_Y1 - _Y0)
        ElseIf _Y1 + dy <= _Y0 Then
            ' With Y0 = 10, Y1 = 30 and dy = -25, the target is 5, so the old top 10 becomes Y1,
            ' Y0 = 5, L = 5, and the drag continues on the top edge.
            Dim t As Double = _Y1 + dy
            _Y1 = _Y0
            _Y0 = Math.Max(t, _MinY)
            _L = Math.Abs(_Y1 - _Y0)
            ps = Position.OnLineTop
        Else
            _Y1 += dy
            _L = Math.Abs(_Y1 - _Y0)
        End If
    End Sub

    ' ライン調整（左）
    Private Sub MoveLineLeft(ByVal dx As Double, ByVal dy As Double, ByRef ps As Position)
        ' The left edge stops at MinX. Reaching or passing the right edge swaps the edges and
        ' hands the drag to the right edge, which stops at MaxX.
        If _X0 + dx < _MinX Then
            _X0 = _MinX
            _W = Math.Abs(_X1 - _X0)
        ElseIf _X0 + dx >= _X1 Then
            Dim t As Double = _X0 + dx
            _X0 = _X1
            _X1 = Math.Min(t, _MaxX)
            _W = Math.Abs(_X1 - _X0)
            ps = Position.OnlineRight
        Else
            _X0 += dx
            _W = Math.Abs(_X1 - _X0)
        End If
    End Sub

    ' ライン調整（右）
    Private Sub MoveLineRight(ByVal dx As Double, ByVal dy As Double, ByRef ps As Position)
        ' The right edge stops at MaxX. Reaching or passing the left edge swaps the edges and
        ' hands the drag to the left edge, which stops at MinX.
        If _X1 + dx > _MaxX Then
            _X1 = _MaxX
            _W = Math.Abs(_X1 - _X0)
        ElseIf _X1 + dx <= _X0 Then
            Dim t As Double = _X1 + dx
            _X1 = _X0
            _X0 = Math.Max(t, _MinX)
            _W = Math.Abs(_X1 - _X0)
            ps = Position.OnLineLeft
        Else
            _X1 += dx
            _W = Math.Abs(_X1 - _X0)
        End If
    End Sub

    ' 点調整（左上）
    Private Sub MovePointTopLeft(ByVal dx As Double, ByVal dy As Double, ByRef ps As Position)
        ' Each axis is checked separately. Crossing the opposite edge on both axes hands the drag
        ' to the opposite corner; crossing on one axis hands it to the adjacent corner, and the
        ' other axis follows the pointer. Every edge stays inside the region, and W and L are set
        ' from the corners after each move.
        If _X0 + dx >= _X1 And _Y0 + dy >= _Y1 Then
            '右下に反転
            Dim x As Double = _X0 + dx
            ' With X0 = Y0 = 10, X1 = Y1 = 30 and dx = dy = 25, both axes cross. This gives X0 =
            ' Y0 = 30, X1 = Y1 = 35, W = L = 5, and the drag moves to the bottom-right corner.
            _X0 = _X1
            _X1 = Math.Min(x, _MaxX)
            Dim y As Double = _Y0 + dy
            _Y0 = _Y1
            _Y1 = Math.Min(y, _MaxY)
            ps = Position.OnPointBottomRight
        ElseIf _X0 + dx >= _X1 And _Y0 + dy < _Y1 Then
            '右上に反転
            Dim x As Double = _X0 + dx
            _X0 = _X1
            _X1 = Math.Min(x, _MaxX)
            _Y0 = Math.Max(_Y0 + dy, _MinY)
            ps = Position.OnPointTopRight
        ElseIf _X0 + dx < _X1 And _Y0 + dy >= _Y1 Then
            '左下に反転
            Dim y As Double = _Y0 + dy
            _Y0 = _Y1
            _Y1 = Math.Min(y, _MaxY)
            _X0 = Math.Max(_X0 + dx, _MinX)
            ps = Position.OnPointBottomLeft
        Else
            ' Without a crossing, only the dragged corner moves, and each of its coordinates stops
            ' at its own lower limit.
            If _X0 + dx < _MinX Then
                _X0 = _MinX
            Else
                _X0 += dx
            End If
            If _Y0 + dy < _MinY Then
                _Y0 = _MinY
            Else
                _Y0 += dy
            End If
        End If
        _W = Math.Abs(_X1 - _X0)
        _L = Math.Abs(_Y1 - _Y0)
    End Sub

    ' 点調整（右上）
    Private Sub MovePointTopRight(ByVal dx As Double, ByVal dy As Double, ByRef ps As Position)
        ' The dragged corner is (X1, Y0). X flips when the new X1 reaches or passes X0, and Y
        ' flips when the new Y0 reaches or passes Y1; each flip swaps that axis's edges and hands
        ' the drag to the mirrored corner. With X0 = Y0 = 10, X1 = Y1 = 30, dx = -25 and dy = 5,
        ' only X flips, giving X0 = 5, X1 = 10, Y0 = 15, W = 5, L = 15, ps = OnPointTopLeft.
        If _X1 + dx <= _X0 And _Y0 + dy >= _Y1 Then
            '左下に反転
            Dim x As Double = _X1 + dx
            _X1 = _X0
            _X0 = Math.Max(x, _MinX)
            Dim y As Double = _Y0 + dy
            _Y0 = _Y1
            _Y1 = Math.Min(y, _MaxY)
            ps = Position.OnPointBottomLeft
        ElseIf _X1 + dx <= _X0 And _Y0 + dy < _Y1 Then
            '左上に反転
            Dim x As Double = _X1 + dx
            _X1 = _X0
            _X0 = Math.Max(x, _MinX)
            _Y0 = Math.Max(_Y0 + dy, _MinY)
            ps = Position.OnPointTopLeft
        ElseIf _X1 + dx > _X0 And _Y0 + dy >= _Y1 Then
            '右下に反転
            Dim y As Double = _Y0 + dy
            _Y0 = _Y1
            _Y1 = Math.Min(y, _MaxY)
            _X1 = Math.Min(_X1 + dx, _MaxX)
            ps = Position.OnPointBottomRight
        Else
            If _X1 + dx > _MaxX Then
                _X1 = _MaxX
            Else
                _X1 += dx
            End If
            If _Y0 + dy < _MinY Then
                _Y0 = _MinY
            Else
                _Y0 += dy
            End If
        End If
        _W = Math.Abs(_X1 - _X0)
        _L = Math.Abs(_Y1 - _Y0)
    End Sub

    ' 点調整（左下）
    Private Sub MovePointBottomLeft(ByVal dx As Double, ByVal dy As Double, ByRef ps As Position)
        ' The dragged corner is (X0, Y1). It flips on X when the new X0 reaches or passes X1, and
        ' on Y when the new Y1 reaches or passes Y0. With X0 = Y0 = 10, X1 = Y1 = 30, dx = 5 and
        ' dy = -25, only Y flips, giving Y0 = 5, Y1 = 10, X0 = 15, W = 15, L = 5, ps =
        ' OnPointTopLeft.
        If _X0 + dx >= _X1 And _Y1 + dy <= _Y0 Then
            '右上に反転
            Dim x As Double = _X0 + dx
            _X0 = _X1
            _X1 = Math.Min(x, _MaxX)
            Dim y As Double = _Y1 + dy
            _Y1 = _Y0
            _Y0 = Math.Max(y, _MinY)
            ps = Position.OnPointTopRight
        ElseIf _X0 + dx >= _X1 And _Y1 + dy > _Y0 Then
            '右下に反転
            Dim x As Double = _X0 + dx
            _X0 = _X1
            _X1 = Math.Min(x, _MaxX)
            _Y1 = Math.Min(_Y1 + dy, _MaxY)
            ps = Position.OnPointBottomRight
        ElseIf _X0 + dx < _X1 And _Y1 + dy <= _Y0 Then
            '左上に反転
            Dim y As Double = _Y1 + dy
            _Y1 = _Y0
            _Y0 = Math.Max(y, _MinY)
            _X0 = Math.Max(_X0 + dx, _MinX)
            ps = Position.OnPointTopLeft
        Else
            If _X0 + dx < _MinX Then
                _X0 = _MinX
            Else
                _X0 += dx
            End If
            If _Y1 + dy > _MaxY Then
                _Y1 = _MaxY
            Else
                _Y1 += dy
            End If
        End If
        _W = Math.Abs(_X1 - _X0)
        _L = Math.Abs(_Y1 - _Y0)
    End Sub

    ' 点調整（右下）
    Private Sub MovePointBottomRight(ByVal dx As Double, ByVal dy As Double, ByRef ps As Position)
        ' The dragged corner is (X1, Y1). With X0 = Y0 = 10, X1 = Y1 = 30 and dx = dy = -25, both
        ' axes flip, giving X0 = Y0 = 5, X1 = Y1 = 10, W = L = 5, ps = OnPointTopLeft.
        If _X1 + dx <= _X0 And _Y1 + dy <= _Y0 Then
            '左上に反転
            Dim x As Double = _X1 + dx
            _X1 = _X0
            _X0 = Math.Max(x, _MinX)
            Dim y As Double = _Y1 + dy
            _Y1 = _Y0
            _Y0 = Math.Max(y, _MinY)
            ps = Position.OnPointTopLeft
        ElseIf _X1 + dx <= _X0 And _Y1 + dy > _Y0 Then
            '左下に反転
            Dim x As Double = _X1 + dx
            _X1 = _X0
            _X0 = Math.Max(x, _MinX)
            _Y1 = Math.Min(_Y1 + dy, _MaxY)
            ps = Position.OnPointBottomLeft
        ElseIf _X1 + dx > _X0 And _Y1 + dy <= _Y0 Then
            '右上に反転
            Dim y As Double = _Y1 + dy
            _Y1 = _Y0
            _Y0 = Math.Max(y, _MinY)
            _X1 = Math.Min(_X1 + dx, _MaxX)
            ps = Position.OnPointTopRight
        Else
            If _X1 + dx > _MaxX Then
                _X1 = _MaxX
            Else
                _X1 += dx
            End If
            If _Y1 + dy > _MaxY Then
                _Y1 = _MaxY
            Else
                _Y1 += dy
            End If
        End If
        ' An exact meeting of edges counts as a flip, so a corner dragged exactly onto the
        ' opposite side leaves a width or length of 0.
        _W = Math.Abs(_X1 - _X0)
        _L = Math.Abs(_Y1 - _Y0)
    End Sub
#End Region

#Region " 指定座標を含む確認 "

    ' 指定座標を含むかを確認
    Public Function Contains(ByVal X As Double, ByVal Y As Double) As Position
        ' With a tolerance of 0, the strict edge and corner tests can never hold, so this overload
        ' returns only InSideArea or OutSideArea.
        Return Contains(X, Y, 0)
    End Function
    ' 指定座標を含むかを確認
    Public Function Contains(ByVal X As Double, ByVal Y As Double, ByVal Fix As Double) As Position
        ' Tests run in a fixed order: the four corners, then the top and bottom edges, then the
        ' left and right edges, then the inside. A corner therefore wins where its square overlaps
        ' an edge band. Each corner or edge hit is an open band reaching Fix on both sides of the
        ' line, so nearby points just outside the rectangle also count. With corners (10, 10) and
        ' (30, 30) and Fix = 3, (11, 12) gives OnPointTopLeft, (20, 11) OnLineTop, (31, 20)
        ' OnlineRight and (20, 20) InSideArea.
        Dim ps As Position
        If _X0 - Fix < X AndAlso X < _X0 + Fix AndAlso _
            _Y0 - Fix < Y AndAlso Y < _Y0 + Fix Then
            ' 左上
            ps = Position.OnPointTopLeft
        ElseIf _X1 - Fix < X AndAlso X < _X1 + Fix AndAlso _
                _Y0 - Fix < Y AndAlso Y < _Y0 + Fix Then
            ' 右上
            ps = Position.OnPointTopRight
        ElseIf _X0 - Fix < X AndAlso X < _X0 + Fix AndAlso _
                _Y1 - Fix < Y AndAlso Y < _Y1 + Fix Then
            ' 左下
            ps = Position.OnPointBottomLeft
        ElseIf _X1 - Fix < X AndAlso X < _X1 + Fix AndAlso _
                _Y1 - Fix < Y AndAlso Y < _Y1 + Fix Then
            ' 右下
            ps = Position.OnPointBottomRight
        ElseIf _X0 - Fix < X AndAlso X < _X1 + Fix AndAlso _
                    _Y0 - Fix < Y AndAlso Y < _Y0 + Fix Then
            ' 上ライン
            ps = Position.OnLineTop
        ElseIf _X0 - Fix < X AndAlso X < _X1 + Fix AndAlso _
                   _Y1 - Fix < Y AndAlso Y < _Y1 + Fix Then
            ' 下ライン
            ps = Position.OnLineBottom
        ElseIf _X0 - Fix < X AndAlso X < _X0 + Fix AndAlso _
                 _Y0 - Fix < Y AndAlso Y < _Y1 + Fix Then
            ' 左ライン
            ps = Position.OnLineLeft
        ElseIf _X1 - Fix < X AndAlso X < _X1 + Fix AndAlso _
                 _Y0 - Fix < Y AndAlso Y < _Y1 + Fix Then
            ' 右ライン
            ps = Position.OnlineRight
        ElseIf _X0 <= X AndAlso X <= _X1 AndAlso _
                 _Y0 <= Y AndAlso Y <= _Y1 Then
            ' 範囲内
            ps = Position.InSideArea
        Else
            ' 範囲外
            ps = Position.OutSideArea
        End If
        Return ps
    End Function
#End Region

End Class
