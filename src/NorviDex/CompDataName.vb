''' <summary>
''' Digit strings "0" to "3" and a pattern joining two values with a hyphen.
''' </summary>
Public Class CompDataName
    Public Const NUM0 = "0"
    Public Const NUM1 = "1"
    Public Const NUM2 = "2"
    Public Const NUM3 = "3"
    Public Const FORMAT_COMP = "{0}-{1}"

End Class
