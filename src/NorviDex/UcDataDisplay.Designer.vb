<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UcDataDisplay
    Inherits System.Windows.Forms.UserControl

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
        Me.Bar = New System.Windows.Forms.FlowLayoutPanel()
        Me.CmbDirection = New System.Windows.Forms.ComboBox()
        Me.CmbNoiseImageType = New System.Windows.Forms.ComboBox()
        Me.CmbUnit = New System.Windows.Forms.ComboBox()
        Me.Split = New System.Windows.Forms.SplitContainer()
        Me.PbL = New Pictbox.PictureBoxEx()
        Me.PbR = New UcDataDisplay.MapPanel()
        Me.Bar.SuspendLayout()
        Me.Split.Panel1.SuspendLayout()
        Me.Split.Panel2.SuspendLayout()
        Me.Split.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bar
        '
        Me.Bar.Controls.Add(Me.CmbDirection)
        Me.Bar.Controls.Add(Me.CmbNoiseImageType)
        Me.Bar.Controls.Add(Me.CmbUnit)
        Me.Bar.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar.Name = "Bar"
        Me.Bar.Size = New System.Drawing.Size(700, 29)
        '
        'CmbDirection
        '
        Me.CmbDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDirection.Name = "CmbDirection"
        Me.CmbDirection.Size = New System.Drawing.Size(100, 21)
        '
        'CmbNoiseImageType
        '
        Me.CmbNoiseImageType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbNoiseImageType.Items.AddRange(New Object() {Pict.NoisemapType.Normal, Pict.NoisemapType.Contour, Pict.NoisemapType.Gradation})
        Me.CmbNoiseImageType.Name = "CmbNoiseImageType"
        Me.CmbNoiseImageType.Size = New System.Drawing.Size(100, 21)
        '
        'CmbUnit
        '
        Me.CmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUnit.Items.AddRange(New Object() {NoiseUnitType.dBm, NoiseUnitType.dBuV})
        Me.CmbUnit.Name = "CmbUnit"
        Me.CmbUnit.Size = New System.Drawing.Size(70, 21)
        '
        'Split
        '
        Me.Split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split.Name = "Split"
        Me.Split.Panel1.Controls.Add(Me.PbL)
        Me.Split.Panel2.Controls.Add(Me.PbR)
        Me.Split.Size = New System.Drawing.Size(700, 371)
        Me.Split.SplitterDistance = 350
        '
        'PbL
        '
        Me.PbL.BackColor = System.Drawing.Color.White
        Me.PbL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PbL.Name = "PbL"
        '
        'PbR
        '
        Me.PbR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PbR.Name = "PbR"
        '
        'UcDataDisplay
        '
        Me.Controls.Add(Me.Split)
        Me.Controls.Add(Me.Bar)
        Me.Name = "UcDataDisplay"
        Me.Size = New System.Drawing.Size(700, 400)
        Me.Bar.ResumeLayout(False)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel2.ResumeLayout(False)
        Me.Split.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Bar As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CmbDirection As System.Windows.Forms.ComboBox
    Friend WithEvents CmbNoiseImageType As System.Windows.Forms.ComboBox
    Friend WithEvents CmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Split As System.Windows.Forms.SplitContainer
    Friend WithEvents PbL As Pictbox.PictureBoxEx
    Friend WithEvents PbR As UcDataDisplay.MapPanel
End Class
