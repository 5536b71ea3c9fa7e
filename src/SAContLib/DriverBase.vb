' Wraps a VISA instrument connection for message-based and binary I/O. Open_ gets a session from a
' resource manager shared by every instance and wraps it in a FormattedIO488 object. The Write,
' Read, QueryStr and block-read methods all go through that object. LiveMode gates the instrument
' access: when it is false, reads yield zero, empty strings or empty arrays, and Write only logs.
' In live mode, Open_ must come before most I/O, because those methods use InstObj without a null
' check. Close_ releases the session and clears both references.
Imports System.Linq

Public Class DriverBase

#Region "---- VISA ----------------------"
    ''' <summary>
    ''' Shared across instances, so the first Open_ creates one ResourceManager and every later
    ''' driver reuses it.
    ''' </summary>
    Private Shared _visaDefaultRm As Ivi.Visa.Interop.ResourceManager = Nothing
    Public Shared Property VisaDefaultRm() As Ivi.Visa.Interop.ResourceManager
        Get
            Return _visaDefaultRm
        End Get
        Set(ByVal Value As Ivi.Visa.Interop.ResourceManager)
            _visaDefaultRm = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds a value only between a successful Open_ and Close_, and IsOpen reads it.
    ''' </summary>
    Private _visaSession As Ivi.Visa.Interop.IVisaSession = Nothing
    Public Property VisaSession() As Ivi.Visa.Interop.IVisaSession
        Get
            Return _visaSession
        End Get

        Set(ByVal Value As Ivi.Visa.Interop.IVisaSession)
            _visaSession = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The formatted-I/O wrapper that Open_ builds over VisaSession; the private setter means only
    ''' Open_ and Close_ change it.
    ''' </summary>
    Private _instObj As Ivi.Visa.Interop.FormattedIO488 = Nothing
    Public Property InstObj() As Ivi.Visa.Interop.FormattedIO488
        Get
            Return _instObj
        End Get
        Private Set(ByVal Value As Ivi.Visa.Interop.FormattedIO488)
            _instObj = Value
        End Set
    End Property

#Region "---- Flags ----------------------"
    ''' <summary>
    ''' In non-live mode Open_ never creates a session, so this stays false.
    ''' </summary>
    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return VisaSession IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Defaults to True. When False, the I/O methods skip the instrument, so the class can run
    ''' without hardware.
    ''' </summary>
    Private _liveMode As Boolean = True
    Public Property LiveMode() As Boolean
        Get
            Return _liveMode
        End Get
        Set(ByVal Value As Boolean)
            _liveMode = Value
        End Set
    End Property
#End Region

#Region "---- Parameters ----------------------"
    Public Property TimeOut() As Integer
        Get
            If LiveMode Then
                ' In live mode this needs an open session, because InstObj is read without a null
                ' check.
                Return InstObj.IO.Timeout
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            If LiveMode Then
                ' Values below 3000 are raised, so setting 500 stores 3000. In non-live mode the
                ' setter does nothing and the getter returns 0.
                If Value < 3000 Then Value = 3000
                InstObj.IO.Timeout = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Appended to every Write. It is separate from the read termination character that Open_
    ''' configures.
    ''' </summary>
    Private _terminateStr As String = vbLf
    Public Property TerminateStr() As String
        Get
            Return _terminateStr
        End Get
        Set(ByVal ByValue As String)
            _terminateStr = ByValue
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Must be assigned before Open_, Write, Read(String) or the thread-exception handler run,
    ''' since each of them logs through it.
    ''' </summary>
    Public DbLog_ As Logging

    '*****************************
    '* False operations
    Public Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        ' Logs the event and does not rethrow.
        DbLog_.Write("★　DriverBase_ThreadException", Logging.Level.Errs)
    End Sub
    '*****************************

    ' Open Communication Channel
    Public Overridable Sub Open_(ByVal visaResource As String, Optional TermChar As String = "")

        If LiveMode Then
            Try
                ' Reopening closes the current session first, so an instance holds at most one
                ' session.
                If VisaSession IsNot Nothing Then
                    Close_()
                End If

                ' Open session to instrument
                If VisaDefaultRm Is Nothing Then
                    VisaDefaultRm = New Ivi.Visa.Interop.ResourceManager
                End If
                DbLog_.Write("★　ClassDriverBase.Open_", Logging.Level.Errs)
                ' The open uses no lock and a 5000 ms open timeout.
                VisaSession = CType(VisaDefaultRm, Ivi.Visa.Interop.IResourceManager3).Open(visaResource, Ivi.Visa.Interop.AccessMode.NO_LOCK, 5000, "")

                ' Set IO Interface of VISA session 
                Dim iof As New Ivi.Visa.Interop.FormattedIO488
                ' The session must support IMessage; if the cast fails, the Catch below cleans up.
                iof.IO = CType(VisaSession, Ivi.Visa.Interop.IMessage)

                ' Set terminating character
                InstObj = iof

                If TermChar = "" Then
                    InstObj.IO.TerminationCharacterEnabled = False
                Else
                    ' Only the two-character texts "\n" and "\r" map to 10 and 13. Any other
                    ' non-empty value keeps the existing character but still enables termination.
                    Select Case TermChar
                        Case "\n"
                            InstObj.IO.TerminationCharacter = 10
                        Case "\r"
                            InstObj.IO.TerminationCharacter = 13
                    End Select
                    InstObj.IO.TerminationCharacterEnabled = True
                End If

            Catch e As Exception
                Dim nErr As Integer = Err.Number
                DbLog_.Write("★★　ClassDriverBase.Open_ - Error " & nErr, Logging.Level.Errs)
                ' A session opened before the failure is closed, and clearing it keeps IsOpen false
                ' after a failed open. The bare Throw passes the original exception on to the caller.
                VisaSession?.Close()
                VisaSession = Nothing
                Throw
            End Try
        End If
    End Sub

    ' Close Communication Channel
    Public Sub Close_()
        ' Close_ does nothing in non-live mode or when no session exists, so calling it twice is
        ' harmless.
        If LiveMode Then
            If VisaSession IsNot Nothing Then
                Try
                    VisaSession.Close()
                    ' The references are cleared only after Close succeeds; if Close throws, both
                    ' stay set.
                    VisaSession = Nothing
                    InstObj = Nothing
                Catch e As Exception
                    Throw
                End Try
            End If
        End If
    End Sub

    ' Simple I/O
    Public Overridable Sub Write(ByVal writeString As String)
        ' Logging comes before the live check, so commands are logged in non-live mode too.
        DbLog_.Write("--->" & writeString, Logging.Level.Msg)
        If LiveMode Then
            Try
                If InstObj IsNot Nothing Then
                    ' With the default terminator, "*IDN?" goes out followed by a line feed, and
                    ' the True flag flushes the buffer. With no session open, the write is
                    ' silently skipped.
                    CType(InstObj, Ivi.Visa.Interop.IFormattedIO488).WriteString(writeString & TerminateStr, True)
                End If
            Catch e As Exception
                Throw
            End Try
        End If
    End Sub

    Public Sub Read(ByRef readString As String)
        If LiveMode Then
            Try
                readString = InstObj.ReadString()
                ' Line breaks become spaces and trailing whitespace is trimmed, so a reply of 1.5
                ' followed by CR LF becomes "1.5".
                readString = readString.Replace(vbLf, " ")
                readString = readString.Replace(vbCr, " ")
                readString = readString.TrimEnd()
                ' Only a leading quote is removed. A reply of "ABC" in quotes becomes ABC followed
                ' by a quote. An empty reply stays empty.
                If readString.StartsWith("""") Then
                    readString = Mid(readString, 2)
                End If
            Catch e As Exception
                Throw
            End Try
        Else
            readString = String.Empty
        End If
        ' Only the first 30 characters are logged.
        If readString.Length > 30 Then
            DbLog_.Write("<---" & Left(readString, 30), Logging.Level.Msg)
        Else
            DbLog_.Write("<---" & readString, Logging.Level.Msg)
        End If
    End Sub

    Public Sub Read(ByRef readData As Double)
        If LiveMode Then
            Try
                ' Parses one ASCII number of any format from the response; the True flag flushes
                ' what remains of the response.
                readData = CType(CType(InstObj, Ivi.Visa.Interop.IFormattedIO488).ReadNumber(Ivi.Visa.Interop.IEEEASCIIType.ASCIIType_Any, True), Double)
            Catch e As Exception
                Throw
            End Try
        Else
            readData = 0
        End If
    End Sub

    Public Sub Read(ByRef readData As Integer)
        If LiveMode Then
            Try
                readData = CType(CType(InstObj, Ivi.Visa.Interop.IFormattedIO488).ReadNumber(Ivi.Visa.Interop.IEEEASCIIType.ASCIIType_Any, True), Integer)
            Catch e As Exception
                Throw
            End Try
        Else
            readData = 0
        End If
    End Sub

    Public Overridable Sub Spoll(ByRef statusByte As Integer)
        If LiveMode Then
            Try
                ' Serial poll. In non-live mode statusByte is left unchanged rather than set to 0.
                statusByte = InstObj.IO.ReadSTB()
            Catch e As Exception
                Throw
            End Try
        End If
    End Sub

    ' Binary I/O
    Public Sub Read(ByRef ByteD() As Byte)
        If LiveMode Then
            Try
                ' The length of the passed array sets how many bytes are requested, so the caller
                ' must preallocate it. The array is then replaced by the one VISA returns.
                ByteD = CType(InstObj.IO.Read(ByteD.Length), Byte())
            Catch e As Exception
                Throw
            End Try
        End If
    End Sub

    Public Sub Clear()
        If LiveMode Then
            Try
                InstObj.IO.Clear()
            Catch e As Exception
                Throw
            End Try
        End If
    End Sub

    ' Use with response
    Public Function QueryStr(ByVal queryCmd As String) As String
        ' The function name serves as the result variable and is filled by the ByRef Read(String).
        QueryStr = String.Empty
        Try
            Write(queryCmd)
            Read(QueryStr)
            ' Check read string.
            If QueryStr <> "" AndAlso Asc(Right(QueryStr, 1)) < 16 Then
                QueryStr = Left(QueryStr, Len(QueryStr) - 1)
            End If
        Catch e As Exception
            Throw
        End Try
    End Function

    ' Can't use ReadString() with binary response because contains terminate char.
    Public Function ReadBinary() As Double()
        ' In non-live mode the empty array is returned.
        Dim val As Single() = {}
        Dim ReadDouble As Double() = {}
        Dim size As Long() = {}
        If LiveMode Then
            Try
                ' Reads a definite-length block of 4-byte floats, and each value is widened to
                ' Double.
                val = CType(CType(InstObj, Ivi.Visa.Interop.IFormattedIO488).ReadIEEEBlock(Ivi.Visa.Interop.IEEEBinaryType.BinaryType_R4, True, True), Single())
                ReadDouble = Array.ConvertAll(val, Function(s As Single) CType(s, Double))
            Catch e As Exception
                Throw
            End Try
        End If
        Return ReadDouble
    End Function

    Public Function ReadBinaryGeneric(Of T)() As T()

        Dim datatype As Ivi.Visa.Interop.IEEEBinaryType
        ' T must be Integer, Single or Double. Any other type throws even in non-live mode,
        ' because this check runs before LiveMode.
        If GetType(T) Is GetType(Integer) Then
            datatype = Ivi.Visa.Interop.IEEEBinaryType.BinaryType_I4
        ElseIf GetType(T) Is GetType(Single) Then
            datatype = Ivi.Visa.Interop.IEEEBinaryType.BinaryType_R4
        ElseIf GetType(T) Is GetType(Double) Then
            datatype = Ivi.Visa.Interop.IEEEBinaryType.BinaryType_R8
        Else
            Throw New ArgumentException("not supported type parameter.")
        End If

        If LiveMode Then
            Try
                ' The cast assumes the returned array's element type is T.
                Return CType(CType(InstObj, Ivi.Visa.Interop.IFormattedIO488).ReadIEEEBlock(datatype, True, True), T())
            Catch e As Exception
                Throw
            End Try
        Else
            Return New T() {}
        End If

    End Function


    Public Sub SetEndian(ByVal Endian As String)
        If LiveMode Then
            Try
                ' Only the exact text "BIG" selects big-endian; "big" or any other string selects
                ' little-endian.
                InstObj.InstrumentBigEndian = (Endian = "BIG")
            Catch e As Exception
                Throw
            End Try
        End If
    End Sub

    Public Sub New()
        ' Each instance adds its own handler to the application-wide event, so with three drivers
        ' a single UI-thread exception is logged three times.
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
    End Sub

End Class
