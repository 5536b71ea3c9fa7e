' Plain holder for a window's position, size and state, plus two min/max ranges each with an
' on/off flag, all given defaults.
Imports System.Windows.Forms
Public Class AppConfig
    Public Location As System.Drawing.Point = System.Drawing.Point.Empty
    Public Size As System.Drawing.Size = New System.Drawing.Size(1200, 700)
    Public State As System.Windows.Forms.FormWindowState = FormWindowState.Normal
    ''' <summary>
    ''' These Double fields start from Single literals, which widen to the same values.
    ''' </summary>
    Public SurfMin As Double = 0.0F
    Public SurfMax As Double = 10.0F
    Public NoisMin As Double = -80F
    Public NoisMax As Double = -20F
    Public SurfAut As Boolean = False
    Public NoisAut As Boolean = False
End Class
