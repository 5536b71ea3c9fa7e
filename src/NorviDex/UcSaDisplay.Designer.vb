<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UcSaDisplay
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
        Me.Graph = New SaDisplayLib.TraceGraph()
        Me.SuspendLayout()
        '
        'Graph
        '
        Me.Graph.BackColor = System.Drawing.Color.Black
        Me.Graph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Graph.ForeColor = System.Drawing.Color.White
        Me.Graph.Name = "Graph"
        '
        'UcSaDisplay
        '
        Me.Controls.Add(Me.Graph)
        Me.Name = "UcSaDisplay"
        Me.Size = New System.Drawing.Size(600, 240)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Graph As SaDisplayLib.TraceGraph
End Class
