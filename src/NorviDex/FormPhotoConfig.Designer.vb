<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPhotoConfig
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
        Me.components = New System.ComponentModel.Container()
        Me.cPhotoButton = New System.Windows.Forms.Button()
        Me.cOK = New System.Windows.Forms.Button()
        Me.cCancel = New System.Windows.Forms.Button()
        Me.lImageFile0 = New System.Windows.Forms.Label()
        Me.FileMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuAddImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuDeleteImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEnable = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ndSizeH = New System.Windows.Forms.NumericUpDown()
        Me.ndSizeW = New System.Windows.Forms.NumericUpDown()
        Me.lTpColor = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ndOpacity = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ndOffsY = New System.Windows.Forms.NumericUpDown()
        Me.cboxTpColor = New System.Windows.Forms.ComboBox()
        Me.ndOffsX = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkEnable = New System.Windows.Forms.CheckBox()
        Me.chkTpColor = New System.Windows.Forms.CheckBox()
        Me.L1 = New System.Windows.Forms.Label()
        Me.L2 = New System.Windows.Forms.Label()
        Me.L4 = New System.Windows.Forms.Label()
        Me.L3 = New System.Windows.Forms.Label()
        Me.L6 = New System.Windows.Forms.Label()
        Me.L5 = New System.Windows.Forms.Label()
        Me.L8 = New System.Windows.Forms.Label()
        Me.L7 = New System.Windows.Forms.Label()
        Me.cPictBox = New PictureBoxEx()
        Me.FileMenu.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ndSizeH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ndSizeW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ndOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ndOffsY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ndOffsX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cPictBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cPhotoButton
        '
        Me.cPhotoButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cPhotoButton.Enabled = False
        Me.cPhotoButton.Location = New System.Drawing.Point(711, 472)
        Me.cPhotoButton.Name = "cPhotoButton"
        Me.cPhotoButton.Size = New System.Drawing.Size(75, 23)
        Me.cPhotoButton.TabIndex = 1
        Me.cPhotoButton.Text = "Photo"
        Me.cPhotoButton.UseVisualStyleBackColor = True
        Me.cPhotoButton.Visible = False
        '
        'cOK
        '
        Me.cOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cOK.Location = New System.Drawing.Point(684, 539)
        Me.cOK.Name = "cOK"
        Me.cOK.Size = New System.Drawing.Size(75, 23)
        Me.cOK.TabIndex = 1
        Me.cOK.Text = "OK"
        Me.cOK.UseVisualStyleBackColor = True
        '
        'cCancel
        '
        Me.cCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cCancel.Location = New System.Drawing.Point(775, 539)
        Me.cCancel.Name = "cCancel"
        Me.cCancel.Size = New System.Drawing.Size(75, 23)
        Me.cCancel.TabIndex = 1
        Me.cCancel.Text = "Cancel"
        Me.cCancel.UseVisualStyleBackColor = True
        '
        'lImageFile0
        '
        Me.lImageFile0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lImageFile0.BackColor = System.Drawing.Color.White
        Me.lImageFile0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lImageFile0.ContextMenuStrip = Me.FileMenu
        Me.lImageFile0.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lImageFile0.Location = New System.Drawing.Point(636, 12)
        Me.lImageFile0.Name = "lImageFile0"
        Me.lImageFile0.Size = New System.Drawing.Size(176, 21)
        Me.lImageFile0.TabIndex = 13
        Me.lImageFile0.Tag = "0"
        Me.lImageFile0.Text = "ImageFile0"
        Me.lImageFile0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FileMenu
        '
        Me.FileMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuAddImage, Me.menuDeleteImage, Me.menuEnable})
        Me.FileMenu.Name = "Menu"
        Me.FileMenu.Size = New System.Drawing.Size(181, 92)
        '
        'menuAddImage
        '
        Me.menuAddImage.Name = "menuAddImage"
        Me.menuAddImage.Size = New System.Drawing.Size(180, 22)
        Me.menuAddImage.Text = "Load Image"
        '
        'menuDeleteImage
        '
        Me.menuDeleteImage.Name = "menuDeleteImage"
        Me.menuDeleteImage.Size = New System.Drawing.Size(180, 22)
        Me.menuDeleteImage.Text = "Delete Image"
        '
        'menuEnable
        '
        Me.menuEnable.Name = "menuEnable"
        Me.menuEnable.Size = New System.Drawing.Size(180, 22)
        Me.menuEnable.Text = "Enable/Disable"
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDown.Location = New System.Drawing.Point(820, 134)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(30, 22)
        Me.btnDown.TabIndex = 15
        Me.btnDown.Text = "↓"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnUp.Location = New System.Drawing.Point(820, 106)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(30, 22)
        Me.btnUp.TabIndex = 14
        Me.btnUp.Text = "↑"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ndSizeH)
        Me.GroupBox1.Controls.Add(Me.ndSizeW)
        Me.GroupBox1.Controls.Add(Me.lTpColor)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.ndOpacity)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ndOffsY)
        Me.GroupBox1.Controls.Add(Me.cboxTpColor)
        Me.GroupBox1.Controls.Add(Me.ndOffsX)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkEnable)
        Me.GroupBox1.Controls.Add(Me.chkTpColor)
        Me.GroupBox1.Location = New System.Drawing.Point(636, 226)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 117)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        '
        'ndSizeH
        '
        Me.ndSizeH.DecimalPlaces = 1
        Me.ndSizeH.Location = New System.Drawing.Point(145, 87)
        Me.ndSizeH.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.ndSizeH.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.ndSizeH.Name = "ndSizeH"
        Me.ndSizeH.Size = New System.Drawing.Size(59, 19)
        Me.ndSizeH.TabIndex = 24
        Me.ndSizeH.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'ndSizeW
        '
        Me.ndSizeW.DecimalPlaces = 1
        Me.ndSizeW.Location = New System.Drawing.Point(64, 87)
        Me.ndSizeW.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.ndSizeW.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.ndSizeW.Name = "ndSizeW"
        Me.ndSizeW.Size = New System.Drawing.Size(59, 19)
        Me.ndSizeW.TabIndex = 23
        Me.ndSizeW.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'lTpColor
        '
        Me.lTpColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lTpColor.Location = New System.Drawing.Point(153, 38)
        Me.lTpColor.Name = "lTpColor"
        Me.lTpColor.Size = New System.Drawing.Size(47, 18)
        Me.lTpColor.TabIndex = 23
        Me.lTpColor.Text = "Color"
        Me.lTpColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(130, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 12)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "H:"
        '
        'ndOpacity
        '
        Me.ndOpacity.Increment = New Decimal(New Integer() {20, 0, 0, 0})
        Me.ndOpacity.Location = New System.Drawing.Point(153, 14)
        Me.ndOpacity.Name = "ndOpacity"
        Me.ndOpacity.Size = New System.Drawing.Size(48, 19)
        Me.ndOpacity.TabIndex = 22
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 89)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 12)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Size   W:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(99, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 12)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Opacity"
        '
        'ndOffsY
        '
        Me.ndOffsY.DecimalPlaces = 1
        Me.ndOffsY.Location = New System.Drawing.Point(144, 63)
        Me.ndOffsY.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.ndOffsY.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.ndOffsY.Name = "ndOffsY"
        Me.ndOffsY.Size = New System.Drawing.Size(59, 19)
        Me.ndOffsY.TabIndex = 20
        '
        'cboxTpColor
        '
        Me.cboxTpColor.FormattingEnabled = True
        Me.cboxTpColor.Items.AddRange(New Object() {"L", "M", "H"})
        Me.cboxTpColor.Location = New System.Drawing.Point(105, 37)
        Me.cboxTpColor.Name = "cboxTpColor"
        Me.cboxTpColor.Size = New System.Drawing.Size(33, 20)
        Me.cboxTpColor.TabIndex = 5
        Me.cboxTpColor.Text = "L"
        '
        'ndOffsX
        '
        Me.ndOffsX.DecimalPlaces = 1
        Me.ndOffsX.Location = New System.Drawing.Point(63, 63)
        Me.ndOffsX.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.ndOffsX.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.ndOffsX.Name = "ndOffsX"
        Me.ndOffsX.Size = New System.Drawing.Size(59, 19)
        Me.ndOffsX.TabIndex = 8
        Me.ndOffsX.Value = New Decimal(New Integer() {10000, 0, 0, -2147418112})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(129, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Y:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Offset X:"
        '
        'chkEnable
        '
        Me.chkEnable.AutoSize = True
        Me.chkEnable.Location = New System.Drawing.Point(12, 15)
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.Size = New System.Drawing.Size(58, 16)
        Me.chkEnable.TabIndex = 1
        Me.chkEnable.Text = "Enable"
        Me.chkEnable.UseVisualStyleBackColor = True
        '
        'chkTpColor
        '
        Me.chkTpColor.AutoSize = True
        Me.chkTpColor.Location = New System.Drawing.Point(12, 40)
        Me.chkTpColor.Name = "chkTpColor"
        Me.chkTpColor.Size = New System.Drawing.Size(85, 16)
        Me.chkTpColor.TabIndex = 4
        Me.chkTpColor.Text = "Transparent"
        Me.chkTpColor.UseVisualStyleBackColor = True
        '
        'L1
        '
        Me.L1.BackColor = System.Drawing.Color.White
        Me.L1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L1.Location = New System.Drawing.Point(684, 380)
        Me.L1.Name = "L1"
        Me.L1.Size = New System.Drawing.Size(72, 18)
        Me.L1.TabIndex = 20
        Me.L1.Text = "1"
        Me.L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L1.Visible = False
        '
        'L2
        '
        Me.L2.BackColor = System.Drawing.Color.White
        Me.L2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L2.Location = New System.Drawing.Point(762, 380)
        Me.L2.Name = "L2"
        Me.L2.Size = New System.Drawing.Size(72, 18)
        Me.L2.TabIndex = 21
        Me.L2.Text = "1"
        Me.L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L2.Visible = False
        '
        'L4
        '
        Me.L4.BackColor = System.Drawing.Color.White
        Me.L4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L4.Location = New System.Drawing.Point(762, 398)
        Me.L4.Name = "L4"
        Me.L4.Size = New System.Drawing.Size(72, 18)
        Me.L4.TabIndex = 23
        Me.L4.Text = "1"
        Me.L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L4.Visible = False
        '
        'L3
        '
        Me.L3.BackColor = System.Drawing.Color.White
        Me.L3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L3.Location = New System.Drawing.Point(684, 398)
        Me.L3.Name = "L3"
        Me.L3.Size = New System.Drawing.Size(72, 18)
        Me.L3.TabIndex = 22
        Me.L3.Text = "1"
        Me.L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L3.Visible = False
        '
        'L6
        '
        Me.L6.BackColor = System.Drawing.Color.White
        Me.L6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L6.Location = New System.Drawing.Point(762, 416)
        Me.L6.Name = "L6"
        Me.L6.Size = New System.Drawing.Size(72, 18)
        Me.L6.TabIndex = 25
        Me.L6.Text = "1"
        Me.L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L6.Visible = False
        '
        'L5
        '
        Me.L5.BackColor = System.Drawing.Color.White
        Me.L5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L5.Location = New System.Drawing.Point(684, 416)
        Me.L5.Name = "L5"
        Me.L5.Size = New System.Drawing.Size(72, 18)
        Me.L5.TabIndex = 24
        Me.L5.Text = "1"
        Me.L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L5.Visible = False
        '
        'L8
        '
        Me.L8.BackColor = System.Drawing.Color.White
        Me.L8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L8.Location = New System.Drawing.Point(762, 434)
        Me.L8.Name = "L8"
        Me.L8.Size = New System.Drawing.Size(72, 18)
        Me.L8.TabIndex = 27
        Me.L8.Text = "1"
        Me.L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L8.Visible = False
        '
        'L7
        '
        Me.L7.BackColor = System.Drawing.Color.White
        Me.L7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.L7.Location = New System.Drawing.Point(684, 434)
        Me.L7.Name = "L7"
        Me.L7.Size = New System.Drawing.Size(72, 18)
        Me.L7.TabIndex = 26
        Me.L7.Text = "1"
        Me.L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.L7.Visible = False
        '
        'cPictBox
        '
        Me.cPictBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cPictBox.BaiRitu = 1.0R
        Me.cPictBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cPictBox.Cursor = System.Windows.Forms.Cursors.Cross
        Me.cPictBox.Location = New System.Drawing.Point(12, 12)
        Me.cPictBox.Name = "cPictBox"
        Me.cPictBox.Size = New System.Drawing.Size(600, 550)
        Me.cPictBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.cPictBox.TabIndex = 0
        Me.cPictBox.TabStop = False
        '
        'FormPhotoConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(862, 574)
        Me.Controls.Add(Me.L8)
        Me.Controls.Add(Me.L7)
        Me.Controls.Add(Me.L6)
        Me.Controls.Add(Me.L5)
        Me.Controls.Add(Me.L4)
        Me.Controls.Add(Me.L3)
        Me.Controls.Add(Me.L2)
        Me.Controls.Add(Me.L1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.lImageFile0)
        Me.Controls.Add(Me.cCancel)
        Me.Controls.Add(Me.cOK)
        Me.Controls.Add(Me.cPhotoButton)
        Me.Controls.Add(Me.cPictBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(878, 611)
        Me.Name = "FormPhotoConfig"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Photo Config"
        Me.FileMenu.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ndSizeH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ndSizeW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ndOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ndOffsY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ndOffsX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cPictBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cPictBox As PictureBoxEx
    Friend WithEvents cPhotoButton As System.Windows.Forms.Button
    Friend WithEvents cOK As System.Windows.Forms.Button
    Friend WithEvents cCancel As System.Windows.Forms.Button
    Friend WithEvents lImageFile0 As System.Windows.Forms.Label
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ndSizeH As System.Windows.Forms.NumericUpDown
    Friend WithEvents ndSizeW As System.Windows.Forms.NumericUpDown
    Friend WithEvents lTpColor As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ndOpacity As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ndOffsY As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboxTpColor As System.Windows.Forms.ComboBox
    Friend WithEvents ndOffsX As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkEnable As System.Windows.Forms.CheckBox
    Friend WithEvents chkTpColor As System.Windows.Forms.CheckBox
    Friend WithEvents FileMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuAddImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuDeleteImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuEnable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L1 As System.Windows.Forms.Label
    Friend WithEvents L2 As System.Windows.Forms.Label
    Friend WithEvents L4 As System.Windows.Forms.Label
    Friend WithEvents L3 As System.Windows.Forms.Label
    Friend WithEvents L6 As System.Windows.Forms.Label
    Friend WithEvents L5 As System.Windows.Forms.Label
    Friend WithEvents L8 As System.Windows.Forms.Label
    Friend WithEvents L7 As System.Windows.Forms.Label
End Class
