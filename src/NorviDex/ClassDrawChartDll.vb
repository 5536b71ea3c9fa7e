Imports SaDisplay

Public Class ClassDrawChartDll
    Public Shared Function ConvertChart(ByVal lowerLimit As Double, ByVal upperLimit As Double, ByVal angleIndex As Integer, ByVal pbWidth As Integer, ByVal pbhight As Integer, ByVal dataObject As ClassData, ByRef isDrawGRID As Boolean, ByVal Gradient As Boolean) As Image
        Dim returnImage As Image = Nothing
        Dim obj = dataObject
        ' Each link of obj.Settings.Band is checked before MeasMode is read, and Nothing comes
        ' back when any is missing. Nothing is also the result at the end, because neither mode
        ' branch assigns returnImage.
        If obj Is Nothing OrElse obj.Settings Is Nothing OrElse obj.Settings.Band Is Nothing Then Return Nothing



        Select Case obj.Settings.Band.MeasMode
            Case 0
                Dim tr = obj.MeasData

            Case Else
                Dim mr = obj.MeasData

        End Select

        Return returnImage

    End Function

End Class
