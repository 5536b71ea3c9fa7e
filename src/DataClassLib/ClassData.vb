''' <summary>
''' Reads and writes an object graph as a binary-formatter file, and defines the serializable record
''' such files carry. A ClassData root holds a ClassMeasInfo, settings, a ClassMeasDataList, trace
''' data and a surface object. On load, a nested binder resolves each type name in the stream and
''' throws SerializationException for any type outside its permitted set, so the whole load fails.
''' ClassMeasDataList keeps a ClassMeasData per direction and (x, y) point, with levels stored as
''' integers scaled by 100. It also computes per-point aggregates across directions and remembers
''' the indices of the most recent Add until SetSize or Clear resets them.
''' </summary>
Public Class ClassFileManager
    ''' <summary>
    ''' FileMode.Open throws if the file does not exist; the caller must cast the returned Object to
    ''' the expected root type, usually ClassData.
    ''' </summary>
    Public Shared Function LoadFromBinaryFile(path As String) As Object
        Using fs As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
            ' The binder lets the file make only the types that a data file holds.
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.Binder = New DataFileBinder}
            ' A binder refusal propagates out of Deserialize, and Using still closes the stream.
            Dim retobj As Object  = bf.Deserialize(fs)
            Return retobj
        End Using
    End Function
    ''' <summary>
    ''' FileMode.Create truncates an existing file; every object reachable from obj must be
    ''' serializable, and fields marked NonSerialized are not written.
    ''' </summary>
    Public Shared Sub SaveToBinaryFile(obj As Object, path As String)
        Using fs As New IO.FileStream(path, IO.FileMode.Create, IO.FileAccess.Write)
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            bf.Serialize(fs, obj)
        End Using
    End Sub

    ''' <summary>
    ''' Binds the classes of this library and of the SA library, and the framework's plain values,
    ''' lists, colours and bitmaps that they hold, with arrays and lists of these. Any other type
    ''' named in a file throws, and the file is refused.
    ''' </summary>
    Private NotInheritable Class DataFileBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        ''' <summary>
        ''' List(Of ) is the open definition; Allowed reduces a constructed list to this definition
        ''' plus its arguments, so List(Of String) passes as List(Of ) and String.
        ''' </summary>
        Private Shared ReadOnly FrameworkTypes As Type() = {GetType(String), GetType(Decimal), GetType(DateTime), GetType(List(Of )),
            GetType(Bitmap), GetType(Color), GetType(PointF), GetType(SizeF), GetType(RectangleF)}
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' The String overload of Type.GetType returns Nothing rather than throwing when the
            ' name cannot be resolved, and that case is refused below.
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName)
            If t IsNot Nothing AndAlso Allowed(t) Then Return t
            Throw New System.Runtime.Serialization.SerializationException(typeName)
        End Function
        Private Shared Function Allowed(ByVal t As Type) As Boolean
            ' Arrays are judged by their element type, recursively, so ClassMeasData()(,) reduces
            ' to ClassMeasData(,) and then to ClassMeasData.
            If t.IsArray Then Return Allowed(t.GetElementType())
            If t.IsConstructedGenericType Then Return Allowed(t.GetGenericTypeDefinition()) AndAlso t.GetGenericArguments().All(AddressOf Allowed)
            ' Integer, Long, Double and Boolean pass as primitives; String, Decimal and DateTime
            ' are not primitive, hence the explicit list.
            Return t.Assembly Is GetType(ClassData).Assembly OrElse t.Assembly Is GetType(ClassSaParameter).Assembly OrElse
                t.IsPrimitive OrElse FrameworkTypes.Contains(t)
        End Function
    End Class
End Class
''' <summary>
''' Every part is created on construction, so a new root never has Nothing members until a caller
''' replaces one.
''' </summary>
<Serializable()>
Public Class ClassData
    Public Property MeasInfo() As ClassMeasInfo = New ClassMeasInfo
    Public Property Settings() As ClassSettingData = New ClassSettingData
    Public Property MeasData() As ClassMeasDataList = New ClassMeasDataList
    Public Property TraceData() As ClassTraceDataList = New ClassTraceDataList

    Private _Surface As ClassSurfaceNew = New ClassSurfaceNew
    Public Property SurfaceData() As ClassSurfaceNew
        Get
            Return _Surface
        End Get
        Set(value As ClassSurfaceNew)
            _Surface = value
        End Set
    End Property
End Class

<Serializable()>
Public Class ClassMeasData
    ''' <summary>
    ''' MeasFlag and Height are not written, so after a load they come back as None and 0.
    ''' </summary>
    <NonSerialized()> Public MeasFlag As EnumMeasFlag
    <NonSerialized()> Public Height As Double
    ''' <summary>
    ''' Level times 100, rounded by CInt to even: -12.345 becomes CInt(-1234.5) = -1234.
    ''' </summary>
    Public MaxLevel As Integer
    Public MaxFreguency As Long
    Public Enum EnumMeasFlag
        None = 0
        Cnst = 1
        Gap = 2
    End Enum
    Public Sub New()
    End Sub
    Public Sub New(MaxLevelValue As Double, MaxFreguencyValue As Long)
        ' CInt throws OverflowException when the scaled level exceeds Integer range, and the catch
        ' then stores -999 scaled by 100.
        Try
            MaxLevel = CInt(MaxLevelValue * 100)
            MaxFreguency = MaxFreguencyValue
        Catch ex As Exception
            MaxLevel = -999.0 * 100
            MaxFreguency = MaxFreguencyValue
        End Try
    End Sub
End Class

<Serializable()>
Public Class ClassMeasDataList
    ''' <summary>
    ''' Sentinels that MaxLevel returns for an empty cell and for a bad index; the aggregate
    ''' properties skip both.
    ''' </summary>
    <NonSerialized()> Const BlankValue As Double = -998.0
    <NonSerialized()> Const ErrorValue As Double = -999.0

    ''' <summary>
    ''' Indexed as Data(direction)(x, y); cells stay Nothing until Add or the indexer fills them.
    ''' </summary>
    Private Data()(,) As ClassMeasData  'configuration data about each directions.
    Private Dn As Integer = 0   'direction count
    Private Xn As Integer = 0   'measure point count of x-axis
    Private Yn As Integer = 0   'measure point count of y-axis

    Public ReadOnly Property CountX() As Integer
        Get
            Return Xn
        End Get
    End Property
    Public ReadOnly Property CountY() As Integer
        Get
            Return Yn
        End Get
    End Property
    Public ReadOnly Property CountD() As Integer
        Get
            Return Dn
        End Get
    End Property

    ''' <summary>
    ''' An out-of-range index reads as Nothing and a set to one is silently dropped.
    ''' </summary>
    Default Public Property MeasData(d As Integer, x As Integer, y As Integer) As ClassMeasData
        Get
            Dim res As ClassMeasData
            Try
                res = Data(d)(x, y)
            Catch ex As Exception
                res = Nothing
            End Try
            Return res
        End Get
        Set(value As ClassMeasData)
            Try
                Data(d)(x, y) = value
            Catch ex As Exception
                ' no operation
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The setter only changes an existing cell; on an empty cell the NullReferenceException is
    ''' swallowed and nothing is created.
    ''' </summary>
    Public Property MaxLevel(d As Integer, x As Integer, y As Integer) As Double
        Get
            Dim res As Double
            Try
                If Not IsNothing(Data(d)(x, y)) Then
                    ' A stored -1234 reads back as -12.34.
                    res = Data(d)(x, y).MaxLevel * 0.01
                Else
                    res = BlankValue
                End If
            Catch ex As Exception
                res = ErrorValue
            End Try
            Return res
        End Get
        Set(value As Double)
            Try
                Data(d)(x, y).MaxLevel = CInt(value * 100)
            Catch ex As Exception
                ' no operation
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Uses its own sentinels: -999.9 for an empty cell and 0 for a bad index, unlike MaxLevel.
    ''' </summary>
    Public ReadOnly Property MaxLevel2(d As Integer, x As Integer, y As Integer) As Double
        Get
            Dim res As Double
            Try
                If IsNothing(Data(d)(x, y)) Then
                    res = -999.9
                Else
                    res = Data(d)(x, y).MaxLevel / 100.0
                End If
            Catch ex As Exception
                res = 0
            End Try
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Empty cells and bad indices both read as 0, so they cannot be told apart from a real zero.
    ''' </summary>
    Public Property MaxFreguency(d As Integer, x As Integer, y As Integer) As Long
        Get
            Dim res As Long
            Try
                If Not IsNothing(Data(d)(x, y)) Then
                    res = Data(d)(x, y).MaxFreguency
                Else
                    res = 0
                End If
            Catch ex As Exception
                res = 0
            End Try
            Return res
        End Get
        Set(value As Long)
            Try
                Data(d)(x, y).MaxFreguency = value
            Catch ex As Exception
                ' no operation
            End Try
        End Set
    End Property

    Public ReadOnly Property AngleMaxLevel(x As Integer, y As Integer) As Double
        Get
            ' Starting at Double.MinValue lets the check after the loop detect that no direction
            ' held a usable level.
            Dim res As Double = Double.MinValue
            For d As Integer = 0 To Dn - 1
                Dim lv As Double = MaxLevel(d, x, y)
                If lv <> BlankValue And lv <> ErrorValue Then
                    res = Math.Max(res, lv)
                End If
            Next d
            If res = Double.MinValue Then
                res = BlankValue
            End If
            Return res
        End Get
    End Property
    ''' <summary>
    ''' Sums the levels as powers: two directions at 10 give 10^1 + 10^1 = 20, so 10 * Log10(20) ≈
    ''' 13.01.
    ''' </summary>
    Public ReadOnly Property AngleTotalLevel(x As Integer, y As Integer) As Double
        Get
            Dim res As Double = BlankValue
            Dim flag As Boolean = False
            Dim sum As Double = 0.0

            For d As Integer = 0 To Dn - 1
                Dim lv As Double = MaxLevel(d, x, y)
                If lv <> BlankValue And lv <> ErrorValue Then
                    sum = sum + Math.Pow(10.0, lv / 10.0)
                    flag = True
                End If
            Next d
            If flag Then
                res = 10.0 * Math.Log10(sum)
            End If
            Return res
        End Get
    End Property

    ''' <summary>
    ''' Indices of the last successful Add; -1 means none since the last resize or Clear.
    ''' </summary>
    Private Lx As Integer
    Private Ly As Integer
    Private Ld As Integer

    Public ReadOnly Property LastX() As Integer
        Get
            Return Lx
        End Get
    End Property
    Public ReadOnly Property LastY() As Integer
        Get
            Return Ly
        End Get
    End Property
    Public ReadOnly Property LastDirectionIndex() As Integer
        Get
            Return Ld
        End Get
    End Property
    ''' <summary>
    ''' Unlike the other accessors this has no catch, so with Ld at -1 it throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property LastData() As ClassMeasData
        Get
            Return Data(Ld)(Lx, Ly)
        End Get
    End Property

    ''' <summary>
    ''' Counts stay -1 until SetSize, and with Dn at -1 the aggregate loops run zero times and
    ''' return BlankValue.
    ''' </summary>
    Public Sub New()
        Lx = -1
        Ly = -1
        Ld = -1
        ReDim Data(-1)
        Lx = -1
        Ly = -1
        Ld = -1
        Dn = -1
        Xn = -1
        Yn = -1
    End Sub

    Public Sub New(DirectionCount As Integer, PointsAxisX As Integer, PointsAxisY As Integer)
        Lx = -1
        Ly = -1
        Ld = -1
        ReDim Data(-1)
        Lx = -1
        Ly = -1
        Ld = -1
        SetSize(DirectionCount, PointsAxisX, PointsAxisY)
    End Sub

    ''' <summary>
    ''' Reallocates every direction's grid, discarding all stored cells; a count of 0 leaves that
    ''' dimension empty.
    ''' </summary>
    Public Sub SetSize(DirectionCount As Integer, PointsAxisX As Integer, PointsAxisY As Integer)
        Dn = DirectionCount
        Xn = PointsAxisX
        Yn = PointsAxisY
        ReDim Data(DirectionCount - 1)
        For i As Integer = 0 To Data.Count - 1
            ReDim Data(i)(PointsAxisX - 1, PointsAxisY - 1)
        Next i
        Lx = -1
        Ly = -1
        Ld = -1
    End Sub

    ''' <summary>
    ''' Arguments are ordered x, y, d, unlike the indexer's d, x, y; the Last indices change only if
    ''' the store succeeds, because an exception skips them.
    ''' </summary>
    Public Sub Add(x As Integer, y As Integer, d As Integer, mdata As ClassMeasData)
        Try
            Data(d)(x, y) = mdata
            Lx = x
            Ly = y
            Ld = d
        Catch ex As Exception
            ' no operation
        End Try
    End Sub
    ''' <summary>
    ''' Reuses the current sizes, so all cells become Nothing while the dimensions stay the same.
    ''' </summary>
    Public Sub Clear()
        SetSize(Dn, Xn, Yn)
        Lx = -1
        Ly = -1
        Ld = -1
    End Sub
End Class

''' <summary>
''' Every field, including the date, temperature and humidity, is held as text and is Nothing until
''' set.
''' </summary>
<Serializable()>
Public Class ClassMeasInfo
    Public Property Model() As String
    Public Property Lot() As String
    Public Property SerialNo() As String
    Public Property OperatorName() As String
    Public Property MeasDate() As String
    Public Property Temp() As String
    Public Property Humidity() As String
    Public Property Comment() As String
End Class
