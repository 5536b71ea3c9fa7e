<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ControlSaCondition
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

    ''' <summary>One row a condition: title, entry and, for the automatic ones, an Auto box.</summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.numRef = New System.Windows.Forms.NumericUpDown()
        Me.numAtt = New System.Windows.Forms.NumericUpDown()
        Me.numRbw = New System.Windows.Forms.NumericUpDown()
        Me.numVbw = New System.Windows.Forms.NumericUpDown()
        Me.numSwTim = New System.Windows.Forms.NumericUpDown()
        Me.numSwCnt = New System.Windows.Forms.NumericUpDown()
        Me.numPoint = New System.Windows.Forms.NumericUpDown()
        Me.comboPoint2 = New System.Windows.Forms.ComboBox()
        Me.comboDet = New System.Windows.Forms.ComboBox()
        Me.comboTrMode = New System.Windows.Forms.ComboBox()
        Me.comboPreAmp = New System.Windows.Forms.ComboBox()
        Me.comboTrigMode = New System.Windows.Forms.ComboBox()
        Me.comboTrigSlope = New System.Windows.Forms.ComboBox()
        Me.numTrigLevel = New System.Windows.Forms.NumericUpDown()
        Me.numTrigRetryL = New System.Windows.Forms.NumericUpDown()
        Me.numTrigDelay = New System.Windows.Forms.NumericUpDown()
        Me.numTrigTimout = New System.Windows.Forms.NumericUpDown()
        Me.chkAttAuto = New System.Windows.Forms.CheckBox()
        Me.chkRbwAuto = New System.Windows.Forms.CheckBox()
        Me.chkVbwAuto = New System.Windows.Forms.CheckBox()
        Me.chkSwTimAuto = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        AddRow("labelRef", Me.numRef, Nothing)
        AddRow("labelAtt", Me.numAtt, Me.chkAttAuto)
        AddRow("labelRbw", Me.numRbw, Me.chkRbwAuto)
        AddRow("labelVbw", Me.numVbw, Me.chkVbwAuto)
        AddRow("labelSwTim", Me.numSwTim, Me.chkSwTimAuto)
        AddRow("labelSwCnt", Me.numSwCnt, Nothing)
        AddRow("labelPoint", Me.numPoint, Nothing)
        AddRow("labelPoint2", Me.comboPoint2, Nothing)
        AddRow("labelDet", Me.comboDet, Nothing)
        AddRow("labelTrMode", Me.comboTrMode, Nothing)
        AddRow("labelPreAmp", Me.comboPreAmp, Nothing)
        AddRow("labelTrigMode", Me.comboTrigMode, Nothing)
        AddRow("labelTrigSlope", Me.comboTrigSlope, Nothing)
        AddRow("labelTrigLevel", Me.numTrigLevel, Nothing)
        AddRow("labelTrigRetryL", Me.numTrigRetryL, Nothing)
        AddRow("labelTrigDelay", Me.numTrigDelay, Nothing)
        AddRow("labelTrigTimout", Me.numTrigTimout, Nothing)
        '
        'ControlSaCondition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlSaCondition"
        Me.Size = New System.Drawing.Size(330, 592)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Private Sub AddRow(ByVal labelName As String, ByVal entry As Control, ByVal autoBox As CheckBox)
        Dim row As Integer = Me.TableLayoutPanel1.RowCount
        Me.TableLayoutPanel1.RowCount = row + 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Dim title As New System.Windows.Forms.Label With {.Name = labelName, .AutoSize = True, .Anchor = System.Windows.Forms.AnchorStyles.Left}
        entry.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TableLayoutPanel1.Controls.Add(title, 0, row)
        Me.TableLayoutPanel1.Controls.Add(entry, 1, row)
        If autoBox IsNot Nothing Then
            autoBox.Text = "Auto"
            autoBox.AutoSize = True
            autoBox.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.TableLayoutPanel1.Controls.Add(autoBox, 2, row)
        End If
        If TypeOf entry Is ComboBox Then CType(entry, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents numRef, numAtt, numRbw, numVbw, numSwTim, numSwCnt, numPoint As NumericUpDown
    Friend WithEvents numTrigLevel, numTrigRetryL, numTrigDelay, numTrigTimout As NumericUpDown
    Friend WithEvents comboPoint2, comboDet, comboTrMode, comboPreAmp, comboTrigMode, comboTrigSlope As ComboBox
    Friend WithEvents chkAttAuto, chkRbwAuto, chkVbwAuto, chkSwTimAuto As CheckBox
End Class
