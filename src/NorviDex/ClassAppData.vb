''' <summary>
''' Holds application-wide state in Shared fields that any code can reach, and formats a signed
''' number with a full-width sign and two decimals.
''' </summary>
Public Class ClassAppData

    Public Shared GrdBarVals As AppConfig
    Public Shared UnitOfNois As NoiseUnitType
    Public Shared ListOfData As List(Of ClassData)
    Public Shared DataOfCond As ClassSettingData

    Public Overloads Shared ReadOnly Property NoisString As String
        Get
            Return " " & UnitOfNois.ToString()
        End Get
    End Property
    Public Overloads Shared Function SignNumStr(ByVal num As Double) As String
        Dim sn As String = ""
        Select Case num
            Case Is > 0
                sn = "＋"
            Case Is = 0
                sn = "±"
            Case Is < 0
                sn = "－"

        End Select
        ' For example, -1.234 gives "－1.23" and 0 gives "±0.00".
        Return sn & Math.Abs(num).ToString("0.00")
    End Function

End Class
