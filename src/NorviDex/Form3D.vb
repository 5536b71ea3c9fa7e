' Shows a measured noise surface as a rotatable 3D chart. The caller sets the measurement
' direction, the lower and upper level limits and the data through the write-only properties
' before the form loads. Load resets the view angles, has `cls` prepare the data for that
' direction, then draws. `DrawData` asks `cls` for a chart image sized to the picture box and puts
' it on the noise-graph layer. The arrow buttons and resizing change the angles or size and
' redraw, while save and copy read the image back from that layer.
Imports System.Drawing.Imaging.ImageFormat
Imports System.IO
Imports ChartDirector
Imports DataClassLib
Imports Pictbox

Public Class Form3D
    Private ReadOnly cls As New ClassDrawNoiseSurface
    Private Drct As Integer		'測定面の方向
    Private LimU As Double
    Private LimL As Double
    Private Data As ClassData
    Private AngX As Integer     'X軸の視点角度
    Private AngY As Integer     'Y軸の視点角度

    ''' <summary>
    ''' 測定面の方向を設定
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property AngleIndex As Integer
        Set(value As Integer)
            Drct = value
        End Set
    End Property

    ''' <summary>
    ''' 測定レベル上限の設定
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property UpperLimit As Double
        Set(value As Double)
            LimU = value
        End Set
    End Property

    ''' <summary>
    ''' 測定レベル下限の設定
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property LowerLimit As Double
        Set(value As Double)
            LimL = value
        End Set
    End Property

    ''' <summary>
    ''' データの設定
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property DisplayData As ClassData
        Set(value As ClassData)
            Data = value
        End Set
    End Property

    Private Sub Form3D_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Each load starts from a 60° X and 30° Y viewpoint, so any rotation from a previous
        ' showing is discarded.
        AngX = 60
        AngY = 30

        ' `calcDrawData` is called only here, so later redraws from resizing or rotation pass the
        ' same `Data` and `Drct` to `createChart` without repeating this step.
        Call cls.calcDrawData(Data, Drct)

        Call DrawData()
    End Sub

    Private Sub Form3D_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Data Is Nothing Then
            Exit Sub
        Else
            Call DrawData()
        End If

    End Sub

    Private Sub DrawData()

        ' The chart is rendered at the picture box's current client size, so each redraw fits the
        ' box. The limits go lower-first, then upper.
        Dim chartImage As Image = cls.createChart(LimL, LimU, Data, Drct, AngX, AngY, Pb.ClientSize, True)

        ' The box is cleared before the new chart goes onto the `NoiseGraph` layer. That layer is
        ' the one save and copy read, so they always get the chart drawn last.
        Call Pb.Clear()

        Dim s1 As New PictureBoxEx.PictureInfo
        s1.Path = ""
        s1.Enabled = True
        s1.Image = chartImage
        s1.Mode = PictureBoxEx.PictMode.Aspect
        s1.TranspRatio = 1 '透明度(不透明)
        Pb.BaiRitu = 1      '一応初期化
        Call Pb.SetPicture(Pict.ImageLayer.NoiseGraph, s1, False)
    End Sub


    Private Sub BtnE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnE.Click
        Me.Close()
    End Sub

    Private Sub SaveImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveImageToolStripMenuItem.Click
        Dim fileName As String

        Using SaveFileDialog1 As New SaveFileDialog()
            SaveFileDialog1.FileName = My.Resources.MyStrings.DialogFileName
            SaveFileDialog1.Filter = My.Resources.MyStrings.DialogFileFilter3
            SaveFileDialog1.FilterIndex = 1
            SaveFileDialog1.Title = My.Resources.MyStrings.DialogTitle
            If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
            fileName = SaveFileDialog1.FileName
        End Using

        ' Saves the last rendered bitmap in BMP format whatever extension was chosen, then opens
        ' the file with its associated program, if there is one.
        Dim bmp As Bitmap = Pb.GetPictInfo(Pict.ImageLayer.NoiseGraph).Image
        bmp.Save(fileName, System.Drawing.Imaging.ImageFormat.Bmp)
        Try
            System.Diagnostics.Process.Start(fileName)
        Catch ex As System.ComponentModel.Win32Exception
        End Try
    End Sub

    Private Sub CopyImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyImageToolStripMenuItem.Click
        ' Pending window messages are processed before the image is placed on the clipboard.
        System.Windows.Forms.Application.DoEvents()
        Clipboard.SetImage(Pb.GetPictInfo(Pict.ImageLayer.NoiseGraph).Image)
    End Sub

    Private Sub BtnU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnU.Click
        ' Up subtracts the `NumS` step from `AngX` and Down adds it. Left adds it to `AngY` and
        ' Right subtracts it. With a step of 10, Up from the start gives `AngX` = 50. This code
        ' neither clamps nor wraps the angles.
        AngX -= Convert.ToInt32(NumS.Value)
        DrawData()
    End Sub

    Private Sub BtnL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnL.Click
        AngY += Convert.ToInt32(NumS.Value)
        DrawData()
    End Sub

    Private Sub BtnD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnD.Click
        AngX += Convert.ToInt32(NumS.Value)
        DrawData()
    End Sub

    Private Sub BtnR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnR.Click
        AngY -= Convert.ToInt32(NumS.Value)
        DrawData()
    End Sub

End Class
