''' <summary>
''' Shared read-only paths worked out once from the executable's folder. ROOT is that folder's
''' parent, with Data and Sys under ROOT and Image and SaDefine under Sys. FilePath puts the config
''' file beside the executable and the icon under Image.
''' </summary>
Public Class DirectoryPath
    Public Shared ReadOnly PROG As String = My.Application.Info.DirectoryPath
    Public Shared ReadOnly ROOT As String = New System.IO.DirectoryInfo(PROG).Parent.FullName.ToString
    Public Shared ReadOnly DATA As String = System.IO.Path.Combine(ROOT, "Data")
    Public Shared ReadOnly SYS As String = System.IO.Path.Combine(ROOT, "Sys")
    Public Shared ReadOnly IMAGE As String = System.IO.Path.Combine(SYS, "Image")
    Public Shared ReadOnly SADEFINE As String = System.IO.Path.Combine(SYS, "SaDefine")
End Class

Public Class FilePath
    Public Shared ReadOnly APP_DATA As String = System.IO.Path.Combine(DirectoryPath.PROG, "NorviDexDataViewerCfg.xml")
    Public Shared ReadOnly ICON As String = System.IO.Path.Combine(DirectoryPath.IMAGE, "FormIcon.ico")
End Class
