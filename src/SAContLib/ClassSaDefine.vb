''' <summary>
''' Holds one SA definition: settings for frequency, reference, attenuation, bandwidth, sweep and
''' trigger, each as a saData of default, unit, min, max and step, plus the command strings that go
''' with them. New(DefFile) calls Read, which loads a binary-serialized ClassSaDefine and copies it
''' field by field into Me, or falls back to Readtext for a KEY=value text file. Readtext applies
''' one line at a time, so later lines overwrite earlier ones, and some keys such as TRCMODE and
''' TRCMODE_AUTO depend on their order in the file. A failed text read leaves Name as Nothing, which
''' is how a caller can tell the definition was not loaded. CopyFrom and CopyTo make shallow clones,
''' so arrays are shared between the copies.
''' </summary>
<Serializable()> _
Public Class ClassSaDefine
    Public Const NOP As String = "NOP" '無動作時のMatching用
    Public DefFileName As String 'ファイル名称
    Public Name As String
    Public Inteface As Integer 'インターフェース(GPIB,LAN,USB)
    Public NoControl As Boolean = False 'Trueにするとデフォルトの初期化のみで他の命令を実行しない

    ''' <summary>
    ''' SAの初期設定
    ''' </summary>
    Public Freq As saData
    Public Ref As saData
    Public Att As saData
    Public Rbw As saData
    Public Vbw As saData
    Public SwTim As saData
    Public SwCnt As saData
    Public Points As saData
    Public Points2() As String = {} 'バージョン2200以降=定数ならそのまま、自動の場合は変数(n*Freq_Span)を入れる
    Public BwStep() As Integer '[]>0:>の時 RBW <= STEPより自動調整
    Public BwStepA() As String '単位(ie. Hz,GHz)を指定

    Public Det() As String
    Public TrcMode() As String
    Public TrcMode_Auto() As Integer
    Public PrAmp As Integer 'PreAMP
    Public AddCmd As String  'Init以降の追加コマンド
    Public CmdInit() As String 'SA Init

    'SAのClassSaDefineの名称とClassSaDefineのName
    Public FreqA As String
    Public FreqB As String
    Public FreqC As String
    Public FreqSPAN As String
    Public REFSET As String
    Public REFAUTO As String
    Public ATTSET As String
    Public ATTAUTO As String
    Public RBWSET As String
    Public RBWAUTO As String
    Public VBWSET As String
    Public VBWAUTO As String
    Public SWTSET As String
    Public SWTAUTO As String
    Public POINTSET As String
    Public PREAMPOFF As String
    Public PREAMPON1 As String
    Public PREAMPON2 As String
    Public SWPCONT As String
    Public SWPSNG As String
    Public SWCNTSET As String
    'SA TR FUNCTION
    Public TRMODE() As String
    Public DETSET() As String
    Public AVEOFF As String
    Public ACCOUPLE As String
    Public DCCOUPLE As String
    Public EXESWEP() As String
    Public OPC As String
    Public ERR As String
    Public MKRPEAK As String
    Public MKRNEXT As String
    Public MKRFREQSET As String
    Public MKRFREQ As String
    Public MKRLEVEL As String
    Public GETTRACE() As String
    Public GOTOLOCAL As String
    Public Version As Integer
    Public Yobi() As String
    ''' <summary>
    ''' Version 2000 Triger関連
    ''' </summary>
    Public TrigMode() As String = {}
    Public TrigSlope() As String = {}
    Public TrigLevel As saData
    Public TrigRetryL As saData
    Public TrigDelay As saData
    Public TrigTimout As saData
    Public TRIGMODESET As String
    Public TRIGSLOPESET As String
    Public TRIGLEVELSET As String
    Public TRIGDELAYSET As String
    Public TRIGIMM As String
    Public TRIGABORT As String
    ''' <summary>
    ''' The values are separate bits (1, 2 and 4). Inteface is a plain Integer filled with CInt from
    ''' the INTERFACE key.
    ''' </summary>
    Public Enum InterfaceMode
        GPIB = &H1
        LAN = &H2
        USB = &H4
    End Enum
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Loads DefFile at once. DefFile must not be Nothing, because Read calls Contains on it before
    ''' any Try.
    ''' </summary>
    Public Sub New(ByVal DefFile As String)
        Read(DefFile)
    End Sub
    ''' 値をコピーしたClassSaDefineを返す（RBWABがつかえない）ので
    Public Function CopyFrom(ByVal Source As ClassSaDefine) As ClassSaDefine
        Return Source.MemberwiseClone
    End Function
    ''' 値をコピーする（CopyFromの場合CLASSをANYでうけなければいけない）ので
    Public Sub CopyTo(ByRef Dest As ClassSaDefine)
        Dest = Me.MemberwiseClone
    End Sub
    ''' <summary>
    ''' Chooses the reader by path. Any path containing ".sat", not only one ending in it, goes
    ''' straight to Readtext. Every other path is first tried as binary, and any exception falls
    ''' through to Readtext.
    ''' </summary>
    Public Sub Read(ByVal DefFile As String)
        If DefFile.Contains(".sat") Then
            Readtext(DefFile)
            Exit Sub
        End If
        DefFileName = DefFile
        Dim fs As System.IO.FileStream = Nothing
        Try
            ' Resets Points2, TrigMode, TrigRetryL.Stp and NoControl before the binary attempt. If
            ' deserialization then fails and the text file lacks those keys, they stay empty or
            ' False instead of keeping values from an earlier load.
            ReDim Points2(-1)
            ReDim TrigMode(-1)
            Me.TrigRetryL.Stp = ""
            Me.NoControl = False
            ' The stream is opened inside the Try, so a missing file also ends in the Readtext
            ' fallback, and Readtext then leaves Name as Nothing.
            fs = New System.IO.FileStream(DefFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' Simple assembly format matches the stored type by assembly name without its version.
            ' Together with the binder below, this lets files saved by other builds of this
            ' library resolve to the current types.
            bf.AssemblyFormat = System.Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
            bf.FilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
            ' The binder accepts only ClassSaDefine and saData. Any other type name throws, and
            ' Read handles that through its text fallback.
            bf.Binder = New SaDefineBinder
            Dim Data As Object = bf.Deserialize(fs)
            ' Each field is copied from the deserialized object into Me explicitly. A field added
            ' to the class has to be added here and as a key in Readtext, or it will not load.
            ' DefFileName is not copied; it keeps the path just read.
            Me.Name = CType(Data, ClassSaDefine).Name
            Me.Inteface = CType(Data, ClassSaDefine).Inteface
            Me.NoControl = CType(Data, ClassSaDefine).NoControl
            Me.Freq = CType(Data, ClassSaDefine).Freq
            Me.Ref = CType(Data, ClassSaDefine).Ref
            Me.Att = CType(Data, ClassSaDefine).Att
            Me.Rbw = CType(Data, ClassSaDefine).Rbw
            Me.Vbw = CType(Data, ClassSaDefine).Vbw

            Me.SwTim = CType(Data, ClassSaDefine).SwTim
            Me.SwCnt = CType(Data, ClassSaDefine).SwCnt
            Me.Points = CType(Data, ClassSaDefine).Points
            Me.BwStep = CType(Data, ClassSaDefine).BwStep
            Me.BwStepA = CType(Data, ClassSaDefine).BwStepA

            Me.Det = CType(Data, ClassSaDefine).Det
            Me.TrcMode = CType(Data, ClassSaDefine).TrcMode
            Me.TrcMode_Auto = CType(Data, ClassSaDefine).TrcMode_Auto
            Me.PrAmp = CType(Data, ClassSaDefine).PrAmp
            Me.AddCmd = CType(Data, ClassSaDefine).AddCmd
            Me.CmdInit = CType(Data, ClassSaDefine).CmdInit

            Me.FreqA = CType(Data, ClassSaDefine).FreqA
            Me.FreqB = CType(Data, ClassSaDefine).FreqB
            Me.FreqC = CType(Data, ClassSaDefine).FreqC
            Me.FreqSPAN = CType(Data, ClassSaDefine).FreqSPAN
            Me.REFSET = CType(Data, ClassSaDefine).REFSET
            Me.REFAUTO = CType(Data, ClassSaDefine).REFAUTO
            Me.ATTSET = CType(Data, ClassSaDefine).ATTSET
            Me.ATTAUTO = CType(Data, ClassSaDefine).ATTAUTO
            Me.RBWSET = CType(Data, ClassSaDefine).RBWSET
            Me.RBWAUTO = CType(Data, ClassSaDefine).RBWAUTO
            Me.VBWSET = CType(Data, ClassSaDefine).VBWSET
            Me.VBWAUTO = CType(Data, ClassSaDefine).VBWAUTO
            Me.SWTSET = CType(Data, ClassSaDefine).SWTSET
            Me.SWTAUTO = CType(Data, ClassSaDefine).SWTAUTO
            Me.POINTSET = CType(Data, ClassSaDefine).POINTSET
            Me.PREAMPOFF = CType(Data, ClassSaDefine).PREAMPOFF
            Me.PREAMPON1 = CType(Data, ClassSaDefine).PREAMPON1
            Me.PREAMPON2 = CType(Data, ClassSaDefine).PREAMPON2
            Me.SWPCONT = CType(Data, ClassSaDefine).SWPCONT
            Me.SWPSNG = CType(Data, ClassSaDefine).SWPSNG
            Me.SWCNTSET = CType(Data, ClassSaDefine).SWCNTSET

            Me.TRMODE = CType(Data, ClassSaDefine).TRMODE
            Me.DETSET = CType(Data, ClassSaDefine).DETSET
            Me.AVEOFF = CType(Data, ClassSaDefine).AVEOFF
            Me.ACCOUPLE = CType(Data, ClassSaDefine).ACCOUPLE
            Me.DCCOUPLE = CType(Data, ClassSaDefine).DCCOUPLE
            Me.EXESWEP = CType(Data, ClassSaDefine).EXESWEP
            Me.OPC = CType(Data, ClassSaDefine).OPC
            Me.ERR = CType(Data, ClassSaDefine).ERR
            Me.MKRPEAK = CType(Data, ClassSaDefine).MKRPEAK
            Me.MKRNEXT = CType(Data, ClassSaDefine).MKRNEXT
            Me.MKRFREQSET = CType(Data, ClassSaDefine).MKRFREQSET
            Me.MKRFREQ = CType(Data, ClassSaDefine).MKRFREQ
            Me.MKRLEVEL = CType(Data, ClassSaDefine).MKRLEVEL
            Me.GETTRACE = CType(Data, ClassSaDefine).GETTRACE
            Me.GOTOLOCAL = CType(Data, ClassSaDefine).GOTOLOCAL
            Me.Version = CType(Data, ClassSaDefine).Version
            Me.Yobi = CType(Data, ClassSaDefine).Yobi
            ''2200用
            Me.Points2 = CType(Data, ClassSaDefine).Points2
            Me.TrigMode = CType(Data, ClassSaDefine).TrigMode
            Me.TrigSlope = CType(Data, ClassSaDefine).TrigSlope
            Me.TrigLevel = CType(Data, ClassSaDefine).TrigLevel
            Me.TrigRetryL = CType(Data, ClassSaDefine).TrigRetryL
            Me.TrigDelay = CType(Data, ClassSaDefine).TrigDelay
            Me.TrigTimout = CType(Data, ClassSaDefine).TrigTimout
            Me.TRIGMODESET = CType(Data, ClassSaDefine).TRIGMODESET
            Me.TRIGSLOPESET = CType(Data, ClassSaDefine).TRIGSLOPESET
            Me.TRIGLEVELSET = CType(Data, ClassSaDefine).TRIGLEVELSET
            Me.TRIGDELAYSET = CType(Data, ClassSaDefine).TRIGDELAYSET
            Me.TRIGIMM = CType(Data, ClassSaDefine).TRIGIMM
            Me.TRIGABORT = CType(Data, ClassSaDefine).TRIGABORT
            ' On success the file is closed here, and Readtext is not called.
            Data = Nothing
            fs.Close()
        Catch ex As Exception
            ' The file is let go before it is read again as text.
            fs?.Close()
            ' The text read's outcome stands. If it fails too, Name ends up Nothing.
            Readtext(DefFile)
        End Try
    End Sub
    ''' <summary>
    ''' Fills fields from lines of the form KEY=value in the system default encoding. Blank lines,
    ''' lines starting with ";" and unknown keys are skipped. Keys not present keep whatever value
    ''' the object already had.
    ''' </summary>
    Public Sub Readtext(ByVal DefFile As String)
        DefFileName = DefFile
        ' Version is reset to 0 so that a file without a VERSION line reads as version 0.
        Me.Version = 0
        ' Any exception ends the read and clears Name, so the definition counts as unreadable.
        ' Examples are a matching key with no "=" or a saData value with fewer than five parts.
        Try
            Dim Lines() As String = IO.File.ReadAllLines(DefFile, System.Text.Encoding.Default)
            For Each tmpLine As String In Lines
                ' Only the whole line is trimmed, so the key must sit directly before "=". "FREQ
                ' =1" gives the key "FREQ " and matches no case.
                tmpLine = tmpLine.Trim
                If tmpLine <> "" AndAlso tmpLine.StartsWith(";") = False Then
                    ' Every "=" splits, and only tmpS(1) is used. In "ADDCMD=A=B" the value is
                    ' just "A".
                    Dim tmpS() As String = tmpLine.Split("=")
                    Select Case tmpS(0)
                        Case "MODELNAME"
                            Me.Name = tmpS(1)
                        Case "INTERFACE"
                            Me.Inteface = CInt(tmpS(1))
                        Case "FREQ"
                            ' saData is a structure held in a field, so SetSaData updates Me.Freq
                            ' in place. A value with fewer than five comma parts throws and ends
                            ' the whole read.
                            Me.Freq.SetSaData(tmpS(1))
                        Case "REF"
                            Me.Ref.SetSaData(tmpS(1))
                        Case "ATT"
                            Me.Att.SetSaData(tmpS(1))
                        Case "RBW"
                            Me.Rbw.SetSaData(tmpS(1))
                        Case "VBW"
                            Me.Vbw.SetSaData(tmpS(1))

                        Case "SWTIM"
                            Me.SwTim.SetSaData(tmpS(1))
                        Case "SWCNT"
                            Me.SwCnt.SetSaData(tmpS(1))
                        Case "POINT"
                            Me.Points.SetSaData(tmpS(1))
                        Case "BWSTEP"
                            'BW可変の設定
                            Dim tmpD() As String = tmpS(1).Split(",")
                            ' A leading "A" switches to the string form. "A,1MHz,3MHz" gives
                            ' BwStepA = {"1MHz","3MHz"} (upper bound 2, so ReDim to 1 holds two
                            ' items) and an empty BwStep. These strings are not trimmed.
                            If tmpD(0) = "A" Then
                                ReDim Me.BwStep(-1)
                                ReDim Me.BwStepA(tmpD.GetUpperBound(0) - 1)
                                For tmpI As Integer = 1 To tmpD.GetUpperBound(0)
                                    Me.BwStepA(tmpI - 1) = tmpD(tmpI)
                                Next
                            Else
                                ' The numeric form: "100,300" gives BwStep = {100,300} and empties
                                ' BwStepA, so only one of the two arrays is ever filled by one
                                ' BWSTEP line.
                                ReDim Me.BwStep(tmpD.GetUpperBound(0))
                                ReDim Me.BwStepA(-1)
                                For tmpI As Integer = 0 To tmpD.GetUpperBound(0)
                                    Me.BwStep(tmpI) = CInt(tmpD(tmpI))
                                Next
                            End If
                        Case "DET"
                            Me.Det = tmpS(1).Split(",")
                            Me.ArrayTrim(Me.Det)
                        Case "TRCMODE"
                            Me.TrcMode = tmpS(1).Split(",")
                            Me.ArrayTrim(Me.TrcMode)
                            ' Each trace mode gets a default TrcMode_Auto of 1. A TRCMODE_AUTO
                            ' line must come after TRCMODE, or these 1s overwrite it. For example,
                            ' "TRCMODE=A,B" gives {1,1}.
                            ReDim Me.TrcMode_Auto(Me.TrcMode.GetUpperBound(0))
                            For tmpI As Integer = 0 To Me.TrcMode.GetUpperBound(0)
                                Me.TrcMode_Auto(tmpI) = 1
                            Next
                        Case "TRCMODE_AUTO"
                            Dim tmpD() As String = tmpS(1).Split(",")
                            ' The length follows this line, not TrcMode, so the two arrays can
                            ' differ in length when the counts in the file differ.
                            ReDim Me.TrcMode_Auto(tmpD.GetUpperBound(0))
                            For tmpI As Integer = 0 To tmpD.GetUpperBound(0)
                                Me.TrcMode_Auto(tmpI) = CInt(tmpD(tmpI))
                            Next
                        Case "PREAMP"
                            Me.PrAmp = CInt(tmpS(1))
                        Case "ADDCMD"
                            Me.AddCmd = tmpS(1)
                        Case "INIT"
                            ' ArrayTrim also turns "]" into ",", so a single INIT command can
                            ' contain commas. "INIT=A]1, B" gives {"A,1","B"}.
                            Me.CmdInit = tmpS(1).Split(","c)
                            Me.ArrayTrim(Me.CmdInit)
                        Case "FREQA"
                            Me.FreqA = tmpS(1)
                        Case "FREQB"
                            Me.FreqB = tmpS(1)
                        Case "FREQC"
                            Me.FreqC = tmpS(1)
                        Case "FREQSPAN"
                            Me.FreqSPAN = tmpS(1)
                        Case "REFSET"
                            Me.REFSET = tmpS(1)
                        Case "REFAUTO"
                            Me.REFAUTO = tmpS(1)
                        Case "ATTSET"
                            Me.ATTSET = tmpS(1)
                        Case "ATTAUTO"
                            Me.ATTAUTO = tmpS(1)

                        Case "RBWSET"
                            Me.RBWSET = tmpS(1)
                        Case "RBWAUTO"
                            Me.RBWAUTO = tmpS(1)
                        Case "VBWSET"
                            Me.VBWSET = tmpS(1)
                        Case "VBWAUTO"
                            Me.VBWAUTO = tmpS(1)
                        Case "SWTSET"
                            Me.SWTSET = tmpS(1)
                        Case "SWTAUTO"
                            Me.SWTAUTO = tmpS(1)
                        Case "POINTSET"
                            Me.POINTSET = tmpS(1)
                        Case "PREAMPOFF"
                            Me.PREAMPOFF = tmpS(1)
                        Case "PREAMPON1"
                            Me.PREAMPON1 = tmpS(1)
                        Case "PREAMPON2"
                            Me.PREAMPON2 = tmpS(1)
                        Case "SWPCONT"
                            Me.SWPCONT = tmpS(1)
                        Case "SWPSNG"
                            Me.SWPSNG = tmpS(1)
                        Case "SWCNTSET"
                            Me.SWCNTSET = tmpS(1)

                        Case "TRMODE"
                            Me.TRMODE = tmpS(1).Split(",")
                            Me.ArrayTrim(Me.TRMODE)
                        Case "DETSET"
                            Me.DETSET = tmpS(1).Split(",")
                            Me.ArrayTrim(Me.DETSET)
                        Case "AVEOFF"
                            Me.AVEOFF = tmpS(1)
                        Case "ACCOUPLE"
                            Me.ACCOUPLE = tmpS(1)
                        Case "DCCOUPLE"
                            Me.DCCOUPLE = tmpS(1)
                        Case "EXESWEP"
                            Me.EXESWEP = tmpS(1).Split(",")
                            Me.ArrayTrim(Me.EXESWEP)
                        Case "OPC"
                            Me.OPC = tmpS(1)
                        Case "ERR"
                            Me.ERR = tmpS(1)
                        Case "MKRPEAK"
                            Me.MKRPEAK = tmpS(1)
                        Case "MKRNEXT"
                            Me.MKRNEXT = tmpS(1)
                        Case "MKRFREQSET"
                            Me.MKRFREQSET = tmpS(1)
                        Case "MKRFREQ"
                            Me.MKRFREQ = tmpS(1)
                        Case "MKRLEVEL"
                            Me.MKRLEVEL = tmpS(1)
                        Case "GETTRACE"
                            Me.GETTRACE = tmpS(1).Split(",")
                            Me.ArrayTrim(Me.GETTRACE)
                        Case "GOTOLOCAL"
                            Me.GOTOLOCAL = tmpS(1)
                        Case "VERSION" 'ファイルのバージョン
                            If IsNothing(tmpS(1)) Then '古いファイル 番号なし
                            Else
                                ' CInt must parse the value. Text that is not a number throws and
                                ' clears Name like any other failure.
                                Me.Version = CInt(tmpS(1))
                            End If
                        Case "YOBI"
                            Me.Yobi = tmpS(1).Split(",") 'Version 2000 外部定義文字列
                            Me.ArrayTrim(Me.Yobi)
                        Case "POINT2" 'Version 2200
                            ' The POINT2 and trigger lists are trimmed with Select but go through
                            ' no "]" replacement, so a "]" stays as it is in these values.
                            Me.Points2 = tmpS(1).Split(",").Select(Function(str) str.Trim).ToArray
                        Case "TRIGMODE"
                            Me.TrigMode = tmpS(1).Split(",").Select(Function(str) str.Trim).ToArray
                        Case "TRIGSLOPE"
                            Me.TrigSlope = tmpS(1).Split(",").Select(Function(str) str.Trim).ToArray
                        Case "TRIGLEVEL"
                            Me.TrigLevel.SetSaData(tmpS(1))
                        Case "TRIGRTYLEVEL"
                            ' The file key is TRIGRTYLEVEL, while the field is TrigRetryL.
                            Me.TrigRetryL.SetSaData(tmpS(1))
                        Case "TRIGDELAY"
                            Me.TrigDelay.SetSaData(tmpS(1))
                        Case "TRIGTIMOUT"
                            Me.TrigTimout.SetSaData(tmpS(1))

                        Case "TRIGMODESET"
                            Me.TRIGMODESET = tmpS(1)
                        Case "TRIGSLOPESET"
                            Me.TRIGSLOPESET = tmpS(1)
                        Case "TRIGLEVELSET"
                            Me.TRIGLEVELSET = tmpS(1)
                        Case "TRIGDELAYSET"
                            Me.TRIGDELAYSET = tmpS(1)
                        Case "TRIGIMM"
                            Me.TRIGIMM = tmpS(1)
                        Case "TRIGABORT"
                            Me.TRIGABORT = tmpS(1)
                        Case "NoControl"
                            ' CBool accepts text such as "True" or "False". Any other text throws
                            ' and ends the read.
                            Me.NoControl = CBool(tmpS(1))
                    End Select
                End If
            Next

        Catch ex As Exception
            ' Fields applied from lines before the failing one keep their new values, so only Name
            ' shows that the load failed.
            Me.Name = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Works in place on the array it is passed. Each element is trimmed first, then every "]"
    ''' becomes ",", which is how list values carry a comma that would otherwise split them.
    ''' </summary>
    Private Sub ArrayTrim(ByRef W() As String)
        For tmpI As Integer = 0 To W.Length - 1
            W(tmpI) = W(tmpI).Trim.Replace("]"c, ","c)
        Next
    End Sub
    ''' <summary>
    ''' The structure is serializable so it can be stored inside a binary ClassSaDefine, and the
    ''' binder resolves it by its nested full name.
    ''' </summary>
    <Serializable()> _
    Public Structure saData
        Public Def As String
        Public Unit As String
        Public Min As String
        Public Max As String
        Public Stp As String

        ''' <summary>
        ''' Expects at least five comma-separated parts, in the order Def, Unit, Min, Max, Stp, each
        ''' trimmed. "10, MHz, 1, 100, 1" gives Def "10", Unit "MHz", Min "1", Max "100", Stp "1".
        ''' Parts after the fifth are ignored, and fewer than five throws IndexOutOfRangeException.
        ''' </summary>
        Public Sub SetSaData(ByVal StrW As String)
            Dim tmpS() As String
            tmpS = StrW.Split(",")
            Me.Def = tmpS(0).Trim
            Me.Unit = tmpS(1).Trim
            Me.Min = tmpS(2).Trim
            Me.Max = tmpS(3).Trim
            Me.Stp = tmpS(4).Trim
        End Sub
    End Structure
    '定義ファイルの型以外は復元しない
    Private NotInheritable Class SaDefineBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        ''' <summary>
        ''' assemblyName is ignored, so a match on the full type name alone is enough.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(ClassSaDefine).FullName Then Return GetType(ClassSaDefine)
            If typeName = GetType(saData).FullName Then Return GetType(saData)
            ' Any other type throws SerializationException, which stops Deserialize and sends Read
            ' to its text fallback.
            Throw New System.Runtime.Serialization.SerializationException(typeName)
        End Function
    End Class
End Class
