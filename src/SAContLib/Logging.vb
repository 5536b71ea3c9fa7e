''' <summary>
''' The SA library's own log. Each line goes, with its time, to SAContLib.log beside the program.
''' LogLevel gates the lines: 0 writes nothing, 1 writes errors (Level.Errs) and 2 or more also
''' writes the command traffic (Level.Msg).
''' </summary>
Public Class Logging
    Public Enum Level
        Errs = 1
        Msg = 2
    End Enum

    Public LogLevel As Integer = 0

    Private ReadOnly logFile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SAContLib.log")

    Public Sub Write(ByVal text As String, ByVal lvl As Level)
        If LogLevel < lvl Then Return
        SyncLock Me
            IO.File.AppendAllText(logFile, Now.ToString("yyyy/MM/dd HH:mm:ss.fff ") & text & vbCrLf)
        End SyncLock
    End Sub

    Public Sub LogError(ByVal text As String, ByVal ex As Exception)
        Write(text & " : " & ex.Message, Level.Errs)
    End Sub
End Class
