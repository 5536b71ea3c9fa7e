<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDataComparCond
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDataComparCond))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbStartposi = New System.Windows.Forms.CheckBox()
        Me.CbProbeHeig = New System.Windows.Forms.CheckBox()
        Me.CbSaCond = New System.Windows.Forms.CheckBox()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CbStartposi
        '
        resources.ApplyResources(Me.CbStartposi, "CbStartposi")
        Me.CbStartposi.Name = "CbStartposi"
        Me.CbStartposi.UseVisualStyleBackColor = True
        '
        'CbProbeHeig
        '
        resources.ApplyResources(Me.CbProbeHeig, "CbProbeHeig")
        Me.CbProbeHeig.Name = "CbProbeHeig"
        Me.CbProbeHeig.UseVisualStyleBackColor = True
        '
        'CbSaCond
        '
        resources.ApplyResources(Me.CbSaCond, "CbSaCond")
        Me.CbSaCond.Name = "CbSaCond"
        Me.CbSaCond.UseVisualStyleBackColor = True
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FormDataComparCond
        '
        Me.AcceptButton = Me.BtnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.CbSaCond)
        Me.Controls.Add(Me.CbProbeHeig)
        Me.Controls.Add(Me.CbStartposi)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDataComparCond"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents CbStartposi As CheckBox
    Friend WithEvents CbProbeHeig As CheckBox
    Friend WithEvents CbSaCond As CheckBox
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
End Class
