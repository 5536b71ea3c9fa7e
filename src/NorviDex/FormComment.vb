''' <summary>
''' Holds one editable comment text: the constructor fills the text box with the given string, and
''' GetComment returns whatever the text box holds at that moment.
''' </summary>
Public Class FormComment

    Public Sub New(ByVal comment As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        TextBox1.Text = comment
    End Sub

    Public Function GetComment() As String

        Return TextBox1.Text
    End Function
End Class
