' Drives a spectrum analyser through command strings taken from a loaded ClassSaDefine, keeping
' the requested settings in a ClassSaParameter. A caller picks a definition through SaName or
' SaDefFile, which resets the parameters via SetDefaultParam. The caller then runs Open, Setup
' (SetParams writes the settings and AskParams reads back what the instrument accepted), Sweep,
' then GetTrace, PeakSearch or ReadLevel, and finally Close. Every instrument step passes through
' ExecCommand, whose first three letters select a write, query, wait, timeout, status poll, or a
' CAL step that turns the last reply in readString into traceData. The expected sweep duration
' nowSwtms and the AbortSA_ flag are shared by all waits and polls, and with LiveMode off the
' measurement methods return random data instead.
Option Infer On
#Region "Imports"
Imports System.Text
Imports System.Windows.Forms
#End Region


Public Class ClassControlSA
    Inherits DriverBase

#Region "Variables"
    ''' <summary>
    ''' Scale factors for instrument replies: AskParams divides Hz replies by mega to get MHz, and
    ''' bandwidth replies by kilo to get kHz.
    ''' </summary>
    Private Shared ReadOnly mega As Double = 10 ^ 6
    Private Shared ReadOnly kilo As Double = 10 ^ 3

    ''' <summary>
    ''' Setup and Setup2 both end by sending "TIM 5000", built from this value, so the normal I/O
    ''' timeout after setup is five seconds whatever the sweep length.
    ''' </summary>
    Private Const DefaultTimeoutSec As Integer = 5
    ''' <summary>
    ''' The active instrument definition. It is Nothing when no SaName or SaDefFile has matched, and
    ''' most methods read commands from it through SaDef without a null check.
    ''' </summary>
    Private saDefine As ClassSaDefine
    Private saParameter As ClassSaParameter
    Private ReadOnly log As Logging
    Public CorrFunc_ As CorrFuncDele = Nothing
    Public LastErr As String
    ''' <summary>
    ''' Expected duration of a full measurement in milliseconds, computed in Setup. "WAI NOW" and
    ''' "TIM NOW" read it, as do WaitStb, WaitQu2 and WaitBySweptCount, so it must be set before any
    ''' of them runs.
    ''' </summary>
    Private nowSwtms As Double

    ''' <summary>
    ''' Shared reply buffer. QUE and RED steps fill it, CAL steps replace it with a formatted trace,
    ''' and AskParam, PeakSearch and ReadLevel read it straight after their own command, so nothing
    ''' may run in between.
    ''' </summary>
    Private readString As String
    ''' <summary>
    ''' Result of the most recent CAL conversion; GetTrace copies it out. It becomes an empty array
    ''' when a conversion fails.
    ''' </summary>
    Private traceData() As Double
    Private Const DC As String = "DC"

    ''' <summary>
    ''' isTriggMode is True when the definition lists trigger modes. isTrigFree is True unless
    ''' SetParams selected a trigger mode other than index 0. Sweep_ and Setup use these two flags
    ''' to choose fallback and timeout behaviour.
    ''' </summary>
    Private isTriggMode As Boolean = False
    Private isTrigFree As Boolean = True
    ''' <summary>
    ''' Sweep time in milliseconds measured by MeasSweepTms. It is used only for models whose SWTSET
    ''' is NOP, because their sweep time cannot be read back.
    ''' </summary>
    Private SweepTms0 As Double = 0

    ''' <summary>
    ''' Once set, ExecCommand skips every command and all wait loops exit early. Only Sweep clears
    ''' it again.
    ''' </summary>
    Private AbortSA_ As Boolean = False
    ''' <summary>
    ''' SetParams sets this to True when start equals stop and the definition can do a zero-span
    ''' setup; the N995xB/N996xB branch then always writes the sweep time.
    ''' </summary>
    Public ZeroSpanMode As Boolean = False
#End Region

#Region "Properties"

#Region "Properties - CorrectData"
    ''' <summary>
    ''' Per-point correction in dB, subtracted from each trace point by the CAL conversions. Setup
    ''' sizes it to TPoints, keeping earlier values and filling new entries with zero.
    ''' </summary>
    Private _correctData() As Double = Nothing
    Public Property CorrectData() As Double()
        Private Get
            Return _correctData
        End Get
        Set(ByVal value As Double())
            ' An array whose length differs from TPoints is ignored without error. Callers must
            ' therefore run Setup, which sets TPoints, before supplying corrections.
            If value.Length = Me.TPoints Then
                ' The values are copied into the class's own buffer, so later changes to the
                ' caller's array do not affect the correction.
                ReDim Preserve _correctData(value.Length - 1)
                Array.Copy(value, Me._correctData, value.Length)
            End If
        End Set
    End Property
#End Region

#Region "Properties - AbortSA"
    Public Sub AbortSA()
        ' The abort command goes out before the flag, which skips every later command.
        ExecCommand(SaDef.TRIGABORT)
        AbortSA_ = True
    End Sub
#End Region


#Region "Properties - CorrFunc"
    Public WriteOnly Property CorrFunc() As CorrFuncDele
        Set(ByVal value As CorrFuncDele)
            CorrFunc_ = value
        End Set
    End Property
#End Region

#Region "Properties - LogLevel"
    Private _logLevel As Integer = 0
    Public Property LogLevel As Integer
        Get
            Return _logLevel
        End Get
        Set(value As Integer)
            _logLevel = value
            ' Forwarded so the Logging instance filters messages at the same level.
            log.LogLevel = value
        End Set
    End Property
#End Region

#Region "Properties - SaName"
    Public Property SaName As String
        Get
            If IsNothing(Me.saDefine) Then
                Return ("")
            Else
                Return Me.saDefine.Name
            End If
        End Get
        Set(ByVal value As String)
            ' An empty name unloads the definition. SaDefine then returns Nothing, and most later
            ' calls will fail until a definition is loaded again.
            If value = "" Then
                Me.saDefine = Nothing
                Exit Property
            End If
            If IsNothing(Me.saDefine) = False Then
                ' Setting the same name again keeps the current definition and parameters; nothing
                ' is reset.
                If value = Me.saDefine.Name Then
                    Exit Property
                Else
                    Me.saDefine = Nothing
                End If
            End If
            ' The loop walks SaDefineArray and takes the first entry whose Name matches exactly.
            ' It works on a copy from CopyFrom, so GETTRACE rewrites by GetTrace do not reach the
            ' shared list. If no entry matches, saDefine stays Nothing.
            If SaContUtil.SaNameArray IsNot Nothing Then
                For Each saDefItem As ClassSaDefine In SaContUtil.SaDefineArray
                    If saDefItem.Name = value Then
                        Me.saDefine = saDefItem.CopyFrom(saDefItem)

                        ' A new definition always replaces every measurement parameter with that
                        ' definition's defaults.
                        SetDefaultParam()
                        Exit Property
                    End If
                Next

            End If
        End Set
    End Property
#End Region

#Region "Properties - SaDefFile"
    Public Property SaDefFile As String
        Get
            If IsNothing(Me.saDefine) Then
                Return ("")
            Else
                Return Me.saDefine.DefFileName
            End If
        End Get
        Set(ByVal value As String)
            Try
                If value = "" Then
                    Me.saDefine = Nothing
                    Exit Property
                End If
                If IsNothing(Me.saDefine) = False Then
                    If value = Me.saDefine.DefFileName Then
                        Exit Property
                    Else
                        Me.saDefine = Nothing
                    End If
                End If
                ' Loads the definition from a file path. Any exception during loading or
                ' SetDefaultParam is swallowed and leaves no definition loaded.
                Me.saDefine = New ClassSaDefine(value)

                SetDefaultParam()
            Catch ex As Exception
                Me.saDefine = Nothing
            End Try
        End Set
    End Property
#End Region


#Region "Properties - SaDef - SA Definition File"
    Public ReadOnly Property SaDef As ClassSaDefine
        Get
            Return Me.saDefine
        End Get
    End Property

    Private _attDb As Double
    Public Property AttDb As Double
        Get
            Return _attDb
        End Get
        Private Set(value As Double)
            _attDb = value
        End Set
    End Property

    Private _rbwkHz As Double
    Public Property RbwkHz As Double
        Get
            Return _rbwkHz
        End Get
        Private Set(value As Double)
            _rbwkHz = value
        End Set
    End Property

    Private _vbwkHz As Double
    Public Property VbwkHz As Double
        Get
            Return _vbwkHz
        End Get
        Private Set(value As Double)
            _vbwkHz = value
        End Set
    End Property

    Private _sweepTs As Double
    Public Property SweepTms As Double
        Get
            Return _sweepTs
        End Get
        Private Set(value As Double)
            _sweepTs = value
        End Set
    End Property

    Private _tPoints As Integer
    Public Property TPoints As Integer
        Get
            Return _tPoints
        End Get
        Private Set(value As Integer)
            _tPoints = value
        End Set
    End Property

    Private _localMode As Boolean = False
    Public Property LocalMode As Boolean
        Get
            Return _localMode
        End Get
        Set(value As Boolean)
            _localMode = value
        End Set
    End Property

#End Region

#Region "Properties - SaCond - Measurement parameter"
    Public Property SaCond As ClassSaParameter
        Get
            Return Me.saParameter
        End Get
        Set(ByVal value As ClassSaParameter)
            Me.saParameter = value
        End Set
    End Property
#End Region

#Region "Properties - Detectors"
    ''' <summary>
    ''' With no definition, the result is a one-element array holding an empty string, not Nothing,
    ''' so list controls bound to it still have one entry.
    ''' </summary>
    Public ReadOnly Property Detectors() As String()
        Get
            Dim detList() As String = {String.Empty}
            If Me.saDefine IsNot Nothing Then
                detList = Me.saDefine.Det
            End If
            Return detList
        End Get
    End Property
#End Region

#Region "Properties - TraceMode"

    Public ReadOnly Property TraceModes As String()
        Get
            Dim traceList As String() = {String.Empty}
            If Me.saDefine IsNot Nothing Then
                traceList = Me.saDefine.TrcMode
            End If
            Return traceList
        End Get
    End Property
#End Region

#Region "Properties - IsOscilloscope"

    Public ReadOnly Property IsOscilloscope As Boolean
        Get
            Dim InstrumentType As Boolean = False
            ' The check is True only when the definition's first Yobi entry is exactly
            ' "Oscilloscope". A missing or empty Yobi array counts as False.
            If (Me.saDefine IsNot Nothing) AndAlso
               (Me.saDefine.Yobi IsNot Nothing) AndAlso
               (0 < Me.saDefine.Yobi.Length) AndAlso
               (Me.saDefine.Yobi(0) = "Oscilloscope") Then

                InstrumentType = True
            End If
            Return InstrumentType
        End Get
    End Property
#End Region

#End Region

#Region "Methods"

#Region "Method - New"
    Public Sub New(Optional logLevel As Integer = 0)
        ' The logger is created first because setting LogLevel below writes to log.LogLevel. It is
        ' also passed to the base class through DbLog_.
        Me.log = New Logging()
        ' Creates a blank definition and parameter set, so SaDef and SaCond are non-null before
        ' any SaName or SaDefFile assignment.
        Me.saDefine = New ClassSaDefine
        Me.saParameter = New ClassSaParameter
        Me.LogLevel = logLevel
        Me.log.Write("ClassControlSA at NEW()!!", Logging.Level.Msg)
        Me.DbLog_ = Me.log
    End Sub
#End Region
    ''' <summary>
    ''' Only the Revision field of the library's assembly version is exposed.
    ''' </summary>
    Public ReadOnly DllVersion As Integer = SaContUtil.AssemblyVersion.Revision

#Region "Method - GetSaList"
    Public Function GetSaList(ByVal directoryPath As String) As String()
        Return SaContUtil.GetSaNames(directoryPath)
    End Function
#End Region

#Region "Method - SetDefaultParam"
    ''' <summary>
    ''' Requires a loaded definition, because every default is read from saDefine. Frequencies are
    ''' stored as text in the parameter's units: 100 to 1000, which PeakSearch treats as MHz.
    ''' </summary>
    Public Sub SetDefaultParam()
        Me.saParameter.InterfaceType = "GPIB"
        Me.saParameter.SaName = Me.SaName
        Me.saParameter.FreqStart = "100.0"
        Me.saParameter.FreqStop = "1000.0"
        Me.saParameter.ReferenceLevelDbm = saDefine.Ref.Def
        Me.saParameter.AttDb = saDefine.Att.Def
        Me.saParameter.AttAuto = True
        Me.saParameter.Rbw = saDefine.Rbw.Def
        Me.saParameter.RbwAuto = True
        Me.saParameter.Vbw = saDefine.Vbw.Def
        Me.saParameter.VbwAuto = True
        Me.saParameter.SweepTimeS = Me.saDefine.SwTim.Def
        ' When the definition's sweep-time unit is "S", the default is divided by 1000 before it
        ' is stored. For example, a definition default of "50" becomes "0.05".
        If Me.saDefine.SwTim.Unit?.ToUpper = "S" Then
            Me.saParameter.SweepTimeS = CStr(CDec(Me.saDefine.SwTim.Def) / 1000)
        End If
        Me.saParameter.SweepTimeAuto = True
        Me.saParameter.Detector = 0
        Me.saParameter.TraceMode = 0
        Me.saParameter.SweepCount = Me.saDefine.SwCnt.Def
        ' Models that list Points2 choose their point count from that list (TracePoint2) and leave
        ' TracePoint empty. Other models use TracePoint and clear TracePoint2. SetParams and
        ' AskParams follow the same split.
        If (saDefine.Points2 Is Nothing) OrElse (saDefine.Points2.Length = 0) Then
            ' For this model, the point count comes from span and RBW: Ceiling(span in MHz × 1000
            ' / (Rbw / 2) + 1). With the default span of 900 and an Rbw of "120", that is 900000 /
            ' 60 + 1 = 15001 points.
            If saParameter.SaName = "R&S ESW_TD" Then
                saParameter.TracePoint = Math.Ceiling(((CDbl(saParameter.FreqStop) - CDbl(saParameter.FreqStart)) * kilo) / (CDbl(saParameter.Rbw) / 2) + 1).ToString()
            Else
                saParameter.TracePoint = Me.saDefine.Points.Def
            End If
            Me.saParameter.TracePoint2 = ""
        Else
            Me.saParameter.TracePoint = ""
            Me.saParameter.TracePoint2 = Me.saDefine.Points2(0)
        End If
        Me.saParameter.PreAmp = 0
        Me.saParameter.MeasMode = 0
        ' The default measurement frequency is one tenth of the definition's maximum frequency.
        Me.saParameter.FreqMeasPoint = CDbl(Me.saDefine.Freq.Max) / 10
        Me.saParameter.AddCommand = Me.saDefine.AddCmd
        ' Trigger defaults are copied only when the definition lists trigger modes. Mode and slope
        ' take the first entry of each list, and TrigSlope is assumed to have at least one entry
        ' whenever TrigMode does.
        If Me.saDefine.TrigMode IsNot Nothing AndAlso Me.saDefine.TrigMode.Length > 0 Then
            Me.saParameter.TrigMode = Me.saDefine.TrigMode(0)
            Me.saParameter.TrigSlope = Me.saDefine.TrigSlope(0)
            Me.saParameter.TrigLevel = Me.saDefine.TrigLevel.Def
            Me.saParameter.TrigRetryL = Me.saDefine.TrigRetryL.Def
            Me.saParameter.TrigDelay = Me.saDefine.TrigDelay.Def
            Me.saParameter.TrigTimout = Me.saDefine.TrigTimout.Def
        End If
    End Sub
#End Region

#Region "Method - Open"
    Public Sub Open()
        Dim resourceName = ""
        ' Builds a VISA resource string from Addr. GPIB and USB embed the address directly. A LAN
        ' address without a comma opens an INSTR resource, and "host,port" opens a raw SOCKET
        ' resource. Any other InterfaceType leaves the resource name empty.
        If Me.saParameter.InterfaceType = "GPIB" Then
            resourceName = "GPIB0::" & Me.saParameter.Addr & "::INSTR"
        ElseIf Me.saParameter.InterfaceType = "LAN" Then
            Dim addrAry() As String = Me.saParameter.Addr.Split(CChar(","))
            If addrAry.Count = 1 Then
                resourceName = "TCPIP0::" & Me.saParameter.Addr & "::INSTR"
            Else
                resourceName = "TCPIP0::" & addrAry(0) & "::" & addrAry(1) & "::SOCKET"
            End If
        ElseIf Me.saParameter.InterfaceType = "USB" Then
            resourceName = "USB0::" & Me.saParameter.Addr & "::0::INSTR"
        End If

        Me.log.Write("OPEN <" & resourceName & ">", Logging.Level.Msg)

        ' Without LiveMode, Open only logs the resource name. No session is created, and the other
        ' methods take their simulated paths.
        If LiveMode Then
            Try
                Me.log.Write("★　ClassControlSA.Open", Logging.Level.Errs)
                Me.Open_(resourceName, Me.saParameter.TermChar)
                ' After opening, the I/O timeout is fixed at 5000 ms until Setup or a TIM step
                ' changes it.
                Me.TimeOut = 5000
            Catch ex As Exception
                Me.log.Write("★★　ClassControlSA.Open - Error", Logging.Level.Errs)

                Me.log.LogError("ClassControlSa.Open", ex)
                Me.LastErr = "Open." + ex.Message
                Throw
            End Try
        End If
    End Sub
#End Region

#Region "Method - GotoLocal"
    Public Sub GotoLocal()
        Try
            ExecCommand(SaDef.GOTOLOCAL)
        Catch ex As Exception
            Me.log.LogError("ClassControlSa.GotoLocal", ex)
            Me.LastErr = "GotoLocal." + ex.Message
            Throw
        End Try
    End Sub
#End Region

#Region "Method - Close"
    Public Sub Close()
        Me.log.Write("CLOSE", Logging.Level.Msg)
        ' With no definition loaded, Close neither sends commands nor closes the session.
        ' Otherwise it returns the instrument to continuous sweep and local control before
        ' releasing the connection. If AbortSA was called and no Sweep followed, both commands are
        ' skipped.
        If Not IsNothing(Me.SaDef) Then
            Try
                ExecCommand(SaDef.SWPCONT)
                ExecCommand(SaDef.GOTOLOCAL)
                Me.Close_()
            Catch ex As Exception
                Me.log.LogError("ClassControlSa.Close", ex)
                Me.LastErr = "Close." + ex.Message
                Throw
            End Try
        End If

    End Sub
#End Region

#Region "Method - Cmd"
    ''' <summary>
    ''' Runs each entry of a command list in order. A failing entry stops the rest of the list, and
    ''' its exception propagates after the single-command overload has logged it.
    ''' </summary>
    Public Sub ExecCommand(ByVal CmdAry() As String)
        If (Not CmdAry Is Nothing) AndAlso (0 < CmdAry.Length) Then
            Try
                For Each Cmd In CmdAry
                    ExecCommand(Cmd)
                Next
            Catch ex As Exception
                Throw
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each command is "XXX rest": the first three characters pick the action and the text from the
    ''' fifth character on is its argument. "WRI :INIT" writes ":INIT", and "WAI 200" waits 200 ms.
    ''' Parm is appended only for WR2 commands.
    ''' </summary>
    Public Sub ExecCommand(ByVal Cmd As String, Optional ByVal Parm As String = "")
        If Cmd Is Nothing Then
            Exit Sub
        End If
        Cmd = Cmd.Trim
        If Cmd.Trim = "" Then
            Exit Sub
        End If
        Dim CmdHead As String = Left(Cmd, 3)
        Dim CmdRest As String = Mid(Cmd, 5).Trim()

        log.Write("ExecCommand - " + Cmd, Logging.Level.Msg)
        ' The command is logged before the abort check, so skipped commands still appear in the
        ' log.
        If AbortSA_ Then Exit Sub
        Try
            Select Case CmdHead
                Case "WRI"
                    Write(CmdRest)
                Case "WR2"
                    ' WR2 glues the unit or extra text onto the command without a separator.
                    ' SetParams uses this to put the reference and attenuation units straight
                    ' after the value.
                    Write(CmdRest + Parm)
                Case "RED"
                    Me.Read(Me.readString)
                    log.Write("Read - " + readString, Logging.Level.Msg)
                Case "QUE"
                    ' QUE writes and then reads. The reply stays in readString for the next CAL
                    ' step or for callers such as PeakSearch, which read it straight after.
                    Write(CmdRest)
                    Read(readString)
                    log.Write("Read - " + readString, Logging.Level.Msg)
                Case "QU2"
                    ' The argument is "query,expected,timeout". WaitQu2 repeats the query until
                    ' the reply matches.
                    WaitQu2(CmdRest)
                Case "WAI"
                    ' "WAI NOW" waits 3000 ms less than the expected measurement time. For
                    ' example, nowSwtms of 10000 gives a 7000 ms wait, and the 3000 set for
                    ' non-live runs gives zero. Without a positive estimate it waits 4000 ms.
                    If CmdRest = "NOW" Then
                        If nowSwtms > 0 Then
                            Me.Wait(CInt(nowSwtms - 3000))
                        Else
                            Me.Wait(4000)
                        End If
                    Else
                        Wait(CInt(CmdRest))
                    End If
                Case "OPC"
                    ' OPC expands the definition's comma-separated OPC list and runs each entry as
                    ' its own command.
                    ExecCommand(SaDef.OPC.Split(CChar(",")))
                Case "TIM"
                    ' "TIM NOW" sets the I/O timeout to the expected time plus one second, for
                    ' example 11000 ms for nowSwtms of 10000. A zero estimate gives 60000 ms, and
                    ' "DEF" restores 5000 ms.
                    If CmdRest = "NOW" Then
                        If nowSwtms > 0 Then
                            Me.TimeOut = CInt(nowSwtms + 1000)
                        Else
                            Me.TimeOut = 60000
                        End If
                    ElseIf CmdRest = "DEF" Then
                        Me.TimeOut = 5000
                    Else
                        Me.TimeOut = CInt(CmdRest)
                    End If
                Case "NOP"
                ' WaitStb polls the status byte until a sweep-complete bit appears or time runs
                ' out.
                Case "STB", "STB2"
                    WaitStb()
                Case "CAL"
                    ' A CAL step converts the reply of the preceding QUE or RED step, or for
                    ' binary formats reads the data itself, then fills traceData and rewrites
                    ' readString as comma-separated dB values. An unknown CAL argument does
                    ' nothing.
                    Select Case CmdRest
                        Case "NOR"
                            CalcTraceData()
                        Case "ADV"
                            Me.CalcTraceDataADV()
                        Case "ADV-AT"
                            Me.CalcTraceDataADV_AT()
                        Case "ADV-R3131"
                            Me.CalcTraceDataADV_R3131()
                        Case "MS2090"
                            Me.CalcTraceData_MS2090()
                        Case "MS266x"
                            Me.CalcTraceData_MS266x()
                        Case "MS2721"
                            Me.CalcTraceData_MS2721()
                        Case "ADV-R3361"
                            Me.CalcTraceDataADV_R3361()
                        Case "TK_RSA"
                            Me.CalcTraceDataTK_RSA()
                        Case "ADV-R3132"
                            Me.CalcTraceDataADV_R3132()
                        Case "RIGOL"
                            Me.CalcTraceDataRIGOL()
                        Case "RIGOL_DSA"
                            Me.CalcTraceDataRIGOL_DSA()
                    End Select
                Case "DCL"
                    Me.Clear()
                ' Unknown command heads are logged and skipped, not raised, so a typo in a
                ' definition only shows up in the log.
                Case Else
                    log.Write(">>>>>Bat Command - " + Cmd, Logging.Level.Errs)
            End Select

        Catch ex As Exception
            ' The failing command goes into LastErr before the exception is rethrown, so callers
            ' can report which step failed.
            Me.log.LogError("ClassControlSa.Exec-" + Cmd, ex)
            Me.LastErr = "Exec-" + Cmd + "." + ex.Message
            Throw
        End Try
    End Sub
#End Region

#Region "Method - SaInit"
    ''' <summary>
    ''' Runs the definition's initialisation commands unless LocalMode is set. The function has no
    ''' Return, so it always returns the Integer default of 0.
    ''' </summary>
    Public Function Initialize() As Integer
        If Not Me.LocalMode Then
            Me.ExecCommand(SaDef.CmdInit)
        End If
    End Function
#End Region

#Region "Method - Setup, Setup2"
    Public Sub Setup()
        Try
            ' The trigger system is aborted and forced to the first TRIGMODESET entry (treated as
            ' free run elsewhere) before the new settings are written. SetParams then selects the
            ' requested trigger mode afterwards.
            If (Not Me.LocalMode) AndAlso (Not SaDef.NoControl) Then
                If Not IsNOP(Me.SaDef.TRIGMODESET) Then
                    Clear()
                    ExecCommand(SaDef.TRIGABORT)
                    ExecCommand(Me.SaDef.TRIGMODESET.Split(CChar(","))(0))
                End If
                SetParams()
            End If

            ' AskParams always runs, even in LocalMode, so the properties reflect what the
            ' instrument actually uses rather than what was requested.
            AskParams()
            nowSwtms = 3000
            If LiveMode Then
                ' Worked example: SweepTms 200 and SweepCount "5" give 1000 ms. With a free-run
                ' trigger and TrigTimout "2" in seconds, 2000 ms per sweep is added, giving 11000
                ' ms. Without LiveMode the estimate stays at 3000.
                nowSwtms = Me.SweepTms * Math.Max(NVal(Me.saParameter.SweepCount, 1), 1)
                If isTrigFree Then
                    Dim TrigTimoutMs As Double = NVal(saParameter.TrigTimout)
                    If 0 < TrigTimoutMs Then
                        If saDefine.TrigTimout.Unit.ToUpper = "S" Then
                            TrigTimoutMs *= 1000
                        End If
                        nowSwtms += TrigTimoutMs * NVal(saParameter.SweepCount, 1)
                    End If
                End If
            End If
            ' The working timeout is set back to the default here. Long sweeps therefore rely on
            ' definition steps such as "TIM NOW" to widen it while they run.
            ExecCommand("TIM " + (DefaultTimeoutSec * 1000).ToString())

            ' Resizes CorrectData through its own setter so its length equals the TPoints value
            ' AskParams has just read. Existing corrections are kept and new points get zero.
            ReDim Preserve Me.CorrectData(Me.TPoints - 1)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same as Setup except that no parameters are written. Only the definition's own AddCmd is
    ''' sent, so the instrument's current front-panel state is read back as is. isTrigFree keeps
    ''' whatever value the last SetParams left.
    ''' </summary>
    Public Sub Setup2()
        Try
            If (Not Me.LocalMode) AndAlso (Not SaDef.NoControl) Then
                If Not IsNOP(Me.SaDef.TRIGMODESET) Then
                    Clear()
                    ExecCommand(SaDef.TRIGABORT)
                    ExecCommand(Me.SaDef.TRIGMODESET.Split(CChar(","))(0))
                End If
                If SaDef.AddCmd <> String.Empty AndAlso SaDef.AddCmd <> "NOP" Then
                    ExecCommand("WRI " + SaDef.AddCmd)
                End If
            End If

            AskParams()
            nowSwtms = 3000
            If LiveMode Then
                nowSwtms = Me.SweepTms * Math.Max(NVal(Me.saParameter.SweepCount, 1), 1)
                If isTrigFree Then
                    Dim TrigTimoutMs As Double = NVal(saParameter.TrigTimout)
                    If 0 < TrigTimoutMs Then
                        If saDefine.TrigTimout.Unit.ToUpper = "S" Then
                            TrigTimoutMs *= 1000
                        End If
                        nowSwtms += TrigTimoutMs * NVal(saParameter.SweepCount, 1)
                    End If
                End If
            End If
            ExecCommand("TIM " + (DefaultTimeoutSec * 1000).ToString())

            ReDim Preserve Me.CorrectData(Me.TPoints - 1)

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Method - Sweep"
    Public Sub Sweep()
        If LiveMode = False Then
            Exit Sub
        End If
        ' Each sweep clears the abort flag, so commands suppressed by an earlier AbortSA run again
        ' from here on.
        AbortSA_ = False

        ' The TrcMode_Auto entry for the current trace mode picks the sweep method. Values 1 and 6
        ' to 10 each use their own routine. Values 2 to 5 run preparation steps and then the
        ' normal loop below, and any other value goes straight to that loop.
        If Me.SaDef.TrcMode_Auto(saParameter.TraceMode) = 1 Then
            Sweep_()
            Exit Sub
        End If

        If Me.SaDef.TrcMode_Auto(saParameter.TraceMode) = 6 Then
            Sweep_R3361()
            Exit Sub
        End If

        If Me.SaDef.TrcMode_Auto(saParameter.TraceMode) = 7 Then
            Sweep_RTO()
            Exit Sub
        End If

        If Me.SaDef.TrcMode_Auto(saParameter.TraceMode) = 8 Then
            ExecCommand(Me.SaDef.TRMODE(0))
            ExecCommand(Me.SaDef.TRMODE(saParameter.TraceMode))
            Sweep_()
            Exit Sub
        End If

        If Me.SaDef.TrcMode_Auto(saParameter.TraceMode) = 9 Then
            Sweep_R3132()
            Exit Sub
        End If

        If Me.SaDef.TrcMode_Auto(saParameter.TraceMode) = 10 Then
            Sweep_DSA()
            Exit Sub
        End If

        Select Case Me.SaDef.TrcMode_Auto(saParameter.TraceMode)
            Case 2
                ' Turning video averaging off and on again restarts the average before the sweep
                ' loop.
                Me.Write(":DISP:WIND:TRACE:VAVG:STAT OFF")
                Me.Write(":DISP:WIND:TRACE:VAVG:STAT ON")
                Exit Select
            Case 3
                ExecCommand(Me.SaDef.TRMODE(0))
                ExecCommand(Me.SaDef.TRMODE(saParameter.TraceMode))
                Exit Select
            Case 4
                ExecCommand(Me.SaDef.TRMODE(0))
                ExecCommand(Me.SaDef.TRMODE(saParameter.TraceMode))
                Exit Select
            ' Mode 5 runs one sweep in the first trace mode (TRMODE(0)) before switching to the
            ' selected mode for the counted sweeps.
            Case 5
                ExecCommand(Me.SaDef.TRMODE(0))
                Me.Sweep_()
                ExecCommand(Me.SaDef.TRMODE(saParameter.TraceMode))
                Exit Select
        End Select

        ' One sweep per SweepCount. For example, "3" gives three calls to Sweep_, and an abort
        ' stops the loop between sweeps.
        For i = 0 To CInt(saParameter.SweepCount) - 1
            If AbortSA_ Then
                Exit For
            End If
            Me.Sweep_()
        Next

    End Sub
#End Region

#Region "Method - Sweep_, Sweep_Trig"

#Region "Method - WaitStb"
    Public Sub WaitStb()
        If LiveMode = False Then
            Exit Sub
        End If
        Dim startTm As DateTime = Now
        Dim diffTm As TimeSpan
        ' Polling stops at the expected time plus one second. Reaching that limit ends the wait
        ' without raising an error.
        Dim d1 As Double = Me.nowSwtms + 1000
        Dim iStb As Integer
        readString = "0"
        Do
            Try
                Write("*STB?")
                Read(readString)
                ' A failed or non-numeric reply counts as 0, so polling continues instead of
                ' failing.
                iStb = CInt(readString)
            Catch
                iStb = 0
            End Try
            ' Mask 248 covers bits 3 to 7. Any of them set in the status byte ends the wait.
            If (iStb And 248) > 0 Then
                Exit Do
            End If
            ' DoEvents keeps the UI responsive while polling. Elapsed time is taken before the 100
            ' ms sleep, so the last check can run up to one interval past the limit.
            System.Windows.Forms.Application.DoEvents()
            diffTm = Now.Subtract(startTm)
            Threading.Thread.Sleep(100)
            If AbortSA_ Then
                Exit Do
            End If
        Loop While diffTm.TotalMilliseconds < d1
    End Sub
#End Region
    ''' <summary>
    ''' Polls the swept-count query every 10 ms until the instrument reports at least SweepCount
    ''' sweeps. It gives up without error after ten times the expected measurement time, for example
    ''' 110 s for nowSwtms of 11000.
    ''' </summary>
    Private Sub WaitBySweptCount()
        Dim startTm As DateTime = DateTime.Now
        Dim diffTm As TimeSpan
        Dim OkVal As String = String.Empty
        Dim SweepCount_ As Integer = CInt(Me.saParameter.SweepCount)
        Dim timeoutms As Double = Me.nowSwtms * 10
        Do
            If LiveMode Then
                Write(":SWE:COUN:CURR?")
                Read(OkVal)
                Dim SweptCount As Integer = CInt(OkVal)
                If SweepCount_ <= SweptCount Then
                    Exit Do
                End If
            End If
            System.Windows.Forms.Application.DoEvents()
            diffTm = DateTime.Now.Subtract(startTm)
            Threading.Thread.Sleep(10)
            If AbortSA_ OrElse (diffTm.TotalMilliseconds >= timeoutms) Then
                Exit Do
            End If
        Loop
    End Sub

#Region "Method - WaitQu2"
    Public Sub WaitQu2(ByVal Command As String)
        If LiveMode = False Then
            Exit Sub
        End If

        Dim CmdAry() As String = Command.Split(CChar(","))
        Dim timeoutms As Double
        ' The timeout field is required; a Command with fewer than three comma-separated fields
        ' fails here. "NOW" uses the expected measurement time but at least 5000 ms, and a number
        ' is taken as milliseconds.
        Dim TimOut As String = CmdAry(2).Trim.ToUpper
        If TimOut = "NOW" Then
            timeoutms = Math.Max(nowSwtms, 5000)
        ElseIf TimOut = "DEF" Then
            timeoutms = 5000
        Else
            timeoutms = CInt(CmdAry(2))
        End If

        Dim startTm As DateTime = Now
        Dim diffTm As TimeSpan
        readString = ""
        Do
            System.Windows.Forms.Application.DoEvents()
            diffTm = Now.Subtract(startTm)
            Threading.Thread.Sleep(100)
            Try
                Write(CmdAry(0).Trim)
                ' Read errors are swallowed. readString was reset to empty before the loop, so the
                ' comparison below fails and polling continues until the deadline.
                Read(readString)
            Catch
            End Try
            ' The reply must equal the expected text exactly after trimming; "1" does not match
            ' "+1".
            If readString = CmdAry(1).Trim Then
                Exit Do
            End If

            If AbortSA_ Then
                Exit Do
            End If
            ' Unlike WaitStb, a timeout here raises an error, which ExecCommand logs and rethrows.
            If diffTm.TotalMilliseconds >= timeoutms Then
                Err.Raise(-2147221503, "ClassControlSA", "Query TimeOut")
                Exit Do
            End If
        Loop
    End Sub
#End Region

#Region "Method - SaSweep_, Sweep_Trig"
    Private Sub Sweep_()
        If LiveMode = False Then
            Exit Sub
        End If
        '_____________________________________
        Try
            ' The STB and STB2 OPC styles enable the status registers and clear pending status
            ' before the sweep starts, so the following WaitStb sees only this sweep's bits.
            If SaDef.OPC = "STB" Then
                Me.Write("OPR 8")
                Me.Write("*CLS")
            ElseIf SaDef.OPC = "STB2" Then
                Me.Write("*SRE 248")
                Me.Write("*ESE 1")
                Me.Write("*CLS")
            End If
            ExecCommand(SaDef.EXESWEP)
            ' After EXESWEP, the OPC list waits for the sweep to finish, using the timeouts and
            ' waits it contains.
            ExecCommand(SaDef.OPC.Split(CChar(",")))
            '_____________________________________
        Catch ex As Exception
            Me.Clear()
            ' The instrument is cleared first. Then, only in trigger mode and only for this
            ' specific error number, the sweep is retried once by forcing an immediate trigger;
            ' every other failure is rethrown.
            If isTriggMode AndAlso (Err.Number = -2147221483) Then
                Sweep_Trig()
            Else
                Throw
            End If
        End Try
    End Sub

    Private Sub Sweep_Trig()
        Try
            ' Timeout and wait are both 1.5 times the sweep time. For example, SweepTms 400 gives
            ' a 600 ms timeout and a 600 ms wait before the trigger is aborted again. Errors here
            ' only clear the instrument.
            ExecCommand("TIM " + (Me.SweepTms * 1.5).ToString())
            ExecCommand(SaDef.TRIGIMM)
            Me.Wait(CInt(Me.SweepTms * 1.5))
            ExecCommand(SaDef.TRIGABORT)
        Catch ex As Exception
            Me.Clear()
        End Try

    End Sub
#End Region

#Region "Method - Sweep_R3361, Sweep_R3132"
    Private Sub Sweep_R3361()
        If LiveMode = False Then
            Exit Sub
        End If
        Try
            Dim LoopCnt As Integer = CInt(Me.saParameter.SweepCount)
            '_____________________________________
            Me.Write("AW")
            Me.Write("SR")
            ' Trace mode 0 runs one pass whatever the count. Mode 1 sends the averaging count and
            ' runs count + 1 passes. Mode 2 sends "AM" and keeps the count.
            Select Case Me.saParameter.TraceMode
                Case 0
                    LoopCnt = 1
                Case 1
                    Me.Write("AG " + Me.saParameter.SweepCount + "MZ")
                    LoopCnt += 1
                Case 2
                    Me.Write("AM")
            End Select

            ' Worked example: SweepTms 500, SweepCount "3", TraceMode 1 give LoopCnt 4. The
            ' overall limit is 500 × 4 + 3000 = 5000 ms from the first pass, and each pass may
            ' take 3500 ms.
            Dim SwpTm As Integer = CInt(Me.SweepTms)
            Dim WaitTm As Integer = SwpTm * LoopCnt
            SwpTm += 3000
            WaitTm += 3000

            Dim s As Integer = 0
            Dim mask As Integer = &H4
            Dim startTm As DateTime = Now
            Dim startTm2 As DateTime = Now

            For i As Integer = 1 To LoopCnt
                Me.Write("S2")
                Me.Write("SR")
                startTm = Now
                Do
                    If Me.AbortSA_ Then
                        Exit Sub
                    End If
                    Threading.Thread.Sleep(100)
                    ' Reads the serial-poll status byte every 100 ms. A pass ends when bit 2 (mask
                    ' 4) or bit 0 is set. Exceeding either limit raises an error, and an abort
                    ' returns at once without error.
                    Me.Spoll(s)
                    If (s And mask) = mask Then
                        Exit Do
                    End If
                    If (Now.Subtract(startTm2).TotalMilliseconds > WaitTm) Then
                        Err.Raise(-2147221503, "ClassControlSA.Sweep_R3361", "Sweep TimeOut(" & i.ToString & ")")
                    End If
                    If (Now.Subtract(startTm).TotalMilliseconds > SwpTm) Then
                        Err.Raise(-2147221503, "ClassControlSA.Sweep_R3361", "Sweep TimeOut(1)")
                    End If
                Loop While ((s And &H1) <> &H1)
            Next
            '_____________________________________
        Catch ex As Exception
            Throw
        End Try
    End Sub


    Private Sub Sweep_R3132()
        If LiveMode = False Then
            Exit Sub
        End If
        Try
            Dim LoopCnt As Integer = CInt(Me.saParameter.SweepCount)
            '_____________________________________
            Me.SetModeR3132(20)
            Dim SwpTm As Integer = CInt(Me.SweepTms)
            Dim WaitTm As Integer = SwpTm * LoopCnt
            SwpTm += 3000
            WaitTm += 5000
            ' Trace mode 3 doubles both limits. For example, SweepTms 500 and count 2 give a
            ' per-pass limit of 7000 ms and an overall limit of 12000 ms.
            If Me.saParameter.TraceMode = 3 Then
                SwpTm *= 2
                WaitTm *= 2
            End If
            Dim s As Integer = 0
            Dim mask As Integer = 128
            Dim startTm As DateTime = Now
            Dim startTm2 As DateTime = Now

            For i As Integer = 1 To LoopCnt
                Me.Write("S2")
                Me.Write("OPR 8")
                Me.Write("TS")
                startTm = Now
                Do
                    If Me.AbortSA_ Then
                        Exit Sub
                    End If

                    Threading.Thread.Sleep(100)
                    Me.Spoll(s)
                    ' Here a pass ends on bit 7 (mask 128) or bit 0 of the serial-poll byte.
                    If (s And mask) = mask Then
                        Exit Do
                    End If
                    If (Now.Subtract(startTm2).TotalMilliseconds > WaitTm) Then
                        Err.Raise(-2147221503, "ClassControlSA.Sweep_R3132", "Sweep TimeOut(" & i.ToString & ")")
                    End If
                    If (Now.Subtract(startTm).TotalMilliseconds > SwpTm) Then
                        Err.Raise(-2147221503, "ClassControlSA.Sweep_R3132", "Sweep TimeOut(1)")
                    End If
                Loop While ((s And &H1) <> &H1)
            Next
            '_____________________________________
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Waitms pauses after the "SR" command. SetParams calls this with no pause and Sweep_R3132
    ''' with 20 ms.
    ''' </summary>
    Private Sub SetModeR3132(Optional ByVal Waitms As Integer = 0)
        ExecCommand(Me.SaDef.AVEOFF)
        ExecCommand("WRI SR")
        Me.Wait(Waitms)

        Select Case Me.saParameter.TraceMode
            Case 0, 1
                ExecCommand(Me.SaDef.TRMODE(saParameter.TraceMode))
            Case 2, 3
                Dim wTRMODE As String = Me.SaDef.TRMODE(saParameter.TraceMode)
                ' Trace modes 2 and 3 take a template in which "@@" is replaced by SweepCount. For
                ' example, "WRI AV@@" with count "16" becomes "WRI AV16".
                wTRMODE = wTRMODE.Replace("@@", Me.saParameter.SweepCount)
                ExecCommand(wTRMODE)
        End Select

        ExecCommand(Me.SaDef.DETSET(Me.saParameter.Detector))
        ' Only the exact text "501" selects the short trace length; any other value, including
        ' empty, selects the long one.
        If Me.saParameter.TracePoint = "501" Then
            ExecCommand("WRI TPS")
        Else
            ExecCommand("WRI TPL")
        End If
    End Sub

#End Region

    Private Sub Sweep_RTO()
        If LiveMode = False Then
            Exit Sub
        End If
        Try
            ExecCommand(SaDef.EXESWEP)
            Dim Isr As Boolean = False
            Do While Isr = False
                If Me.AbortSA_ Then
                    Exit Sub
                End If
                ' The OPC list must leave a numeric reply in readString. Polling repeats with a 1
                ' ms wait until bit 4 (value 16) of that reply is clear. A non-numeric reply
                ' throws and ends the sweep.
                ExecCommand(SaDef.OPC.Split(CChar(",")))
                Isr = ((Integer.Parse(Me.readString) And 16) = 0)
                If Not Isr Then
                    Wait(1)
                End If
            Loop
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub Sweep_DSA()
        Dim sw As Stopwatch = Stopwatch.StartNew()

        ' Traces are cleared and the mode and detector re-sent only when the selected trace mode's
        ' command differs from the first one, so a plain write-mode sweep skips this step.
        If Me.SaDef.TRMODE(saParameter.TraceMode) <> Me.SaDef.TRMODE(0) Then
            Me.Write(":TRAC:CLE:ALL")
            ExecCommand(Me.SaDef.TRMODE(saParameter.TraceMode))
            ExecCommand(Me.SaDef.DETSET(saParameter.Detector))
        End If
        ExecCommand(SaDef.EXESWEP)
        Dim tms As Double = sw.ElapsedMilliseconds
        ' Completion is detected by the instrument's swept-count query, not by the OPC list.
        WaitBySweptCount()

    End Sub

#End Region

#Region "Method - ZeroSpan"

#Region "Method - PeakSearch"
    ''' <summary>
    ''' A live run places the marker on the highest or next peak, reads its frequency in Hz and
    ''' level, then subtracts the correction function's value at that frequency in MHz. NVal reads
    ''' the level, so a reply such as "-35.2,1" gives -35.2.
    ''' </summary>
    Public Sub PeakSearch(ByRef FreqHz As Double, ByRef LevelDbm As Double, Optional ByVal NextPeak As Boolean = False)
        Try

            If LiveMode Then
                If NextPeak = False Then
                    ExecCommand(SaDef.MKRPEAK)
                Else
                    ExecCommand(SaDef.MKRNEXT)
                End If
                ExecCommand(SaDef.MKRFREQ)
                FreqHz = CDbl(readString)
                ExecCommand(SaDef.MKRLEVEL)
                LevelDbm = NVal(readString)
            Else
                ' Simulated peaks fall between FreqStart and FreqStop (given in MHz), in Hz, at a
                ' level 20 to 50 below the reference.
                FreqHz = (CDbl(saParameter.FreqStart) + (CDbl(saParameter.FreqStop) - CDbl(saParameter.FreqStart)) * Rnd()) * 1000000
                LevelDbm = CDbl(saParameter.ReferenceLevelDbm) - 20 - Rnd() * 30
            End If
            If (Not IsNothing(CorrFunc_)) Then
                ' CorrFunc_ receives the frequency in MHz. For example, 550e6 Hz becomes 550, and
                ' its result in dB is subtracted from the level.
                LevelDbm -= CorrFunc_((FreqHz / 1000000))
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Method - ReadLevel"
    Public Sub ReadLevel(ByVal FreqHz As Double, ByRef LevelDbm As Double)
        Try
            If LiveMode Then
                ' Moves the marker to the exact frequency in Hz before reading its level. The
                ' correction below uses the same frequency in MHz.
                ExecCommand(SaDef.MKRFREQSET + " " + CStr(FreqHz) + "HZ")
                ExecCommand(SaDef.MKRLEVEL)
                LevelDbm = NVal(readString)
            Else
                ' Non-live levels lie between 20 and 50 below the reference level.
                LevelDbm = CDbl(saParameter.ReferenceLevelDbm) - 20 - Rnd() * 30
            End If
            If (Not IsNothing(CorrFunc_)) Then
                LevelDbm -= CorrFunc_((FreqHz / 1000000))
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#End Region

#Region "Method ,GetTrace,CalcTraceData"


    Public Sub GetTrace(ByRef Trace() As Double)
        Try
            If LiveMode Then
                ' The GETTRACE list must include a CAL step. That step fills traceData, which is
                ' then copied into a new array sized to fit. After a failed conversion the copy is
                ' empty.
                ExecCommand(SaDef.GETTRACE)
                ReDim Trace(Me.traceData.Length - 1)
                Array.Copy(Me.traceData, Trace, Me.traceData.Length)

            Else
                ' Without LiveMode, TracePoint values are generated, each between the reference
                ' level minus 100 and the reference level, rounded to two decimals.
                Dim MaxTPoint As Integer = CInt(Me.saParameter.TracePoint)
                Dim RndWork As New Random()
                ReDim Trace(MaxTPoint - 1)
                For i As Integer = 0 To (MaxTPoint - 1)
                    Trace(i) = System.Math.Round(CDbl(saParameter.ReferenceLevelDbm) - RndWork.NextDouble() * 100, 2)
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub GetTrace(ByRef Trace As String, Optional Idx As Integer = 1)
        Try
            If LiveMode Then
                ' This rewrites the shared definition's GETTRACE in place ("TRACE1" with Idx 2
                ' becomes "TRACE2", whatever trace it named before). The change persists in SaDef,
                ' so later calls and the Double() overload use the rewritten commands.
                For i As Integer = 0 To Me.SaDef.GETTRACE.Length - 1
                    If Me.SaDef.GETTRACE(i).Contains("TRACE") Then
                        Dim wk As String = System.Text.RegularExpressions.Regex.Replace(Me.SaDef.GETTRACE(i), "TRACE\d", "TRACE")
                        Me.SaDef.GETTRACE(i) = wk.Replace("TRACE", "TRACE" + Idx.ToString())
                    End If
                Next
                ExecCommand(SaDef.GETTRACE)
                Trace = readString
            Else
                ' The simulated string joins TracePoint random values with commas, on the same
                ' scale as the array overload.
                Trace = ""
                Dim MaxTPoint As Integer = CInt(Me.saParameter.TracePoint)
                Dim RndWork As New Random()

                For i As Integer = 0 To MaxTPoint - 1
                    If Trace IsNot Nothing AndAlso 0 < Trace.Length Then
                        Trace += ","
                    End If

                    Trace &= System.Math.Round(CDbl(saParameter.ReferenceLevelDbm) - RndWork.NextDouble() * 100, 2)
                Next
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region " TraceData calcuration part (calc from 'readString')"

    Private Sub CalcTraceData()
        Dim newret As New List(Of String)
        Dim StrAry() As String = readString.Split(CChar(","))
        ' One value fewer than TracePoint is still accepted. With TracePoint "501", 500 values
        ' pass and 499 give "Error" and an empty trace.
        If StrAry.Length < CInt(Me.saParameter.TracePoint) - 1 Then
            Me.readString = "Error"
            Me.traceData = New Double() {}
            Exit Sub
        End If

        Dim MaxTpoints As Integer = StrAry.Length - 1
        ' If a value fails to parse, the error is logged and the point takes the previous point's
        ' level, or -100 for the first point.
        Dim tmpLevel As Double = -100
        ReDim traceData(MaxTpoints)

        For Idx = 0 To MaxTpoints
            Try
                ' Corrections apply only when CorrectData has at least as many entries as the
                ' reply. For example, 501 values with 501 corrections are corrected, and 501
                ' values with 500 corrections are left raw.
                If Me.CorrectData Is Nothing OrElse (MaxTpoints >= Me.CorrectData.Length) Then
                    tmpLevel = CDbl(StrAry(Idx))
                Else
                    tmpLevel = CDbl(StrAry(Idx)) - Me.CorrectData(Idx)
                End If
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceData - StrAry(" + Idx.ToString() + ")=" + StrAry(Idx), ex)
            End Try
            traceData(Idx) = tmpLevel

            ' Each point is rewritten with up to three decimals, so readString ends up holding the
            ' corrected trace in text form.
            newret.Add(traceData(Idx).ToString("###0.0##"))
        Next
        Me.readString = String.Join(",", newret.ToArray())
    End Sub

    Private Sub CalcTraceDataRIGOL()
        'Pickup Data-Part
        readString = readString.Remove(0, 12)
        CalcTraceData()

    End Sub

    Private Sub CalcTraceDataADV()
        Dim newret As New List(Of String)
        Dim StrAry() As String = Me.readString.Split(CChar(","))
        If StrAry.Length < CInt(Me.saParameter.TracePoint) - 1 Then
            Me.readString = "Error"
            Me.traceData = New Double() {}
            Exit Sub
        End If

        Dim MaxTPoints As Integer = StrAry.Length - 1
        Dim tmpLevel As Double = -100
        ReDim Me.traceData(MaxTPoints)
        For Idx = 0 To MaxTPoints
            Try
                ' Each raw integer becomes reference level + (raw − 14592) / 128 − correction.
                ' With reference 0 and no correction, 14720 gives 1.0 and 14592 gives exactly the
                ' reference.
                tmpLevel = CDbl(saParameter.ReferenceLevelDbm) + CDbl(CInt(StrAry(Idx)) - 14592) / 128 - CorrectData(Idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV - StrAry(" + Idx.ToString() + ")=" + StrAry(Idx), ex)

            End Try
            traceData(Idx) = tmpLevel

            newret.Add(traceData(Idx).ToString("###0.0##"))
        Next
        Me.readString = String.Join(",", newret.ToArray())
    End Sub

    Private Sub CalcTraceDataADV_AT()
        Dim MaxTPoints As Integer = CInt(TPoints) - 1

        ' Reads 2 × TPoints bytes directly from the instrument, not from readString. Each pair is
        ' read high byte first.
        Dim StrAry(CInt(TPoints * 2 - 1)) As Byte
        Try
            Me.Read(StrAry)
        Catch ex As Exception
            Me.readString = "Error"
            Me.traceData = New Double() {}
            log.LogError("ClassControlSA.CalcTraceDataADV_AT binary read error", ex)
            Exit Sub
        End Try

        Dim newret As New List(Of String)

        Dim tmpLevel As Double = -100
        ReDim Me.traceData(MaxTPoints)
        For Idx = 0 To MaxTPoints
            Try
                ' Example pair 0x39, 0x80: 57 × 256 + 128 = 14720, which with reference 0 gives
                ' 1.0 dB before correction.
                Dim trcval As Integer = StrAry(Idx * 2 + 0) * 256 + StrAry(Idx * 2 + 1)
                tmpLevel = CDbl(saParameter.ReferenceLevelDbm) + CDbl(trcval - 14592) / 128 - CorrectData(Idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV_AT - StrAry(" + Idx.ToString() + ")=" + readString, ex)
            End Try
            traceData(Idx) = tmpLevel

            newret.Add(traceData(Idx).ToString("###0.0##"))
        Next
        Me.readString = String.Join(",", newret.ToArray())
    End Sub

    Private Sub CalcTraceDataADV_R3131()
        Dim MaxTPoints As Integer = CInt(Me.TPoints - 1)
        ' Same two-byte, high-byte-first layout as the AT format, but scaled as (raw − 3392) / 36.
        ' For example, 3428 is 1 dB above the reference level.
        Dim StrAry(CInt(Me.TPoints * 2 - 1)) As Byte
        Try
            Me.Read(StrAry)
        Catch ex As Exception
            Me.readString = "Error"
            Me.traceData = New Double() {}
            log.LogError("ClassControlSA.CalcTraceDataADV_R3131 binary read error", ex)
            Exit Sub
        End Try
        Dim newret As New List(Of String)

        Dim tmpLevel As Double = -100
        ReDim Me.traceData(MaxTPoints)

        For Idx = 0 To MaxTPoints
            Try
                Dim trcval As Integer = StrAry(Idx * 2 + 0) * 256 + StrAry(Idx * 2 + 1)
                tmpLevel = CDbl(Me.saParameter.ReferenceLevelDbm) + CDbl(trcval - 3392) / 36 - Me.CorrectData(Idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV_R3131 - StrAry(" + Idx.ToString() + ")=" + readString, ex)
            End Try
            traceData(Idx) = tmpLevel

            newret.Add(traceData(Idx).ToString("###0.0##"))
        Next

        readString = String.Join(",", newret.ToArray())
    End Sub

    Private Sub CalcTraceDataADV_R3361()
        Dim MaxTPoints As Integer = CInt(Me.TPoints - 1)
        ' TPoints separate reads, one value each. Any read failure discards the whole trace.
        Dim Rd(MaxTPoints) As String
        Try
            For i As Integer = 0 To MaxTPoints
                Me.Read(Rd(i))
            Next
        Catch ex As Exception
            Me.readString = "Error"
            Me.traceData = New Double() {}
            log.LogError("ClassControlSA.CalcTraceDataADV_R3361 read error", ex)
            Exit Sub
        End Try

        Dim newret As New List(Of String)
        Dim tmpLevel As Double = -100
        ReDim Me.traceData(MaxTPoints)

        For Idx = 0 To MaxTPoints
            Try
                Dim trcval As Integer = CInt(Rd(Idx))
                ' Scaled as (raw − 400) / 5, so 405 is 1 dB above the reference level.
                tmpLevel = CDbl(Me.saParameter.ReferenceLevelDbm) + CDbl(trcval - 400) / 5 - Me.CorrectData(Idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV_R3361 - Rd(" + Idx.ToString() + ")=" + Rd(Idx), ex)
            End Try
            traceData(Idx) = tmpLevel

            newret.Add(traceData(Idx).ToString("###0.0##"))
        Next
        Me.readString = String.Join(",", newret.ToArray())
    End Sub

    Private Sub CalcTraceDataADV_R3132()
        ' Unlike the other binary formats, the point count comes from TracePoint rather than
        ' TPoints. Values use the same scale as the ADV format.
        Dim MaxTPoints As Integer = (CInt(Me.saParameter.TracePoint) - 1)
        Dim Rd(MaxTPoints) As String
        Try
            For i As Integer = 0 To MaxTPoints
                Me.Read(Rd(i))
            Next
        Catch ex As Exception
            Me.readString = "Error"
            Me.traceData = New Double() {}
            log.LogError("ClassControlSA.CalcTraceDataADV_R3132 read error", ex)
            Exit Sub
        End Try
        Dim newret As New List(Of String)
        Dim tmpLevel As Double = -100
        ReDim Me.traceData(MaxTPoints)

        For Idx = 0 To MaxTPoints
            Try
                Dim trcval As Integer = CInt(Rd(Idx))
                tmpLevel = CDbl(Me.saParameter.ReferenceLevelDbm) + CDbl(trcval - 14592) / 128 - Me.CorrectData(Idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceDataADV_R3132 - Rd(" + Idx.ToString() + ")=" + Rd(Idx), ex)
            End Try
            traceData(Idx) = tmpLevel

            newret.Add(traceData(Idx).ToString("###0.0##"))
        Next
        Me.readString = String.Join(",", newret.ToArray())
    End Sub

    Private Sub CalcTraceData_MS2090()
        Try

            ' Little-endian doubles are read as they are. No correction is subtracted, and the
            ' text copy keeps two decimals.
            Me.SetEndian("LITTLE")
            Dim wtrc() As Double = Me.ReadBinaryGeneric(Of Double)()
            Dim MaxTPoints As Integer = wtrc.Length - 1
            Dim sb As New StringBuilder
            ReDim traceData(MaxTPoints)
            For i As Integer = 0 To MaxTPoints
                If (0 < i) Then
                    sb.Append(","c)
                End If
                If i < wtrc.Length Then
                    sb.Append(wtrc(i).ToString("0.00"))
                    traceData(i) = wtrc(i)
                End If
            Next
            readString = sb.ToString

        Catch ex As Exception
            Me.readString = "Error"
            Me.traceData = New Double() {}
            log.LogError("ClassControlSA.CalcTraceData_MS2090 binary read error", ex)
            Exit Sub
        End Try

    End Sub
    Private Sub CalcTraceData_MS266x()
        Dim newret As New List(Of String)
        Dim StrAry() As String = readString.Split(CChar(","))
        If StrAry.Length < CInt(Me.saParameter.TracePoint) - 1 Then
            Me.readString = "Error"
            Me.traceData = New Double() {}
            Exit Sub
        End If

        Dim MaxTpoints As Integer = StrAry.Length - 1
        Dim tmpLevel As Double = -100
        ReDim traceData(MaxTpoints)

        For Idx = 0 To MaxTpoints
            Try
                ' Reply values are in hundredths: "-4512" becomes -45.12 dB before the correction
                ' is subtracted. Unlike CalcTraceData, corrections are always indexed, so a short
                ' CorrectData logs an error and repeats the previous level.
                tmpLevel = CDbl(StrAry(Idx)) / 100 - Me.CorrectData(Idx)
            Catch ex As Exception
                log.LogError("ClassControlSA.CalcTraceData - StrAry(" + Idx.ToString() + ")=" + StrAry(Idx), ex)
            End Try
            traceData(Idx) = tmpLevel

            newret.Add(traceData(Idx).ToString("###0.0##"))
        Next
        Me.readString = String.Join(",", newret.ToArray())
    End Sub
    Private Sub CalcTraceData_MS2721()
        'Pickup Data-Part
        readString = readString.Substring(6)
        CalcTraceData()
    End Sub

    Private Sub CalcTraceDataTK_RSA()
        Dim MaxTPoints As Integer = CInt(Me.TPoints - 1)

        Dim Rd() As Double
        Try
            Me.SetEndian("LITTLE")
            ' Expects at least TPoints little-endian values. The text copy keeps three decimals.
            Rd = Me.ReadBinary()
        Catch ex As Exception
            Me.readString = "Error"
            Me.traceData = New Double() {}
            log.LogError("ClassControlSA.CalcTraceDataTK_RSA binary read error", ex)
            Exit Sub
        End Try
        Dim newret As New List(Of String)

        ReDim Me.traceData(MaxTPoints)
        For Idx = 0 To MaxTPoints
            Me.traceData(Idx) = Rd(Idx) - Me.CorrectData(Idx)
            newret.Add(Me.traceData(Idx).ToString("F3"))
        Next

        Me.readString = String.Join(",", newret.ToArray())
    End Sub

    Private Sub CalcTraceDataRIGOL_DSA()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim TestStart As Double
        TestStart = sw.ElapsedMilliseconds

        ' Sends its own format and query commands instead of using a preceding QUE step. The
        ' buffer allows 100 bytes beyond the 4 × TracePoint data bytes for the block header.
        Write("FORM REAL,32")
        Write("TRAC? TRACE1")

        Dim length As Integer = saParameter.TracePoint
        Dim StrAry(100 + 4 * length) As Byte
        Read(StrAry)

        ReDim traceData(length - 1)
        ' The reply begins with an IEEE 488.2 definite-length header, "#" followed by a digit
        ' giving how many length digits come next. Data therefore starts at that digit + 2. For
        ' example, "#42004…" starts at byte 6.
        Dim index As Integer = Integer.Parse(CStr(Chr(StrAry(1)))) + 2

        For Idx = 0 To traceData.Length - 1
            Dim nowIdx As Integer = Idx * 4 + index
            ' Each point is four bytes converted with BitConverter.ToSingle in the machine's byte
            ' order, then reduced by its correction.
            Dim nowTrace As Double = System.BitConverter.ToSingle(New Byte() {StrAry(nowIdx + 0), StrAry(nowIdx + 1), StrAry(nowIdx + 2), StrAry(nowIdx + 3)}, 0)
            Dim dig As Double = CorrectData(Idx)
            Dim level As Double = nowTrace - dig
            traceData(Idx) = level
        Next

        TestStart = sw.ElapsedMilliseconds
        sw.Stop()

        sw.Restart()
        TestStart = sw.ElapsedMilliseconds
        Me.readString = String.Join(",", System.Array.ConvertAll(Of Double, String)(traceData, Function(t) t.ToString("###0.0##")))

        sw.Stop()
        TestStart = sw.ElapsedMilliseconds

    End Sub
#End Region

#Region "Method - Wait"
    ''' <summary>
    ''' Waits while pumping UI messages in 5 ms steps, and an abort ends it early. A zero or
    ''' negative ms still runs one step.
    ''' </summary>
    Public Sub Wait(ByVal ms As Integer)
        Dim startTm As DateTime = DateTime.Now
        Dim diffTm As TimeSpan

        Do
            System.Windows.Forms.Application.DoEvents()
            diffTm = Now.Subtract(startTm)
            Threading.Thread.Sleep(5)
            If AbortSA_ Then
                Exit Do
            End If
        Loop While diffTm.TotalMilliseconds < ms
    End Sub
#End Region

#Region "Method - SetParams"
    Private Sub SetParams()

        ' Commands are sent in a fixed order: coupling, frequency range, attenuation and
        ' reference, RBW, VBW, sweep time, detector and trace settings, preamp, single-sweep mode,
        ' extra commands, and trigger last.
        If Me.saParameter.FreqDCcoupl Then
            ExecCommand(Me.SaDef.DCCOUPLE)
        Else
            ExecCommand(Me.SaDef.ACCOUPLE)
        End If

        Dim ZeroSpExec As Boolean = True

        ' Start and stop are compared as text, so "100" and "100.0" do not count as equal. Zero
        ' span sets span 0 and the centre frequency, and ZeroSpExec then stops the RBW-auto and
        ' sweep-time-auto commands from being sent.
        If Not IsNOP(Me.SaDef.FreqC) AndAlso
           Not IsNOP(Me.SaDef.FreqSPAN) AndAlso
           (Me.saParameter.FreqStart = Me.saParameter.FreqStop) Then

            ExecCommand(Me.SaDef.FreqSPAN + " 0Hz")
            ExecCommand(Me.SaDef.FreqC + " " + Me.saParameter.FreqStart + SaDef.Freq.Unit)
            ZeroSpExec = False
            ZeroSpanMode = True
        Else
            ExecCommand(Me.SaDef.FreqA + " " + Me.saParameter.FreqStart + SaDef.Freq.Unit)
            ExecCommand(Me.SaDef.FreqB + " " + Me.saParameter.FreqStop + SaDef.Freq.Unit)
            ZeroSpanMode = False
        End If

        ' Automatic attenuation is always switched on first. A manual value is then sent only when
        ' AttAuto is False, and its failure is only logged.
        ExecCommand(Me.SaDef.ATTAUTO)
        ExecCommand(Me.SaDef.REFSET + " " + Me.saParameter.ReferenceLevelDbm, SaDef.Ref.Unit)
        If Not Me.saParameter.AttAuto Then
            Try
                ExecCommand(Me.SaDef.ATTSET + " " + Me.saParameter.AttDb, SaDef.Att.Unit)
            Catch ex As Exception
                log.LogError("ControlSA.Setup:AttSet", ex)
            End Try
        End If
        If Me.saParameter.RbwAuto Then
            If ZeroSpExec Then ExecCommand(Me.SaDef.RBWAUTO)
        Else
            Try
                ' CmdNot flips the trailing ON/OFF of the auto command to turn auto mode off
                ' before the manual RBW is sent.
                If ZeroSpExec Then ExecCommand(CmdNot(Me.SaDef.RBWAUTO))
                ExecCommand(Me.SaDef.RBWSET + " " + Me.saParameter.Rbw + SaDef.Rbw.Unit)
            Catch ex As Exception
                log.LogError("ControlSA.Setup:RbwSet", ex)
            End Try
        End If
        If Me.saParameter.VbwAuto Then
            ExecCommand(Me.SaDef.VBWAUTO)
        Else
            Try
                ExecCommand(CmdNot(Me.SaDef.VBWAUTO))
                ExecCommand(Me.SaDef.VBWSET + " " + Me.saParameter.Vbw + SaDef.Vbw.Unit)
            Catch ex As Exception
                log.LogError("ControlSA.Setup:VbwSet", ex)
            End Try
        End If
        ' Sweep-time handling depends on the model name. The first model sends nothing, the second
        ' always writes the time in zero span, and all others follow SweepTimeAuto. In every case
        ' the value is sent with an "MS" suffix.
        If Me.SaName = "N522xB" Then
        ElseIf Me.SaName = "N995xB/N996xB" Then

            If Me.ZeroSpanMode Then
                Try
                    ExecCommand(Me.SaDef.SWTSET + " " + Me.saParameter.SweepTimeS + "MS")
                Catch ex As Exception
                    log.LogError("ControlSA.Setup:SwtSet", ex)
                End Try
            ElseIf Me.saParameter.SweepTimeAuto Then
                ExecCommand(Me.SaDef.SWTAUTO)
            End If

        Else

            If Me.saParameter.SweepTimeAuto Then
                If ZeroSpExec Then ExecCommand(Me.SaDef.SWTAUTO)
            Else
                Try
                    ExecCommand(Me.SaDef.SWTSET + " " + Me.saParameter.SweepTimeS + "MS")
                Catch ex As Exception
                    log.LogError("ControlSA.Setup:SwtSet", ex)
                End Try
            End If

        End If

        If Me.SaName <> "R3132" Then

            ExecCommand(Me.SaDef.DETSET(Me.saParameter.Detector))
            ' For definitions that cannot set the sweep time, one sweep is timed here after the
            ' detector is set. AskParams then reports that measurement as SweepTms.
            If IsNOP(Me.SaDef.SWTSET) Then SweepTms0 = MeasSweepTms()

            ExecCommand(Me.SaDef.AVEOFF)
            ExecCommand(Me.SaDef.TRMODE(Me.saParameter.TraceMode))
            ' For MS2721A the sweep count is sent only in trace mode 2. All other models always
            ' receive it.
            If (Me.SaDef.Name <> "MS2721A") OrElse (Me.saParameter.TraceMode = 2) Then
                ExecCommand(Me.SaDef.SWCNTSET + " " + Me.saParameter.SweepCount)
            End If
            If (Me.saDefine.Points2 Is Nothing) OrElse (Me.saDefine.Points2.Length = 0) Then
                ExecCommand(Me.SaDef.POINTSET + " " + Me.saParameter.TracePoint)
            Else
                ExecCommand(Me.SaDef.POINTSET + " P" + saParameter.TracePoint2)
            End If

        Else
            Me.SetModeR3132()
        End If

        If saDefine.PrAmp > 0 Then
            Select Case Me.saParameter.PreAmp
                Case 0
                    ExecCommand(Me.SaDef.PREAMPOFF)
                Case 1
                    ExecCommand(Me.SaDef.PREAMPON1)
                Case 2
                    ExecCommand(Me.SaDef.PREAMPON2)
            End Select
        End If

        ' The instrument is left in single-sweep mode, so sweeps run only when Sweep starts them.
        ExecCommand(Me.SaDef.SWPSNG)

        If Me.saParameter.AddCommand <> String.Empty AndAlso Me.saParameter.AddCommand <> "NOP" Then
            ExecCommand("WRI " + Me.saParameter.AddCommand)
        End If
        isTriggMode = (SaDef.TrigMode IsNot Nothing) AndAlso (SaDef.TrigMode.Length <> 0)
        isTrigFree = (True)

        If isTriggMode AndAlso Not IsNOP(Me.SaDef.TRIGMODESET) Then
            ' The requested trigger mode is found by substring in the definition's list,
            ' defaulting to index 0. Index 0 means free run, which sends only the mode command;
            ' other indexes also set slope, level (VIDEO, IFPOW, INP only) and delay.
            Dim TrigModeNo As Integer = Me.GetIndex(saDefine.TrigMode, Me.saParameter.TrigMode)
            Me.isTrigFree = (TrigModeNo = 0)
            ' TRIGMODESET and TRIGSLOPESET are parallel comma-separated lists indexed by the same
            ' trigger mode number.
            Dim TrigModes() As String = Me.SaDef.TRIGMODESET.Split(CChar(","))
            Dim TrigSlopes() As String = Me.SaDef.TRIGSLOPESET.Split(CChar(","))

            Me.ExecCommand(TrigModes(TrigModeNo))
            If Not isTrigFree Then

                ExecCommand(TrigSlopes(TrigModeNo) & " " & Me.saParameter.TrigSlope)
                If Me.saParameter.TrigMode = "VIDEO" OrElse
                   Me.saParameter.TrigMode = "IFPOW" OrElse
                   Me.saParameter.TrigMode = "INP" Then

                    ExecCommand(Me.SaDef.TRIGLEVELSET + " " + Me.saParameter.TrigLevel)

                End If
                If Me.SaDef.TRIGDELAYSET <> "" AndAlso Me.SaDef.TRIGDELAYSET <> "NOP" Then
                    ExecCommand(Me.SaDef.TRIGDELAYSET + " " + Me.saParameter.TrigDelay + SaDef.TrigDelay.Unit)
                End If

            End If
        End If
    End Sub
#End Region

#Region "Method - AskParams"
    ''' <summary>
    ''' With LiveMode on, each setting is queried and converted: Hz replies become MHz and bandwidth
    ''' replies become kHz. Sweep time arrives in seconds and is stored in ms. Without LiveMode, the
    ''' numeric properties are taken from the parameter strings.
    ''' </summary>
    Public Sub AskParams()
        Try
            If LiveMode Then
                saParameter.FreqStart = AskParam(SaDef.FreqA, Function(i) (Double.Parse(i) / mega)).ToString
                saParameter.FreqStop = AskParam(SaDef.FreqB, Function(i) (Double.Parse(i) / mega)).ToString

                If SaDef.DCCOUPLE <> "" AndAlso SaDef.DCCOUPLE <> "NOP" Then
                    ' Coupling is read by querying the DC coupling command without its argument. A
                    ' reply of exactly "DC" means DC coupled.
                    saParameter.FreqDCcoupl = AskParam(RemoveParam(SaDef.DCCOUPLE), Function(i) i = DC)
                End If

                saParameter.ReferenceLevelDbm = AskParam(SaDef.REFSET, Function(i) Double.Parse(i)).ToString
                If Not IsNOP(Me.SaDef.ATTSET) Then
                    AttDb = AskParam(SaDef.ATTSET, Function(i) Double.Parse(i))
                    saParameter.AttAuto = AskParam(RemoveParam(SaDef.ATTAUTO), Function(i) IsON(i))
                End If
                ' Without an attenuation command, AttDb keeps its previous value, which is copied
                ' back into the parameters.
                saParameter.AttDb = Me.AttDb.ToString

                RbwkHz = AskParam(SaDef.RBWSET, Function(i) Double.Parse(i) / kilo)
                saParameter.Rbw = Me.RbwkHz.ToString
                saParameter.RbwAuto = AskParam(RemoveParam(SaDef.RBWAUTO), Function(i) IsON(i))

                VbwkHz = AskParam(SaDef.VBWSET, Function(i) Double.Parse(i) / kilo)
                saParameter.Vbw = Me.VbwkHz.ToString

                ' Some definitions switch VBW auto with an OFF command, so for them a reply of "0"
                ' or "OFF" is read as auto being on.
                If Right(Me.SaDef.VBWAUTO, 3) = "OFF" Then
                    saParameter.VbwAuto = AskParam(RemoveParam(SaDef.VBWAUTO), Function(i) IsOFF(i))
                Else
                    saParameter.VbwAuto = AskParam(RemoveParam(SaDef.VBWAUTO), Function(i) IsON(i))
                End If

                If SaDef.SWTSET <> "" AndAlso
                   SaDef.SWTSET <> "NOP" Then
                    SweepTms = AskParam(SaDef.SWTSET, Function(i) Double.Parse(i))
                    SweepTms *= 1000
                    If Not IsNOP(Me.SaDef.SWTAUTO) Then
                        saParameter.SweepTimeAuto = AskParam(RemoveParam(SaDef.SWTAUTO), Function(i) IsON(i))
                    End If
                Else
                    ' Definitions without SWTSET report the sweep time measured by MeasSweepTms
                    ' and mark it automatic, or manual when the instrument is not controlled.
                    SweepTms = SweepTms0
                    saParameter.SweepTimeAuto = True
                    If SaDef.NoControl Then saParameter.SweepTimeAuto = False
                End If

                saParameter.SweepTimeS = SweepTms.ToString("F0")
                If Me.SaName = "R3132" Then
                    saParameter.Detector = AskParam("WRI DET", Function(i) Integer.Parse(i))

                    Dim TraceMode As Integer = AskParam("WRI TA", Function(i) Integer.Parse(i))
                    ' The TA reply's last digit gives the trace mode: 3, 5 and 6 map to modes 1, 2
                    ' and 3, and anything else to 0. For example, a reply of 13 gives mode 1.
                    Select Case TraceMode Mod 10
                        Case 3
                            Me.saParameter.TraceMode = 1
                        Case 5
                            Me.saParameter.TraceMode = 2
                        Case 6
                            Me.saParameter.TraceMode = 3
                        Case Else
                            Me.saParameter.TraceMode = 0
                    End Select

                    TraceMode = AskParam("WRI HS", Function(i) Integer.Parse(i))
                    Me.saParameter.PreAmp = TraceMode

                    TraceMode = AskParam("WRI TP", Function(i) Integer.Parse(i))
                    ' A TP reply of 0 means 501 points; any other reply means 1001.
                    If TraceMode = 0 Then
                        saParameter.TracePoint = "501"
                        Me.TPoints = 501
                    Else
                        saParameter.TracePoint = "1001"
                        Me.TPoints = 1001
                    End If

                Else

                    If Me.SaName = "N522xB" Then
                        ExecCommand("QUE :CALC:HOLD:TYPE?")
                        Dim CalMode As String = readString
                        ExecCommand("QUE :SENS:AVER?")
                        Dim AverageOn As String = readString
                        ' For this model the trace mode follows from two replies: averaging on
                        ' gives mode 2, and otherwise a hold type other than "OFF" gives mode 1
                        ' and "OFF" gives mode 0.
                        If AverageOn = "0" OrElse AverageOn = "OFF" Then
                            If CalMode = "OFF" Then
                                Me.saParameter.TraceMode = 0
                            Else
                                Me.saParameter.TraceMode = 1
                            End If
                        Else
                            Me.saParameter.TraceMode = 2
                        End If
                        Me.saParameter.SweepTimeAuto = True
                        saParameter.SweepCount = AskParam(SaDef.SWCNTSET, Function(i) Double.Parse(i)).ToString
                        TPoints = AskParam(SaDef.POINTSET, Function(i) Integer.Parse(i))
                        saParameter.TracePoint = TPoints.ToString
                    Else

                        If SaDef.DETSET IsNot Nothing AndAlso
                       (0 < SaDef.DETSET.Length) AndAlso
                       SaDef.DETSET(0) <> "NOP" Then
                            ' The detector is found by sending the current detector command
                            ' without its value. The reply is then located in the DETSET list by
                            ' substring, defaulting to 0.
                            Me.saParameter.Detector = Me.GetIndex(Me.SaDef.DETSET, AskParam(RemoveParam(Me.SaDef.DETSET(saParameter.Detector)), Function(i) i))

                        End If

                        If SaDef.TRMODE IsNot Nothing AndAlso
                       (0 < SaDef.TRMODE.Length) AndAlso
                       SaDef.TRMODE(0) <> "NOP" Then
                            ' For GSP9330 the trace mode is written rather than read, so the
                            ' selected mode 0 to 2 is applied here.
                            If Not Me.SaName.Contains("GSP9330") Then
                                Me.saParameter.TraceMode = Me.GetIndex(SaDef.TRMODE, AskParam(RemoveParam(Me.SaDef.TRMODE(saParameter.TraceMode)), Function(i) i))
                            Else
                                Dim traceModeInst As String = ""
                                Select Case Me.saParameter.TraceMode
                                    Case 0
                                        traceModeInst = "WRIT"
                                    Case 1
                                        traceModeInst = "MAXH"
                                    Case 2
                                        traceModeInst = "MINH"
                                End Select
                                Dim traceFmt As String = ":DISP:TRAC1:MODE {0}"
                                Dim inst_write As String
                                inst_write = String.Format(traceFmt, traceModeInst)
                                Write(inst_write)
                            End If
                        End If

                        saParameter.SweepCount = AskParam(SaDef.SWCNTSET, Function(i) Double.Parse(i)).ToString


                        If SaDef.PREAMPOFF <> "NOP" Then
                            Dim PreAmp As Integer = 0
                            ' The preamp level counts up: 1 when the preamp reports on, and 2 if
                            ' the definition supports two levels and the gain or band query
                            ' confirms the higher one.
                            If AskParam(RemoveParam(SaDef.PREAMPOFF), Function(i) IsON(i)) Then PreAmp += 1
                            If (PreAmp = 1) AndAlso (SaDef.PrAmp = 2) Then
                                If SaDef.PREAMPON2.Contains(":INP:GAIN 30") Then
                                    If (AskParam("WRI :INP:GAIN", Function(i) i = "30")) Then PreAmp += 1
                                Else
                                    If AskParam("WRI :SENS:POW:GAIN:BAND", Function(i) i = "FULL") Then PreAmp += 1
                                End If
                            End If
                            Me.saParameter.PreAmp = PreAmp
                        End If

                        If SaDef.POINTSET <> "NOP" Then
                            If (saDefine.Points2 Is Nothing) OrElse (saDefine.Points2.Length = 0) Then
                                TPoints = AskParam(SaDef.POINTSET, Function(i) Integer.Parse(i))
                                ' A reported point count below 10 is ignored and the requested
                                ' TracePoint is kept.
                                If TPoints < 10 Then
                                    TPoints = CInt(saParameter.TracePoint)
                                Else
                                    saParameter.TracePoint = TPoints.ToString()
                                End If
                            Else
                                Dim tmp As String = AskParam(SaDef.POINTSET, Function(i) Sonomama(i))
                                ' Points2 replies are assumed to carry a one-character prefix,
                                ' which is stripped before the count is parsed.
                                saParameter.TracePoint2 = tmp.Substring(1)
                                TPoints = CInt(saParameter.TracePoint2)
                            End If
                        Else
                            ' Without a point command, TrcMode_Auto mode 7 finds the point count
                            ' by running a full sweep and counting the comma-separated trace
                            ' values.
                            If Me.SaDef.TrcMode_Auto(saParameter.TraceMode) = 7 Then

                                Dim trcdat As String = String.Empty
                                Sweep()
                                GetTrace(trcdat)
                                Dim sArray As String() = trcdat.Split(","c)
                                Dim dArray As Double() = Array.ConvertAll(Of String, Double)(sArray, Function(s As String) Double.Parse(s))
                                TPoints = dArray.Length
                                saParameter.TracePoint = TPoints.ToString
                            Else
                                TPoints = CInt(saParameter.TracePoint)
                            End If
                        End If

                    End If
                End If


                If (SaDef.TrigMode IsNot Nothing) AndAlso
                (0 < SaDef.TrigMode.Length) AndAlso
                Not IsNOP(Me.SaDef.TRIGMODESET) Then
                    ' For RSA60 models the first trigger-mode query is compared with the
                    ' sweep-time auto flag. A mismatch is taken as free run; otherwise mode,
                    ' slope, level and delay are read back.
                    If Me.SaDef.Name.Contains("RSA60") Then
                        Dim sweepTimeMode As Boolean = saParameter.SweepTimeAuto
                        Dim sweepTimeMode_Ret = AskParam(RemoveParam(SaDef.TRIGMODESET.Split(CChar(","))(0)), Function(i) IsON(i))
                        If sweepTimeMode <> sweepTimeMode_Ret Then
                            saParameter.TrigMode = Me.SaDef.TrigMode(0)
                        Else
                            Dim trigmoderet = AskParam("WRI " & RemoveParam(SaDef.TRIGMODESET.Split(CChar(","))(2).Split(CChar(";"))(1)), Function(i) i)

                            saParameter.TrigMode = trigmoderet
                            Dim idx As Integer = Array.FindIndex(SaDef.TrigMode, Function(j As String) j.Contains(saParameter.TrigMode))
                            saParameter.TrigSlope = AskParam(SaDef.TRIGSLOPESET.Split(CChar(","))(idx), Function(i) i)
                            If saParameter.TrigMode <> "EXT" Then
                                saParameter.TrigLevel = AskParam(SaDef.TRIGLEVELSET, Function(i) Double.Parse(i)).ToString
                            End If
                            If Not IsNOP(SaDef.TRIGDELAYSET) Then
                                saParameter.TrigDelay = AskParam(SaDef.TRIGDELAYSET, Function(i) Double.Parse(i)).ToString
                                ' Delays defined in ms are read back in seconds and multiplied by
                                ' 1000, so a reply of 0.002 is stored as "2".
                                If SaDef.TrigDelay.Unit = "ms" Then
                                    saParameter.TrigDelay = (CDbl(saParameter.TrigDelay) * 1000).ToString()
                                End If

                            End If

                        End If
                    Else
                        ' Instrument trigger replies are mapped onto this class's names: IMM
                        ' becomes FREE, VID becomes VIDEO, IFP becomes IFPOW, EXT is kept, and
                        ' anything else becomes FREE.
                        Dim wkret = AskParam(RemoveParam(SaDef.TRIGMODESET.Split(CChar(","))(0)), Function(i) i)
                        Select Case wkret
                            Case "IMM"
                                wkret = "FREE"
                            Case "EXT"
                                wkret = "EXT"
                            Case "VID"
                                wkret = "VIDEO"
                            Case "IFP"
                                wkret = "IFPOW"
                            Case Else
                                wkret = "FREE"
                        End Select
                        saParameter.TrigMode = wkret
                        Dim idx As Integer = Array.FindIndex(SaDef.TrigMode, Function(j As String) j.Contains(saParameter.TrigMode))

                        wkret = AskParam(SaDef.TRIGSLOPESET.Split(CChar(","))(idx), Function(i) i)
                        If Not IsNOP(wkret) Then
                            saParameter.TrigSlope = wkret
                        End If

                        If (saParameter.TrigMode = "VIDEO") Or (saParameter.TrigMode = "IFPOW") Then
                            saParameter.TrigLevel = AskParam(SaDef.TRIGLEVELSET, Function(i) Double.Parse(i)).ToString
                        End If

                        If Not IsNOP(SaDef.TRIGDELAYSET) Then
                            saParameter.TrigDelay = AskParam(SaDef.TRIGDELAYSET, Function(i) Double.Parse(i)).ToString
                            If SaDef.TrigDelay.Unit = "ms" Then
                                saParameter.TrigDelay = (CDbl(saParameter.TrigDelay) * 1000).ToString()
                            End If
                        End If
                    End If
                End If

            Else
                AttDb = CDbl(saParameter.AttDb)
                RbwkHz = (CDbl(saParameter.Rbw) * 1000)
                VbwkHz = (CDbl(saParameter.Vbw) * 1000)
                SweepTms = CDbl(saParameter.SweepTimeS)
                ' With Points2 defined, TracePoint2 sets both TPoints and TracePoint.
                If (saDefine.Points2 Is Nothing) OrElse (saDefine.Points2.Length = 0) Then
                    TPoints = CInt(saParameter.TracePoint)
                Else
                    TPoints = CInt(saParameter.TracePoint2)
                    saParameter.TracePoint = saParameter.TracePoint2
                End If
            End If
        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Drops the last space-separated token so the command can be queried. For example, "WRI
    ''' :INP:COUP DC" becomes "WRI :INP:COUP". A single-token command becomes empty, and AskParam
    ''' then treats it as NOP.
    ''' </summary>
    Private Function RemoveParam(ByVal command As String) As String
        Dim sepc = " "c
        Dim commands As New List(Of String)(command.Split(sepc))
        commands.RemoveAt(commands.Count - 1)

        Return String.Join(CStr(sepc), commands.ToArray())
    End Function
#End Region

#Region "Method - AskParam"
    ''' <summary>
    ''' A NOP or empty command returns T's default (0, False or Nothing) without any I/O. Otherwise
    ''' the command is sent with "?" appended and converted from the reply. For example, "WRI
    ''' :FREQ:STAR" writes ":FREQ:STAR?".
    ''' </summary>
    Private Function AskParam(Of T)(ByVal command As String, ByVal converter As Func(Of String, T)) As T
        If IsNOP(command) Then
            Return Nothing
        End If

        Dim idx As Integer = command.IndexOf(";")
        ' For compound commands, only the part after the first ";" is queried. For example, "WRI
        ' A;B" queries "B".
        If 0 < idx Then command = "WRI " + command.Substring(idx + 1)
        If Not command.Contains("WRI") Then command = "WRI " + command

        ExecCommand(command + "?")
        ' The reply is read with a separate Read because the command was sent as a plain WRI
        ' write.
        Read(readString)
        Return converter(readString)
    End Function

    Private Shared Function IsON(ByVal response As String) As Boolean
        Return response = "1" OrElse response = "ON"
    End Function
    Private Shared Function IsOFF(ByVal response As String) As Boolean
        Return response = "0" OrElse response = "OFF"
    End Function
    Private Shared Function Sonomama(ByVal response As String) As String
        Return response
    End Function
#End Region

#Region "Method - CmdNot"
    ''' <summary>
    ''' Flips the final word between ON and OFF. Any final word other than "ON" becomes "ON", so
    ''' "WRI :BAND:AUTO ON" becomes "WRI :BAND:AUTO OFF".
    ''' </summary>
    Private Function CmdNot(ByVal Cmd As String) As String
        Dim CmdAry() As String = Cmd.Split(CChar(" "))
        If CmdAry(CmdAry.Length - 1) = "ON" Then
            CmdAry(CmdAry.Length - 1) = "OFF"
        Else
            CmdAry(CmdAry.Length - 1) = "ON"
        End If

        Return String.Join(CStr(" "), CmdAry)

    End Function
#End Region


#Region "Method - TrigFree"
    ''' <summary>
    ''' Sends the first TRIGMODESET entry, the free-run mode, and ignores any error.
    ''' </summary>
    Public Sub TrigFree()
        Try
            If Not IsNothing(Me.saDefine.TRIGMODESET) Then
                ExecCommand(Me.saDefine.TRIGMODESET.Split(CChar(","))(0))
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Method - MeasSweepTms"
    ''' <summary>
    ''' Times one sweep in the first trace mode, from EXESWEP through the last OPC entry, and
    ''' returns the result in milliseconds. Setting nowSwtms to 0 makes "TIM NOW" use a 60000 ms
    ''' timeout, which stays in place until Setup resets it.
    ''' </summary>
    Private Function MeasSweepTms() As Double
        Dim OpcCmdAry() As String = saDefine.OPC.Split(CChar(","))
        Dim OpcCmd As String = OpcCmdAry(0).Trim()
        If OpcCmdAry.Length > 1 Then
            OpcCmd = OpcCmdAry(OpcCmdAry.Length - 1).Trim()
        End If
        ExecCommand(Me.SaDef.TRMODE(0))
        nowSwtms = 0
        ExecCommand("TIM NOW")
        Dim startTm As DateTime = Now
        ExecCommand(saDefine.EXESWEP)
        ExecCommand(OpcCmd)

        Return Now.Subtract(startTm).TotalMilliseconds
    End Function
#End Region

#Region "Method - IsNOP"
    ''' <summary>
    ''' Null, empty and "NOP" in any letter case all mean "no command" to callers.
    ''' </summary>
    Public Function IsNOP(ByVal Str As String) As Boolean
        If (Str Is Nothing) OrElse
           (Str = "") OrElse
           (Str.ToUpper = "NOP") Then

            Return True
        End If

        Return False
    End Function
#End Region

#Region "Method - NVal"
    ''' <summary>
    ''' Only the first comma-separated field is parsed. For example, "12.5,3" gives 12.5, and a
    ''' non-numeric or empty string gives nDef.
    ''' </summary>
    Public Function NVal(ByVal Str As String, Optional ByVal nDef As Double = 0) As Double
        If (Str Is Nothing) OrElse (Str = "") Then
            Return nDef
        End If
        If Str.Contains(",") Then
            Str = Str.Split(","c)(0)
        End If
        If Not IsNumeric(Str) Then
            Return nDef
        End If
        Return CDbl(Str)
    End Function
#End Region

#Region "Method - GetIdx"
    Public Function GetIndex(ByVal SelList() As String, ByVal SelStr As String) As Integer
        ' Returns the first entry containing SelStr as a substring, or 0 when none does. With
        ' {"FREE","EXT","VIDEO"}, "EXT" gives 1 and "VID" gives 2.
        Dim selIndex As Integer = Array.FindIndex(SelList, Function(j As String) j.Contains(SelStr))
        If selIndex < 0 Then selIndex = 0
        If selIndex >= SelList.Length Then selIndex = SelList.Length - 1
        Return selIndex
    End Function
#End Region

#End Region

#Region "Delegate - CorrFuncDele"
    ''' <summary>
    ''' Maps a frequency in MHz to a correction in dB, which PeakSearch and ReadLevel subtract from
    ''' the measured level.
    ''' </summary>
    Public Delegate Function CorrFuncDele(ByRef FreqMHz As Double) As Double
#End Region

End Class
