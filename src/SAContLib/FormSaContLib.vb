''' <summary>
''' A Windows Forms test panel that drives the shared spectrum-analyser controller ContSA through
''' its lifecycle: pick an analyser, Open, then Initialize, Setup, Sweep, peak or level reads and
''' trace reads, and finally Close. Measurement conditions move back and forth between ContSA.SaCond
''' and the ControlSaCondFreq1 editor, and after each step the form copies ContSA's values back into
''' the editor. Open enables the operation buttons and Close disables them again, so the buttons
''' enforce the order of calls. Live mode decides whether the timeout, identity and error-queue
''' commands go to the instrument or are only echoed to tbMsg.
''' </summary>
Friend Class FormSaContLib

    ''' <summary>
    ''' One controller instance is shared by every handler and by the dialogs that read and write
    ''' it.
    ''' </summary>
    Public Shared ContSA As New ClassControlSA(3)

    Public Sub New()
        InitializeComponent()
    End Sub

    <STAThread>
    Public Shared Sub Main()
        ' Passing the form's type name starts the application on the default instance that Visual
        ' Basic provides for the form.
        Application.Run(FormSaContLib)
    End Sub

    Private Sub BtnSaSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaSelect.Click
        If LabelSaName.Text <> String.Empty Then
            ' Preselects the current analyser in the dialog so that reopening it keeps the last
            ' choice.
            FormSaAddress.CbSelectSA.Text = LabelSaName.Text
        End If
        FormSaAddress.ShowDialog(Me)
        If FormSaAddress.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' On OK, the name, definition and conditions now held in ContSA are loaded into the
            ' form, and Open becomes available.
            LabelSaName.Text = ContSA.SaName
            ControlSaCondFreq1.SaDef = ContSA.SaDef
            ControlSaCondFreq1.SaCond = ContSA.SaCond
            BtnOpen.Enabled = True
        End If

        ' Disables only the live-mode button that matches the current state and leaves the other
        ' button as it was.
        If ContSA.LiveMode Then
            LiveModeOnButton1.Enabled = False
        Else
            LiveModeOffButton2.Enabled = False
        End If

    End Sub

    Private Sub BtnSetParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetParam.Click
        ' ContSA receives the editor's current conditions before the dialog opens; on OK, the
        ' conditions ContSA then holds are copied back into the editor.
        ContSA.SaCond = ControlSaCondFreq1.SaCond
        FormSaParam.ShowDialog()
        If FormSaParam.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ControlSaCondFreq1.SaCond = ContSA.SaCond
        End If
    End Sub


    Private Sub BtnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnd.Click
        Me.Close()
    End Sub

    Private Sub BtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpen.Click
        Try
            ' LogLevel and LocalMode must be set before Open is called, and LocalMode is taken
            ' from the selected definition.
            ContSA.LogLevel = 3 '開発中（Lib内はTrue）は2
            ContSA.LocalMode = ContSA.SaDef.NoControl
            ContSA.Open()
            ' Once Open succeeds, Open is locked out until Close runs; if Open throws, no button
            ' state changes.
            BtnOpen.Enabled = False
            BtnInit.Enabled = True
            BtnSet.Enabled = True
            BtnGetPeak.Enabled = True
            BtnGetTrace.Enabled = True
            BtnClose.Enabled = True
            BtnStartSweep.Enabled = True
            tbMsg.AppendText("Open !" + ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Open Error !" + ControlChars.CrLf)
            tbMsg.AppendText(ex.Message + ControlChars.CrLf)
        End Try
    End Sub

    Private Sub BtnInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnInit.Click
        ' The button is disabled and DoEvents lets the form repaint before the call runs on the UI
        ' thread; the button is enabled again whether or not the call throws.
        BtnInit.Enabled = False
        Application.DoEvents()
        Try
            ContSA.Initialize()
            tbMsg.AppendText("Initialize !" + ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Initialize Error !" + ControlChars.CrLf)
            tbMsg.AppendText(ex.Message + ControlChars.CrLf)
        End Try
        BtnInit.Enabled = True
    End Sub

    Private Sub BtnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSet.Click
        BtnSet.Enabled = False
        Application.DoEvents()
        Try
            ' The conditions make a round trip: they are pushed in, applied, and whatever ContSA
            ' holds after Setup is shown in the editor.
            ContSA.SaCond = ControlSaCondFreq1.SaCond
            ContSA.Setup()
            ControlSaCondFreq1.SaCond = ContSA.SaCond
            tbMsg.AppendText("Setup !" + ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Setup Error !" + ControlChars.CrLf)
            tbMsg.AppendText(ex.Message + ControlChars.CrLf)
        End Try
        BtnSet.Enabled = True
    End Sub

    Private Sub BtnGetPeak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGetPeak.Click
        BtnGetPeak.Enabled = False
        Application.DoEvents()
        Try
            Dim Freq As Double
            Dim Level As Double
            ' Measurement modes 0 and 1 run a peak search, which fills Freq and Level. Higher
            ' modes read the level at the fixed measurement point, scaled by 1,000,000; for
            ' example, a FreqMeasPoint of 2.4 gives a Freq of 2400000.
            If ContSA.SaCond.MeasMode < 2 Then
                ContSA.PeakSearch(Freq, Level, False)
            Else
                Freq = CDbl(ContSA.SaCond.FreqMeasPoint) * 1000000
                ContSA.ReadLevel(Freq, Level)
            End If
            tbMsg.AppendText("PeakSearch !" + ControlChars.CrLf)
            tbMsg.AppendText("   Freq = " + Freq.ToString + ControlChars.CrLf)
            tbMsg.AppendText("  Level = " + Level.ToString + ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("PeakSearch Error !" + ControlChars.CrLf)
            tbMsg.AppendText(ex.Message + ControlChars.CrLf)
        End Try
        BtnGetPeak.Enabled = True
    End Sub

    Private Sub BtnGetTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGetTrace.Click
        Dim LevelArray() As Double = {}
        Dim EnvStr As String = ""
        BtnGetTrace.Enabled = False
        Application.DoEvents()
        Try
            tbMsg.AppendText("GetTrace ")
            ' Only success or failure is logged, and the returned trace string is not written to
            ' tbMsg.
            ContSA.GetTrace(EnvStr, 1)
            tbMsg.AppendText(" - OK!" + ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("GetTrace Error !" + ControlChars.CrLf)
            tbMsg.AppendText(ex.Message + ControlChars.CrLf)
        End Try
        BtnGetTrace.Enabled = True
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Try
            ' Returns the buttons to their state before Open; if Close throws, they stay enabled.
            ContSA.Close()
            BtnOpen.Enabled = True
            BtnInit.Enabled = False
            BtnSet.Enabled = False
            BtnGetPeak.Enabled = False
            BtnGetTrace.Enabled = False
            BtnClose.Enabled = False
            BtnStartSweep.Enabled = False
            tbMsg.AppendText("Close !" + ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Close Error !" + ControlChars.CrLf)
            tbMsg.AppendText(ex.Message + ControlChars.CrLf)
        End Try
    End Sub

    Private Sub BtnStartSweep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStartSweep.Click
        BtnStartSweep.Enabled = False
        Application.DoEvents()
        Try
            ContSA.Sweep()
            tbMsg.AppendText("Sweep !" + ControlChars.CrLf)
        Catch ex As Exception
            tbMsg.AppendText("Sweep Error !" + ControlChars.CrLf)
            tbMsg.AppendText(ex.Message + ControlChars.CrLf)
        End Try
        BtnStartSweep.Enabled = True
    End Sub

    Private Sub BtnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnChange.Click
        MsgBox("バイナリーファイルへの変換は不要になりました" + ControlChars.CrLf +
               ControlChars.CrLf +
               "作成したテキスト形式の定義ファイルの拡張子を .sat に変更し" + ControlChars.CrLf +
               "直接 SaDefine フォルダに保存して下さい" + ControlChars.CrLf +
               ControlChars.CrLf +
               "[SA選択]でSAを選択しなおす事で、定義ファイルが再読み込みされます")
    End Sub

    Private Sub BtnSetTimeOut_Click(sender As Object, e As EventArgs) Handles BtnSetTimeOut.Click
        Dim str As String
        str = "TimeOut(ms) Setting ="
        Try
            ' When live mode is off, the value is only echoed. In live mode, CInt throws on
            ' non-numeric text, and that error goes to the Catch block.
            If Not ContSA.LiveMode() Then
                tbMsg.AppendText(str + tbTimeOut.Text + vbCrLf)
            Else
                ContSA.TimeOut = CInt(tbTimeOut.Text())
            End If
        Catch ex As Exception
            tbMsg.AppendText("Error ! " + ex.Message() + vbCrLf)
        End Try
    End Sub

    Private Sub BtnTest_Click(sender As Object, e As EventArgs) Handles BtnTest.Click
        Dim str As String
        str = "Test Proc !"
        Try
            tbMsg.AppendText(str + vbCrLf)
            ' When live mode is off, the identity query is written to tbMsg instead of being sent;
            ' in live mode the reply is not displayed.
            If Not ContSA.LiveMode() Then
                str = "*IDN?"
                tbMsg.AppendText(str + vbCrLf)
            Else
                ContSA.QueryStr("*IDN?")
            End If
        Catch ex As Exception
            tbMsg.AppendText("Error ! " + ex.Message() + vbCrLf)
            ' The HResult is logged as well, to tell apart failures that have the same message
            ' text.
            tbMsg.AppendText("Error ! " + ex.HResult.ToString() + vbCrLf)
        End Try
    End Sub

    Private Sub BtnErrQ_Click(sender As Object, e As EventArgs) Handles BtnErrQ.Click
        Dim str As String
        str = "Err Proc !"
        tbMsg.AppendText(str + vbCrLf)
        Try
            ' In live mode the error-queue reply is shown; otherwise only the command text is
            ' shown.
            If Not ContSA.LiveMode() Then
                str = ":SYST:ERR?"
                tbMsg.AppendText(str + vbCrLf)
            Else
                str = ContSA.QueryStr(":SYST:ERR?")
                tbMsg.AppendText(str + vbCrLf)
            End If
        Catch ex As Exception
            tbMsg.AppendText("Error ! " + ex.Message() + vbCrLf)
        End Try
    End Sub

    Private Sub LiveModeOnButton1_Click(sender As Object, e As EventArgs) Handles LiveModeOnButton1.Click
        ' Switches the mode on the shared controller, so the timeout, test and error-query
        ' handlers follow it from now on.
        ContSA.LiveMode() = True

        LiveModeOnButton1.Enabled = False
        LiveModeOffButton2.Enabled = True

    End Sub

    Private Sub LiveModeOffButton2_Click(sender As Object, e As EventArgs) Handles LiveModeOffButton2.Click
        ' The button states are mirrored so that only the option that changes the mode stays
        ' clickable.
        ContSA.LiveMode() = False

        LiveModeOffButton2.Enabled = False
        LiveModeOnButton1.Enabled = True
    End Sub
End Class
