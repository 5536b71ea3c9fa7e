<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UcGradientBarToolSet
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.tbl = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLvL = New System.Windows.Forms.Label()
        Me.lblLvM = New System.Windows.Forms.Label()
        Me.lblLvH = New System.Windows.Forms.Label()
        Me.bar = New NorviDex.CtlGradientBar()
        Me.cAuto = New System.Windows.Forms.CheckBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.txtMax = New System.Windows.Forms.Label()
        Me.txtMin = New System.Windows.Forms.Label()
        Me.tbl.SuspendLayout()
        CType(Me.bar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbl
        '
        Me.tbl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbl.AutoSize = True
        Me.tbl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tbl.ColumnCount = 3
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbl.Controls.Add(Me.lblLvL, 1, 7)
        Me.tbl.Controls.Add(Me.lblLvM, 1, 5)
        Me.tbl.Controls.Add(Me.lblLvH, 1, 3)
        Me.tbl.Controls.Add(Me.bar, 0, 1)
        Me.tbl.Controls.Add(Me.cAuto, 0, 10)
        Me.tbl.Controls.Add(Me.lblUnit, 0, 0)
        Me.tbl.Controls.Add(Me.txtMax, 1, 1)
        Me.tbl.Controls.Add(Me.txtMin, 1, 9)
        Me.tbl.Location = New System.Drawing.Point(0, 0)
        Me.tbl.Margin = New System.Windows.Forms.Padding(0)
        Me.tbl.Name = "tbl"
        Me.tbl.RowCount = 11
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tbl.Size = New System.Drawing.Size(75, 464)
        Me.tbl.TabIndex = 0
        '
        'lblLvL
        '
        Me.lblLvL.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLvL.AutoSize = True
        Me.lblLvL.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLvL.Location = New System.Drawing.Point(24, 318)
        Me.lblLvL.Name = "lblLvL"
        Me.lblLvL.Size = New System.Drawing.Size(48, 18)
        Me.lblLvL.TabIndex = 5
        Me.lblLvL.Text = "-70.0"
        Me.lblLvL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLvM
        '
        Me.lblLvM.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLvM.AutoSize = True
        Me.lblLvM.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLvM.Location = New System.Drawing.Point(24, 218)
        Me.lblLvM.Name = "lblLvM"
        Me.lblLvM.Size = New System.Drawing.Size(48, 18)
        Me.lblLvM.TabIndex = 4
        Me.lblLvM.Text = "-60.0"
        Me.lblLvM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLvH
        '
        Me.lblLvH.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLvH.AutoSize = True
        Me.lblLvH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLvH.Location = New System.Drawing.Point(24, 118)
        Me.lblLvH.Name = "lblLvH"
        Me.lblLvH.Size = New System.Drawing.Size(48, 18)
        Me.lblLvH.TabIndex = 3
        Me.lblLvH.Text = "-50.0"
        Me.lblLvH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bar
        '
        Me.bar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.bar.GradientColors = 4
        Me.bar.Location = New System.Drawing.Point(3, 21)
        Me.bar.MidColor1 = System.Drawing.Color.Empty
        Me.bar.MidColor2 = System.Drawing.Color.Empty
        Me.bar.MidColor3 = System.Drawing.Color.Empty
        Me.bar.MidColor4 = System.Drawing.Color.Empty
        Me.bar.Name = "bar"
        Me.tbl.SetRowSpan(Me.bar, 9)
        Me.bar.Size = New System.Drawing.Size(14, 412)
        Me.bar.StartColor = System.Drawing.Color.Black
        Me.bar.StartValue = 7.0R
        Me.bar.StopColor = System.Drawing.Color.White
        Me.bar.StopValue = 19.0R
        Me.bar.TabIndex = 126
        Me.bar.TabStop = False
        '
        'cAuto
        '
        Me.cAuto.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cAuto.AutoSize = True
        Me.tbl.SetColumnSpan(Me.cAuto, 2)
        Me.cAuto.Location = New System.Drawing.Point(3, 439)
        Me.cAuto.Name = "cAuto"
        Me.cAuto.Size = New System.Drawing.Size(69, 22)
        Me.cAuto.TabIndex = 127
        Me.cAuto.Text = "Auto"
        Me.cAuto.UseVisualStyleBackColor = True
        '
        'lblUnit
        '
        Me.lblUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUnit.AutoSize = True
        Me.tbl.SetColumnSpan(Me.lblUnit, 2)
        Me.lblUnit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUnit.Location = New System.Drawing.Point(3, 0)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(69, 18)
        Me.lblUnit.TabIndex = 1
        Me.lblUnit.Text = "[Unit]"
        Me.lblUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMax
        '
        Me.txtMax.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtMax.AutoSize = True
        Me.txtMax.BackColor = System.Drawing.SystemColors.Window
        Me.txtMax.Location = New System.Drawing.Point(24, 18)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(48, 18)
        Me.txtMax.TabIndex = 128
        Me.txtMax.Text = "-40.0"
        '
        'txtMin
        '
        Me.txtMin.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtMin.AutoSize = True
        Me.txtMin.BackColor = System.Drawing.SystemColors.Window
        Me.txtMin.Location = New System.Drawing.Point(24, 418)
        Me.txtMin.Name = "txtMin"
        Me.txtMin.Size = New System.Drawing.Size(48, 18)
        Me.txtMin.TabIndex = 129
        Me.txtMin.Text = "-80.0"
        '
        'UcGradientBarToolSet
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.tbl)
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.Name = "UcGradientBarToolSet"
        Me.Size = New System.Drawing.Size(75, 464)
        Me.tbl.ResumeLayout(False)
        Me.tbl.PerformLayout()
        CType(Me.bar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents bar As NorviDex.CtlGradientBar
    Friend WithEvents cAuto As System.Windows.Forms.CheckBox
    Friend WithEvents txtMax As System.Windows.Forms.Label
    Friend WithEvents txtMin As System.Windows.Forms.Label
    Private WithEvents lblUnit As System.Windows.Forms.Label
    Private WithEvents lblLvH As System.Windows.Forms.Label
    Private WithEvents lblLvM As System.Windows.Forms.Label
    Private WithEvents lblLvL As System.Windows.Forms.Label


End Class
