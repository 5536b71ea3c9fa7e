''' <summary>
''' Holds one set of analyzer settings as plain properties, each backed by a private field, and can
''' copy itself onto or from another instance. The copy constructor, CopyFrom and CopyTo all use
''' reflection over the public properties of ClassSaParameter, so a property added later is copied
''' with no extra code. Most settings are held as strings. Five Boolean flags and four Integer
''' values make up the rest. The Serializable attribute lets .NET serializers that honour it write
''' out the whole object, private fields included, and read it back.
''' </summary>
<System.Serializable()> Public Class ClassSaParameter

    ''' <summary>
    ''' Leaves every field at its default: Nothing for the strings, False for the Booleans and 0 for
    ''' the Integers.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds an independent copy by passing the argument to CopyFrom, so a Nothing argument fails
    ''' there instead of producing an empty object.
    ''' </summary>
    Public Sub New(ByVal Param As ClassSaParameter)
        CopyFrom(Param)
    End Sub

    ''' <summary>
    ''' Reads each property of param and writes it to the same property on Me. The list comes from
    ''' GetType(ClassSaParameter) rather than Me.GetType(), so for a derived instance only the
    ''' properties declared here are copied. The copy is shallow, but every property is a String,
    ''' Boolean or Integer, so the two objects share no mutable state afterwards. SetValue needs a
    ''' setter on each property, so adding a read-only property would make this loop throw. If param
    ''' is Nothing, GetValue throws a TargetException.
    ''' </summary>
    Public Sub CopyFrom(param As ClassSaParameter)
        For Each pi In GetType(ClassSaParameter).GetProperties()
            pi.SetValue(Me, pi.GetValue(param, Nothing), Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Works like CopyFrom in the opposite direction, overwriting param with this object's values.
    ''' The order in which GetProperties returns the properties does not matter, because each
    ''' property is set independently of the others.
    ''' </summary>
    Public Sub CopyTo(param As ClassSaParameter)
        For Each pi In GetType(ClassSaParameter).GetProperties()
            pi.SetValue(param, pi.GetValue(Me, Nothing), Nothing)
        Next
    End Sub

    'save NorviDex Parameter################################################################################################################
    Private SaNameValue As String
    ''' <summary>
    ''' Serializers such as BinaryFormatter store these private fields under their names, so
    ''' renaming a field would stop previously saved data from loading into it.
    ''' </summary>
    Private InterfaceTypeValue As String
    Private AddrValue As String
    Private FreqStartValue As String
    Private FreqStopValue As String
    Private FreqDCcouplValue As Boolean
    Private ReferenceLevelDbmValue As String
    Private AttDbValue As String
    Private AttAutoValue As Boolean
    Private RbwValue As String
    Private RbwAutoValue As Boolean
    Private VbwValue As String
    Private VbwAutoValue As Boolean
    Private SweepTimeSValue As String
    Private SweepTimeAutoValue As Boolean
    Private DetectorValue As Integer
    Private TraceModeValue As Integer
    Private SweepCountValue As String
    Private PreAmpValue As Integer
    Private TracePointsValue As String
    Private MeasModeValue As Integer
    Private FreqMeasPointValue As String
    Private AddCommandValue As String
    Private TracePoints2Value As String
    Private TrigModeValue As String
    Private TrigSlopeValue As String
    Private TrigLevelValue As String
    Private TrigRetryLValue As String
    Private TrigDelayValue As String
    Private TrigTimoutValue As String
    Private TermCharValue As String

    ''' <summary>
    ''' No property validates or converts its value. Strings, including empty ones and Nothing, are
    ''' stored exactly as given, and any parsing is left to the code that reads them.
    ''' </summary>
    Public Property SaName As String
        Get
            Return SaNameValue
        End Get
        Set(value As String)
            SaNameValue = value
        End Set
    End Property

    Public Property InterfaceType As String
        Get
            Return InterfaceTypeValue
        End Get
        Set(value As String)
            InterfaceTypeValue = value
        End Set
    End Property

    Public Property Addr As String
        Get
            Return AddrValue
        End Get
        Set(value As String)
            AddrValue = value
        End Set
    End Property

    Public Property FreqStart As String
        Get
            Return FreqStartValue
        End Get
        Set(value As String)
            FreqStartValue = value
        End Set
    End Property

    Public Property FreqStop As String
        Get
            Return FreqStopValue
        End Get
        Set(value As String)
            FreqStopValue = value
        End Set
    End Property

    Public Property FreqDCcoupl As Boolean
        Get
            Return FreqDCcouplValue
        End Get
        Set(value As Boolean)
            FreqDCcouplValue = value
        End Set
    End Property

    Public Property ReferenceLevelDbm As String
        Get
            Return ReferenceLevelDbmValue
        End Get
        Set(value As String)
            ReferenceLevelDbmValue = value
        End Set
    End Property

    Public Property AttDb As String
        Get
            Return AttDbValue
        End Get
        Set(value As String)
            AttDbValue = value
        End Set
    End Property

    Public Property AttAuto As Boolean
        Get
            Return AttAutoValue
        End Get
        Set(value As Boolean)
            AttAutoValue = value
        End Set
    End Property

    Public Property Rbw As String
        Get
            Return RbwValue
        End Get
        Set(value As String)
            RbwValue = value
        End Set
    End Property

    Public Property RbwAuto As Boolean
        Get
            Return RbwAutoValue
        End Get
        Set(value As Boolean)
            RbwAutoValue = value
        End Set
    End Property

    Public Property Vbw As String
        Get
            Return VbwValue
        End Get
        Set(value As String)
            VbwValue = value
        End Set
    End Property

    Public Property VbwAuto As Boolean
        Get
            Return VbwAutoValue
        End Get
        Set(value As Boolean)
            VbwAutoValue = value
        End Set
    End Property

    Public Property SweepTimeS As String
        Get
            Return SweepTimeSValue
        End Get
        Set(value As String)
            SweepTimeSValue = value
        End Set
    End Property

    Public Property SweepTimeAuto As Boolean
        Get
            Return SweepTimeAutoValue
        End Get
        Set(value As Boolean)
            SweepTimeAutoValue = value
        End Set
    End Property

    ''' <summary>
    ''' Detector, TraceMode, PreAmp and MeasMode are Integers that start at 0 and are copied
    ''' unchanged; the class puts no range on them.
    ''' </summary>
    Public Property Detector As Integer
        Get
            Return DetectorValue
        End Get
        Set(value As Integer)
            DetectorValue = value
        End Set
    End Property

    Public Property TraceMode As Integer
        Get
            Return TraceModeValue
        End Get
        Set(value As Integer)
            TraceModeValue = value
        End Set
    End Property

    Public Property SweepCount As String
        Get
            Return SweepCountValue
        End Get
        Set(value As String)
            SweepCountValue = value
        End Set
    End Property

    Public Property PreAmp As Integer
        Get
            Return PreAmpValue
        End Get
        Set(value As Integer)
            PreAmpValue = value
        End Set
    End Property

    ''' <summary>
    ''' TracePoint reads and writes the TracePointsValue field. CopyFrom and CopyTo match on the
    ''' property name, not the field name.
    ''' </summary>
    Public Property TracePoint As String
        Get
            Return TracePointsValue
        End Get
        Set(value As String)
            TracePointsValue = value
        End Set
    End Property

    Public Property MeasMode As Integer
        Get
            Return MeasModeValue
        End Get
        Set(value As Integer)
            MeasModeValue = value
        End Set
    End Property

    Public Property FreqMeasPoint As String
        Get
            Return FreqMeasPointValue
        End Get
        Set(value As String)
            FreqMeasPointValue = value
        End Set
    End Property

    Public Property AddCommand As String
        Get
            Return AddCommandValue
        End Get
        Set(value As String)
            AddCommandValue = value
        End Set
    End Property

    ''' <summary>
    ''' TracePoint2 is a separate setting from TracePoint, with its own field, and the two are
    ''' copied independently.
    ''' </summary>
    Public Property TracePoint2 As String
        Get
            Return TracePoints2Value
        End Get
        Set(value As String)
            TracePoints2Value = value
        End Set
    End Property

    Public Property TrigMode As String
        Get
            Return TrigModeValue
        End Get
        Set(value As String)
            TrigModeValue = value
        End Set
    End Property

    Public Property TrigSlope As String
        Get
            Return TrigSlopeValue
        End Get
        Set(value As String)
            TrigSlopeValue = value
        End Set
    End Property

    Public Property TrigLevel As String
        Get
            Return TrigLevelValue
        End Get
        Set(value As String)
            TrigLevelValue = value
        End Set
    End Property

    Public Property TrigRetryL As String
        Get
            Return TrigRetryLValue
        End Get
        Set(value As String)
            TrigRetryLValue = value
        End Set
    End Property

    Public Property TrigDelay As String
        Get
            Return TrigDelayValue
        End Get
        Set(value As String)
            TrigDelayValue = value
        End Set
    End Property

    Public Property TrigTimout As String
        Get
            Return TrigTimoutValue
        End Get
        Set(value As String)
            TrigTimoutValue = value
        End Set
    End Property

    ''' <summary>
    ''' TermChar is stored as a string like the other settings; the class does not check its length
    ''' or content.
    ''' </summary>
    Public Property TermChar As String
        Get
            Return TermCharValue
        End Get
        Set(value As String)
            TermCharValue = value
        End Set
    End Property

End Class
