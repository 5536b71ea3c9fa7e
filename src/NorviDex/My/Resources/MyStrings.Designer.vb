Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Friend Class MyStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("NorviDex.MyStrings", GetType(MyStrings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property BtnCancel() As String
            Get
                Return ResourceManager.GetString("BtnCancel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BtnExecute() As String
            Get
                Return ResourceManager.GetString("BtnExecute", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BtnExit() As String
            Get
                Return ResourceManager.GetString("BtnExit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CsvFreqAndStrength() As String
            Get
                Return ResourceManager.GetString("CsvFreqAndStrength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DialogFileFilter1() As String
            Get
                Return ResourceManager.GetString("DialogFileFilter1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DialogFileFilter2() As String
            Get
                Return ResourceManager.GetString("DialogFileFilter2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DialogFileFilter3() As String
            Get
                Return ResourceManager.GetString("DialogFileFilter3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DialogFileFilter4() As String
            Get
                Return ResourceManager.GetString("DialogFileFilter4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DialogFileName() As String
            Get
                Return ResourceManager.GetString("DialogFileName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DialogMerge() As String
            Get
                Return ResourceManager.GetString("DialogMerge", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DialogTitle() As String
            Get
                Return ResourceManager.GetString("DialogTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileMergeFToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("FileMergeFToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Form1LblAngle() As String
            Get
                Return ResourceManager.GetString("Form1LblAngle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Form1LblFileName() As String
            Get
                Return ResourceManager.GetString("Form1LblFileName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Form1NameMerge() As String
            Get
                Return ResourceManager.GetString("Form1NameMerge", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FormName() As String
            Get
                Return ResourceManager.GetString("FormName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblComment() As String
            Get
                Return ResourceManager.GetString("LblComment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblDate() As String
            Get
                Return ResourceManager.GetString("LblDate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblHumi() As String
            Get
                Return ResourceManager.GetString("LblHumi", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblLot() As String
            Get
                Return ResourceManager.GetString("LblLot", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblModel() As String
            Get
                Return ResourceManager.GetString("LblModel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblOperator() As String
            Get
                Return ResourceManager.GetString("LblOperator", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblSerial() As String
            Get
                Return ResourceManager.GetString("LblSerial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LblTemp() As String
            Get
                Return ResourceManager.GetString("LblTemp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuChgM1() As String
            Get
                Return ResourceManager.GetString("MenuChgM1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuChgM2() As String
            Get
                Return ResourceManager.GetString("MenuChgM2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuClose() As String
            Get
                Return ResourceManager.GetString("MenuClose", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuClsD() As String
            Get
                Return ResourceManager.GetString("MenuClsD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuCmp0() As String
            Get
                Return ResourceManager.GetString("MenuCmp0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuCmp1() As String
            Get
                Return ResourceManager.GetString("MenuCmp1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuCmpC() As String
            Get
                Return ResourceManager.GetString("MenuCmpC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuDisplayCond() As String
            Get
                Return ResourceManager.GetString("MenuDisplayCond", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuExport1() As String
            Get
                Return ResourceManager.GetString("MenuExport1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuExport2() As String
            Get
                Return ResourceManager.GetString("MenuExport2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuFile() As String
            Get
                Return ResourceManager.GetString("MenuFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuHarmonicOff() As String
            Get
                Return ResourceManager.GetString("MenuHarmonicOff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuHarmonicOn() As String
            Get
                Return ResourceManager.GetString("MenuHarmonicOn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuIcp1() As String
            Get
                Return ResourceManager.GetString("MenuIcp1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuIcp2() As String
            Get
                Return ResourceManager.GetString("MenuIcp2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuIsv1() As String
            Get
                Return ResourceManager.GetString("MenuIsv1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuIsv2() As String
            Get
                Return ResourceManager.GetString("MenuIsv2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuLanguage() As String
            Get
                Return ResourceManager.GetString("MenuLanguage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuMaxP1() As String
            Get
                Return ResourceManager.GetString("MenuMaxP1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuMaxP2() As String
            Get
                Return ResourceManager.GetString("MenuMaxP2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuOpen() As String
            Get
                Return ResourceManager.GetString("MenuOpen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuOpnD() As String
            Get
                Return ResourceManager.GetString("MenuOpnD", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuPrint() As String
            Get
                Return ResourceManager.GetString("MenuPrint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuPrintPreview() As String
            Get
                Return ResourceManager.GetString("MenuPrintPreview", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuPrintSetting() As String
            Get
                Return ResourceManager.GetString("MenuPrintSetting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuSave() As String
            Get
                Return ResourceManager.GetString("MenuSave", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuSaveAs() As String
            Get
                Return ResourceManager.GetString("MenuSaveAs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MenuSettings() As String
            Get
                Return ResourceManager.GetString("MenuSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MergeCompleteMsg() As String
            Get
                Return ResourceManager.GetString("MergeCompleteMsg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr001() As String
            Get
                Return ResourceManager.GetString("MsgErr001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr002() As String
            Get
                Return ResourceManager.GetString("MsgErr002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr003() As String
            Get
                Return ResourceManager.GetString("MsgErr003", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr004() As String
            Get
                Return ResourceManager.GetString("MsgErr004", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr005() As String
            Get
                Return ResourceManager.GetString("MsgErr005", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr006() As String
            Get
                Return ResourceManager.GetString("MsgErr006", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr007() As String
            Get
                Return ResourceManager.GetString("MsgErr007", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr008() As String
            Get
                Return ResourceManager.GetString("MsgErr008", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr009() As String
            Get
                Return ResourceManager.GetString("MsgErr009", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr010() As String
            Get
                Return ResourceManager.GetString("MsgErr010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr011() As String
            Get
                Return ResourceManager.GetString("MsgErr011", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr012() As String
            Get
                Return ResourceManager.GetString("MsgErr012", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr013() As String
            Get
                Return ResourceManager.GetString("MsgErr013", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr014() As String
            Get
                Return ResourceManager.GetString("MsgErr014", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr015() As String
            Get
                Return ResourceManager.GetString("MsgErr015", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr016() As String
            Get
                Return ResourceManager.GetString("MsgErr016", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr017() As String
            Get
                Return ResourceManager.GetString("MsgErr017", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr018() As String
            Get
                Return ResourceManager.GetString("MsgErr018", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr019() As String
            Get
                Return ResourceManager.GetString("MsgErr019", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr020() As String
            Get
                Return ResourceManager.GetString("MsgErr020", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr021() As String
            Get
                Return ResourceManager.GetString("MsgErr021", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr022() As String
            Get
                Return ResourceManager.GetString("MsgErr022", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr023() As String
            Get
                Return ResourceManager.GetString("MsgErr023", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgErr024() As String
            Get
                Return ResourceManager.GetString("MsgErr024", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgLanguageChanged() As String
            Get
                Return ResourceManager.GetString("MsgLanguageChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgMergeComplete() As String
            Get
                Return ResourceManager.GetString("MsgMergeComplete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgPDFComplete() As String
            Get
                Return ResourceManager.GetString("MsgPDFComplete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PhotoConfig001() As String
            Get
                Return ResourceManager.GetString("PhotoConfig001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReportOutput() As String
            Get
                Return ResourceManager.GetString("ReportOutput", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtAngles() As String
            Get
                Return ResourceManager.GetString("TxtAngles", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtBand() As String
            Get
                Return ResourceManager.GetString("TxtBand", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtGapC() As String
            Get
                Return ResourceManager.GetString("TxtGapC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtGapG() As String
            Get
                Return ResourceManager.GetString("TxtGapG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtProbe() As String
            Get
                Return ResourceManager.GetString("TxtProbe", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtReffData() As String
            Get
                Return ResourceManager.GetString("TxtReffData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtScanMode() As String
            Get
                Return ResourceManager.GetString("TxtScanMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtScanModeC() As String
            Get
                Return ResourceManager.GetString("TxtScanModeC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtScanModeG() As String
            Get
                Return ResourceManager.GetString("TxtScanModeG", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtSetMode() As String
            Get
                Return ResourceManager.GetString("TxtSetMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtSetModeI() As String
            Get
                Return ResourceManager.GetString("TxtSetModeI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtSetModeJ() As String
            Get
                Return ResourceManager.GetString("TxtSetModeJ", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtSetModeP() As String
            Get
                Return ResourceManager.GetString("TxtSetModeP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtStep() As String
            Get
                Return ResourceManager.GetString("TxtStep", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TxtUnitMm() As String
            Get
                Return ResourceManager.GetString("TxtUnitMm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ViewToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("ViewToolStripMenuItem", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
