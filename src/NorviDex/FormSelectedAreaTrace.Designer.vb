<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelectedAreaTrace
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonExportAreaAveTrace = New System.Windows.Forms.Button()
        Me.ButtonResetArea = New System.Windows.Forms.Button()
        Me.ButtonExportEachTraces = New System.Windows.Forms.Button()
        Me.LabelXmm1 = New System.Windows.Forms.Label()
        Me.LabelXmm2 = New System.Windows.Forms.Label()
        Me.LabelYmm1 = New System.Windows.Forms.Label()
        Me.LabelYmm2 = New System.Windows.Forms.Label()
        Me.LabelTraceMHz1 = New System.Windows.Forms.Label()
        Me.LabelTraceMHz2 = New System.Windows.Forms.Label()
        Me.GroupBoxArea = New System.Windows.Forms.GroupBox()
        Me.GroupBoxFrequency = New System.Windows.Forms.GroupBox()
        Me.LabelGridPoints = New System.Windows.Forms.Label()
        Me.GroupBoxArea.SuspendLayout()
        Me.GroupBoxFrequency.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonExportAreaAveTrace
        '
        Me.ButtonExportAreaAveTrace.Location = New System.Drawing.Point(561, 57)
        Me.ButtonExportAreaAveTrace.Name = "ButtonExportAreaAveTrace"
        Me.ButtonExportAreaAveTrace.Size = New System.Drawing.Size(202, 23)
        Me.ButtonExportAreaAveTrace.TabIndex = 0
        Me.ButtonExportAreaAveTrace.Text = "Export Area Averaged Trace"
        Me.ButtonExportAreaAveTrace.UseVisualStyleBackColor = True
        '
        'ButtonResetArea
        '
        Me.ButtonResetArea.Location = New System.Drawing.Point(156, 72)
        Me.ButtonResetArea.Name = "ButtonResetArea"
        Me.ButtonResetArea.Size = New System.Drawing.Size(64, 23)
        Me.ButtonResetArea.TabIndex = 2
        Me.ButtonResetArea.Text = "Reset"
        Me.ButtonResetArea.UseVisualStyleBackColor = True
        '
        'ButtonExportEachTraces
        '
        Me.ButtonExportEachTraces.Location = New System.Drawing.Point(561, 18)
        Me.ButtonExportEachTraces.Name = "ButtonExportEachTraces"
        Me.ButtonExportEachTraces.Size = New System.Drawing.Size(125, 23)
        Me.ButtonExportEachTraces.TabIndex = 9
        Me.ButtonExportEachTraces.Text = "Export Traces"
        Me.ButtonExportEachTraces.UseVisualStyleBackColor = True
        '
        'LabelXmm1
        '
        Me.LabelXmm1.AutoSize = True
        Me.LabelXmm1.Location = New System.Drawing.Point(14, 26)
        Me.LabelXmm1.Name = "LabelXmm1"
        Me.LabelXmm1.Size = New System.Drawing.Size(116, 12)
        Me.LabelXmm1.TabIndex = 21
        Me.LabelXmm1.Text = "X1 = 0123.45mm , 000"
        '
        'LabelXmm2
        '
        Me.LabelXmm2.AutoSize = True
        Me.LabelXmm2.Location = New System.Drawing.Point(14, 44)
        Me.LabelXmm2.Name = "LabelXmm2"
        Me.LabelXmm2.Size = New System.Drawing.Size(116, 12)
        Me.LabelXmm2.TabIndex = 20
        Me.LabelXmm2.Text = "X2 = 0123.45mm , 000"
        '
        'LabelYmm1
        '
        Me.LabelYmm1.AutoSize = True
        Me.LabelYmm1.Location = New System.Drawing.Point(14, 66)
        Me.LabelYmm1.Name = "LabelYmm1"
        Me.LabelYmm1.Size = New System.Drawing.Size(116, 12)
        Me.LabelYmm1.TabIndex = 19
        Me.LabelYmm1.Text = "Y1 = 0123.45mm , 000"
        '
        'LabelYmm2
        '
        Me.LabelYmm2.AutoSize = True
        Me.LabelYmm2.Location = New System.Drawing.Point(14, 84)
        Me.LabelYmm2.Name = "LabelYmm2"
        Me.LabelYmm2.Size = New System.Drawing.Size(116, 12)
        Me.LabelYmm2.TabIndex = 18
        Me.LabelYmm2.Text = "Y2 = 0123.45mm , 000"
        '
        'LabelTraceMHz1
        '
        Me.LabelTraceMHz1.AutoSize = True
        Me.LabelTraceMHz1.Location = New System.Drawing.Point(13, 28)
        Me.LabelTraceMHz1.Name = "LabelTraceMHz1"
        Me.LabelTraceMHz1.Size = New System.Drawing.Size(164, 12)
        Me.LabelTraceMHz1.TabIndex = 24
        Me.LabelTraceMHz1.Text = "Freq1 = 1000.000000 MHz , 000"
        '
        'LabelTraceMHz2
        '
        Me.LabelTraceMHz2.AutoSize = True
        Me.LabelTraceMHz2.Location = New System.Drawing.Point(13, 51)
        Me.LabelTraceMHz2.Name = "LabelTraceMHz2"
        Me.LabelTraceMHz2.Size = New System.Drawing.Size(164, 12)
        Me.LabelTraceMHz2.TabIndex = 25
        Me.LabelTraceMHz2.Text = "Freq2 = 1000.000000 MHz , 000"
        '
        'GroupBoxArea
        '
        Me.GroupBoxArea.Controls.Add(Me.ButtonResetArea)
        Me.GroupBoxArea.Controls.Add(Me.LabelXmm1)
        Me.GroupBoxArea.Controls.Add(Me.LabelXmm2)
        Me.GroupBoxArea.Controls.Add(Me.LabelYmm1)
        Me.GroupBoxArea.Controls.Add(Me.LabelYmm2)
        Me.GroupBoxArea.Location = New System.Drawing.Point(26, 12)
        Me.GroupBoxArea.Name = "GroupBoxArea"
        Me.GroupBoxArea.Size = New System.Drawing.Size(237, 107)
        Me.GroupBoxArea.TabIndex = 26
        Me.GroupBoxArea.TabStop = False
        Me.GroupBoxArea.Text = "Area  (Drag in the right noise map)"
        '
        'GroupBoxFrequency
        '
        Me.GroupBoxFrequency.Controls.Add(Me.LabelTraceMHz2)
        Me.GroupBoxFrequency.Controls.Add(Me.LabelTraceMHz1)
        Me.GroupBoxFrequency.Location = New System.Drawing.Point(293, 12)
        Me.GroupBoxFrequency.Name = "GroupBoxFrequency"
        Me.GroupBoxFrequency.Size = New System.Drawing.Size(237, 74)
        Me.GroupBoxFrequency.TabIndex = 27
        Me.GroupBoxFrequency.TabStop = False
        Me.GroupBoxFrequency.Text = "Frequency Range"
        '
        'LabelGridPoints
        '
        Me.LabelGridPoints.AutoSize = True
        Me.LabelGridPoints.Location = New System.Drawing.Point(692, 23)
        Me.LabelGridPoints.Name = "LabelGridPoints"
        Me.LabelGridPoints.Size = New System.Drawing.Size(46, 12)
        Me.LabelGridPoints.TabIndex = 28
        Me.LabelGridPoints.Text = "0 points"
        '
        'FormSelectedAreaTrace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 125)
        Me.Controls.Add(Me.LabelGridPoints)
        Me.Controls.Add(Me.GroupBoxFrequency)
        Me.Controls.Add(Me.GroupBoxArea)
        Me.Controls.Add(Me.ButtonExportEachTraces)
        Me.Controls.Add(Me.ButtonExportAreaAveTrace)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSelectedAreaTrace"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Export Selected Area TraceData"
        Me.GroupBoxArea.ResumeLayout(False)
        Me.GroupBoxArea.PerformLayout()
        Me.GroupBoxFrequency.ResumeLayout(False)
        Me.GroupBoxFrequency.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonExportAreaAveTrace As System.Windows.Forms.Button
    Friend WithEvents ButtonResetArea As System.Windows.Forms.Button
    Friend WithEvents ButtonExportEachTraces As System.Windows.Forms.Button
    Friend WithEvents LabelXmm1 As System.Windows.Forms.Label
    Friend WithEvents LabelXmm2 As System.Windows.Forms.Label
    Friend WithEvents LabelYmm1 As System.Windows.Forms.Label
    Friend WithEvents LabelYmm2 As System.Windows.Forms.Label
    Friend WithEvents LabelTraceMHz1 As System.Windows.Forms.Label
    Friend WithEvents LabelTraceMHz2 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxArea As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxFrequency As System.Windows.Forms.GroupBox
    Friend WithEvents LabelGridPoints As System.Windows.Forms.Label
End Class
