Imports System.Drawing

Public Class GestureEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Set only by the constructor, so Location cannot change after the event arguments are
    ''' created.
    ''' </summary>
    Private _Location As Point

    Public ReadOnly Property Location As Point
        Get
            Return _Location
        End Get
    End Property

    Public ReadOnly Property Distance As ULong

    Public Sub New(location As Point, distance As ULong)
        _Location = location
        ' ReadOnly auto-properties accept assignment only inside the constructor.
        Me.Distance = distance
    End Sub
End Class
