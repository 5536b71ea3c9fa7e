' Stores a cloud of surface height points as integer hundredths and answers height queries for a
' probe footprint at a given X, Y. AddData and SetData scale and store points in Hd while widening
' the coordinate bounds. SetStep and then SetProbe set the zone half-widths Dx and height offsets
' Ph that GetHeight and GetHeight2 read. Those two functions cut a Y band from a y-then-x sorted
' copy of Hd and cache it in TempData until Y changes. They then narrow it by X into TempData2 and
' take the highest offset height, with PosX0 and PosY0 carrying the previous position between
' calls; GetHeightPoint instead returns the nearest point's height and keeps no state.
Option Strict On

Imports System.Collections.Generic
Imports System.Drawing.Drawing2D

<Serializable()> Public Class ClassTraceData
    Public Enum EnumMeasFlag
        None
        Cnst
        Gap
    End Enum

    ''' <summary>
    ''' Left out of serialization, so after deserializing MeasFlag reads None and Height reads 0;
    ''' only the trace array and peak fields travel.
    ''' </summary>
    <NonSerialized()> Public MeasFlag As EnumMeasFlag
    <NonSerialized()> Public Height As Double
    Public TraceData() As Integer
    Public PeakIndex As Integer
    Public PeakValue As Integer
End Class

<Serializable()> Public Class ClassSurfaceNew

    ''' <summary>
    ''' Scale between caller units and stored integers: 0.125 becomes 12.5, which CInt rounds to
    ''' even as 12, and GetData returns 0.12. Coordinates beyond about ±21,474,836 units overflow
    ''' CInt.
    ''' </summary>
    Public Const KEISU As Integer = 100

    '座標の最大最小値格納用
    Public Xmax As Double
    Public Ymax As Double
    Public Xmin As Double
    Public Ymin As Double
    Public Hmax As Double
    Public Hmin As Double
    ''' <summary>
    ''' Sample pitches from SetStep; GetHeightPoint uses them as search half-widths only when they
    ''' lie in (0, 0.5].
    ''' </summary>
    Public Xstep As Double
    Public Ystep As Double

    ''' <summary>
    ''' Stored points stay in insertion order unless a Sort method reorders them; the query
    ''' functions sort copies and leave this order alone.
    ''' </summary>
    Public Hd As List(Of ClassSurfaceNew.HeightData)

    ''' <summary>
    ''' TempData caches the Y band of Hd for the last query Y, sorted by x then y; TempData2 is the
    ''' X-narrowed part from the last GetHeight or GetHeight2 call. Both are serialized, unlike the
    ''' three zone lists below.
    ''' </summary>
    Private TempData, TempData2 As List(Of HeightData)
    <NonSerialized()>
    Private TempDataPbd1, TempDataPbd2, TempDataPbd3 As List(Of HeightData)
    ''' <summary>
    ''' Zone half-widths in caller units, set by SetProbe; zone 0 is the one with no height offset.
    ''' </summary>
    Private ReadOnly Dx() As Double = New Double() {-1, -1, -1}
    ''' <summary>
    ''' Highest zone index in use, 0 to 2; while it is -1 before SetProbe, the window loop in
    ''' GetHeight computes nothing and zone 0's bounds keep their starting -1.
    ''' </summary>
    Private Pbd As Integer = -1
    ''' <summary>
    ''' Per-zone rectangle bounds in hundredths, rewritten on each GetHeight or GetHeight2 call for
    ''' zones 0 to Pbd.
    ''' </summary>
    Private ReadOnly Xs() As Integer = New Integer() {-1, -1, -1}
    Private ReadOnly Xe() As Integer = New Integer() {-1, -1, -1}
    Private ReadOnly Ys() As Integer = New Integer() {-1, -1, -1}
    Private ReadOnly Ye() As Integer = New Integer() {-1, -1, -1}
    ''' <summary>
    ''' Per-zone height offsets in hundredths, subtracted from point heights; zone 0 is always 0.
    ''' </summary>
    Private ReadOnly Ph() As Integer = New Integer() {-1, -1, -1}
    Private PosX0 As Double = -1
    ''' <summary>
    ''' A change from this value is what triggers a rebuild of the TempData band.
    ''' </summary>
    Private PosY0 As Double = -1

    ''' <summary>
    ''' SetProbe adds half of this to every zone half-width, so SetStep must run before SetProbe for
    ''' it to count.
    ''' </summary>
    Public Stp As Double

    ''' <summary>
    ''' These comparers are fields of a serializable class, so their types carry Serializable as
    ''' well.
    ''' </summary>
    Private ReadOnly dcX As IComparer(Of HeightData) = New SurfaceNewCompareX
    Private ReadOnly dcY As IComparer(Of HeightData) = New SurfaceNewCompareY
    Private ReadOnly dcH As IComparer(Of HeightData) = New SurfaceNewCompareH

    ''' <summary>
    ''' Single-key order on x; equal x compares as 0, and the unstable List.Sort may leave such
    ''' points in any order.
    ''' </summary>
    <Serializable()> Public Class SurfaceNewCompareX
        Implements IComparer(Of HeightData)
        Private Function Compare(ByVal D1 As HeightData, ByVal d2 As HeightData) As Integer Implements IComparer(Of HeightData).Compare
            If D1.x < d2.x Then
                Return -1
            ElseIf D1.x = d2.x Then
                Return 0
            Else
                Return 1
            End If
        End Function
    End Class

    ''' <summary>
    ''' Single-key order on y, with the same tie behavior as the x comparer.
    ''' </summary>
    <Serializable()> Public Class SurfaceNewCompareY
        Implements IComparer(Of HeightData)
        Private Function Compare(ByVal D1 As HeightData, ByVal d2 As HeightData) As Integer Implements IComparer(Of HeightData).Compare
            If D1.y < d2.y Then
                Return -1
            ElseIf D1.y = d2.y Then
                Return 0
            Else
                Return 1
            End If
        End Function
    End Class

    ''' <summary>
    ''' Single-key order on h, with the same tie behavior as the x comparer.
    ''' </summary>
    <Serializable()> Public Class SurfaceNewCompareH
        Implements IComparer(Of HeightData)
        Private Function Compare(ByVal D1 As HeightData, ByVal d2 As HeightData) As Integer Implements IComparer(Of HeightData).Compare
            If D1.h < d2.h Then
                Return -1
            ElseIf D1.h = d2.h Then
                Return 0
            Else
                Return 1
            End If
        End Function
    End Class

    ''' <summary>
    ''' Ascending by y, then by x; the height queries rely on this order to binary-search a y band
    ''' using sentinel x values.
    ''' </summary>
    Public Class SurfaceNewCompareXY
        Implements IComparer(Of HeightData)
        Public Function Compare(ByVal D1 As HeightData, ByVal D2 As HeightData) _
                                As Integer Implements IComparer(Of HeightData).Compare
            'y軸の値を比較　値が小さい方が優先
            If D1.y < D2.y Then
                Return -1
            ElseIf D1.y = D2.y Then
                'y軸の値が等しい場合　x値を比較　値が小さい方が優先
                If D1.x < D2.x Then
                    Return -1
                ElseIf D1.x = D2.x Then
                    Return 0
                Else
                    Return 1
                End If
            Else
                Return 1
            End If
        End Function
    End Class

    ''' <summary>
    ''' Ascending by x, then by y, so a list already limited in y can be binary-searched for an x
    ''' range.
    ''' </summary>
    Public Class SurfaceNewCompareYX
        Implements IComparer(Of HeightData)
        Public Function Compare(ByVal D1 As HeightData, ByVal D2 As HeightData) _
                                As Integer Implements IComparer(Of HeightData).Compare
            'x軸の値を比較　値が小さい方が優先
            If D1.x < D2.x Then
                Return -1
            ElseIf D1.x = D2.x Then
                'x軸の値が等しい場合　y値を比較　値が小さい方が優先
                If D1.y < D2.y Then
                    Return -1
                ElseIf D1.y = D2.y Then
                    Return 0
                Else
                    Return 1
                End If
            Else
                Return 1
            End If
        End Function
    End Class


    ''' <summary>
    ''' Descending by y, then descending by x: the exact reverse of SurfaceNewCompareXY.
    ''' </summary>
    Public Class SurfaceNewCompareXYReverse
        Implements IComparer(Of HeightData)
        Public Function Compare(ByVal D1 As HeightData, ByVal D2 As HeightData) _
                                As Integer Implements IComparer(Of HeightData).Compare
            'y軸の値を比較　値が大きい方が優先
            If D1.y < D2.y Then
                Return 1
            ElseIf D1.y = D2.y Then
                'y軸の値が等しい場合　x値を比較　値が大きい方が優先
                If D1.x < D2.x Then
                    Return 1
                ElseIf D1.x = D2.x Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        End Function
    End Class

    ''' <summary>
    ''' Descending by x, then descending by y: the exact reverse of SurfaceNewCompareYX.
    ''' </summary>
    Public Class SurfaceNewCompareYXReverse
        Implements IComparer(Of HeightData)
        Public Function Compare(ByVal D1 As HeightData, ByVal D2 As HeightData) _
                                As Integer Implements IComparer(Of HeightData).Compare
            'x軸の値を比較　値が大きい方が優先
            If D1.x < D2.x Then
                Return 1
            ElseIf D1.x = D2.x Then
                'x軸の値が等しい場合　y値を比較　値が大きい方が優先
                If D1.y < D2.y Then
                    Return 1
                ElseIf D1.y = D2.y Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        End Function
    End Class

    Public Sub New()
        ' Hd must exist before Clear runs, because Clear empties it.
        Hd = New List(Of ClassSurfaceNew.HeightData)
        Clear()
    End Sub

    ''' <summary>
    ''' Bounds go to opposite sentinels so the first AddData sets them. PosX0 and TempData are left
    ''' as they are, so the next GetHeight still sweeps from the old X, while PosY0 at -1 forces a
    ''' band rebuild.
    ''' </summary>
    Public Sub Clear()
        Hd.Clear()
        PosY0 = -1
        Xmin = Double.MaxValue
        Ymin = Double.MaxValue
        Xmax = Double.MinValue
        Ymax = Double.MinValue
        Hmax = Double.MinValue
        Hmin = Double.MaxValue
        Xstep = 0.0
        Ystep = 0.0
    End Sub

    ''' <summary>
    ''' Point in hundredths; as a value type, list items are copies and must be replaced whole, as
    ''' SetData does.
    ''' </summary>
    <Serializable()> Public Structure HeightData
        Public x As Integer
        Public y As Integer
        Public h As Integer
    End Structure

    ''' <summary>
    ''' Bounds are widened with the unscaled doubles, so they can differ from the rounded stored
    ''' values by up to half a hundredth; a value whose scaled form overflows throws from CInt
    ''' before anything is added.
    ''' </summary>
    Public Sub AddData(ByVal X As Double, ByVal Y As Double, ByVal H As Double)
        Dim wk As HeightData
        wk.x = CInt(X * KEISU)
        wk.y = CInt(Y * KEISU)
        wk.h = CInt(H * KEISU)
        Me.Hd.Add(wk)
        Xmax = Math.Max(Xmax, X)
        Ymax = Math.Max(Ymax, Y)
        Hmax = Math.Max(Hmax, H)
        Xmin = Math.Min(Xmin, X)
        Ymin = Math.Min(Ymin, Y)
        Hmin = Math.Min(Hmin, H)
    End Sub

    ''' <summary>
    ''' An out-of-range Idx is swallowed, leaving X, Y and H holding whatever the caller passed in.
    ''' </summary>
    Public Sub GetData(ByVal Idx As Integer, ByRef X As Double, ByRef Y As Double, ByRef H As Double)
        Try
            X = Me.Hd(Idx).x / KEISU
            Y = Me.Hd(Idx).y / KEISU
            H = Me.Hd(Idx).h / KEISU
        Catch ex As Exception

        End Try
    End Sub

    Public Sub GetData(ByVal d As HeightData, ByRef X As Double, ByRef Y As Double, ByRef H As Double)
        Try
            X = d.x / KEISU
            Y = d.y / KEISU
            H = d.h / KEISU
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Bounds are widened even when Idx is invalid, since that step lies outside the Try. They
    ''' never shrink when a point is overwritten, so RefreshMinMax is needed to make them exact.
    ''' </summary>
    Public Sub SetData(ByVal Idx As Integer, ByVal X As Double, ByVal Y As Double, ByVal H As Double)
        Try
            Dim wk As HeightData
            wk.x = CInt(X * KEISU)
            wk.y = CInt(Y * KEISU)
            wk.h = CInt(H * KEISU)
            Me.Hd(Idx) = wk
        Catch ex As Exception

        End Try
        Xmax = Math.Max(Xmax, X)
        Ymax = Math.Max(Ymax, Y)
        Hmax = Math.Max(Hmax, H)
        Xmin = Math.Min(Xmin, X)
        Ymin = Math.Min(Ymin, Y)
        Hmin = Math.Min(Hmin, H)
    End Sub

    ''' <summary>
    ''' Parameterless sorts reorder Hd in place; the overloads reorder the list passed in.
    ''' </summary>
    Public Sub SortX()
        Me.Hd.Sort(dcX)
    End Sub

    Public Sub SortX(ByVal Hdlist As List(Of HeightData))
        Hdlist.Sort(dcX)
    End Sub

    Public Sub SortY()
        Me.Hd.Sort(dcY)
    End Sub

    Public Sub SortY(ByVal Hdlist As List(Of HeightData))
        Hdlist.Sort(dcY)
    End Sub

    Public Sub SortH()
        Me.Hd.Sort(dcH)
    End Sub

    Public Sub SortH(ByVal Hdlist As List(Of HeightData))
        Hdlist.Sort(dcH)
    End Sub

    ''' <summary>
    ''' Orders Hd by y then x, the same order GetHeight builds on its own copy.
    ''' </summary>
    Public Sub SortXY()
        Me.Hd.Sort(New SurfaceNewCompareXY)
    End Sub

    Public Sub SortYX()
        Me.Hd.Sort(New SurfaceNewCompareYX)
    End Sub

    '「プロストプローブ距離,プロストプローブ高さ/eccentricityオフセット※(新機能)」の
    'データを読み込んで、探触子パラメータを設定する
    Public Sub SetProbe(Pd(,) As Double, eccentricity As Double)

        ' Each half-width is half of Pd column 1, plus half of Stp, plus the eccentricity: Pd(0,1)
        ' 2.0, Stp 0.25 and eccentricity 0 give Dx(0) 1.125.
        Dx(0) = Pd(0, 1) * 0.5 + Stp * 0.5 + eccentricity
        Ph(0) = 0
        Pbd = 0
        ' Zone 1 is enabled only when Pd(1,1) is positive, and zone 2 only when zone 1 also is, so
        ' Pbd ends as 0, 1 or 2. Pd needs a third row once zone 1 is on, and column 0 is the zone
        ' offset, scaled into Ph.
        If Pd(1, 1) > 0.0 Then
            Dx(1) = Pd(1, 1) * 0.5 + Stp * 0.5 + eccentricity
            Ph(1) = CInt(Pd(1, 0) * KEISU)
            Pbd = 1
            If Pd(2, 1) > 0.0 Then
                Dx(2) = Pd(2, 1) * 0.5 + Stp * 0.5 + eccentricity
                Ph(2) = CInt(Pd(2, 0) * KEISU)
                Pbd = 2
            Else
                Dx(2) = 0.0
            End If
        Else
            Dx(1) = 0.0
            Dx(2) = 0.0
        End If

    End Sub

    Public Sub SetStep(StepX As Double, StepY As Double)
        Xstep = StepX
        Ystep = StepY
        ' Example: steps 0.4 and 2.0 give min(0.2, 0.5) = 0.2; steps 3.0 and 2.0 give 1.0, capped
        ' to 0.5.
        Stp = Math.Min(Math.Min(StepX, StepY) * 0.5, 0.5)
    End Sub

    ''' <summary>
    ''' Returns, for each point in the footprint, the largest h minus Ph over the zone rectangles
    ''' that contain it, maximized over all points. Ht starts at 0, so an empty footprint or only
    ''' negative results give 0, and any failure inside the Try returns 999.99.
    ''' </summary>
    Public Function GetHeight(ByVal aX As Double, ByVal aY As Double) As Double
        Dim Ht As Integer
        Dim Xa, Xb As Double

        ' After the first call the X window reaches from the previous X to this one, so the
        ' footprint covers the whole move. Example: previous X 10.0, now 12.0 and Dx(0) 1.25
        ' give Xs 875 and Xe 1325. A negative PosX0 is taken as no previous position, so the
        ' window starts at this X.
        If Me.PosX0 < 0 Then Me.PosX0 = aX
        If Me.PosX0 <> aX Then
            If aX > Me.PosX0 Then
                Xa = Me.PosX0 : Xb = aX
            Else
                Xa = aX : Xb = Me.PosX0
            End If
        Else
            Xa = aX : Xb = aX
        End If

        Dim kj, kx, ky, km As Integer
        ' Rectangles in hundredths: aY 5.0 and Dx 1.25 give Ys 375 and Ye 625. These conversions
        ' sit before the Try, so an overflowing position throws to the caller instead of returning
        ' 999.99.
        For i = 0 To Me.Pbd
            Xs(i) = CInt((Xa - Dx(i)) * KEISU)
            Xe(i) = CInt((Xb + Dx(i)) * KEISU)
            Ys(i) = CInt((aY - Dx(i)) * KEISU)
            Ye(i) = CInt((aY + Dx(i)) * KEISU)
        Next
        ' kj picks the highest zone index; its rectangle alone filters Hd, and the inner zones are
        ' tested point by point below.
        If Me.Pbd < 0 OrElse Me.Pbd > 2 Then
            kj = 0
        Else
            kj = Me.Pbd
        End If
        Try
            ' The band is rebuilt only when Y differs from the last call, so with the same Y, new
            ' points in Hd or a new SetProbe are not seen until Y changes.
            If Me.PosY0 <> aY OrElse TempData Is Nothing Then
                Dim HdSortY As New List(Of ClassSurfaceNew.HeightData)(Me.Hd)
                HdSortY.Sort(New SurfaceNewCompareXY)

                Dim dmin, dmax As HeightData
                dmin.y = Ys(kj) : dmax.y = Ye(kj)
                dmin.x = Integer.MinValue : dmax.x = Integer.MaxValue

                ' With x at Integer.MinValue the probe point is normally not found, and the
                ' complement gives the first index whose y is at least Ys(kj).
                kx = HdSortY.BinarySearch(0, HdSortY.Count, dmin, New SurfaceNewCompareXY)
                If kx < 0 Then
                    kx = (0 - (kx + 1))
                End If
                ' For the upper probe, the complement minus one gives the last index whose y is at
                ' most Ye(kj). Example: y values 50, 150, 250 and 350 with a band of 100 to 300
                ' give kx 1, ky 2 and km 2; an empty band gives km 0.
                ky = HdSortY.BinarySearch(kx, HdSortY.Count - kx, dmax, New SurfaceNewCompareXY)
                If ky < 0 Then
                    ky = (0 - (ky + 2))
                End If

                km = ky - kx + 1
                TempData = HdSortY.GetRange(kx, km)
                ' Resorting the band by x then y lets the second search cut an x range out of it.
                TempData.Sort(New SurfaceNewCompareYX)
            End If

            Dim dmin2, dmax2 As HeightData
            dmin2.x = Xs(kj) : dmax2.x = Xe(kj)
            dmin2.y = Integer.MinValue : dmax2.y = Integer.MaxValue

            ' Same sentinel search on x, with y at its extremes, leaving TempData2 as the points
            ' inside zone kj's rectangle.
            kx = TempData.BinarySearch(0, TempData.Count, dmin2, New SurfaceNewCompareYX)
            If kx < 0 Then
                kx = (0 - (kx + 1))
            End If
            ky = TempData.BinarySearch(kx, TempData.Count - kx, dmax2, New SurfaceNewCompareYX)
            If ky < 0 Then
                ky = (0 - (ky + 2))
            End If

            km = ky - kx + 1
            TempData2 = TempData.GetRange(kx, km)
            ' Every point here is inside zone 2's rectangle; zone 0 is tested only within zone 1,
            ' so a point counts at full height only when it lies in both inner rectangles.
            If kj = 2 Then


                For Each dp3 In TempData2
                    If Ht < (dp3.h - Ph(2)) Then Ht = dp3.h - Ph(2)
                    If Xs(1) <= dp3.x AndAlso dp3.x <= Xe(1) AndAlso _
                    Ys(1) <= dp3.y AndAlso dp3.y <= Ye(1) Then

                        If Ht < (dp3.h - Ph(1)) Then Ht = dp3.h - Ph(1)
                        If Xs(0) <= dp3.x AndAlso dp3.x <= Xe(0) AndAlso _
                       Ys(0) <= dp3.y AndAlso dp3.y <= Ye(0) Then
                            If Ht < dp3.h Then Ht = dp3.h
                        End If
                    End If
                Next
            ElseIf kj = 1 Then
                For Each dp3 In TempData2
                    If Ht < (dp3.h - Ph(1)) Then Ht = dp3.h - Ph(1)
                    If Xs(0) <= dp3.x AndAlso dp3.x <= Xe(0) AndAlso _
                   Ys(0) <= dp3.y AndAlso dp3.y <= Ye(0) Then
                        If Ht < dp3.h Then Ht = dp3.h
                    End If
                Next
            Else
                ' With one zone, TempData2 is exactly the zone 0 rectangle, so the plain maximum
                ' height is the answer.
                For Each dp3 In Me.TempData2
                    If Ht < dp3.h Then
                        Ht = dp3.h
                    End If
                Next
            End If

        Catch ex As Exception

            ' Any exception yields 99999 hundredths, returned as 999.99.
            Ht = 99999
        End Try

        ' Stored after the Try, so the next call sweeps from this X and reuses the band when Y is
        ' unchanged.
        Me.PosX0 = aX
        Me.PosY0 = aY

        Return (Ht / KEISU)

    End Function

    ''' <summary>
    ''' Returns the height of the point nearest (aX, aY) within half-widths Xstep and Ystep, using
    ''' 0.5 when a step lies outside (0, 0.5]. It ignores the probe zones and neither reads nor
    ''' changes PosX0, PosY0 or the cached lists.
    ''' </summary>
    Public Function GetHeightPoint(ByVal aX As Double, ByVal aY As Double) As Double
        Dim Xa, Xb As Integer
        If 0.0 < Xstep AndAlso Xstep <= 0.5 Then
            Xa = CInt((aX - Xstep) * KEISU)
            Xb = CInt((aX + Xstep) * KEISU)
        Else
            Xa = CInt((aX - 0.5) * KEISU)
            Xb = CInt((aX + 0.5) * KEISU)
        End If

        Dim Ya, Yb As Integer
        If 0.0 < Ystep AndAlso Ystep <= 0.5 Then
            Ya = CInt((aY - Ystep) * KEISU)
            Yb = CInt((aY + Ystep) * KEISU)
        Else
            Ya = CInt((aY - 0.5) * KEISU)
            Yb = CInt((aY + 0.5) * KEISU)
        End If

        Dim Ht As Integer
        Dim kx, ky, dist, distMin As Integer
        Dim dmin, dmax As HeightData
        Dim HdSortY, TempY, TempXY As List(Of HeightData)
        Try
            HdSortY = New List(Of ClassSurfaceNew.HeightData)(Me.Hd)
            HdSortY.Sort(New SurfaceNewCompareXY)

            dmin = New HeightData With {.x = Integer.MinValue, .y = Ya}
            dmax = New HeightData With {.x = Integer.MaxValue, .y = Yb}

            kx = HdSortY.BinarySearch(0, HdSortY.Count, dmin, New SurfaceNewCompareXY)
            If kx < 0 Then
                kx = (0 - (kx + 1))
            End If
            ' Searching from 0 rather than kx finds the same index here, since the copy is fully
            ' sorted.
            ky = HdSortY.BinarySearch(0, HdSortY.Count, dmax, New SurfaceNewCompareXY)
            If ky < 0 Then
                ky = (0 - (ky + 2))
            End If

            TempY = HdSortY.GetRange(kx, ky - kx + 1)
            TempY.Sort(New SurfaceNewCompareYX)

            dmin.x = Xa
            dmin.y = Integer.MinValue
            dmax.x = Xb
            dmax.y = Integer.MaxValue

            kx = TempY.BinarySearch(0, TempY.Count, dmin, New SurfaceNewCompareYX)
            If kx < 0 Then
                kx = (0 - (kx + 1))
            End If
            ky = TempY.BinarySearch(0, TempY.Count, dmax, New SurfaceNewCompareYX)
            If ky < 0 Then
                ky = (0 - (ky + 2))
            End If

            TempXY = TempY.GetRange(kx, ky - kx + 1)

            ' A window half-width is at most 50 hundredths, so a squared distance inside it stays
            ' near 5000 at most and beats the 99999 start. Ties keep the first point in x-then-y
            ' order, and an empty window returns 0.
            distMin = 99999
            For Each dp In TempXY
                dist = CInt((dp.x - aX * KEISU) ^ 2 + (dp.y - aY * KEISU) ^ 2)
                If dist < distMin Then
                    distMin = dist
                    Ht = dp.h
                End If
            Next

        Catch ex As Exception

            ' Any exception yields 99999 hundredths, returned as 999.99.
            Ht = 99999
        End Try

        Return (Ht / KEISU)

    End Function

    ''' <summary>
    ''' Uses the same window, band cache and position tracking as GetHeight, but the zones are
    ''' circles of radius Dx centered on the current (aX, aY), not on the swept X range. Each point
    ''' found is also filed by zone into TempDataPbd1 to 3.
    ''' </summary>
    Public Function GetHeight2(ByVal aX As Double, ByVal aY As Double) As Double
        Dim Ht As Integer
        Dim Xa, Xb As Double
        If Me.PosX0 < 0 Then Me.PosX0 = aX
        If Me.PosX0 <> aX Then
            If aX > Me.PosX0 Then
                Xa = Me.PosX0 : Xb = aX
            Else
                Xa = aX : Xb = Me.PosX0
            End If
        Else
            Xa = aX : Xb = aX
        End If

        Dim kj, kx, ky, km As Integer
        For i = 0 To Me.Pbd
            Xs(i) = CInt((Xa - Dx(i)) * KEISU)
            Xe(i) = CInt((Xb + Dx(i)) * KEISU)
            Ys(i) = CInt((aY - Dx(i)) * KEISU)
            Ye(i) = CInt((aY + Dx(i)) * KEISU)
        Next
        If Me.Pbd < 0 OrElse Me.Pbd > 2 Then
            kj = 0
        Else
            kj = Me.Pbd
        End If
        Try
            If Me.PosY0 <> aY OrElse TempData Is Nothing Then
                Dim HdSortY As New List(Of ClassSurfaceNew.HeightData)(Me.Hd)
                HdSortY.Sort(New SurfaceNewCompareXY)

                Dim dmin, dmax As HeightData
                dmin.y = Ys(kj) : dmax.y = Ye(kj)
                dmin.x = Integer.MinValue : dmax.x = Integer.MaxValue

                kx = HdSortY.BinarySearch(0, HdSortY.Count, dmin, New SurfaceNewCompareXY)
                If kx < 0 Then
                    kx = (0 - (kx + 1))
                End If
                ky = HdSortY.BinarySearch(kx, HdSortY.Count - kx, dmax, New SurfaceNewCompareXY)
                If ky < 0 Then
                    ky = (0 - (ky + 2))
                End If

                km = ky - kx + 1
                TempData = HdSortY.GetRange(kx, km)
                TempData.Sort(New SurfaceNewCompareYX)

            End If

            Dim dmin2, dmax2 As HeightData
            dmin2.x = Xs(kj) : dmax2.x = Xe(kj)
            dmin2.y = Integer.MinValue : dmax2.y = Integer.MaxValue

            kx = TempData.BinarySearch(0, TempData.Count, dmin2, New SurfaceNewCompareYX)
            If kx < 0 Then
                kx = (0 - (kx + 1))
            End If
            ky = TempData.BinarySearch(kx, TempData.Count - kx, dmax2, New SurfaceNewCompareYX)
            If ky < 0 Then
                ky = (0 - (ky + 2))
            End If

            km = ky - kx + 1
            TempData2 = TempData.GetRange(kx, km)
            ' Fresh lists on each call, so lists returned earlier by GetHeightDataPbd1 to 3 keep
            ' the previous call's points; if the Try fails before this step, the old lists stay in
            ' place.
            TempDataPbd1 = New List(Of HeightData)
            TempDataPbd2 = New List(Of HeightData)
            TempDataPbd3 = New List(Of HeightData)
            ' Unlike GetHeight, the zone 0 circle is tested whenever a point lies in zone 2's
            ' circle. The last matching test sets PbdNum, so each point goes to one list, that of
            ' the lowest-index zone containing it; points in the rectangle's corners go nowhere.
            If kj = 2 Then
                For Each dp3 In TempData2
                    Dim PbdNum As Integer = -1
                    ' Center and radius are scaled by 100 to match the stored hundredths.
                    If IsInRadius(aX * 100, aY * 100, Me.Dx(2) * 100, dp3) Then
                        PbdNum = 3
                        If Ht < (dp3.h - Ph(2)) Then Ht = dp3.h - Ph(2)
                        If IsInRadius(aX * 100, aY * 100, Me.Dx(1) * 100, dp3) Then
                            PbdNum = 2
                            If Ht < (dp3.h - Ph(1)) Then Ht = dp3.h - Ph(1)
                        End If
                        If IsInRadius(aX * 100, aY * 100, Me.Dx(0) * 100, dp3) Then
                            PbdNum = 1
                            If Ht < dp3.h Then Ht = dp3.h
                        End If
                    End If
                    Select Case PbdNum
                        Case 1
                            TempDataPbd1.Add(dp3)
                        Case 2
                            TempDataPbd2.Add(dp3)
                        Case 3
                            TempDataPbd3.Add(dp3)
                    End Select
                Next
            ElseIf kj = 1 Then
                For Each dp3 In TempData2
                    Dim PbdNum As Integer = -1
                    If IsInRadius(aX * 100, aY * 100, Me.Dx(1) * 100, dp3) Then
                        PbdNum = 2
                        If Ht < (dp3.h - Ph(1)) Then Ht = dp3.h - Ph(1)
                        If IsInRadius(aX * 100, aY * 100, Me.Dx(0) * 100, dp3) Then
                            PbdNum = 1
                            If Ht < dp3.h Then Ht = dp3.h
                        End If
                    End If
                    Select Case PbdNum
                        Case 1
                            TempDataPbd1.Add(dp3)
                        Case 2
                            TempDataPbd2.Add(dp3)
                    End Select
                Next
            Else

                ' With one zone, only points inside the zone 0 circle count, which drops the
                ' rectangle's corners.
                For Each dp3 In Me.TempData2
                    If IsInRadius(aX * 100, aY * 100, Me.Dx(0) * 100, dp3) Then
                        If Ht < dp3.h Then
                            Ht = dp3.h
                        End If
                        TempDataPbd1.Add(dp3)
                    End If
                Next
            End If

        Catch ex As Exception

            Ht = 99999
        End Try

        Me.PosX0 = aX
        Me.PosY0 = aY

        Return (Ht / KEISU)

    End Function

    ''' <summary>
    ''' Inclusive test in hundredths: center (1000, 2000) with radius 112.5 accepts a point at
    ''' (1100, 2000), since 10000 is at most 12656.25.
    ''' </summary>
    Private Function IsInRadius(x As Double, y As Double, radius As Double, data As HeightData) As Boolean

        If (data.x - x) ^ 2 + (data.y - y) ^ 2 <= radius ^ 2 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the live Hd list, so changes made through it bypass the bound tracking done by
    ''' AddData and SetData.
    ''' </summary>
    Public Function GetHeightData() As List(Of HeightData)
        Return Me.Hd
    End Function

    ''' <summary>
    ''' Points from the last GetHeight or GetHeight2 call; Nothing before the first such call.
    ''' </summary>
    Public Function GetHeightData2() As List(Of HeightData)
        Return Me.TempData2
    End Function

    ''' <summary>
    ''' These zone lists are Nothing until GetHeight2 first reaches its zone step; GetHeight does
    ''' not update them.
    ''' </summary>
    Public Function GetHeightDataPbd1() As List(Of HeightData)
        Return Me.TempDataPbd1
    End Function

    Public Function GetHeightDataPbd2() As List(Of HeightData)
        Return Me.TempDataPbd2
    End Function

    Public Function GetHeightDataPbd3() As List(Of HeightData)
        Return Me.TempDataPbd3
    End Function

    ''' <summary>
    ''' Recomputes the bounds from the stored integers, so they come out rounded to hundredths. With
    ''' Hd empty, the sentinels are divided by KEISU too and no longer equal the values Clear sets.
    ''' </summary>
    Public Sub RefreshMinMax()
        Xmax = Double.MinValue
        Ymax = Double.MinValue
        Hmax = Double.MinValue
        Xmin = Double.MaxValue
        Ymin = Double.MaxValue
        Hmin = Double.MaxValue

        For Each data In Hd

            Xmax = Math.Max(Xmax, data.x)
            Ymax = Math.Max(Ymax, data.y)
            Hmax = Math.Max(Hmax, data.h)
            Xmin = Math.Min(Xmin, data.x)
            Ymin = Math.Min(Ymin, data.y)
            Hmin = Math.Min(Hmin, data.h)
        Next

        Xmax /= KEISU
        Ymax /= KEISU
        Hmax /= KEISU
        Xmin /= KEISU
        Ymin /= KEISU
        Hmin /= KEISU
    End Sub
End Class
