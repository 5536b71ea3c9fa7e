' Edits the conditions of the current SA on FormSaContLib.ContSA. On load, the form passes them to
' the condition control and sizes itself to that control plus 130 pixels. OK writes the conditions
' back; Cancel discards them.
Partial Friend Class FormSaParam
    Private Sub FormSaParam_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LabelSaName.Text = FormSaContLib.ContSA.SaName
        ControlSaCondition1.SaDef = FormSaContLib.ContSA.SaDef
        ControlSaCondition1.SaCond = FormSaContLib.ContSA.SaCond

        Me.Height = ControlSaCondition1.Height + 130


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' If reading or storing SaCond throws, the exception is swallowed and the dialog stays
        ' open.
        Try
            FormSaContLib.ContSA.SaCond = ControlSaCondition1.SaCond            '手動で外すとフォームにはフォーカスがないのでデータは抜けない

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception

        End Try


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

End Class
