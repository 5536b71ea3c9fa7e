''' <summary>
''' Enumeration for degree data object
''' </summary>
Public Class Degree
    ''' <summary>
    ''' Peak and Total are negative, so they never collide with a real angle.
    ''' </summary>
    Public  Enum DegreeType
        [_0ﾟ] = 0
        [_45ﾟ] = 45
        [_90ﾟ] = 90
        [_135ﾟ] = 135

        '特殊なデータ
        [_Peak] = -10
        [_Total] = -20
    End Enum

    ''' <summary>
    ''' Strips the leading underscore, turning _45ﾟ into 45ﾟ and _Peak into Peak.
    ''' </summary>
    Public Shared Function GetString(ByVal d As DegreeType) As String
        '[_ ]をトリムした文字を返す
        Return d.ToString.Trim("_")
    End Function
End Class
