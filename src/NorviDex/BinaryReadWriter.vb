Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Calls Deserialize through BinaryFormatter, which newer .NET runtimes disable by default.
''' </summary>
Public Class BinaryReadWriter

    Public Shared Function Read(ByVal path As String) As Object
        Dim ret As Object = Nothing
        ' A missing file gives Nothing rather than an exception, so callers must test the result
        ' before casting it to the type they stored.
        If File.Exists(path) = False Then
            Return ret
        End If
        Dim bi As New BinaryFormatter
        Dim rfs As FileStream
        Try
            rfs = New FileStream(path, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Throw
        End Try
        Try
            ret = bi.Deserialize(rfs)
        Catch ex As Exception
            ' The stream is disposed before the exception is rethrown, so the file handle is
            ' released on both the failure and the success paths.
            rfs.Dispose()
            Throw
        End Try
        rfs.Close()
        rfs.Dispose()


        Return ret
    End Function
    Public Shared Sub Write(ByVal obj As Object, ByVal path As String)

        Dim bi As New BinaryFormatter
        Dim rfs As FileStream
        Try
            ' FileMode.Create truncates any existing file at path, so a failed Serialize can leave
            ' a partly written file behind.
            rfs = New FileStream(path, FileMode.Create, FileAccess.Write)
        Catch ex As Exception
            Throw
        End Try
        Try
            bi.Serialize(rfs, obj)
        Catch ex As Exception
            rfs.Dispose()
            Throw
        End Try
        rfs.Close()
        rfs.Dispose()

    End Sub
End Class
