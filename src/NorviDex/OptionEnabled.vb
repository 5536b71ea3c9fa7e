' Reports whether an optional feature is enabled: the property builds a file path in the program
' directory, and the check returns true only when that file exists and its text contains a fixed
' key.
Imports System
Imports System.Linq
Imports System.Text
Imports System.IO
Public Class OptionEnabled

    Private Shared ReadOnly OptionFileDir As String = DirectoryPath.PROG

    ' Area -------------------------------------------------------------
    Private Shared ReadOnly OptionFileName1 As String = "Option01.oec"

    ''' <summary>
    ''' Rereads the file on every access, so no result is cached.
    ''' </summary>
    Public Shared ReadOnly Property EnabledAreaSelectTrace() As Boolean
        Get
            Dim optionFilePath As String = Path.Combine(OptionFileDir, OptionFileName1)
            Dim CoPass As String = "<OPTION_KEY>"
            Return CheckTextFilePassword(optionFilePath, CoPass)
        End Get
    End Property

    ''' <summary>
    ''' A missing file or any exception while reading yields false.
    ''' </summary>
    Private Shared Function CheckTextFilePassword(ByVal optionFilePath As String, ByVal password As String) As Boolean
        Dim result As Boolean = False
        If (Not File.Exists(optionFilePath)) Then
            Return result
        End If
        Dim sr As StreamReader = Nothing
        Try
            sr = New StreamReader(optionFilePath, Encoding.[Default])
            If sr.ReadToEnd().Contains(password) Then
                result = True
            End If
        Catch ex As Exception
        Finally
            ' Runs even after an exception, releasing the file handle.
            If sr IsNot Nothing Then
                sr.Close()
            End If
        End Try

        Return result
    End Function

End Class
