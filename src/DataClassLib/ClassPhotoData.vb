' Pairs a measurement photo with the rectangle inherited from ClassSizeInfo and a size number.
Imports System.Drawing

''' <summary>
''' 写真データ保持クラス
''' <para>測定写真データを格納するクラス</para>
''' </summary>
<Serializable()> Public Class ClassPhotoData
    Inherits ClassSizeInfo

    ' 写真データ作成
    Private _Image As Image
    Public Property Image() As Image
        Get
            Return _Image
        End Get
        Set(ByVal Value As Image)
            _Image = Value
        End Set
    End Property

    ' サイズ番号
    Private _SizeNo As Integer
    Public Property SizeNo() As Integer
        Get
            Return _SizeNo
        End Get
        Set(ByVal Value As Integer)
            _SizeNo = Value
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Sub Dispose()
        ' Disposes the image and clears the reference, so a second call finds Nothing and does
        ' nothing.
        If _Image IsNot Nothing Then
            _Image.Dispose()
            _Image = Nothing
        End If
    End Sub
End Class
