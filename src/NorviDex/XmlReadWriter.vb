Imports System.IO
Imports System.Xml.Serialization

Public Class XmlReadWriter

    ''' <summary>
    ''' A missing file gives Nothing. The serializer is built for t, so t must match the stored
    ''' type, and the result still needs a cast.
    ''' </summary>
    Public Shared Function Read(ByVal path As String, ByVal t As Type) As Object
        Dim ret As Object = Nothing
        If File.Exists(path) = False Then
            Return ret
        End If
        Dim xmlSer As New XmlSerializer(t)
        Dim rfs As FileStream
        Try
            ' FileMode.Open with no access argument asks for read-write access, so a read-only
            ' file fails here even though only reading follows.
            rfs = New FileStream(path, FileMode.Open)
        Catch ex As Exception
            Throw
        End Try
        Try
            ret = xmlSer.Deserialize(rfs)
        Catch ex As Exception
            rfs.Dispose()
            Throw
        End Try
        rfs.Close()
        rfs.Dispose()


        Return ret
    End Function
    Public Shared Sub Write(ByVal obj As Object, ByVal path As String, ByVal t As Type)

        Dim xmlSer As New XmlSerializer(t)
        Dim rfs As FileStream
        Try
            ' Create truncates an existing file; if Serialize fails, the stream is disposed and
            ' the exception rethrown, which can leave a partial file.
            rfs = New FileStream(path, FileMode.Create)
        Catch ex As Exception
            Throw
        End Try
        Try
            xmlSer.Serialize(rfs, obj)
        Catch ex As Exception
            rfs.Dispose()
            Throw
        End Try
        rfs.Close()
        rfs.Dispose()

    End Sub
End Class
