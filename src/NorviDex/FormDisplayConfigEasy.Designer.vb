<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDisplayConfigEasy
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.chk_mesh = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.num_mesh = New System.Windows.Forms.NumericUpDown()
        Me.chk_bar = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_mesh = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.num_bar = New System.Windows.Forms.NumericUpDown()
        Me.clr_mesh = New System.Windows.Forms.ColorDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.num_mesh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_bar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.Controls.Add(Me.chk_mesh, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.num_mesh, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chk_bar, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btn_mesh, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.num_bar, 2, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 93)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'chk_mesh
        '
        Me.chk_mesh.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_mesh.AutoSize = True
        Me.chk_mesh.Location = New System.Drawing.Point(3, 7)
        Me.chk_mesh.Name = "chk_mesh"
        Me.chk_mesh.Size = New System.Drawing.Size(51, 16)
        Me.chk_mesh.TabIndex = 0
        Me.chk_mesh.Text = "Mesh"
        Me.chk_mesh.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(89, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Pitch[mm]"
        '
        'num_mesh
        '
        Me.num_mesh.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.num_mesh.DecimalPlaces = 1
        Me.num_mesh.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.num_mesh.Location = New System.Drawing.Point(175, 6)
        Me.num_mesh.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.num_mesh.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.num_mesh.Name = "num_mesh"
        Me.num_mesh.Size = New System.Drawing.Size(82, 19)
        Me.num_mesh.TabIndex = 2
        Me.num_mesh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.num_mesh.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'chk_bar
        '
        Me.chk_bar.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chk_bar.AutoSize = True
        Me.chk_bar.Location = New System.Drawing.Point(3, 69)
        Me.chk_bar.Name = "chk_bar"
        Me.chk_bar.Size = New System.Drawing.Size(78, 16)
        Me.chk_bar.TabIndex = 5
        Me.chk_bar.Text = "Color Axis"
        Me.chk_bar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(89, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Color"
        '
        'btn_mesh
        '
        Me.btn_mesh.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_mesh.BackColor = System.Drawing.Color.Yellow
        Me.btn_mesh.Location = New System.Drawing.Point(175, 35)
        Me.btn_mesh.Name = "btn_mesh"
        Me.btn_mesh.Size = New System.Drawing.Size(82, 23)
        Me.btn_mesh.TabIndex = 4
        Me.btn_mesh.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(89, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Division"
        '
        'num_bar
        '
        Me.num_bar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.num_bar.Location = New System.Drawing.Point(175, 68)
        Me.num_bar.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.num_bar.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_bar.Name = "num_bar"
        Me.num_bar.Size = New System.Drawing.Size(82, 19)
        Me.num_bar.TabIndex = 7
        Me.num_bar.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.num_bar.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'clr_mesh
        '
        Me.clr_mesh.AllowFullOpen = False
        '
        'FormDisplayConfigEasy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 117)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDisplayConfigEasy"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.num_mesh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_bar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chk_mesh As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents num_mesh As System.Windows.Forms.NumericUpDown
    Friend WithEvents chk_bar As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_mesh As System.Windows.Forms.Button
    Friend WithEvents clr_mesh As System.Windows.Forms.ColorDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents num_bar As System.Windows.Forms.NumericUpDown
End Class
