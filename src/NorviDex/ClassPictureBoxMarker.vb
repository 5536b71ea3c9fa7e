''' <summary>
''' Pairs a PictureBoxEx with an X and Y position, both starting at zero.
''' </summary>
Public Class ClassPictureBoxMarker
    Public DrawObject As PictureBoxEx = Nothing
    Public X As Double = 0.0
    Public Y As Double = 0.0

End Class
