<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3D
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3D))
        Me.Pb = New Pictbox.PictureBoxEx()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tbl = New System.Windows.Forms.TableLayoutPanel()
        Me.NumS = New System.Windows.Forms.NumericUpDown()
        Me.BtnU = New System.Windows.Forms.Button()
        Me.BtnL = New System.Windows.Forms.Button()
        Me.BtnD = New System.Windows.Forms.Button()
        Me.BtnR = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BtnE = New System.Windows.Forms.Button()
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Tbl.SuspendLayout()
        CType(Me.NumS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pb
        '
        resources.ApplyResources(Me.Pb, "Pb")
        Me.Pb.BackColor = System.Drawing.SystemColors.Control
        Me.Pb.BaiRitu = 1.0R
        Me.Pb.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Pb.Name = "Pb"
        Me.Pb.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveImageToolStripMenuItem, Me.CopyImageToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'SaveImageToolStripMenuItem
        '
        Me.SaveImageToolStripMenuItem.Name = "SaveImageToolStripMenuItem"
        resources.ApplyResources(Me.SaveImageToolStripMenuItem, "SaveImageToolStripMenuItem")
        '
        'CopyImageToolStripMenuItem
        '
        Me.CopyImageToolStripMenuItem.Name = "CopyImageToolStripMenuItem"
        resources.ApplyResources(Me.CopyImageToolStripMenuItem, "CopyImageToolStripMenuItem")
        '
        'Tbl
        '
        resources.ApplyResources(Me.Tbl, "Tbl")
        Me.Tbl.Controls.Add(Me.NumS, 0, 4)
        Me.Tbl.Controls.Add(Me.BtnU, 1, 0)
        Me.Tbl.Controls.Add(Me.BtnL, 0, 1)
        Me.Tbl.Controls.Add(Me.BtnD, 1, 2)
        Me.Tbl.Controls.Add(Me.BtnR, 2, 1)
        Me.Tbl.Controls.Add(Me.Label1, 0, 3)
        Me.Tbl.Name = "Tbl"
        '
        'NumS
        '
        resources.ApplyResources(Me.NumS, "NumS")
        Me.Tbl.SetColumnSpan(Me.NumS, 3)
        Me.NumS.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NumS.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumS.Name = "NumS"
        Me.NumS.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'BtnU
        '
        resources.ApplyResources(Me.BtnU, "BtnU")
        Me.BtnU.Name = "BtnU"
        Me.BtnU.UseVisualStyleBackColor = True
        '
        'BtnL
        '
        resources.ApplyResources(Me.BtnL, "BtnL")
        Me.BtnL.Name = "BtnL"
        Me.BtnL.UseVisualStyleBackColor = True
        '
        'BtnD
        '
        resources.ApplyResources(Me.BtnD, "BtnD")
        Me.BtnD.Name = "BtnD"
        Me.BtnD.UseVisualStyleBackColor = True
        '
        'BtnR
        '
        resources.ApplyResources(Me.BtnR, "BtnR")
        Me.BtnR.Name = "BtnR"
        Me.BtnR.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Tbl.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Name = "Label1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
        '
        'BtnE
        '
        resources.ApplyResources(Me.BtnE, "BtnE")
        Me.BtnE.Name = "BtnE"
        Me.BtnE.UseVisualStyleBackColor = True
        '
        'Form3D
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.BtnE)
        Me.Controls.Add(Me.Tbl)
        Me.Controls.Add(Me.Pb)
        Me.Name = "Form3D"
        Me.ShowIcon = False
        CType(Me.Pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Tbl.ResumeLayout(False)
        Me.Tbl.PerformLayout()
        CType(Me.NumS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Pb As Pictbox.PictureBoxEx
    Friend WithEvents Tbl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnU As System.Windows.Forms.Button
    Friend WithEvents BtnL As System.Windows.Forms.Button
    Friend WithEvents BtnD As System.Windows.Forms.Button
    Friend WithEvents BtnR As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents NumS As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnE As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SaveImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
