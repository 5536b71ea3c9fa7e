''' <summary>
''' Lets the user set the interval bars (on/off and division count) and the mesh (on/off, spacing
''' and colour). The read-only properties read the controls directly, so they always return the
''' current on-screen values. Every control change and every accepted colour choice goes through
''' OnChanged, which raises Changed so a listener can re-read the properties. When the user closes
''' the form it is hidden rather than closed, so the same instance and its settings can be shown
''' again.
''' </summary>
Public Class FormDisplayConfigEasy
    ''' <summary>
    ''' Raised with EventArgs.Empty after any setting changes. It carries no values, so handlers
    ''' read the properties instead.
    ''' </summary>
    Public Event Changed As EventHandler

    ''' <summary>インターバルの有無</summary>
    Public ReadOnly Property IsBar() As Boolean
        Get
            Return Me.chk_bar.Checked
        End Get
    End Property


    ''' <summary>インターバル分割数</summary>
    Public ReadOnly Property BarDivision() As Decimal
        Get
            Return Me.num_bar.Value
        End Get
    End Property


    ''' <summary>メッシュのありなし</summary>
    Public ReadOnly Property IsMesh() As Boolean
        Get
            Return Me.chk_mesh.Checked
        End Get
    End Property


    ''' <summary>メッシュの間隔</summary>
    Public ReadOnly Property MeshValue() As Decimal
        Get
            Return Me.num_mesh.Value
        End Get
    End Property


    ''' <summary>メッシュの色</summary>
    Public ReadOnly Property MeshColor() As System.Drawing.Color
        Get
            Return Me.btn_mesh.BackColor
        End Get
    End Property


    ''' <summary>
    ''' Single point where Changed is raised, so a derived form can override it to add work before
    ''' or instead of raising the event.
    ''' </summary>
    Protected Overridable Sub OnChanged(ByVal e As System.EventArgs)
        RaiseEvent Changed(Me, e)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)

        ' Only a user close is cancelled and turned into Hide. Other close reasons, such as
        ' application exit, let the form close normally.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If

        ' The base call still runs in both cases, so FormClosing handlers see the event with
        ' Cancel already set.
        MyBase.OnFormClosing(e)
    End Sub


#Region "設定画面へイベント"

    ''' <summary>インターバルの有無</summary>
    Private Sub Chk_bar_CheckedChanged(
            ByVal sender As System.Object, 
            ByVal e As System.EventArgs
    ) _
    Handles chk_bar.CheckedChanged

        Me.OnChanged(System.EventArgs.Empty)

    End Sub


    ''' <summary>メッシュのありなし</summary>
    Private Sub Chk_mesh_CheckedChanged(
            ByVal sender As System.Object, 
            ByVal e As System.EventArgs
    ) _
    Handles chk_mesh.CheckedChanged

        Me.OnChanged(System.EventArgs.Empty)

    End Sub


    ''' <summary>メッシュの間隔</summary>
    Private Sub num_mesh_ValueChanged(
            ByVal sender As System.Object, 
            ByVal e As System.EventArgs
    ) _
    Handles num_mesh.ValueChanged

        Me.OnChanged(System.EventArgs.Empty)

    End Sub


    ''' <summary>インターバル分割数</summary>
    Private Sub num_bar_ValueChanged(
            ByVal sender As System.Object, 
            ByVal e As System.EventArgs
    ) _
    Handles num_bar.ValueChanged

        Me.OnChanged(System.EventArgs.Empty)

    End Sub

    ''' <summary>メッシュの色</summary>
    Private Sub Btn_mesh_Click(
            ByVal sender As System.Object, 
            ByVal e As System.EventArgs
    ) _
    Handles btn_mesh.Click

        ' Opens the dialog on the button's current colour. The button background itself holds the
        ' mesh colour that MeshColor returns.
        clr_mesh.Color = btn_mesh.BackColor
        Dim dlgRet As DialogResult = clr_mesh.ShowDialog(Me)

        ' A cancelled dialog leaves the colour unchanged and raises no Changed event.
        If dlgRet = Windows.Forms.DialogResult.OK Then
            btn_mesh.BackColor = clr_mesh.Color
            Me.OnChanged(System.EventArgs.Empty)
        End If

    End Sub

#End Region

End Class
