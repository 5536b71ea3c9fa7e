''' <summary>
''' Dialog for picking a font size, whose Font setter applies the new font to every nested control
''' and not just the form. The constructor applies the starting size and fills the combo box with
''' fixed sizes, and each later selection re-applies the font through the same setter.
''' </summary>
Public Class FormFontSize
    Public Overrides Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(value As Font)
            MyBase.Font = value
            ' The lambda recurses through child controls, so controls inside panels or group boxes
            ' are reached at any depth.
            Dim getControls As Func(Of Control, Control()) =
                Function(ByVal top As Control)
                    Dim list As New List(Of Control)()
                    For Each c As Control In top.Controls
                        list.Add(c)
                        list.AddRange(getControls(c))
                    Next
                    Return list.ToArray()
                End Function
            Array.ForEach(getControls(Me), Sub(c As Control) c.Font = value)
        End Set
    End Property

    Sub New(size As Single)
        ' この呼び出しはデザイナー で必要です。
        InitializeComponent()
        Font = New System.Drawing.Font(Font.Name, size)
        ComboBox1.DataSource = New Single() {9, 10, 11, 12, 14, 16, 18, 24}
        ComboBox1.SelectedItem = size
        ' The handler is attached only after SelectedItem is set, so the initial selection does
        ' not fire it.
        AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs)
        Font = New System.Drawing.Font(Font.Name, CSng(ComboBox1.SelectedItem))
    End Sub
End Class
