' Loads settings from Systemini.ini in the program's startup folder into public fields whose
' initializers serve as defaults. Each line not starting with "#" is split at "=", and its trimmed
' key picks the field that takes the trimmed value; unknown keys and blank lines fall through.
' Visual Basic's implicit conversion turns the text into Boolean or Integer where a field needs
' it.
Imports System.IO
Imports System.Text

Public Class Systemini
    Public CameraPowerOnOff As Boolean = True
    Public DelLastImage As String = "No"
    Public MaxPointDisplay As Integer = 0
    Public RoundMeasArea As Boolean = False
    Public PixelCorrectW As Integer = -3
    Public PixelCorrectH As Integer = -3
    Public AuxInputLogic As String = "ON"
    Public StatusOutDev As String = ""
    Public StatusOutON As Integer = 1
    'StatusOutDevON=0 Reverse

    Sub New()
        Dim FILE_NAME = Application.StartupPath + "\Systemini.ini"

        StatusOutDev = ""
        StatusOutON = 1

        ' Any exception stops reading silently, such as a missing file, a known key without "=",
        ' or a value that won't convert. Fields set so far keep their values and the rest keep
        ' their defaults.
        Try
            Dim ParaLine = System.IO.File.ReadAllLines(FILE_NAME, System.Text.Encoding.Default)
            For Each LineStr As String In ParaLine
                If LineStr.StartsWith("#") Then Continue For
                Dim sBuff() As String = LineStr.Split("="c)
                Dim Para = sBuff(0).Trim()
                Select Case Para
                    Case "CameraPowerOnOff"
                        CameraPowerOnOff = sBuff(1).Trim
                    Case "DelLastImage"
                        DelLastImage = sBuff(1).Trim
                    Case "MaxPointDisplay"
                        MaxPointDisplay = sBuff(1).Trim
                    Case "RoundMeasArea"
                        RoundMeasArea = sBuff(1).Trim
                    ' A value of "2,4" sets W to 2 and H to 4; a single number throws when the
                    ' second part is read.
                    Case "PixelCorrect(W,H)"
                        PixelCorrectW = sBuff(1).Trim.Split(",")(0)
                        PixelCorrectH = sBuff(1).Trim.Split(",")(1)
                    Case "AuxInputLogic"
                        AuxInputLogic = sBuff(1).Trim
                    Case "StatusOutDev"
                        ' The defaults are reset on each StatusOutDev line, so the last such line
                        ' wins. "Dev1,0" gives device "Dev1" and StatusOutON 0. "Dev1" alone keeps
                        ' 1.
                        StatusOutDev = ""
                        StatusOutON = 1
                        If sBuff(1).Trim <> "" Then
                            Dim vv = sBuff(1).Trim.Split(",")
                            StatusOutDev = vv(0).Trim
                            If vv.Count = 2 Then
                                StatusOutON = vv(1).Trim
                            End If
                        End If

                End Select
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
