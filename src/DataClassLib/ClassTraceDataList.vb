''' <summary>
''' 傾き/スタック数、高さなどのの付加情報を保持する型
''' </summary>
<Serializable()> _
Public Class ClassTraceDataList
    ''' <summary>
    ''' Sentinel that the Double getters return when the addressed cell holds no trace. It lies
    ''' below any real level, so callers can tell it apart from a measured value.
    ''' </summary>
    <NonSerialized()>
    Private Const BlankValue As Double = -998
    ''' <summary>
    ''' Sentinel that the Double getters return when the lookup throws, or when a PData or TData
    ''' cell is missing.
    ''' </summary>
    <NonSerialized()>
    Private Const ErrorValue As Double = -999
    ''' <summary>
    ''' Index sentinel for an empty cell. It is negative, so it can never be confused with a valid
    ''' trace position.
    ''' </summary>
    <NonSerialized()>
    Private Const BlankIndex As Integer = -1
    ''' <summary>
    ''' Index sentinel for a failed lookup, such as an index outside the grid.
    ''' </summary>
    <NonSerialized()>
    Private Const ErrorIndex As Integer = -2
    ''' <summary>
    ''' Per-cell trace holding the largest value across all directions at each trace position. It is
    ''' filled only by MakePeakAndTotalData and is not serialized, so it must be rebuilt after
    ''' deserialization.
    ''' </summary>
    <NonSerialized()>
    Private PData(,) As ClassTraceData
    ''' <summary>
    ''' Per-cell trace holding the power sum across all directions at each trace position. It is
    ''' built together with PData and, like it, is not serialized.
    ''' </summary>
    <NonSerialized()>
    Private TData(,) As ClassTraceData
    ''' <summary>
    ''' For each cell, this gives, at each trace position, the direction index that supplied the
    ''' PData value. It is built together with PData.
    ''' </summary>
    <NonSerialized()>
    Private Dgree(,)() As Integer

    ''' <summary>
    ''' Largest peak in hundredths of dB, set only by the parameterless PeakSearch.
    ''' </summary>
    <NonSerialized()>
    Private _TotalMaxLevel As Integer

    ''' <summary>
    ''' One X-by-Y grid of traces per direction. It starts as an empty outer array, so a default
    ''' instance has zero directions until SetSize runs. Trace values are kept as integers in
    ''' hundredths, so 12.34 is stored as 1234.
    ''' </summary>
    Private Data(-1)(,) As ClassTraceData
    Private _dataValue As Double

    Private Dn As Integer = 0
    Private Xn As Integer = 0
    Private Yn As Integer = 0
    Private Tp As Integer = 0
    ''' <summary>
    ''' These two fields are overwritten by every PeakSearch0 call, so they reflect only the most
    ''' recent search.
    ''' </summary>
    Private SrchIdxS As Integer = 0    'ピーク探索範囲 開始インデックス
    Private SrchIdxE As Integer = 0    'ピーク探索範囲 終了インデックス

    ''' <summary>
    ''' Optional per-position reject mask. It applies only to traces whose length equals its length,
    ''' and positions marked True are skipped by the peak search.
    ''' </summary>
    Public RejIdx(-1) As Boolean

    ''' <summary>
    ''' データの軸の設定値(2次元目)
    ''' </summary>
    Public Property dataValue As Double
        Set(value As Double)
            _dataValue = value
        End Set
        Get
            Return _dataValue
        End Get
    End Property

    ''' <summary>
    ''' X軸格子数
    ''' </summary>
    Public ReadOnly Property CountX As Integer
        Get
            Return Xn
        End Get
    End Property

    ''' <summary>
    ''' Y軸格子数
    ''' </summary>
    Public ReadOnly Property CountY As Integer
        Get
            Return Yn
        End Get
    End Property

    ''' <summary>
    ''' D軸個数(角度方向の個数あることが多い)
    ''' </summary>
    Public ReadOnly Property CountD As Integer
        Get
            Return Dn
        End Get
    End Property

    ''' <summary>
    ''' トレースの点数
    ''' </summary>
    Public ReadOnly Property TracePoints As Integer
        Get
            Return Tp
        End Get
    End Property

    ''' <summary>
    ''' 最大ピーク(dBμV)
    ''' </summary>
    Public ReadOnly Property TotalMaxLevel As Double
        Get
            ' Converts the stored hundredths back to dB. For example, 4567 becomes 45.67.
            Return _TotalMaxLevel / 100.0
        End Get
    End Property

    ''' <summary>
    ''' 指定されたインデックスに対するトレース配列を返す
    ''' </summary>
    Public ReadOnly Property TraceData(d As Integer, x As Integer, y As Integer) As Double()
        Get
            ' Any failure, such as an index out of range or an empty cell, makes this return
            ' Nothing instead of raising.
            Try
                Dim intData As Integer() = Data(d)(x, y).TraceData
                ' The result is a fresh Double array, so editing it does not change the stored
                ' trace.
                Dim datRet(intData.Count - 1) As Double

                For i As Integer = 0 To intData.Count - 1
                    datRet(i) = intData(i) / 100.0
                Next

                Return datRet
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' 指定されたインデックスに対するピークのインデックスを返す
    ''' </summary>
    Public ReadOnly Property PeakIndex(d As Integer, x As Integer, y As Integer) As Integer
        Get
            Try
                ' An empty cell gives BlankIndex, while an invalid d, x or y raises and is caught
                ' as ErrorIndex.
                If Not IsNothing(Data(d)(x, y)) Then
                    Return Data(d)(x, y).PeakIndex
                Else
                    Return BlankIndex
                End If
            Catch ex As Exception
                Return ErrorIndex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' PData配列に対するピークのインデックスを返す
    ''' </summary>
    Public ReadOnly Property PPeakIndex(x As Integer, y As Integer) As Integer
        Get
            Try
                ' PData is Nothing until MakePeakAndTotalData runs. Indexing it then throws, so
                ' this returns ErrorIndex rather than BlankIndex.
                If Not IsNothing(PData(x, y)) Then
                    Return PData(x, y).PeakIndex
                Else
                    Return BlankIndex
                End If
            Catch ex As Exception
                Return ErrorIndex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' TData配列に対するピークのインデックスを返す
    ''' </summary>
    Public ReadOnly Property TPeakIndex(x As Integer, y As Integer) As Integer
        Get
            Try
                If Not IsNothing(TData(x, y)) Then
                    Return TData(x, y).PeakIndex
                Else
                    Return BlankIndex
                End If
            Catch ex As Exception
                Return ErrorIndex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' 指定されたインデックスの最大ピーク値(dBμV)
    ''' </summary>
    ''' <param name="d">角度方向のインデックス</param>
    ''' <param name="x">X軸方向のインデックス</param>
    ''' <param name="y">Y軸方向のインデックス</param>
    Public ReadOnly Property PeakValue(d As Integer, x As Integer, y As Integer) As Double
        Get
            Try
                If Not IsNothing(Data(d)(x, y)) Then
                    ' PeakValue is stored in hundredths, as set by PeakSearch0, so the result is
                    ' in dB. For example, 3012 becomes 30.12.
                    Return Data(d)(x, y).PeakValue * 0.01
                Else
                    Return BlankValue
                End If
            Catch ex As Exception
                Return ErrorValue
            End Try
        End Get
    End Property

    ''' <summary>
    ''' 指定されたインデックスの最大ピーク値(dBμV)
    ''' </summary>
    ''' <param name="x">X軸方向のインデックス</param>
    ''' <param name="y">Y軸方向のインデックス</param>
    Public ReadOnly Property MaxPeak(x As Integer, y As Integer) As Double
        Get
            ' Unlike PeakValue, this has no Try, so an index outside the grid or a PData not yet
            ' built raises instead of returning a sentinel.
            If Not IsNothing(PData(x, y)) Then
                Return PData(x, y).PeakValue * 0.01
            Else
                Return ErrorValue
            End If
        End Get
    End Property

    ''' <summary>
    ''' 最大ピークが発生したトレースの位置
    ''' </summary>
    ''' <param name="x">X軸方向のインデックス</param>
    ''' <param name="y">Y軸方向のインデックス</param>
    Public ReadOnly Property MaxPeakDirectionIndex(x As Integer, y As Integer) As Integer
        Get
            ' This is the trace position of the PData peak, not a direction.
            If Not IsNothing(PData(x, y)) Then
                Return PData(x, y).PeakIndex
            Else
                Return ErrorIndex
            End If
        End Get
    End Property

    ''' <summary>
    ''' 最大ピークが発生したトレースの位置
    ''' </summary>
    ''' <param name="x">X軸方向のインデックス</param>
    ''' <param name="y">Y軸方向のインデックス</param>
    Public ReadOnly Property MaxPeakDegreeIndex(x As Integer, y As Integer) As Integer
        Get
            If Not IsNothing(PData(x, y)) Then
                ' Maps the PData peak position through Dgree to the direction that produced the
                ' maximum there. For example, if the peak is at position 7 and Dgree(x, y)(7) is
                ' 2, the result is 2.
                Return Dgree(x, y)(PData(x, y).PeakIndex)
            Else
                Return ErrorIndex
            End If
        End Get
    End Property

    ''' <summary>
    ''' 電力合算値
    ''' </summary>
    ''' <param name="x">X軸方向のインデックス</param>
    ''' <param name="y">Y軸方向のインデックス</param>
    Public ReadOnly Property TotalPeak(x As Integer, y As Integer) As Double
        Get
            ' The TData peak is the highest power-summed level within the last search range.
            If Not IsNothing(TData(x, y)) Then
                Return TData(x, y).PeakValue * 0.01
            Else
                Return ErrorValue
            End If
        End Get
    End Property

    ''' <summary>
    ''' インスタンス変数(Data)を返す
    ''' </summary>
    Public ReadOnly Property DItem() As ClassTraceData()(,)
        Get
            ' This returns the live array, not a copy, so changes made by the caller alter this
            ' instance. The same holds for PItem, TItem and Item.
            Return Data
        End Get
    End Property

    ''' <summary>
    ''' インスタンス変数(PData)を返す
    ''' </summary>
    Public ReadOnly Property PItem() As ClassTraceData(,)
        Get
            Return PData
        End Get
    End Property

    ''' <summary>
    ''' インスタンス変数(TData)を返す
    ''' </summary>
    Public ReadOnly Property TItem() As ClassTraceData(,)
        Get
            Return TData
        End Get
    End Property

    ''' <summary>
    ''' 指定されたインデックスのClassTraceData値を配列で返す
    ''' </summary>
    ''' <param name="IndexOfDirection">指定するインデックス</param>
    Default Public ReadOnly Property Item(IndexOfDirection As Integer) As ClassTraceData(,)
        Get
            Return Data(IndexOfDirection)
        End Get
    End Property

    ''' <summary>
    ''' 指定されたインデックスのClassTraceDataの値を返す
    ''' </summary>
    ''' <param name="IndexOfDirection">指定する角度(方向)ののインデックス</param>
    ''' <param name="IndexOfX">指定するX軸方向のインデックス</param>
    ''' <param name="IndexOfY">指定するY軸方向のインデックス</param>
    Default Public ReadOnly Property Item(IndexOfDirection As Integer, IndexOfX As Integer, IndexOfY As Integer) As ClassTraceData
        Get
            Return Data(IndexOfDirection)(IndexOfX, IndexOfY)
        End Get
    End Property

    ''' <summary>
    ''' 引数なしコンストラクタ
    ''' </summary>
    Sub New()
        ' Counts of -1 make ContainsIndex reject every index. Data stays empty until SetSize is
        ' called.
        Dn = -1
        Xn = -1
        Yn = -1
    End Sub

    ''' <summary>
    ''' 数とサイズを指定するコンストラクタ
    ''' </summary>
    ''' <param name="DirectionCount">角度方向の個数</param>
    ''' <param name="PointsAxisX">X軸方向のサイズ</param>
    ''' <param name="PointsAxisY">Y軸方向のサイズ</param>
    Sub New(DirectionCount As Integer, PointsAxisX As Integer, PointsAxisY As Integer, Points As Integer)
        ' Allocates the grids first. The trace length is recorded separately and is not enforced
        ' on traces added later.
        SetSize(DirectionCount, PointsAxisX, PointsAxisY)
        SetPoints(Points)
    End Sub

    Sub SetSize(ByVal DirectionCount As Integer, ByVal PointsAxisX As Integer, ByVal PointsAxisY As Integer)
        Dn = DirectionCount
        Xn = PointsAxisX
        Yn = PointsAxisY
        ' Reallocating without Preserve discards every stored trace. Clear relies on this.
        ReDim Data(Dn - 1)
        ' Every direction receives its own grid of the same X by Y size, and all cells start as
        ' Nothing.
        For i As Integer = 0 To Data.Count - 1
            ReDim Data(i)(PointsAxisX - 1, PointsAxisY - 1)
        Next
    End Sub

    Sub SetPoints(ByVal Points As Integer)
        Tp = Points
    End Sub

    Sub Add(ByVal x As Integer, ByVal y As Integer, ByVal d As Integer, ByVal ValueString As String)
        ' Coordinates outside the grid are silently ignored. An invalid d is not checked here; it
        ' raises inside the Try below.
        If x < 0 OrElse x >= CountX Then
            Return
        End If
        If y < 0 OrElse y >= CountY Then
            Return
        End If
        Try
            ' Parses comma-separated dB values into hundredths. For example, "1.5,-2" becomes
            ' {150, -200}. A malformed number is reported in a message box and leaves the cell
            ' unchanged.
            Dim strData() As String = ValueString.Split(","c)
            Dim IntData(strData.Count - 1) As Integer
            For i As Integer = 0 To strData.Count - 1
                IntData(i) = CInt(CDbl(strData(i)) * 100.0)
            Next
            ' This replaces any existing cell object, so an earlier PeakIndex, PeakValue or other
            ' field is lost.
            Me.Data(d)(x, y) = New ClassTraceData With {.TraceData = IntData}
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' 指定されたインデックスのトレース・データを文字列で取得する
    ''' 失敗した場合は、""を返す
    ''' </summary>
    ''' <param name="d">指定する角度のインデックス</param>
    ''' <param name="x">指定するX軸方向のインデックス</param>
    ''' <param name="y">指定するY軸方向のインデックス</param>
    Function GetTrace(ByVal d As Integer, ByVal x As Integer, ByVal y As Integer) As String
        ' An empty cell, an empty trace or a bad index all end in the Catch, which returns "" or
        ' the values built so far.
        Dim retStr As String = ""
        Try
            Dim datInt() As Integer = Data(d)(x, y).TraceData
            ' Produces the inverse of the format Add accepts. For example, {150, -200} becomes
            ' "1.5,-2".
            retStr = (datInt(0) / 100.0).ToString
            For idx As Integer = 1 To datInt.Count - 1
                retStr &= "," & (datInt(idx) / 100.0).ToString
            Next
        Catch ex As Exception
        End Try
        Return retStr
    End Function

    ''' <summary>
    ''' 保持するデータに対し、ピークを検索する
    ''' </summary>
    Sub PeakSearch()
        Dim Sb() As Integer
        For iD As Integer = 0 To Dn - 1
            ' Passing Tp as the stop index is out of range, so PeakSearch0 replaces it with Tp -
            ' 1, which searches the whole trace.
            PeakSearch0(Data(iD), 0, Tp)
        Next

        ' PData and TData are filled only by MakePeakAndTotalData, so that call comes first for
        ' their peaks to be current. Sb(1) is the highest cell peak within each array.
        Sb = PeakSearch0(PData, 0, Tp)
        _TotalMaxLevel = Sb(1)
        Sb = PeakSearch0(TData, 0, Tp)
        ' The overall level is the larger of the two maxima.
        If _TotalMaxLevel < Sb(1) Then
            _TotalMaxLevel = Sb(1)
        End If
    End Sub

    ''' <summary>
    ''' 指定されたインデックス間で、保持するデータのピークを検索する
    ''' </summary>
    ''' <param name="IndexOfStrtFreq">開始インデックス</param>
    ''' <param name="IndexOfStopFreq">終了インデックス</param>
    Sub PeakSearch(ByVal IndexOfStrtFreq As Integer, ByVal IndexOfStopFreq As Integer)
        ' Unlike the parameterless overload, this discards the min and max results and leaves
        ' _TotalMaxLevel unchanged.
        For iD As Integer = 0 To Dn - 1
            PeakSearch0(Data(iD), IndexOfStrtFreq, IndexOfStopFreq)
        Next

        PeakSearch0(PData, IndexOfStrtFreq, IndexOfStopFreq)
        PeakSearch0(TData, IndexOfStrtFreq, IndexOfStopFreq)
    End Sub

    ''' <summary>
    ''' 指定されたインデックスのデータで、指定された開始、終了インデックス間のピークを検索する
    ''' </summary>
    ''' <param name="IndexOfDirection">ピーク検索する角度のインデックス</param>
    ''' <param name="IndexOfStrtFreq">開始インデックス</param>
    ''' <param name="IndexOfStopFreq">終了インデックス</param>
    Function PeakSearch(ByVal IndexOfDirection As Integer, ByVal IndexOfStrtFreq As Integer, ByVal IndexOfStopFreq As Integer) As Integer()
        Return PeakSearch0(Data(IndexOfDirection), IndexOfStrtFreq, IndexOfStopFreq)
    End Function

    ''' <summary>
    ''' PDataで、開始インデックスから終了インデックス間のピークを検索する
    ''' </summary>
    ''' <param name="IndexOfStrtFreq">開始インデックス</param>
    ''' <param name="IndexOfStopFreq">終了インデックス</param>
    Function PeakSearchPData(ByVal IndexOfStrtFreq As Integer, ByVal IndexOfStopFreq As Integer) As Integer()
        Return PeakSearch0(PData, IndexOfStrtFreq, IndexOfStopFreq)
    End Function

    ''' <summary>
    ''' TDataで、開始インデックスから終了インデックス間のピークを検索する
    ''' </summary>
    ''' <param name="IndexOfStrtFreq">開始インデックス</param>
    ''' <param name="IndexOfStopFreq">終了インデックス</param>
    Function PeakSearchTData(ByVal IndexOfStrtFreq As Integer, ByVal IndexOfStopFreq As Integer) As Integer()
        Return PeakSearch0(TData, IndexOfStrtFreq, IndexOfStopFreq)
    End Function

    ''' <summary>
    ''' 全てのデータのIndexOfStrtFreqからIndexOfStopIndexまでのピークを計算する
    ''' </summary>
    ''' <param name="IndexOfStrtFreq">開始インデックス</param>
    ''' <param name="IndexOfStopFreq">終了インデックス</param>
    Function PeakSearchAllAngle(ByVal IndexOfStrtFreq As Integer, ByVal IndexOfStopFreq As Integer) As Integer()
        ' These start at the opposite extremes, so with zero directions the result is
        ' {Integer.MaxValue, Integer.MinValue}.
        Dim eMin As Integer = Integer.MaxValue
        Dim eMax As Integer = Integer.MinValue

        For i As Integer = 0 To Dn - 1
            Dim Sb() As Integer = PeakSearch0(Data(i), IndexOfStrtFreq, IndexOfStopFreq)
            ' The result is the lowest and highest cell peak across all directions, in hundredths
            ' of dB.
            eMin = Math.Min(Sb(0), eMin)
            eMax = Math.Max(Sb(1), eMax)
        Next
        Return {eMin, eMax}
    End Function

    ''' <summary>
    ''' 指定されたインデックスの範囲内に関し、指定された配列のピーク・インデックスをmember変数に設定する
    ''' </summary>
    ''' <param name="ctd">ピークを検索するClassTraceData配列</param>
    ''' <param name="IndexOfStrtFreq">開始インデックス</param>
    ''' <param name="IndexOfStopFreq">終了インデックス</param>
    Function PeakSearch0(ByRef ctd(,) As ClassTraceData, ByVal IndexOfStrtFreq As Integer, ByVal IndexOfStopFreq As Integer) As Integer()
        ' Cells that are skipped do not affect these values, so a grid with no traces returns
        ' {Integer.MaxValue, Integer.MinValue}.
        Dim emin As Integer = Integer.MaxValue
        Dim emax As Integer = Integer.MinValue

        ' An out-of-range start becomes 0 and an out-of-range stop becomes Tp - 1. For example,
        ' with Tp = 100, start -5 and stop 500 search positions 0 to 99.
        If IndexOfStrtFreq < 0 OrElse IndexOfStrtFreq >= Tp Then
            IndexOfStrtFreq = 0
        End If
        If IndexOfStopFreq < 0 OrElse IndexOfStopFreq >= Tp Then
            IndexOfStopFreq = Tp - 1
        End If
        ' Reversed bounds are swapped. For example, a start of 80 and a stop of 20 search
        ' positions 20 to 80.
        SrchIdxS = Math.Min(IndexOfStrtFreq, IndexOfStopFreq)
        SrchIdxE = Math.Max(IndexOfStrtFreq, IndexOfStopFreq)

        ' Any runtime error inside the loops continues at the next statement instead of aborting
        ' the search.
        On Error Resume Next
        For x As Integer = 0 To Xn - 1
            For y As Integer = 0 To Yn - 1
                If ctd(x, y) Is Nothing Then
                    Continue For
                End If

                Dim Trc() As Integer = ctd(x, y).TraceData
                If Trc Is Nothing OrElse Trc.Count = 0 Then
                    Continue For
                End If

                ' The mask is used only when its length matches the trace length. Otherwise every
                ' position is searched.
                Dim bReject As Boolean = Not IsNothing(RejIdx)
                If bReject Then
                    bReject = (RejIdx.Length = Trc.Length)
                End If

                'ピーク検索
                Dim Mx As Integer = Integer.MinValue
                ' A trace shorter than the range is searched to its own end.
                For i As Integer = SrchIdxS To Math.Min(SrchIdxE, Trc.Length - 1)
                    ' If every position in range is rejected, Mx stays at Integer.MinValue, the
                    ' cell keeps its earlier PeakIndex and PeakValue, and emin drops to
                    ' Integer.MinValue.
                    If bReject AndAlso RejIdx(i) Then
                        Continue For
                    End If
                    ' The strict comparison means that among equal maxima, the first position
                    ' wins.
                    If Mx < Trc(i) Then
                        Mx = Trc(i)
                        ' The peak is written into the cell itself, which is how PeakIndex and
                        ' PeakValue reach the getters.
                        ctd(x, y).PeakIndex = i
                        ctd(x, y).PeakValue = Mx
                    End If
                Next

                'ピークのmin~maxを求める
                emin = Math.Min(Mx, emin)
                ' Each searched cell contributes its own peak. The returned pair is the lowest and
                ' highest cell peak, not the lowest trace value.
                emax = Math.Max(Mx, emax)
            Next
        Next
        Return {emin, emax}
    End Function

    Sub Clear()
        ' Reallocates with the current sizes, which empties every cell in Data. PData, TData and
        ' Dgree are not touched.
        SetSize(Dn, Xn, Yn)
    End Sub

    ''' <summary>
    ''' 指定されたインデックスがデータの範囲内かどうかを返す
    ''' </summary>
    Function ContainsIndex(ByVal d As Integer, ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim bOK As Boolean
        bOK = False
        If Data Is Nothing Then
            Return bOK
        End If
        ' Zero counts reject every index. Negative counts from the parameterless constructor also
        ' fail the range checks below.
        If Dn = 0 OrElse Xn = 0 OrElse Yn = 0 Then
            Return bOK
        End If

        Dim lst() As Boolean = New Boolean() {0 <= d AndAlso d < Dn, _
                                              0 <= x AndAlso x < Xn, _
                                              0 <= y AndAlso y < Yn}

        bOK = True
        For Each elm As Boolean In lst
            ' All three axes must be in range for the result to be True.
            bOK = bOK And elm
        Next

        Return bOK
    End Function

    ''' <summary>
    ''' ピーク・データ、およびトータル・パワー・データを作成する
    ''' </summary>
    ''' <remarks>
    ''' 全ての角度データが等しい数存在する前提で、各角度データ配列のトレースを比べて
    ''' 同じインデックスにおける最大の値を持つピーク・データのトレースを作成し、
    ''' また同じインデックスのデータの加算値にてトータル・データのトレースを作成する
    ''' </remarks>
    Public Function MakePeakAndTotalData() As Boolean
        ' All three derived grids are recreated, so results from a previous call are discarded,
        ' even for cells that are skipped this time.
        ReDim PData(Xn - 1, Yn - 1)
        ReDim TData(Xn - 1, Yn - 1)
        ReDim Dgree(Xn - 1, Yn - 1)

        Try
            For y As Integer = 0 To Yn - 1
                For x As Integer = 0 To Xn - 1
                    ' The array is sized to the number of directions. With no directions, UBound
                    ' gives -1, the array is empty, and the cell is skipped.
                    Dim datInt(UBound(Data))() As Integer
                    If datInt.Count = 0 Then
                        Continue For
                    End If

                    Dim bExist As Boolean = True
                    For d As Integer = 0 To UBound(Data)
                        ' A cell is built only when every direction has a trace there. One missing
                        ' direction leaves the derived cells as Nothing.
                        If Data(d)(x, y) Is Nothing Then
                            bExist = False
                            Exit For
                        Else
                            datInt(d) = Data(d)(x, y).TraceData
                        End If
                    Next
                    If bExist = False Then
                        Continue For
                    End If

                    'ひとつの角度についてすべての周波数のピークがわかる。

                    Dim intNumFreq As Integer = Integer.MaxValue
                    ' Traces may differ in length, so only the positions shared by all directions,
                    ' up to the shortest trace, are combined.
                    For d As Integer = 0 To UBound(datInt)
                        intNumFreq = Math.Min(intNumFreq, datInt(d).Count)
                    Next
                    If intNumFreq < 1 Then
                        Continue For
                    End If

                    Dim PeakData(intNumFreq - 1) As Integer
                    Dim SumData(intNumFreq - 1) As Integer
                    Dim DegreeData(intNumFreq - 1) As Integer

                    For i As Integer = 0 To intNumFreq - 1
                        Dim MaxValue As Integer = Integer.MinValue
                        Dim TotalValue As Double = 0 ' スタックdB値の指数関数の合計
                        For j As Integer = 0 To UBound(datInt)
                            ' This is checked before MaxValue is updated, and the comparison is
                            ' strict, so ties keep the earlier direction index.
                            If MaxValue < datInt(j)(i) Then
                                DegreeData(i) = j
                            End If
                            MaxValue = Math.Max(MaxValue, datInt(j)(i))
                            ' Hundredths of dB become dB through 0.01, then a power ratio through
                            ' 10^(dB/10), and the ratios are added. For example, two directions at
                            ' 3000 each give 10^3 + 10^3 = 2000.
                            TotalValue += Math.Pow(10.0, datInt(j)(i) * 0.01 * 0.1)
                        Next
                        ' Converts the power sum back to dB. For example, 10 * log10(2000) is
                        ' about 33.01, which is stored as 3301.
                        TotalValue = 10.0 * Math.Log10(TotalValue)
                        PeakData(i) = MaxValue
                        SumData(i) = CInt(TotalValue * 100.0)
                    Next

                    PData(x, y) = New ClassTraceData
                    TData(x, y) = New ClassTraceData

                    PData(x, y).TraceData = PeakData
                    TData(x, y).TraceData = SumData
                    Me.Dgree(x, y) = DegreeData
                Next
            Next
        Catch ex As Exception
            ' On failure, the grids stay partly built: cells already processed keep their new
            ' traces and later cells stay Nothing.
            MessageBox.Show(ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 指定されたCTDLのComain座標を作成する
    ''' </summary>
    ''' <param name="ix">X座標</param>
    ''' <param name="iy">Y座標</param>
    ''' <param name="s">コピー元のクラス</param>
    ''' <param name="id">指定されるCTDLの角度インデックス</param>
    ''' <param name="d">コピー先のクラス</param>
    Function CpyTrData(ByVal ix As Integer, ByVal iy As Integer, _
                       ByRef s As ClassTraceDataList, _
                       ByVal id As Integer, ByRef d As ClassTraceDataList) As Boolean
        ' The copy always has exactly s.Tp values. A longer source trace is truncated, and a
        ' shorter one raises an exception, which makes the function return False.
        Dim intData(s.Tp - 1) As Integer

        Try
            ' Only direction 0 of the source is read. An empty source cell leaves the target
            ' untouched but still returns True.
            If Not s.Data(0)(ix, iy) Is Nothing AndAlso Not s.Data(0)(ix, iy).TraceData Is Nothing Then
                For i As Integer = 0 To s.Tp - 1
                    intData(i) = s.Data(0)(ix, iy).TraceData(i)
                Next
                ' The new object receives its own array, so the target does not share trace
                ' storage with the source. MeasFlag and Height are carried over.
                d.Data(id)(ix, iy) = New ClassTraceData With {.TraceData = intData, _
                                                              .MeasFlag = s.Data(0)(ix, iy).MeasFlag, _
                                                              .Height = s.Data(0)(ix, iy).Height}
            End If

            Return True
        Catch ex As Exception
            ' This also covers an invalid id, ix or iy for either instance.
            Return False
        End Try
    End Function

End Class
