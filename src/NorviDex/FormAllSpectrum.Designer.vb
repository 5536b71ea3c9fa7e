<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAllSpectrum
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAllSpectrum))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.labelStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.spectrumGraph = New SaDisplayLib.TraceGraph()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'menuFile
        '
        resources.ApplyResources(Me.menuFile, "menuFile")
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuClose})
        Me.menuFile.Name = "menuFile"
        '
        'menuClose
        '
        resources.ApplyResources(Me.menuClose, "menuClose")
        Me.menuClose.Name = "menuClose"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.labelStatus})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'labelStatus
        '
        resources.ApplyResources(Me.labelStatus, "labelStatus")
        Me.labelStatus.Name = "labelStatus"
        '
        'spectrumGraph
        '
        resources.ApplyResources(Me.spectrumGraph, "spectrumGraph")
        Me.spectrumGraph.BackColor = System.Drawing.Color.Black
        Me.spectrumGraph.Div = 10
        Me.spectrumGraph.ForeColor = System.Drawing.Color.White
        Me.spectrumGraph.LevelUnit = SaDisplayLib.LevelUnitType.dBuV
        Me.spectrumGraph.Name = "spectrumGraph"
        Me.spectrumGraph.Param = Nothing
        Me.spectrumGraph.Ref = 0
        '
        'FormAllSpectrum
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.spectrumGraph)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "FormAllSpectrum"
        Me.ShowIcon = False
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents menuFile As ToolStripMenuItem
    Friend WithEvents menuClose As ToolStripMenuItem
    Private WithEvents spectrumGraph As SaDisplayLib.TraceGraph
    Friend WithEvents labelStatus As ToolStripStatusLabel
End Class
