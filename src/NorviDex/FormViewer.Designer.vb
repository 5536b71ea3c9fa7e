<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormViewer
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UcDataHeader1 = New NorviDex.UcDataHeader()
        Me.UcGradientBarToolSet1 = New NorviDex.UcGradientBarToolSet()
        Me.UcDataDisplay1 = New NorviDex.UcDataDisplay()
        Me.UcSaDisplay1 = New NorviDex.UcSaDisplay()
        Me.MenuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuExport1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPrintSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuReportOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDisplayCond = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAllSpectrum = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPhotoConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAreaTrace = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOpnD = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuClsD = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCmp1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCmpC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDisplayConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFontSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCmp0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu3D = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuAllSpectrum = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.MenuView, Me.MenuCmp0, Me.MenuSettings})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'MenuFile
        '
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Text = My.Resources.MyStrings.MenuFile
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOpen, Me.MenuSave, Me.MenuSaveAs, Me.MenuClose, New System.Windows.Forms.ToolStripSeparator(), Me.MenuExport1, New System.Windows.Forms.ToolStripSeparator(), Me.MenuPrintSetting, Me.MenuPrintPreview, Me.MenuPrint, Me.MenuReportOutput, New System.Windows.Forms.ToolStripSeparator(), Me.MenuExit})
        '
        'MenuView
        '
        Me.MenuView.Name = "MenuView"
        Me.MenuView.Text = My.Resources.MyStrings.ViewToolStripMenuItem
        Me.MenuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuDisplayCond, Me.MenuAllSpectrum, Me.Menu3D, Me.MenuPhotoConfig, Me.MenuAreaTrace})
        '
        'MenuCmp0
        '
        Me.MenuCmp0.Name = "MenuCmp0"
        Me.MenuCmp0.Text = My.Resources.MyStrings.MenuCmp0
        Me.MenuCmp0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOpnD, Me.MenuClsD, Me.MenuCmp1, Me.MenuCmpC})
        '
        'MenuSettings
        '
        Me.MenuSettings.Name = "MenuSettings"
        Me.MenuSettings.Text = My.Resources.MyStrings.MenuSettings
        Me.MenuSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuDisplayConfig, Me.MenuFontSize, Me.MenuVersion})
        Me.MenuOpen.Name = "MenuOpen"
        Me.MenuOpen.Text = My.Resources.MyStrings.MenuOpen
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.Text = My.Resources.MyStrings.MenuSave
        Me.MenuSaveAs.Name = "MenuSaveAs"
        Me.MenuSaveAs.Text = My.Resources.MyStrings.MenuSaveAs
        Me.MenuClose.Name = "MenuClose"
        Me.MenuClose.Text = My.Resources.MyStrings.MenuClose
        Me.MenuExport1.Name = "MenuExport1"
        Me.MenuExport1.Text = My.Resources.MyStrings.MenuExport1
        Me.MenuPrintSetting.Name = "MenuPrintSetting"
        Me.MenuPrintSetting.Text = My.Resources.MyStrings.MenuPrintSetting
        Me.MenuPrintPreview.Name = "MenuPrintPreview"
        Me.MenuPrintPreview.Text = My.Resources.MyStrings.MenuPrintPreview
        Me.MenuPrint.Name = "MenuPrint"
        Me.MenuPrint.Text = My.Resources.MyStrings.MenuPrint
        Me.MenuReportOutput.Name = "MenuReportOutput"
        Me.MenuReportOutput.Text = My.Resources.MyStrings.ReportOutput
        Me.MenuExit.Name = "MenuExit"
        Me.MenuExit.Text = My.Resources.MyStrings.BtnExit
        Me.MenuDisplayCond.Name = "MenuDisplayCond"
        Me.MenuDisplayCond.Text = My.Resources.MyStrings.MenuDisplayCond
        Me.MenuAllSpectrum.Name = "MenuAllSpectrum"
        Me.MenuAllSpectrum.Text = "All spectrum..."
        Me.Menu3D.Name = "Menu3D"
        Me.Menu3D.Text = "3D view..."
        Me.MenuPhotoConfig.Name = "MenuPhotoConfig"
        Me.MenuPhotoConfig.Text = "Photo configuration..."
        Me.MenuAreaTrace.Name = "MenuAreaTrace"
        Me.MenuAreaTrace.Text = "Area trace..."
        Me.MenuOpnD.Name = "MenuOpnD"
        Me.MenuOpnD.Text = My.Resources.MyStrings.MenuOpnD
        Me.MenuClsD.Name = "MenuClsD"
        Me.MenuClsD.Text = My.Resources.MyStrings.MenuClsD
        Me.MenuCmp1.Name = "MenuCmp1"
        Me.MenuCmp1.Text = My.Resources.MyStrings.MenuCmp1
        Me.MenuCmpC.Name = "MenuCmpC"
        Me.MenuCmpC.Text = My.Resources.MyStrings.MenuCmpC
        Me.MenuDisplayConfig.Name = "MenuDisplayConfig"
        Me.MenuDisplayConfig.Text = "Display settings..."
        Me.MenuFontSize.Name = "MenuFontSize"
        Me.MenuFontSize.Text = "Font size..."
        Me.MenuVersion.Name = "MenuVersion"
        Me.MenuVersion.Text = "Version..."
        Me.ContextMenu3D.Name = "ContextMenu3D"
        Me.ContextMenu3D.Text = "3D view..."
        Me.ContextMenuAllSpectrum.Name = "ContextMenuAllSpectrum"
        Me.ContextMenuAllSpectrum.Text = "All spectrum..."
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextMenu3D, Me.ContextMenuAllSpectrum})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'UcDataHeader1
        '
        Me.UcDataHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcDataHeader1.Name = "UcDataHeader1"
        '
        'UcGradientBarToolSet1
        '
        Me.UcGradientBarToolSet1.Dock = System.Windows.Forms.DockStyle.Right
        Me.UcGradientBarToolSet1.Name = "UcGradientBarToolSet1"
        '
        'UcSaDisplay1
        '
        Me.UcSaDisplay1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UcSaDisplay1.Name = "UcSaDisplay1"
        Me.UcSaDisplay1.Size = New System.Drawing.Size(1100, 240)
        '
        'UcDataDisplay1
        '
        Me.UcDataDisplay1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.UcDataDisplay1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcDataDisplay1.Name = "UcDataDisplay1"
        '
        'FormViewer
        '
        Me.ClientSize = New System.Drawing.Size(1184, 661)
        Me.Controls.Add(Me.UcDataDisplay1)
        Me.Controls.Add(Me.UcGradientBarToolSet1)
        Me.Controls.Add(Me.UcSaDisplay1)
        Me.Controls.Add(Me.UcDataHeader1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = My.Resources.MyStrings.FormName
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UcDataHeader1 As NorviDex.UcDataHeader
    Friend WithEvents UcGradientBarToolSet1 As NorviDex.UcGradientBarToolSet
    Friend WithEvents UcDataDisplay1 As NorviDex.UcDataDisplay
    Friend WithEvents UcSaDisplay1 As NorviDex.UcSaDisplay
    Friend WithEvents MenuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuExport1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrintSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuReportOutput As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDisplayCond As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAllSpectrum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu3D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPhotoConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAreaTrace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOpnD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuClsD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCmp1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCmpC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDisplayConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFontSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCmp0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu3D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuAllSpectrum As System.Windows.Forms.ToolStripMenuItem
End Class
