Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UcDataHeader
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UcDataHeader))
        Me.Tbl1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tbModel = New System.Windows.Forms.TextBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.tbComment = New System.Windows.Forms.TextBox()
        Me.tbSerial = New System.Windows.Forms.TextBox()
        Me.lblSereal = New System.Windows.Forms.Label()
        Me.lblLot = New System.Windows.Forms.Label()
        Me.tbLot = New System.Windows.Forms.TextBox()
        Me.lblOperator = New System.Windows.Forms.Label()
        Me.tbOperator = New System.Windows.Forms.TextBox()
        Me.tbDate = New System.Windows.Forms.TextBox()
        Me.lblTemperature = New System.Windows.Forms.Label()
        Me.tbTemp = New System.Windows.Forms.TextBox()
        Me.lblHumidity = New System.Windows.Forms.Label()
        Me.tbHumidity = New System.Windows.Forms.TextBox()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblModel = New System.Windows.Forms.Label()
        Me.Tbl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tbl1
        '
        resources.ApplyResources(Me.Tbl1, "Tbl1")
        Me.Tbl1.Controls.Add(Me.tbModel, 1, 0)
        Me.Tbl1.Controls.Add(Me.lblComment, 0, 2)
        Me.Tbl1.Controls.Add(Me.tbComment, 1, 2)
        Me.Tbl1.Controls.Add(Me.tbSerial, 5, 0)
        Me.Tbl1.Controls.Add(Me.lblSereal, 4, 0)
        Me.Tbl1.Controls.Add(Me.lblLot, 2, 0)
        Me.Tbl1.Controls.Add(Me.tbLot, 3, 0)
        Me.Tbl1.Controls.Add(Me.lblOperator, 6, 0)
        Me.Tbl1.Controls.Add(Me.tbOperator, 7, 0)
        Me.Tbl1.Controls.Add(Me.tbDate, 1, 1)
        Me.Tbl1.Controls.Add(Me.lblTemperature, 2, 1)
        Me.Tbl1.Controls.Add(Me.tbTemp, 3, 1)
        Me.Tbl1.Controls.Add(Me.lblHumidity, 4, 1)
        Me.Tbl1.Controls.Add(Me.tbHumidity, 5, 1)
        Me.Tbl1.Controls.Add(Me.lblDate, 0, 1)
        Me.Tbl1.Controls.Add(Me.lblModel, 0, 0)
        Me.Tbl1.Name = "Tbl1"
        '
        'tbModel
        '
        resources.ApplyResources(Me.tbModel, "tbModel")
        Me.tbModel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbModel.Name = "tbModel"
        '
        'lblComment
        '
        resources.ApplyResources(Me.lblComment, "lblComment")
        Me.lblComment.Name = "lblComment"
        '
        'tbComment
        '
        resources.ApplyResources(Me.tbComment, "tbComment")
        Me.tbComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tbl1.SetColumnSpan(Me.tbComment, 7)
        Me.tbComment.Name = "tbComment"
        '
        'tbSerial
        '
        resources.ApplyResources(Me.tbSerial, "tbSerial")
        Me.tbSerial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbSerial.Name = "tbSerial"
        '
        'lblSereal
        '
        resources.ApplyResources(Me.lblSereal, "lblSereal")
        Me.lblSereal.Name = "lblSereal"
        '
        'lblLot
        '
        resources.ApplyResources(Me.lblLot, "lblLot")
        Me.lblLot.Name = "lblLot"
        '
        'tbLot
        '
        resources.ApplyResources(Me.tbLot, "tbLot")
        Me.tbLot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbLot.Name = "tbLot"
        '
        'lblOperator
        '
        resources.ApplyResources(Me.lblOperator, "lblOperator")
        Me.lblOperator.Name = "lblOperator"
        '
        'tbOperator
        '
        resources.ApplyResources(Me.tbOperator, "tbOperator")
        Me.tbOperator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbOperator.Name = "tbOperator"
        '
        'tbDate
        '
        resources.ApplyResources(Me.tbDate, "tbDate")
        Me.tbDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDate.Name = "tbDate"
        '
        'lblTemperature
        '
        resources.ApplyResources(Me.lblTemperature, "lblTemperature")
        Me.lblTemperature.Name = "lblTemperature"
        '
        'tbTemp
        '
        resources.ApplyResources(Me.tbTemp, "tbTemp")
        Me.tbTemp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbTemp.Name = "tbTemp"
        '
        'lblHumidity
        '
        resources.ApplyResources(Me.lblHumidity, "lblHumidity")
        Me.lblHumidity.Name = "lblHumidity"
        '
        'tbHumidity
        '
        resources.ApplyResources(Me.tbHumidity, "tbHumidity")
        Me.tbHumidity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbHumidity.Name = "tbHumidity"
        '
        'lblDate
        '
        resources.ApplyResources(Me.lblDate, "lblDate")
        Me.lblDate.Name = "lblDate"
        '
        'lblModel
        '
        resources.ApplyResources(Me.lblModel, "lblModel")
        Me.lblModel.Name = "lblModel"
        '
        'UcDataHeader
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Tbl1)
        Me.Name = "UcDataHeader"
        Me.Tbl1.ResumeLayout(False)
        Me.Tbl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tbl1 As TableLayoutPanel
    Friend WithEvents lblModel As Label
    Friend WithEvents tbModel As TextBox
    Friend WithEvents lblTemperature As Label
    Friend WithEvents tbTemp As TextBox
    Friend WithEvents tbDate As TextBox
    Friend WithEvents lblDate As Label
    Friend WithEvents lblComment As Label
    Friend WithEvents tbComment As TextBox
    Friend WithEvents lblOperator As Label
    Friend WithEvents tbOperator As TextBox
    Friend WithEvents tbSerial As TextBox
    Friend WithEvents lblSereal As Label
    Friend WithEvents lblLot As Label
    Friend WithEvents tbLot As TextBox
    Friend WithEvents lblHumidity As Label
    Friend WithEvents tbHumidity As TextBox
End Class
