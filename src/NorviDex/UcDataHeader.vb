''' <summary>
''' Header control that edits one measurement's details in eight text boxes. GetMeasInfo copies the
''' boxes into a new ClassMeasInfo, and SetMeasInfo copies one back into the boxes. Clicking the
''' comment box or its label opens FormComment, which edits the comment in a dialog.
''' </summary>
Public Class UcDataHeader
    ''' <summary>
    '''  測定情報を返す
    ''' </summary>
    ''' <returns></returns>
    Public Function GetMeasInfo() As ClassMeasInfo
        Try
            ' Each field takes the box's current text as it stands, with no trimming or checks.
            Dim ret As New ClassMeasInfo With {.Model = Me.tbModel.Text, .Lot = Me.tbLot.Text, .SerialNo = Me.tbSerial.Text, .MeasDate = Me.tbDate.Text, .OperatorName = Me.tbOperator.Text, .Temp = Me.tbTemp.Text, .Humidity = Me.tbHumidity.Text, .Comment = Me.tbComment.Text}
            Return ret

        Catch ex As Exception
            ' Any failure gives Nothing instead of throwing, so callers must check for Nothing.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 測定情報を表示する
    ''' </summary>
    ''' <param name="data"></param>
    Public Sub SetMeasInfo(data As ClassMeasInfo)
        Try
            ' A Nothing argument leaves the boxes showing their old values; they are not cleared.
            If data Is Nothing Then Exit Sub
            With data
                Me.tbModel.Text = .Model
                Me.tbLot.Text = .Lot
                Me.tbSerial.Text = .SerialNo
                Me.tbDate.Text = .MeasDate
                Me.tbOperator.Text = .OperatorName
                Me.tbTemp.Text = .Temp
                Me.tbHumidity.Text = .Humidity
                Me.tbComment.Text = .Comment
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HandleEvent(s As Object, e As EventArgs) Handles tbComment.Click, lblComment.Click
        ' The dialog opens with the current comment, and the Using block disposes it afterward.
        Using f As New FormComment(tbComment.Text)
            ' Only OK writes the edited comment back; Cancel or closing keeps the old text.
            If f.ShowDialog(Me) = DialogResult.OK Then tbComment.Text = f.GetComment()
        End Using
    End Sub
End Class
