<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ControlSaCondFreq
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.labelTitleStop = New System.Windows.Forms.Label()
        Me.LabelTitleStart = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelTitleMeasMode = New System.Windows.Forms.Label()
        Me.ComboMeasMode = New System.Windows.Forms.ComboBox()
        Me.LabelTitleFreqPoint = New System.Windows.Forms.Label()
        Me.numericStart = New System.Windows.Forms.TextBox()
        Me.numericStop = New System.Windows.Forms.TextBox()
        Me.numericFreqPoint = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'labelTitleStop
        '
        Me.labelTitleStop.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.labelTitleStop.AutoSize = True
        Me.labelTitleStop.Location = New System.Drawing.Point(3, 31)
        Me.labelTitleStop.Name = "labelTitleStop"
        Me.labelTitleStop.Size = New System.Drawing.Size(28, 12)
        Me.labelTitleStop.TabIndex = 35
        Me.labelTitleStop.Text = "Stop"
        '
        'LabelTitleStart
        '
        Me.LabelTitleStart.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabelTitleStart.AutoSize = True
        Me.LabelTitleStart.Location = New System.Drawing.Point(3, 6)
        Me.LabelTitleStart.Name = "LabelTitleStart"
        Me.LabelTitleStart.Size = New System.Drawing.Size(30, 12)
        Me.LabelTitleStart.TabIndex = 34
        Me.LabelTitleStart.Text = "Start"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTitleStart, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.labelTitleStop, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTitleMeasMode, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboMeasMode, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelTitleFreqPoint, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.numericStart, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numericStop, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.numericFreqPoint, 1, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(201, 106)
        Me.TableLayoutPanel1.TabIndex = 48
        '
        'LabelTitleMeasMode
        '
        Me.LabelTitleMeasMode.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabelTitleMeasMode.AutoSize = True
        Me.LabelTitleMeasMode.Location = New System.Drawing.Point(3, 57)
        Me.LabelTitleMeasMode.Name = "LabelTitleMeasMode"
        Me.LabelTitleMeasMode.Size = New System.Drawing.Size(65, 12)
        Me.LabelTitleMeasMode.TabIndex = 44
        Me.LabelTitleMeasMode.Text = "Meas. Mode"
        Me.LabelTitleMeasMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboMeasMode
        '
        Me.ComboMeasMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboMeasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMeasMode.FormattingEnabled = True
        Me.ComboMeasMode.Items.AddRange(New Object() {"Get Trace Data", "Peak Search", "Fixed Point"})
        Me.ComboMeasMode.Location = New System.Drawing.Point(74, 53)
        Me.ComboMeasMode.Name = "ComboMeasMode"
        Me.ComboMeasMode.Size = New System.Drawing.Size(124, 20)
        Me.ComboMeasMode.TabIndex = 2
        '
        'LabelTitleFreqPoint
        '
        Me.LabelTitleFreqPoint.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabelTitleFreqPoint.AutoSize = True
        Me.LabelTitleFreqPoint.Enabled = False
        Me.LabelTitleFreqPoint.Location = New System.Drawing.Point(3, 82)
        Me.LabelTitleFreqPoint.Name = "LabelTitleFreqPoint"
        Me.LabelTitleFreqPoint.Size = New System.Drawing.Size(58, 12)
        Me.LabelTitleFreqPoint.TabIndex = 46
        Me.LabelTitleFreqPoint.Text = "Freq Point"
        '
        'numericStart
        '
        Me.numericStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numericStart.BackColor = System.Drawing.SystemColors.Window
        Me.numericStart.Location = New System.Drawing.Point(74, 3)
        Me.numericStart.Name = "NumericStart"
        Me.numericStart.ReadOnly = True
        Me.numericStart.Size = New System.Drawing.Size(124, 19)
        Me.numericStart.TabIndex = 47
        '
        'numericStop
        '
        Me.numericStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numericStop.BackColor = System.Drawing.SystemColors.Window
        Me.numericStop.Location = New System.Drawing.Point(74, 28)
        Me.numericStop.Name = "numericStop"
        Me.numericStop.ReadOnly = True
        Me.numericStop.Size = New System.Drawing.Size(124, 19)
        Me.numericStop.TabIndex = 48
        '
        'numericFreqPoint
        '
        Me.numericFreqPoint.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numericFreqPoint.BackColor = System.Drawing.SystemColors.Window
        Me.numericFreqPoint.Location = New System.Drawing.Point(74, 79)
        Me.numericFreqPoint.Name = "numericFreqPoint"
        Me.numericFreqPoint.ReadOnly = True
        Me.numericFreqPoint.Size = New System.Drawing.Size(124, 19)
        Me.numericFreqPoint.TabIndex = 49
        '
        'ControlSaCondFreq
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(207, 112)
        Me.Name = "ControlSaCondFreq"
        Me.Size = New System.Drawing.Size(207, 112)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents labelTitleStop As Label
    Private WithEvents LabelTitleStart As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents LabelTitleMeasMode As Label
    Private WithEvents ComboMeasMode As ComboBox
    Private WithEvents LabelTitleFreqPoint As Label
    Friend WithEvents numericStart As TextBox
    Friend WithEvents numericStop As TextBox
    Friend WithEvents numericFreqPoint As TextBox
End Class
