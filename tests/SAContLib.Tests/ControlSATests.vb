Imports Ivi.Visa.Interop

''' <summary>The SA library's jobs against the VISA stand-in, with the sample definition.</summary>
Public Class ControlSATests
    Implements IDisposable

    ''' <summary>
    ''' Folder of definition files beside the test binaries. The constructor scans it and then picks
    ''' the sample model by name.
    ''' </summary>
    Private ReadOnly defineDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SaDefine")
    ''' <summary>
    ''' Each test gets its own reply table, which Dispose deletes, so an entry appended in one test
    ''' does not reach another.
    ''' </summary>
    Private ReadOnly replyFile As String = Path.GetTempFileName()
    Private ReadOnly sa As New ClassControlSA()

    Public Sub New()
        ' Each line pairs a command, as the instrument receives it, with its reply. ":SYST:ERR?"
        ' has an empty reply, which the query test expects back unchanged.
        File.WriteAllLines(replyFile, {"*IDN?=Maker,Model,1,2", "*OPC?=1", ":POW:ATT?=20", ":BAND?=100000", ":BAND:VID?=300000",
            ":SWE:TIME?=0.2", ":CALC:MARK:X?=250000000", ":CALC:MARK:Y?=-33.5", ":SYST:ERR?=",
            ":TRAC? TRACE1=-70,-60,-50,-40,-30,-40,-50,-60,-70,-80,-90"})
        ' The session reads the reply table through this variable when it is opened. Pointing the
        ' variable at a missing file makes Open fail.
        Environment.SetEnvironmentVariable("VISA_REPLIES", replyFile)
        ' The folder is scanned before SaName is set, and the first test shows that selecting the
        ' name brings in the definition's defaults.
        SaContUtil.GetSaNames(defineDir)
        sa.SaName = "Stand-in SA"
        ' Address 7 with the default interface becomes "GPIB0::7::INSTR" on Open.
        sa.SaCond.Addr = "7"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears the variable so that no later test reads a reply file that has been deleted.
        Environment.SetEnvironmentVariable("VISA_REPLIES", Nothing)
        File.Delete(replyFile)
    End Sub

    Private ReadOnly Property Instrument As InstrumentSession
        Get
            ' VisaSession is cast to the test session type to reach its resource name and the list
            ' of commands written to it.
            Return CType(sa.VisaSession, InstrumentSession)
        End Get
    End Property

    <Fact>
    Public Sub SelectingTheSampleDefinitionSetsItsDefaults()
        Assert.Contains("Stand-in SA", SaContUtil.GetSaNames(defineDir))
        Assert.Equal("Stand-in SA", sa.SaName)
        Assert.Equal("11", sa.SaCond.TracePoint)
        Assert.Equal("300", sa.SaCond.FreqMeasPoint)
    End Sub

    <Fact>
    Public Sub OpenBuildsTheResourceNameOfEachInterface()
        ' Open is called again after each change, and the resource name is read from the session
        ' it leaves in VisaSession.
        sa.Open()
        Assert.Equal("GPIB0::7::INSTR", Instrument.ResourceName)
        sa.SaCond.InterfaceType = "LAN" : sa.SaCond.Addr = "127.0.0.1"
        sa.Open()
        Assert.Equal("TCPIP0::127.0.0.1::INSTR", Instrument.ResourceName)
        sa.SaCond.Addr = "127.0.0.1,5025"
        sa.Open()
        Assert.Equal("TCPIP0::127.0.0.1::5025::SOCKET", Instrument.ResourceName)
        ' For USB the address is vendor, product and serial joined by "::", and Open appends
        ' "::0::INSTR".
        sa.SaCond.InterfaceType = "USB" : sa.SaCond.Addr = "0x0957::0x1234::SN1"
        sa.Open()
        Assert.Equal("USB0::0x0957::0x1234::SN1::0::INSTR", Instrument.ResourceName)
    End Sub

    <Fact>
    Public Sub OpenFailsWithoutAReplyTable()
        Environment.SetEnvironmentVariable("VISA_REPLIES", replyFile & ".missing")
        Assert.ThrowsAny(Of Exception)(Sub() sa.Open())
        Assert.False(sa.IsOpen)
        ' When the open fails, IsOpen stays False and the error is kept in LastErr behind the step
        ' name "Open.".
        Assert.StartsWith("Open.", sa.LastErr)
    End Sub

    <Fact>
    Public Sub InitializeSendsTheInitCommands()
        sa.Open()
        sa.Initialize()
        ' Open writes nothing, so the list holds only the definition's init commands, in order.
        Assert.Equal({"*RST", "*CLS"}, Instrument.Written.ToArray())
    End Sub

    <Fact>
    Public Sub SetupSendsTheConditionsAndReadsBackWhatWasSetOrInAutoTheInstrumentsValues()
        sa.Open()
        With sa.SaCond
            .FreqStart = "30" : .FreqStop = "300"
            .AttAuto = True : .RbwAuto = True : .VbwAuto = True : .SweepTimeAuto = True
            ' In auto mode the values the instrument chose itself come from the reply table.
            sa.Setup()
            ' Auto values come from the reply table in the definition's units. 100000 Hz RBW gives
            ' "100", 300000 Hz VBW gives "300", and 0.2 s sweep time gives "200".
            Assert.Equal({"30", "300", "20", "100", "300", "200"}, {.FreqStart, .FreqStop, .AttDb, .Rbw, .Vbw, .SweepTimeS})
            Assert.Equal({True, True, True, True}, {.AttAuto, .RbwAuto, .VbwAuto, .SweepTimeAuto})
            ' TPoints is the definition's trace point count, 11, which matches the 11 values of
            ' the TRACE1 reply.
            Assert.Equal(11, sa.TPoints)
            .AttAuto = False : .AttDb = "30"
            .RbwAuto = False : .Rbw = "10"
            .VbwAuto = False : .Vbw = "30"
            .SweepTimeAuto = False : .SweepTimeS = "50"
            sa.Setup()
            ' With auto off, the auto switch is turned off and the value is sent with its unit, so
            ' Rbw "10" goes out as ":BAND 10kHz".
            Assert.Contains(":BAND:AUTO OFF", Instrument.Written)
            Assert.Contains(":BAND 10kHz", Instrument.Written)
            ' In manual mode the fields keep the entered values instead of being overwritten from
            ' the table.
            Assert.Equal({"30", "10", "30", "50"}, {.AttDb, .Rbw, .Vbw, .SweepTimeS})
            Assert.Equal({False, False, False, False}, {.AttAuto, .RbwAuto, .VbwAuto, .SweepTimeAuto})
        End With
    End Sub

    <Fact>
    Public Sub PeakSearchAndFixedPointLevelComeFromTheMarker()
        sa.Open()
        Dim freq, level As Double
        sa.PeakSearch(freq, level)
        Assert.Equal(250000000.0, freq)
        Assert.Equal(-33.5, level)
        ' The marker is first moved to the frequency, written in whole hertz with "HZ", and then
        ' its level is read.
        sa.ReadLevel(30000000.0, level)
        Assert.Contains(":CALC:MARK:X 30000000HZ", Instrument.Written)
        Assert.Equal(-33.5, level)
    End Sub

    <Fact>
    Public Sub GetTraceReturnsExactlyTheTracePoints()
        ' Adds a TRACE2 reply with 2 values, fewer than the 11 trace points.
        File.AppendAllText(replyFile, ":TRAC? TRACE2=-10,-20" & vbLf)
        sa.Open()
        ' Setup sets TPoints to 11 before the trace is read.
        sa.Setup()
        Dim trace() As Double = Nothing
        sa.GetTrace(trace)
        Assert.Equal(11, trace.Length)
        ' Index 4 is the fifth value of the TRACE1 reply.
        Assert.Equal(-30.0, trace(4))
        Dim text As String = ""
        sa.GetTrace(text, 1)
        ' The text form writes each point with one decimal and separates the points with commas.
        Assert.Equal("-70.0,-60.0,-50.0,-40.0,-30.0,-40.0,-50.0,-60.0,-70.0,-80.0,-90.0", text)
        ' A reply shorter than the trace points is an error, not a trace.
        sa.GetTrace(text, 2)
        Assert.Equal("Error", text)
        ' Trace 1 is asked for again after trace 2.
        sa.GetTrace(text, 1)
        Assert.StartsWith("-70.0,-60.0", text)
    End Sub

    <Fact>
    Public Sub SimulatedTraceAlsoHasExactlyTheTracePoints()
        ' With LiveMode off, no session exists and the generated trace is still sized to the
        ' definition's trace points.
        sa.LiveMode = False
        Dim trace() As Double = Nothing
        sa.GetTrace(trace)
        Assert.Equal(11, trace.Length)
    End Sub

    <Fact>
    Public Sub SweepRunsTheSweepAndWaitsForCompletion()
        sa.Open()
        sa.Sweep()
        ' After the trigger, "*OPC?" is queried and answered with 1 from the table.
        Assert.Equal({":INIT:IMM", "*OPC?"}, Instrument.Written.ToArray())
        ' Abort sends the instrument its abort command.
        sa.SaDef.TRIGABORT = "WRI :ABOR"
        sa.AbortSA()
        Assert.Equal(":ABOR", Instrument.Written.Last())
    End Sub

    <Fact>
    Public Sub CloseReturnsToContinuousSweepAndEndsTheSession()
        sa.Open()
        ' The session is kept before Close, because Close ends it.
        Dim inst = Instrument
        sa.Close()
        ' Close writes only the continuous-sweep command before the session ends.
        Assert.Equal({":INIT:CONT ON"}, inst.Written.ToArray())
        Assert.False(sa.IsOpen)
    End Sub

    <Fact>
    Public Sub TimeOutIsRaisedToItsMinimum()
        sa.Open()
        ' Values below 3000 ms are raised to 3000, and larger values are kept.
        sa.TimeOut = 1000
        Assert.Equal(3000, sa.TimeOut)
        sa.TimeOut = 8000
        Assert.Equal(8000, sa.TimeOut)
    End Sub

    <Fact>
    Public Sub QueriesAnswerFromTheTableAndAnEmptyReplyStaysEmpty()
        sa.Open()
        Assert.Equal("Maker,Model,1,2", sa.QueryStr("*IDN?"))
        Assert.Equal("", sa.QueryStr(":SYST:ERR?"))
    End Sub

    <Fact>
    Public Sub LiveModeOffSendsNothing()
        sa.LiveMode = False
        sa.Open()
        Assert.False(sa.IsOpen)
        sa.Sweep()
        ' No session exists, so TimeOut reads 0 and Sweep sends nothing.
        Assert.Equal(0, sa.TimeOut)
    End Sub

    <Fact>
    Public Sub ExecCommandHeads()
        sa.Open()
        ' Each command is a head and the text after the space. WRI writes and QUE writes then
        ' reads. NOP, WAI, an unknown head and Nothing write nothing here.
        sa.ExecCommand("WRI :A 1")
        sa.ExecCommand("NOP")
        sa.ExecCommand("WAI 1")
        sa.ExecCommand("QUE :A?")
        sa.ExecCommand("XYZ :B")
        sa.ExecCommand(CType(Nothing, String))
        Assert.Equal({":A 1", ":A?"}, Instrument.Written.ToArray())
        ' A query the instrument does not answer times out and is passed on.
        Assert.ThrowsAny(Of Exception)(Sub() sa.ExecCommand("QUE :NONE?"))
        Assert.StartsWith("Exec-QUE :NONE?", sa.LastErr)
    End Sub

    <Fact>
    Public Sub CalNorKeepsThePreviousLevelForAnUnreadablePoint()
        ' This is the only TRACE2 entry, and its second point is unreadable.
        File.AppendAllText(replyFile, ":TRAC? TRACE2=-10,x,-30,-40,-50,-60,-70,-80,-90,-95,-99" & vbLf)
        sa.Open()
        Dim text As String = ""
        sa.GetTrace(text, 2)
        ' The unreadable point takes the value before it, so the points read -10, -10, -30.
        Assert.Equal("-10.0,-10.0,-30.0", String.Join(",", text.Split(","c).Take(3)))
    End Sub
End Class
