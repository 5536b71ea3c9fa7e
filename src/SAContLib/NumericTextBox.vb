' Text box that takes only a signed decimal number from the keyboard. OnKeyPress filters each
' character, WndProc drops paste messages, the context menu is replaced with an empty one and the
' IME is disabled. Enter raises DownEnterKey instead of being inserted, and TypeKeys sends text
' through the same filter.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class NumericTextBox
    Inherits TextBox

    Private Const WM_PASTE As Integer = 770

    Public Event DownEnterKey As EventHandler

    ''' <summary>
    ''' The setter discards the value and the property is hidden from the designer, so the Disable
    ''' mode set in the constructor stays in place.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> Public Shadows Property ImeMode() As ImeMode
        Get
            Return MyBase.ImeMode
        End Get
        Set(ByVal value As ImeMode)
        End Set
    End Property

    Public Sub New()
        MyBase.ImeMode = ImeMode.Disable
        Me.ContextMenu = New ContextMenu()
    End Sub

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = NumericTextBox.WM_PASTE Then
            '# paste is ignored
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)

        Select Case e.KeyChar
            Case "0"c To "9"c
            Case ControlChars.Back 'Backspace
                '# nothing
            Case CType("-", Char) 'sign
                ' The sign is accepted only when the box is empty or all of its text is selected,
                ' so it can only become the first character.
                If Me.Text IsNot Nothing AndAlso Me.Text.Length <> 0 AndAlso Me.TextLength - Me.SelectionLength <> 0 Then
                    e.Handled = True
                End If
                '行の先頭以外で符号が入力された場合、入力を無効にする
            Case "."c 'decimal Point
                '# floating
                If 0 <= Me.Text.IndexOf("."c) Then
                    e.Handled = True
                End If
            Case ControlChars.Cr
                Me.OnDownEnterKey(EventArgs.Empty)
                e.Handled = True
            Case Else
                ' Every other character is swallowed.
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Types text as its keys would, through the key filter: each character replaces the
    ''' selection, and Back deletes the selection or the character before the caret.
    ''' </summary>
    Public Sub TypeKeys(ByVal text As String)
        For Each key As Char In text
            Dim e As New KeyPressEventArgs(key)
            Me.OnKeyPress(e)
            ' Typing "-1.2.3" into an empty box yields "-1.23" because the second point is
            ' rejected. The filter reads Text before each insertion, so a later "-" is rejected
            ' too.
            If e.Handled Then Continue For
            ' With no selection, this selects the character before the caret so that the
            ' assignment below deletes it. At position 0 nothing is selected, and Back removes
            ' nothing.
            If key = ControlChars.Back AndAlso Me.SelectionLength = 0 AndAlso 0 < Me.SelectionStart Then Me.Select(Me.SelectionStart - 1, 1)
            Me.SelectedText = If(key = ControlChars.Back, "", key.ToString())
        Next
    End Sub

    Protected Overridable Sub OnDownEnterKey(ByVal e As EventArgs)
        RaiseEvent DownEnterKey(Me, e)
    End Sub
End Class
