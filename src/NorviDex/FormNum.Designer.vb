<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNum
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
        Me.btn0 = New System.Windows.Forms.Button()
        Me.btnDot = New System.Windows.Forms.Button()
        Me.btnGHz = New System.Windows.Forms.Button()
        Me.btn1 = New System.Windows.Forms.Button()
        Me.btnkHz = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnMinus = New System.Windows.Forms.Button()
        Me.btnMHz = New System.Windows.Forms.Button()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.btnHz = New System.Windows.Forms.Button()
        Me.btn3 = New System.Windows.Forms.Button()
        Me.btn4 = New System.Windows.Forms.Button()
        Me.btn5 = New System.Windows.Forms.Button()
        Me.btn6 = New System.Windows.Forms.Button()
        Me.btn7 = New System.Windows.Forms.Button()
        Me.btn8 = New System.Windows.Forms.Button()
        Me.btn9 = New System.Windows.Forms.Button()
        Me.btnESC = New System.Windows.Forms.Button()
        Me.btnEnter = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lblOutRange = New System.Windows.Forms.Label()
        Me.txtValue = New NorviDex.NumericTextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn0
        '
        Me.btn0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn0.Location = New System.Drawing.Point(5, 199)
        Me.btn0.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn0.Name = "btn0"
        Me.btn0.Size = New System.Drawing.Size(103, 57)
        Me.btn0.TabIndex = 0
        Me.btn0.Text = "0"
        Me.btn0.UseVisualStyleBackColor = True
        '
        'btnDot
        '
        Me.btnDot.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDot.Location = New System.Drawing.Point(118, 199)
        Me.btnDot.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnDot.Name = "btnDot"
        Me.btnDot.Size = New System.Drawing.Size(103, 57)
        Me.btnDot.TabIndex = 10
        Me.btnDot.Text = "."
        Me.btnDot.UseVisualStyleBackColor = True
        '
        'btnGHz
        '
        Me.btnGHz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGHz.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnGHz.Enabled = False
        Me.btnGHz.Location = New System.Drawing.Point(344, 4)
        Me.btnGHz.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnGHz.Name = "btnGHz"
        Me.btnGHz.Size = New System.Drawing.Size(106, 57)
        Me.btnGHz.TabIndex = 12
        Me.btnGHz.UseVisualStyleBackColor = True
        '
        'btn1
        '
        Me.btn1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1.Location = New System.Drawing.Point(5, 134)
        Me.btn1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(103, 57)
        Me.btn1.TabIndex = 1
        Me.btn1.Text = "1"
        Me.btn1.UseVisualStyleBackColor = True
        '
        'btnkHz
        '
        Me.btnkHz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnkHz.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnkHz.Enabled = False
        Me.btnkHz.Location = New System.Drawing.Point(344, 134)
        Me.btnkHz.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnkHz.Name = "btnkHz"
        Me.btnkHz.Size = New System.Drawing.Size(106, 57)
        Me.btnkHz.TabIndex = 14
        Me.btnkHz.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btn0, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDot, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnGHz, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnMinus, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnMHz, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btn1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnkHz, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btn2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnHz, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btn3, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btn4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btn5, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btn6, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btn7, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn8, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btn9, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnESC, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.btnEnter, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.btnBack, 3, 4)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(9, 55)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(455, 329)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'btnMinus
        '
        Me.btnMinus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMinus.Location = New System.Drawing.Point(231, 199)
        Me.btnMinus.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnMinus.Name = "btnMinus"
        Me.btnMinus.Size = New System.Drawing.Size(103, 57)
        Me.btnMinus.TabIndex = 11
        Me.btnMinus.Text = "-"
        Me.btnMinus.UseVisualStyleBackColor = True
        '
        'btnMHz
        '
        Me.btnMHz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMHz.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMHz.Enabled = False
        Me.btnMHz.Location = New System.Drawing.Point(344, 69)
        Me.btnMHz.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnMHz.Name = "btnMHz"
        Me.btnMHz.Size = New System.Drawing.Size(106, 57)
        Me.btnMHz.TabIndex = 13
        Me.btnMHz.Text = vbCrLf
        Me.btnMHz.UseVisualStyleBackColor = True
        '
        'btn2
        '
        Me.btn2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn2.Location = New System.Drawing.Point(118, 134)
        Me.btn2.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(103, 57)
        Me.btn2.TabIndex = 2
        Me.btn2.Text = "2"
        Me.btn2.UseVisualStyleBackColor = True
        '
        'btnHz
        '
        Me.btnHz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHz.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnHz.Enabled = False
        Me.btnHz.Location = New System.Drawing.Point(344, 199)
        Me.btnHz.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnHz.Name = "btnHz"
        Me.btnHz.Size = New System.Drawing.Size(106, 57)
        Me.btnHz.TabIndex = 15
        Me.btnHz.UseVisualStyleBackColor = True
        '
        'btn3
        '
        Me.btn3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn3.Location = New System.Drawing.Point(231, 134)
        Me.btn3.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(103, 57)
        Me.btn3.TabIndex = 3
        Me.btn3.Text = "3"
        Me.btn3.UseVisualStyleBackColor = True
        '
        'btn4
        '
        Me.btn4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn4.Location = New System.Drawing.Point(5, 69)
        Me.btn4.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn4.Name = "btn4"
        Me.btn4.Size = New System.Drawing.Size(103, 57)
        Me.btn4.TabIndex = 4
        Me.btn4.Text = "4"
        Me.btn4.UseVisualStyleBackColor = True
        '
        'btn5
        '
        Me.btn5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn5.Location = New System.Drawing.Point(118, 69)
        Me.btn5.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn5.Name = "btn5"
        Me.btn5.Size = New System.Drawing.Size(103, 57)
        Me.btn5.TabIndex = 5
        Me.btn5.Text = "5"
        Me.btn5.UseVisualStyleBackColor = True
        '
        'btn6
        '
        Me.btn6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn6.Location = New System.Drawing.Point(231, 69)
        Me.btn6.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn6.Name = "btn6"
        Me.btn6.Size = New System.Drawing.Size(103, 57)
        Me.btn6.TabIndex = 6
        Me.btn6.Text = "6"
        Me.btn6.UseVisualStyleBackColor = True
        '
        'btn7
        '
        Me.btn7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn7.Location = New System.Drawing.Point(5, 4)
        Me.btn7.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn7.Name = "btn7"
        Me.btn7.Size = New System.Drawing.Size(103, 57)
        Me.btn7.TabIndex = 7
        Me.btn7.Text = "7"
        Me.btn7.UseVisualStyleBackColor = True
        '
        'btn8
        '
        Me.btn8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn8.Location = New System.Drawing.Point(118, 4)
        Me.btn8.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn8.Name = "btn8"
        Me.btn8.Size = New System.Drawing.Size(103, 57)
        Me.btn8.TabIndex = 8
        Me.btn8.Text = "8"
        Me.btn8.UseVisualStyleBackColor = True
        '
        'btn9
        '
        Me.btn9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn9.Location = New System.Drawing.Point(231, 4)
        Me.btn9.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btn9.Name = "btn9"
        Me.btn9.Size = New System.Drawing.Size(103, 57)
        Me.btn9.TabIndex = 9
        Me.btn9.Text = "9"
        Me.btn9.UseVisualStyleBackColor = True
        '
        'btnESC
        '
        Me.btnESC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnESC.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnESC.Location = New System.Drawing.Point(118, 264)
        Me.btnESC.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnESC.Name = "btnESC"
        Me.btnESC.Size = New System.Drawing.Size(103, 61)
        Me.btnESC.TabIndex = 18
        Me.btnESC.Text = "ESC"
        Me.btnESC.UseVisualStyleBackColor = True
        '
        'btnEnter
        '
        Me.btnEnter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnter.Location = New System.Drawing.Point(231, 264)
        Me.btnEnter.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(103, 61)
        Me.btnEnter.TabIndex = 17
        Me.btnEnter.Text = "Enter"
        Me.btnEnter.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(344, 264)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(106, 61)
        Me.btnBack.TabIndex = 16
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'lblOutRange
        '
        Me.lblOutRange.AutoSize = True
        Me.lblOutRange.BackColor = System.Drawing.Color.Yellow
        Me.lblOutRange.Location = New System.Drawing.Point(9, 37)
        Me.lblOutRange.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOutRange.Name = "lblOutRange"
        Me.lblOutRange.Size = New System.Drawing.Size(106, 18)
        Me.lblOutRange.TabIndex = 1
        Me.lblOutRange.Text = "Out of Range"
        Me.lblOutRange.Visible = False
        '
        'txtValue
        '
        Me.txtValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtValue.Location = New System.Drawing.Point(10, 12)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(449, 25)
        Me.txtValue.TabIndex = 0
        '
        'FormNum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 393)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblOutRange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormNum"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormNum"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btn0 As System.Windows.Forms.Button
    Friend WithEvents btnDot As System.Windows.Forms.Button
    Private WithEvents btnGHz As System.Windows.Forms.Button
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Private WithEvents btnkHz As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnMinus As System.Windows.Forms.Button
    Private WithEvents btnMHz As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Private WithEvents btnHz As System.Windows.Forms.Button
    Friend WithEvents btn3 As System.Windows.Forms.Button
    Friend WithEvents btn4 As System.Windows.Forms.Button
    Friend WithEvents btn5 As System.Windows.Forms.Button
    Friend WithEvents btn6 As System.Windows.Forms.Button
    Friend WithEvents btn7 As System.Windows.Forms.Button
    Friend WithEvents btn8 As System.Windows.Forms.Button
    Friend WithEvents btn9 As System.Windows.Forms.Button
    Friend WithEvents btnESC As System.Windows.Forms.Button
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Private WithEvents lblOutRange As System.Windows.Forms.Label
    Friend WithEvents txtValue As NorviDex.NumericTextBox

End Class
