' Buttons on this form drive one shared ClassControlSA instance, ContSA, through a session: pick a
' definition and conditions, open, then initialize, set up, measure, fetch a trace or sweep, and
' close. ContSA and the ControlSaCondFreq1 control pass SaCond back and forth, so the on-screen
' conditions and the controller stay in step before each dialog and before Setup. Open enables the
' operation buttons and Close disables them again. Each operation writes either success or the
' exception message to tbMsg. A separate handler converts text definition files into
' binary-serialized .sad files.
Imports SAContLib
Imports System.Windows.Forms
Partial Friend Class Form1
    ''' <summary>
    ''' All handlers share this one instance, and they read its SaName, SaDef and SaCond after the
    ''' dialogs close with OK.
    ''' </summary>
    Public ContSA As New ClassControlSA(3)
    <STAThread>
    Public Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub

    Private Sub btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        ' An empty label means no analyzer has been chosen yet, so FormSaAddress keeps its own selection.
        If LabelSaName.Text <> String.Empty Then
            FormSaAddress.cbSelectSA.Text = LabelSaName.Text
        End If
        FormSaAddress.ShowDialog(Me)
        ' ShowDialog has returned by now, so the dialog's DialogResult property holds how it was
        ' closed.
        If FormSaAddress.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The chosen definition and conditions are copied into the condition control, and Open
            ' (btn4) only becomes available once a choice has been confirmed here.
            LabelSaName.Text = ContSA.SaName
            ControlSaCondFreq1.SaDef = ContSA.SaDef
            ControlSaCondFreq1.SaCond = ContSA.SaCond
            btn4.Enabled = True
        End If
    End Sub

    Private Sub btn2_Click(sender As Object, e As EventArgs) Handles btn2.Click
        ' The edited conditions are pushed into ContSA first so the parameter dialog starts from
        ' them; on Cancel the control keeps its own values while ContSA keeps what was pushed.
        ContSA.SaCond = ControlSaCondFreq1.SaCond
        FormSaParam.ShowDialog()
        If FormSaParam.DialogResult = Windows.Forms.DialogResult.OK Then
            ControlSaCondFreq1.SaCond = ContSA.SaCond
        End If
    End Sub

    Private Sub btn3_Click(sender As Object, e As EventArgs) Handles btn3.Click
        Me.Close()
    End Sub

    Private Sub btn4_Click(sender As Object, e As EventArgs) Handles btn4.Click
        Try
            ' These modes are assigned before Open is called.
            ContSA.LogLevel = 3
            ContSA.LiveMode = True
            ContSA.LocalMode = ContSA.SaDef.NoControl
            ContSA.Open()
            ' Button states change only if Open returns without throwing; on failure everything
            ' stays as it was.
            btn4.Enabled = False
            btn5.Enabled = True
            btn6.Enabled = True
            btn7.Enabled = True
            btn8.Enabled = True
            btn9.Enabled = True
            btn10.Enabled = True
            tbMsg.AppendText("Open !" & vbCrLf)
        Catch ex As Exception
            tbMsg.AppendText("Open Error !" & vbCrLf)
            tbMsg.AppendText(ex.Message & vbCrLf)
        End Try
    End Sub

    Private Sub btn5_Click(sender As Object, e As EventArgs) Handles btn5.Click
        ' The button is disabled and repainted via DoEvents before the blocking call, then
        ' re-enabled after it even when it throws, because the Catch swallows the exception.
        btn5.Enabled = False
        Application.DoEvents()
        Try
            ContSA.Initialize()
            tbMsg.AppendText("Initialize !" & vbCrLf)
        Catch ex As Exception
            tbMsg.AppendText("Initialize Error !" & vbCrLf)
            tbMsg.AppendText(ex.Message & vbCrLf)
        End Try
        btn5.Enabled = True
    End Sub

    Private Sub btn6_Click(sender As Object, e As EventArgs) Handles btn6.Click
        btn6.Enabled = False
        Application.DoEvents()
        Try
            ' Setup uses the conditions currently shown in the control, not whatever ContSA last
            ' held.
            ContSA.SaCond = ControlSaCondFreq1.SaCond
            ContSA.Setup()
            tbMsg.AppendText("Setup !" & vbCrLf)
        Catch ex As Exception
            tbMsg.AppendText("Setup Error !" & vbCrLf)
            tbMsg.AppendText(ex.Message & vbCrLf)
        End Try
        btn6.Enabled = True
    End Sub

    Private Sub btn7_Click(sender As Object, e As EventArgs) Handles btn7.Click
        btn7.Enabled = False
        Application.DoEvents()
        Try
            Dim freq As Double
            Dim level As Double
            ' A MeasMode below 2 takes the peak search path; any other mode reads the level at a
            ' fixed point, e.g. FreqMeasPoint 2.4 gives freq 2400000.
            If ContSA.SaCond.MeasMode < 2 Then
                ContSA.PeakSearch(freq, level, False)
            Else
                '周波数指定でのレベル測定
                freq = ContSA.SaCond.FreqMeasPoint * 1000000.0
                ContSA.ReadLevel(freq, level)
            End If
            ' The same PeakSearch label is printed for both branches.
            tbMsg.AppendText("PeakSearch !" & vbCrLf)
            tbMsg.AppendText("   Freq = " & freq.ToString & vbCrLf)
            tbMsg.AppendText("  Level = " & level.ToString & vbCrLf)
        Catch ex As Exception
            tbMsg.AppendText("PeakSearch Error !" & vbCrLf)
            tbMsg.AppendText(ex.Message & vbCrLf)
        End Try
        btn7.Enabled = True
    End Sub

    Private Sub btn8_Click(sender As Object, e As EventArgs) Handles btn8.Click
        Dim level As Double() = {}
        Dim retCsv As String = ""
        btn8.Enabled = False
        Application.DoEvents()
        Try
            ' No line break here, so " - OK!" lands on the same line, while an error starts on the
            ' next line.
            tbMsg.AppendText("GetTrace ")
            ContSA.GetTrace(retCsv)
            tbMsg.AppendText(" - OK!" & vbCrLf)
        Catch ex As Exception
            tbMsg.AppendText("GetTrace Error !" & vbCrLf)
            tbMsg.AppendText(ex.Message & vbCrLf)
        End Try
        btn8.Enabled = True
    End Sub

    Private Sub btn9_Click(sender As Object, e As EventArgs) Handles btn9.Click
        Try
            ' If Close throws, all operation buttons stay enabled.
            ContSA.Close()
            btn4.Enabled = True
            btn5.Enabled = False
            btn6.Enabled = False
            btn7.Enabled = False
            btn8.Enabled = False
            btn9.Enabled = False
            btn10.Enabled = False
            tbMsg.AppendText("Close !" & vbCrLf)
        Catch ex As Exception
            tbMsg.AppendText("Close Error !" & vbCrLf)
            tbMsg.AppendText(ex.Message & vbCrLf)
        End Try
    End Sub

    Private Sub btn10_Click(sender As Object, e As EventArgs) Handles btn10.Click
        btn10.Enabled = False
        Application.DoEvents()
        Try
            ContSA.Sweep()
            tbMsg.AppendText("Sweep !" & vbCrLf)
        Catch ex As Exception
            tbMsg.AppendText("Sweep Error !" & vbCrLf)
            tbMsg.AppendText(ex.Message & vbCrLf)
        End Try
        btn10.Enabled = True
    End Sub

    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        ' When the folder dialog is cancelled, dir1 stays at SaDefine under the executable's
        ' folder, even though the dialog opens at the executable's folder itself.
        Dim dir0 As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim dir1 As String = dir0 & "\SaDefine"
        Using folderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
            folderBrowserDialog.SelectedPath = dir0
            If folderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                dir1 = folderBrowserDialog.SelectedPath
            End If
        End Using
        ' Sources are read from the ChangeFile subfolder, and GetFiles throws if that subfolder is
        ' absent.
        For Each fpath As String In IO.Directory.GetFiles(dir1 & "\ChangeFile", "*.txt")
            ' dir1\ChangeFile\ABC.txt becomes dir1\ABC.sad, and FileMode.Create overwrites any
            ' existing file.
            Dim opath As String = IO.Path.Combine(dir1, IO.Path.GetFileNameWithoutExtension(fpath) & ".sad")
            Dim ds As New ClassSaDefine
            ds.readtext(fpath)
            ds.Version = ContSA.DllVersion
            Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Using fs = New IO.FileStream(opath, IO.FileMode.Create, IO.FileAccess.Write)
                bf.Serialize(fs, ds)
            End Using
            tbMsg.AppendText("Change : " & IO.Path.GetFileName(fpath) & vbCrLf)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' CInt rounds halves to even, so "1500.5" sets 1500.
        ContSA.TimeOut = CInt(tbTimeOut.Text)
    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Try
            Dim rcsv As String = ""
            ContSA.GetTrace(rcsv)
            ' Each comma-separated value becomes its own line in Temp.csv, written relative to the
            ' current working directory in the system default encoding.
            Dim rstrArray As String() = rcsv.Split(","c)
            IO.File.WriteAllLines("Temp.csv", rstrArray, System.Text.Encoding.Default)
        Catch ex As Exception
            tbMsg.AppendText("Error ! " + ex.Message + vbCrLf)
        End Try
    End Sub

    Private Sub btnErrQ_Click(sender As Object, e As EventArgs) Handles btnErrQ.Click
        ' This is a SCPI error-queue query, and this handler has no Try, so an exception from
        ' QueryStr is not caught here.
        Dim rstr As String = ContSA.QueryStr(":SYST:ERR?")
        tbMsg.AppendText(rstr & vbCrLf)
    End Sub
End Class
