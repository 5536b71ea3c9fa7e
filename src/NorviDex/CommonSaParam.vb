' Turns the text fields of a ClassSaParameter into the numbers that ICommonSaParam exposes. The
' constructor is the only place where text is parsed. The properties are plain auto properties
' that callers may overwrite later. Any field that is not a number throws FormatException out of
' the constructor.
Imports SaDisplayLib
Public Class CommonSaParam
    Implements SaDisplayLib.ICommonSaParam

    Public Sub New(ByVal data As ClassSaParameter)
        ' CType from Double to Integer rounds to the nearest whole number, with ties going to
        ' even, so "10.5" gives 10.
        Att = CType(Double.Parse(data.AttDb), Integer)
        Ref = CType(Double.Parse(data.ReferenceLevelDbm), Integer)
        SWT = CType(Double.Parse(data.SweepTimeS), Integer)
        ' Scaled by 1000, so a text of "3" gives 3000 and "0.3" gives 300.
        RBW = CType(Double.Parse(data.Rbw) * 1000, Integer)
        VBW = CType(Double.Parse(data.Vbw) * 1000, Integer)
        ' Scaled by 1,000,000 into Long, so "2400" gives 2,400,000,000, which is past the Integer
        ' range.
        StartHz = CType(Double.Parse(data.FreqStart) * 1000000, Long)
        StopHz = CType(Double.Parse(data.FreqStop) * 1000000, Long)
        ' Integer.Parse takes no decimal point, so "501.0" throws here.
        SweepPoints = Integer.Parse(data.TracePoint)
        SweepCount = Integer.Parse(data.SweepCount)
        AutoAtt = data.AttAuto
        AutoSWT = data.SweepTimeAuto
        AutoRBW = data.RbwAuto
        AutoVBW = data.VbwAuto
    End Sub

    Public Property Att As Integer Implements ICommonSaParam.Att

    Public Property Ref As Integer Implements ICommonSaParam.Ref

    Public Property SWT As Integer Implements ICommonSaParam.SWT

    Public Property RBW As Integer Implements ICommonSaParam.RBW

    Public Property VBW As Integer Implements ICommonSaParam.VBW

    Public Property StartHz As Long Implements ICommonSaParam.StartHz

    Public Property StopHz As Long Implements ICommonSaParam.StopHz

    Public Property SweepPoints As Integer Implements ICommonSaParam.SweepPoints

    Public Property SweepCount As Integer Implements ICommonSaParam.SweepCount

    Public Property AutoAtt As Boolean Implements ICommonSaParam.AutoAtt

    Public Property AutoSWT As Boolean Implements ICommonSaParam.AutoSWT

    Public Property AutoRBW As Boolean Implements ICommonSaParam.AutoRBW

    Public Property AutoVBW As Boolean Implements ICommonSaParam.AutoVBW
End Class
