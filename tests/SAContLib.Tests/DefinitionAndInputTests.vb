''' <summary>Definition files, the folder scan, and the input checks of the condition controls.</summary>
Public Class DefinitionAndInputTests

    <Fact>
    Public Sub DefinitionTextParsing()
        Dim file As String = Path.GetTempFileName() & ".sat"
        ' Lines starting with ";" are skipped and surrounding spaces are trimmed. A later
        ' lowercase "freq" line does not replace FREQ, and "]" inside an item becomes a comma.
        IO.File.WriteAllLines(file, {"; comment", "MODELNAME=X1", "  FREQ=100,MHz,0.009,3000,0.001  ", "freq=1,Hz,1,1,1",
            "BWSTEP=A,Hz,kHz", "DET=Pos]Neg , Sample", "TRCMODE=W,M", "TRCMODE_AUTO=1,5", "POINT2=101, 201", "INIT=WRI *RST=X", "VERSION=2200"})
        ' The constructor reads and parses the whole file.
        Dim def As New ClassSaDefine(file)
        Assert.Equal("X1", def.Name)
        Assert.Equal("MHz", def.Freq.Unit)
        Assert.Equal("3000", def.Freq.Max)
        ' "BWSTEP=A,..." puts the units after the "A" into BwStepA and leaves BwStep empty.
        Assert.Equal({"Hz", "kHz"}, def.BwStepA)
        Assert.Empty(def.BwStep)
        Assert.Equal({"Pos,Neg", "Sample"}, def.Det)
        ' TRCMODE_AUTO items are parsed as integers.
        Assert.Equal({1, 5}, def.TrcMode_Auto)
        ' Spaces around list items are trimmed, so " 201" becomes "201".
        Assert.Equal({"101", "201"}, def.Points2)
        ' Text after a second "=" is dropped, leaving "WRI *RST".
        Assert.Equal({"WRI *RST"}, def.CmdInit)
        Assert.Equal(2200, def.Version)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub UnreadableDefinitionFilesAreNotListed()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        ' The copy has a different file name, but it is listed under its MODELNAME.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SaDefine", "StandInSA.sat"), Path.Combine(dir, "a.sat"))
        File.WriteAllText(Path.Combine(dir, "b.sab"), "not a definition")
        ' A definition newer than this library is left out too.
        File.WriteAllText(Path.Combine(dir, "c.sat"), "MODELNAME=Newer" & vbLf & "VERSION=99999")
        ' So is one with a line it cannot read.
        File.WriteAllText(Path.Combine(dir, "d.sat"), "MODELNAME=Broken" & vbLf & "FREQ=1,MHz")
        ' Only the copied sample definition survives the scan.
        Assert.Equal({"Stand-in SA"}, SaContUtil.GetSaNames(dir))
        ' A folder that cannot be listed has no definitions, not the last folder's.
        Assert.Empty(SaContUtil.GetSaNames(Path.Combine(dir, "missing")))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub FrequencyStripChecksItsRange()
        Dim def As New ClassSaDefine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SaDefine", "StandInSA.sat"))
        Using ctl As New ControlSaCondFreq()
            ctl.SaDef = def
            Dim box As New TextBox With {.Text = "1GHz"}
            ' An in-range entry returns an empty string, and units in the text are understood, so
            ' "1GHz" is 1000 MHz.
            Assert.Equal("", ctl.CheckInput(box, "Stop"))
            box.Text = "5GHz"
            ' Each message is the name passed in followed by a resource text.
            Assert.Equal("Stop" & My.Resources.Message.ExcessMaxVal, ctl.CheckInput(box, "Stop"))
            box.Text = "1kHz"
            Assert.Equal("Start" & My.Resources.Message.IsLessMinVal, ctl.CheckInput(box, "Start"))
        End Using
    End Sub

    <Fact>
    Public Sub FrequencyKeypadTypesAndKeepsAnOutOfRangeEntryOpenClamped()
        Dim def As New ClassSaDefine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SaDefine", "StandInSA.sat"))
        Using ctl As New ControlSaCondFreq()
            ctl.SaDef = def
            ctl.numericStop.Text = "1GHz"
            Dim shown As New List(Of String)
            ' TextBox_Click returns only when the keypad closes, so a UI timer presses the keys
            ' while it is open.
            Dim timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim f = Application.OpenForms.OfType(Of FormFreq)().FirstOrDefault()
                                       If f Is Nothing Then Return
                                       timer.Stop()
                                       Dim closing As Integer = 0
                                       AddHandler f.FormClosing, Sub() closing += 1
                                       ' Keys 5, 0, 7 and then backspace leave "50".
                                       For Each key In {f.btn5, f.btn0, f.btn7, f.btnBack}
                                           key.PerformClick()
                                       Next
                                       shown.Add(f.txtValue.Text)
                                       ' 50 GHz is over the definition's 3000 MHz.
                                       CType(f.Controls.Find("btnGHz", True).Single(), Button).PerformClick()
                                       shown.Add(closing & "|" & f.txtValue.Text)
                                       ' Enter closes the keypad, and the clamped text goes into
                                       ' the stop box.
                                       f.btnEnter.PerformClick()
                                   End Sub
            timer.Start()
            ctl.TextBox_Click(ctl.numericStop, EventArgs.Empty)
            timer.Dispose()
            Assert.Equal({"50", "0|3GHz"}, shown)
            Assert.Equal("3GHz", ctl.numericStop.Text)
        End Using
        ' A unit button takes the number of a text that ends in another unit.
        Using f As New FormFreq(0, 0, 3000000000L, "Stop")
            f.txtValue.Text = "1500Hz"
            ' The number 1500 is kept and the unit replaced, so 1500 kHz gives 1500000 Hz.
            f.UnitButton_Click(f.Controls.Find("btnkHz", True).Single(), EventArgs.Empty)
            Assert.Equal(1500000L, f.Hz)
        End Using
    End Sub

    <Fact>
    Public Sub AddressControlKeepsTheInterfaceItIsGiven()
        Using host As New Form(), ctl As New ControlSaAddress()
            ctl.SaDef = New ClassSaDefine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SaDefine", "StandInSA.sat"))
            ctl.SaCond = New ClassSaParameter With {.InterfaceType = "LAN", .Addr = "127.0.0.1"}
            host.Controls.Add(ctl)
            ' Showing the host loads the control, and the interface must still be LAN afterwards.
            host.Show()
            Assert.Equal("LAN", ctl.SaCond.InterfaceType)
        End Using
    End Sub

    <Fact>
    Public Sub ConditionControlShowsTheDefinitionAndChecksEveryEntry()
        Dim def As New ClassSaDefine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SaDefine", "StandInSA.sat"))
        Using ctl As New ControlSaCondition()
            ' The control first gets no condition, then the definition.
            ctl.SaCond = Nothing
            ctl.SaDef = def
            Dim cond As New ClassSaParameter With {.ReferenceLevelDbm = "-10", .AttDb = "20", .Rbw = "10", .Vbw = "30",
                .SweepTimeS = "50", .SweepCount = "3", .TracePoint = "101", .Detector = 1, .TraceMode = 1}
            ' The new condition fills the controls, and CheckCond returns "" when every entry is
            ' valid.
            ctl.SaCond = cond
            Assert.Equal("", ctl.CheckCond())
            Assert.Same(cond, ctl.SaCond)
            Assert.Equal("-10", cond.ReferenceLevelDbm)
            Assert.Equal("101", cond.TracePoint)
            Assert.Equal(1, cond.Detector)
            Dim att As NumericUpDown = ctl.numAtt
            ' The ATT maximum of 50 comes from the sample definition.
            Assert.Equal(50D, att.Maximum)
            att.Text = ""
            ' An empty entry is reported as the label text plus the IsEmpty message.
            Assert.Equal("ATT (dB)" & My.Resources.Message.IsEmpty, ctl.CheckCond())
        End Using
    End Sub
End Class
