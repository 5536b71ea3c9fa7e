''' <summary>
''' Lets the user fit a photo to the measurement area and stack extra image layers on it. The
''' settings photo is cloned into mPhoto, the frame's aspect ratio comes from the measurement setup,
''' and ImageComposit supplies the layer list, whose entry 0 is the base. Mouse handlers on cPictBox
''' resize the frame while keeping its proportions, move it, or drag the selected overlay's offset
''' and scale. Control handlers write into the selected layer unless ChangeIdxFlg is set. OK maps
''' the frame onto the measurement area, blends enabled layers in list order and saves the result
''' through CopImg.
''' </summary>
Public Class FormPhotoConfig

    ''' <summary>
    ''' A separate ClassPhotoData filled from a cloned image, so edits here leave
    ''' mData.Settings.Photo as it was; callers read it through GetPhotoData.
    ''' </summary>
    Private ReadOnly mPhoto As ClassPhotoData                 ' 編集中の写真データ
    Private ReadOnly mData As ClassData                       ' ダイアログの呼出し元のデータ 
    Private ReadOnly mBar As CtlGradientBar                   ' カラーバー
    ''' <summary>
    ''' Pen color of the frame drawn by DrawRectangle.
    ''' </summary>
    Private ReadOnly mClr As System.Drawing.Color             ' 描画色
    ''' <summary>
    ''' Pixel point a drag is measured from: the fixed opposite corner for a resize, or the press
    ''' point for a move or a layer drag.
    ''' </summary>
    Private mOrigin As Point                                  ' ドラッグ開始位置
    ''' <summary>
    ''' Snapshot of mSize taken at the start of a move. DrawRectangle creates a new ClassSizeInfo on
    ''' each draw, so this keeps the starting rectangle for the whole drag.
    ''' </summary>
    Private mSize0 As ClassSizeInfo                           ' ドラッグ開始時点の位置とサイズ
    ''' <summary>
    ''' Frame rectangle in user units. DrawRectangle replaces it on every draw, and Nothing means
    ''' there is no frame, which cOK_Click refuses.
    ''' </summary>
    Private mSize As ClassSizeInfo                            ' 位置とサイズ
    ''' <summary>
    ''' Set by MouseDown, read by MouseMove to choose between resize and move, and reset by MouseUp.
    ''' </summary>
    Private mEdit As DragMode                                 ' ドラッグ開始時のポインタの位置
    ''' <summary>
    ''' Frame proportions after reduction by CalcRatio, e.g. 5 and 3; SizeRect shapes resized frames
    ''' to H:V.
    ''' </summary>
    Private mAspectRatioV As Integer                          ' 感圧素子間の比率(V方向)
    Private mAspectRatioH As Integer                          ' 感圧素子間の比率(H方向)

    ''' <summary>
    ''' Holds the stored layer set; cOK_Click and cCancel_Click set it to Nothing when the dialog
    ''' ends.
    ''' </summary>
    Private CopImg As ImageComposit

    ''' <summary>
    ''' Ten labels from AddLabel, indexed like Imagedata; a label past the end of Imagedata stands
    ''' for an empty slot.
    ''' </summary>
    Private ReadOnly lImageFiles() As System.Windows.Forms.Label
    Private ReadOnly Imagedata As List(Of ImageInfo)
    ''' <summary>
    ''' This indexes both Imagedata and lImageFiles, and 0 is the base layer.
    ''' </summary>
    Private SelectIdx As Integer = -1
    ''' <summary>
    ''' Settings of the overlay being blended. ImageCombiner copies them in and PixelCalc and
    ''' CheckTpClr read them per pixel, so they hold only during the current ImageCombiner call.
    ''' </summary>
    Private TpClr As ImageBaseN.PixelData
    Private TpFlg As Boolean
    Private TpDlt As Integer = 10
    ''' <summary>
    ''' Overlay weight in percent, computed as 100 minus the layer's Opacity.
    ''' </summary>
    Private Opc As Integer = 0
    ''' <summary>
    ''' Set by clicking lTpColor. The next click on cPictBox picks the transparent color, and
    ''' MouseUp or MouseLeave also clears it.
    ''' </summary>
    Private ModeGetTpColor As Boolean = False
    Private ModeChangeOffs As Boolean = False
    Private ModeChangeSize As Boolean = False
    ''' <summary>
    ''' Spin-box values at the start of a left (offset) or right (size) drag; the pointer delta is
    ''' added to them.
    ''' </summary>
    Private OffsOrgX As Integer
    Private OffsOrgY As Integer
    Private SizeOrgW As Double
    Private SizeOrgH As Double
    ''' <summary>
    ''' Screen pixels per pixel of the base bitmap, set by CalcDispRatio.
    ''' </summary>
    Private DispRatio As Double = 1.0
    ''' <summary>
    ''' User units per pixel of the resized base bitmap, fixed in the constructor; CalcPosU and
    ''' CalcSizeU use it to turn layer pixels into user units.
    ''' </summary>
    Private ReadOnly SizeRatio As Double = 1.0
    Private ReadOnly DispPBX As Integer
    Private ReadOnly DispPBY As Integer
    ''' <summary>
    ''' Placement of the base layer in user units; overlay positions are measured from OrgPosU.
    ''' </summary>
    Private OrgPosU As New PointF
    Private OrgSizeU As New SizeF
    Private OrgSizeI As New Size
    ''' <summary>
    ''' While True, the control change handlers skip writing into the layer, so code can fill the
    ''' controls without feeding values back.
    ''' </summary>
    Private ChangeIdxFlg As Boolean = False

    ' カーソル位置の定義
    Private Enum CursorPos
        OutSide
        UL
        UR
        BL
        BR
        InSide
    End Enum

    ' マウスドラッグモード
    Private Enum DragMode
        None
        Move
        Size
    End Enum

    ' コンストラクタ
    Public Sub New(data As ClassData, bar As CtlGradientBar, clr As Color, DataFilePath As String)
        InitializeComponent()

        ' Handles clauses already subscribe these mouse events. Removing them here and adding them
        ' back in AddHandle leaves one subscription per event at this point.
        RemoveHandle()

        ' コントロールの初期化
        mPhoto = New ClassPhotoData
        mData = data
        mBar = bar
        mClr = clr

        ' 比率計算
        CalcAspectRatio()
        ' 写真の有無
        Dim phpt As ClassPhotoData = mData.Settings.Photo
        ' 写真の複写 (settings without a photo leave mPhoto empty)
        If phpt?.Image IsNot Nothing Then
            mPhoto.Image = CType(phpt.Image.Clone, Image)
            mPhoto.SetSize1(phpt.X0, phpt.Y0, phpt.X1, phpt.Y1) ' 座標とサイズの設定
        End If

        '描画据え付け
        AddHandle()

        CopImg = New ImageComposit(DataFilePath)
        Dim pf As New RectangleF
        ' When a stored layer set exists, its saved rectangle becomes the photo placement;
        ' otherwise a new layer path is made from the current photo.
        If CopImg.ExistsImagePath Then
            CopImg.LoadImageInfo(pf)
            If Not IsNothing(pf) Then
                mPhoto.SetSize2(pf.X, pf.Y, pf.Width, pf.Height)
            End If
        Else
            CopImg.MakeImagePath(mPhoto.Image)
        End If
        Imagedata = CopImg.Imagedata

        ' DispLabel and SetButton index these rows by layer, so the layer list is shown in at most
        ' ten rows.
        lImageFiles = AddLabel(lImageFile0, 10)
        ChangeIdxFlg = True
        DispLabel()
        ' Starts with the base layer selected and highlighted. GroupBox1 stays disabled because
        ' the layer edit handlers act only on indexes above 0.
        SelectIdx = 0
        lImageFiles(SelectIdx).BackColor = Color.FromArgb(&HFFD0FEFF)
        GroupBox1.Enabled = False
        SetCond()

        ' The base placement in user units is taken from the photo before the base bitmap is
        ' resized.
        OrgPosU = mPhoto.Location
        OrgSizeU = mPhoto.Size
        OrgSizeI = Imagedata(0).ImageBitmap.Size
        Imagedata(0).ImageReSize()
        ' Example: a photo width of 200 units over a 1000-pixel bitmap gives 0.2 units per pixel,
        ' so a layer offset of 50 pixels moves the layer 10 units.
        SizeRatio = mPhoto.Size.Width / Imagedata(0).ImageBitmap.Width
        'SelectIdx=0の表示
        DispData0()
        ChangeIdxFlg = False
        SetButton()
    End Sub

    ''' <summary>
    ''' Returns the dialog's photo. After OK, its image is the blended layers and its rectangle is
    ''' the placement cOK_Click computed.
    ''' </summary>
    Public Function GetPhotoData() As ClassPhotoData
        Dim pt As ClassPhotoData

        Try
            pt = mPhoto
        Catch ex As System.NullReferenceException
            pt = Nothing
        End Try

        Return pt
    End Function

    ''' <summary>
    ''' Returns the frame in user units, or Nothing when the user cleared it by loading a photo and
    ''' answering No.
    ''' </summary>
    Public Function GetmArea() As ClassSizeInfo
        Dim m As ClassSizeInfo

        Try
            m = mSize
        Catch ex As System.NullReferenceException
            m = Nothing
        End Try

        Return m
    End Function

    ' ハンドラ登録
    Private Sub AddHandle()
        AddHandler cPictBox.MouseDown, AddressOf cPictBox_MouseDown
        AddHandler cPictBox.MouseMove, AddressOf cPictBox_MouseMove
        AddHandler cPictBox.MouseUp, AddressOf cPictBox_MouseUp
    End Sub

    ' ハンドラ削除
    Private Sub RemoveHandle()
        RemoveHandler cPictBox.MouseDown, AddressOf cPictBox_MouseDown
        RemoveHandler cPictBox.MouseMove, AddressOf cPictBox_MouseMove
        RemoveHandler cPictBox.MouseUp, AddressOf cPictBox_MouseUp
    End Sub

    ' 比率計算
    Private Sub CalcAspectRatio()
        ' In 3D mode the frame spans the bounding box of all measure points, and its proportions
        ' come from that box.
        If mData.Settings.SetMode = ClassSettingData.EnumSettingMode.D3 Then
            ' minimum and maximum values of x and y
            Dim minx As Double = Double.MaxValue
            Dim miny As Double = Double.MaxValue
            Dim maxx As Double = Double.MinValue
            Dim maxy As Double = Double.MinValue

            ' 3Dモード select objects on base of setup data in 3D mode 
            For Each clss As ClassSettingData.MeasurePoint In mData.Settings.MeasurePoints
                minx = Math.Min(minx, clss.X)
                miny = Math.Min(miny, clss.Y)
                maxx = Math.Max(maxx, clss.X)
                maxy = Math.Max(maxy, clss.Y)
            Next

            ' aspect ratio (use 10 um unit to graze error)
            Dim asph As Integer = CInt((maxx - minx) * 100.0)
            Dim aspv As Integer = CInt((maxy - miny) * 100.0)

            CalcRatio(asph, aspv)               ' 比率計算
            mAspectRatioH = asph
            mAspectRatioV = aspv

            mSize = New ClassSizeInfo           ' default
            mSize.SetSize1(minx, miny, maxx, maxy) ' 座標とサイズの設定
        Else
            ' aspect ratio
            Dim asph As Integer = CInt(mData.Settings.MeasureArea.W / mData.Settings.MeasureStep)
            Dim aspv As Integer = CInt(mData.Settings.MeasureArea.L / mData.Settings.MeasureStep)
            CalcRatio(asph, aspv)               ' 比率計算
            mAspectRatioH = asph
            mAspectRatioV = aspv

            ' Without a settings photo, mSize is left unchanged, so no frame is drawn at first.
            If mData.Settings.Photo.Image IsNot Nothing Then
                mSize = mData.Settings.MeasureArea
            End If
        End If
    End Sub

    ' 比率計算
    Private Sub CalcRatio(ByRef v1 As Integer, ByRef v2 As Integer)
        ' Divides both values by their greatest common divisor, found with Euclid's loop. For 20
        ' and 12 the remainders are 8, 4 and 0, leaving a = 4 and giving 5 and 3. For 0 and 6, a
        ' ends as 6 and the pair becomes 0 and 1.
        Dim r As Integer
        Dim a As Integer = v1
        Dim b As Integer = v2

        Do While b <> 0
            r = a Mod b
            a = b
            b = r
        Loop

        v1 \= a
        v2 \= a
    End Sub

    ' 描画初期化 draw rectangle
    Private Sub DrawInit()
        ' Reloads the photo and its placement from the settings, draws it and the current frame,
        ' and attaches the mouse handlers; it does nothing when the settings hold no photo.
        If mData.Settings.Photo.Image IsNot Nothing Then
            ' 写真の有無
            Dim phpt As ClassPhotoData = mData.Settings.Photo
            ' 写真の複写
            mPhoto.Image = CType(phpt.Image.Clone, Image)
            mPhoto.SetSize1(phpt.X0, phpt.Y0, phpt.X1, phpt.Y1) ' 座標とサイズの設定

            ' 写真の表示
            DrawPhoto()
            DrawRectangle(mSize.X0, mSize.Y0, mSize.W, mSize.L)

            '描画据え付け
            AddHandle()
        End If
    End Sub

    ' 写真の表示
    Private Sub DrawPhoto()
        ' Puts mPhoto's image in picture slot -3 at its user-space location and size, fully
        ' opaque.
        Dim pi As New PictureBoxEx.PictureInfo
        pi.Enabled = True
        pi.Mode = PictureBoxEx.PictMode.Photo
        pi.Path = String.Empty
        pi.Image = mPhoto.Image
        pi.Pos = mPhoto.Location
        pi.pSize = mPhoto.Size
        pi.Points = Nothing
        pi.TranspRatio = 1.0
        pi.DrwPen = Nothing
        cPictBox.SetPicture(-3, pi, False)
    End Sub

    ' ノイズマップの表示
    Private Sub DrawNoise(x As Double, y As Double, w As Double, d As Double)
        ' Also replaces mSize with the given rectangle. mapType is fixed to Gradation, so only the
        ' interpolated contour chart is built, and it is laid over the photo in slot -1 at a
        ' transparency ratio of 0.75.
        mSize = New ClassSizeInfo
        mSize.SetSize2(x, y, w, d)

        ' パレットの開始値と終了値を得る
        Dim sttVal As Double = mBar.StartValue
        Dim stpVal As Double = mBar.StopValue

        ' 作図
        Dim bmp As Image
        ' The cell size in pixels is the smaller of the box width and height divided by their cell
        ' counts, e.g. a 600 by 400 box with 30 by 25 cells gives 20 and 16, so 16.
        Dim cnt As Integer = CInt(Math.Min(CDbl(cPictBox.Width) / mData.TraceData.CountX, CDbl(cPictBox.Height) / mData.TraceData.CountY))

        Dim mapType As Pict.NoisemapType = Pict.NoisemapType.Gradation
        Select Case mapType
            Case Pict.NoisemapType.Normal
                ' 棒グラフ
                bmp = ClassDrawNoise.CreateChart(0, cnt, mBar, mData, True, False)
            Case Pict.NoisemapType.Contour
                ' 等高線
                bmp = ClassDrawNoiseContur.CreateChart(sttVal, stpVal, 0, cnt, mData, True, False)
            Case Pict.NoisemapType.Gradation
                ' 等高線＋補間
                bmp = ClassDrawNoiseContur.CreateChart(sttVal, stpVal, 0, cnt, mData, True, True)
            Case Else
                Return
        End Select

        Dim pi As New PictureBoxEx.PictureInfo
        pi.Enabled = True
        pi.Mode = PictureBoxEx.PictMode.Photo
        pi.Path = String.Empty
        pi.Image = bmp
        pi.Pos = New PointF(CSng(x), CSng(y))
        pi.pSize = New SizeF(CSng(w), CSng(d))
        pi.Points = Nothing
        pi.TranspRatio = CSng(0.75)
        pi.DrwPen = Nothing
        cPictBox.SetPicture(-1, pi, True)
    End Sub

    ' 長方形の表示
    Private Sub DrawRectangle(x As Double, y As Double, w As Double, d As Double)
        ' Every resize and move ends here, so mSize holds the last drawn frame. The frame goes in
        ' slot 11 with a 2-pixel pen of mClr.
        mSize = New ClassSizeInfo
        mSize.SetSize2(x, y, w, d)
        Dim pen As New Drawing.Pen(mClr, 2)

        Dim pi As New PictureBoxEx.PictureInfo
        pi.Enabled = True
        pi.Mode = PictureBoxEx.PictMode.FrameBox
        pi.Path = String.Empty
        pi.Image = Nothing
        pi.Pos = New PointF(CSng(x), CSng(y))
        pi.pSize = New SizeF(CSng(w), CSng(d))
        pi.Points = Nothing
        pi.TranspRatio = CSng(0.75)
        pi.DrwPen = pen
        cPictBox.SetPicture(11, pi, True)
    End Sub

    ' カーソル位置の認定
    Private Function DefineCursorPos(p As Point) As CursorPos
        ' Converts the pointer to user units and tests the corners first, in the order UL, UR, BL,
        ' BR. Each corner zone reaches 1 user unit either side in both axes, e.g. Left 10 and Top
        ' 20 make x 9 to 11 with y 19 to 21 count as UL. The first match wins where zones overlap
        ' in a small frame. Without a frame it reports OutSide, so MouseDown treats the press as a
        ' layer drag.
        Dim defPos As CursorPos

        If mSize Is Nothing Then Return CursorPos.OutSide        ' 未定義なら領域外

        Dim rng As Integer = 1
        Dim r As RectangleF = mSize.Rectangle
        Dim x As Double = cPictBox.PbXtoUserX(p.X)
        Dim y As Double = cPictBox.PbYtoUserY(p.Y)

        If ((r.Left - rng <= x) And (x <= r.Left + rng)) And ((r.Top - rng <= y) And (y <= r.Top + rng)) Then
            defPos = CursorPos.UL
        ElseIf ((r.Right - rng <= x) And (x <= r.Right + rng)) And ((r.Top - rng <= y) And (y <= r.Top + rng)) Then
            defPos = CursorPos.UR
        ElseIf ((r.Left - rng <= x) And (x <= r.Left + rng)) And ((r.Bottom - rng <= y) And (y <= r.Bottom + rng)) Then
            defPos = CursorPos.BL
        ElseIf ((r.Right - rng <= x) And (x <= r.Right + rng)) And ((r.Bottom - rng <= y) And (y <= r.Bottom + rng)) Then
            defPos = CursorPos.BR
        ElseIf mSize.Rectangle.Contains(CType(x, Single), CType(y, Single)) Then
            defPos = CursorPos.InSide
        Else
            defPos = CursorPos.OutSide
        End If

        Return defPos
    End Function

    ' カーソル位置の据え付け
    Private Sub SetCursor(p As Point)
        ' Outside the frame, the cross cursor is set only when no color pick is armed, so the
        ' pencil cursor stays while picking.
        Select Case DefineCursorPos(p)
            Case CursorPos.UL
                cPictBox.Cursor = Cursors.SizeNWSE
            Case CursorPos.UR
                cPictBox.Cursor = Cursors.SizeNESW
            Case CursorPos.BL
                cPictBox.Cursor = Cursors.SizeNESW
            Case CursorPos.BR
                cPictBox.Cursor = Cursors.SizeNWSE
            Case CursorPos.InSide
                cPictBox.Cursor = Cursors.SizeAll
            Case Else
                If Not ModeGetTpColor Then
                    cPictBox.Cursor = Cursors.Cross
                End If
        End Select
    End Sub

    ''' <summary>
    ''' mOrigin is the fixed corner. The pointer's distance s from it becomes the frame diagonal,
    ''' split along the H:V angle, so the frame keeps its proportions in any drag direction.
    ''' Example: with ratio 5:3 and the pointer 4 and 3 units away, s = 5, w = 5·5/√34 ≈ 4.29 and d
    ''' = 5·3/√34 ≈ 2.57.
    ''' </summary>
    Private Sub SizeRect(p As Point)
        ' ポインタの移動距離
        Dim sx As Double = cPictBox.PbXtoUserX(mOrigin.X)
        Dim sy As Double = cPictBox.PbYtoUserY(mOrigin.Y)
        Dim ex As Double = cPictBox.PbXtoUserX(p.X)
        Dim ey As Double = cPictBox.PbYtoUserY(p.Y)

        ' ポインタの移動距離
        Dim w As Double = Math.Abs(ex - sx)
        Dim d As Double = Math.Abs(ey - sy)

        If w <> 0.0 OrElse d <> 0.0 Then
            ' 移動距離
            Dim s As Double = Math.Sqrt((w ^ 2) + (d ^ 2))
            w = s * Math.Cos(Math.Atan2(mAspectRatioV, mAspectRatioH))
            d = s * Math.Sin(Math.Atan2(mAspectRatioV, mAspectRatioH))

            Dim mode As Integer = -1

            ' The quadrant of the pointer relative to the fixed corner decides which way w and d
            ' are laid off, and mode records it for clamping.
            If sx < ex And sy < ey Then
                ex = sx + w
                ey = sy + d
                mode = 0
            End If
            If sx < ex And ey < sy Then
                ex = sx + w
                ey = sy - d
                mode = 1
            End If
            If ex < sx And sy < ey Then
                ex = sx - w
                ey = sy + d
                mode = 2
            End If
            If ex < sx And ey < sy Then
                ex = sx - w
                ey = sy - d
                mode = 3
            End If

            ' A corner that leaves cPictBox.Rectangle is pulled to the crossed edge, and the other
            ' coordinate is recomputed from the ratio. E.g. mode 0 from x 0 with Right 3 and ratio
            ' 5:3 gives ex 3 and ey 1.8. The bottom or top check runs after the side check, so it
            ' can shrink the frame again.
            If cPictBox.Rectangle.Contains(ex, ey) = False Then
                Select Case mode
                    Case 0
                        If ex > cPictBox.Rectangle.Right Then
                            ex = cPictBox.Rectangle.Right
                            ey = sy + (Math.Abs(ex - sx) / mAspectRatioH * mAspectRatioV)
                        End If
                        If ey > cPictBox.Rectangle.Bottom Then
                            ey = cPictBox.Rectangle.Bottom
                            ex = sx + (Math.Abs(ey - sy) / mAspectRatioV * mAspectRatioH)
                        End If
                    Case 1
                        If ex > cPictBox.Rectangle.Right Then
                            ex = cPictBox.Rectangle.Right
                            ey = sy - (Math.Abs(ex - sx) / mAspectRatioH * mAspectRatioV)
                        End If
                        If ey < cPictBox.Rectangle.Top Then
                            ey = cPictBox.Rectangle.Top
                            ex = sx + (Math.Abs(ey - sy) / mAspectRatioV * mAspectRatioH)
                        End If
                    Case 2
                        If ex < cPictBox.Rectangle.Left Then
                            ex = cPictBox.Rectangle.Left
                            ey = sy + (Math.Abs(ex - sx) / mAspectRatioH * mAspectRatioV)
                        End If
                        If ey > cPictBox.Rectangle.Bottom Then
                            ey = cPictBox.Rectangle.Bottom
                            ex = sx - (Math.Abs(ey - sy) / mAspectRatioV * mAspectRatioH)
                        End If
                    Case 3
                        If ex < cPictBox.Rectangle.Left Then
                            ex = cPictBox.Rectangle.Left
                            ey = sy - (Math.Abs(ex - sx) / mAspectRatioH * mAspectRatioV)
                        End If
                        If ey < cPictBox.Rectangle.Top Then
                            ey = cPictBox.Rectangle.Top
                            ex = sx - (Math.Abs(ey - sy) / mAspectRatioV * mAspectRatioH)
                        End If
                End Select
            End If

            ' 長方形の表示
            DrawRectangle(Math.Min(sx, ex), Math.Min(sy, ey), Math.Abs(ex - sx), Math.Abs(ey - sy))
        End If
    End Sub

    ' 長方形の移動
    Private Sub MoveRect(p As Point)
        ' Shifts the rectangle captured at the press (mSize0) by the pointer delta in user units.
        ' An edge crossing cPictBox.Rectangle is clamped and the opposite edge moves with it, so
        ' the size is kept, e.g. X0 2, X1 6, delta -3 and Left 0 give 0 to 4.
        Dim mx As Double = cPictBox.PbXtoUserX(p.X) - cPictBox.PbXtoUserX(mOrigin.X)
        Dim my As Double = cPictBox.PbYtoUserY(p.Y) - cPictBox.PbYtoUserY(mOrigin.Y)

        If mx <> 0.0 OrElse my <> 0.0 Then
            ' 新しい位置
            Dim sx As Double = mSize0.X0 + mx
            Dim sy As Double = mSize0.Y0 + my
            Dim ex As Double = mSize0.X1 + mx
            Dim ey As Double = mSize0.Y1 + my

            ' 移動限界の確認
            If sx < cPictBox.Rectangle.Left Then
                ex = cPictBox.Rectangle.Left + (ex - sx)
                sx = cPictBox.Rectangle.Left
            End If
            If ex > cPictBox.Rectangle.Right Then
                sx = cPictBox.Rectangle.Right - (ex - sx)
                ex = cPictBox.Rectangle.Right
            End If
            If sy < cPictBox.Rectangle.Top Then
                ey = cPictBox.Rectangle.Top + (ey - sy)
                sy = cPictBox.Rectangle.Top
            End If
            If ey > cPictBox.Rectangle.Bottom Then
                sy = cPictBox.Rectangle.Bottom - (ey - sy)
                ey = cPictBox.Rectangle.Bottom
            End If

            ' 長方形の表示
            DrawRectangle(Math.Min(sx, ex), Math.Min(sy, ey), Math.Abs(ex - sx), Math.Abs(ey - sy))
        End If
    End Sub

    ''' <summary>
    ''' Answering Yes keeps the settings photo's placement and the current frame for the new
    ''' picture. Answering No places the picture at the origin at its pixel size and clears the
    ''' drawing and the frame, so OK is refused until a frame exists.
    ''' </summary>
    Private Sub cPhotoButton_Click(sender As Object, e As EventArgs) Handles cPhotoButton.Click

        ' ファイル選択ダイアログのインスタンスを生成
        Using cd As New OpenFileDialog
            ' ファイルの種類を設定
            cd.Filter = My.Resources.MyStrings.DialogFileFilter4

            ' ダイアログを表示する
            If cd.ShowDialog(Me) = DialogResult.OK Then
                ' 開いているファイルを得る ファイルを開いた時の処理をここに記述
                If MessageBox.Show(My.Resources.MyStrings.PhotoConfig001,
                   My.Application.Info.AssemblyName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    ' 素子の情報を取得します
                    Dim phpt As ClassPhotoData = mData.Settings.Photo

                    ' 写真の複写
                    mPhoto.Image = New Bitmap(cd.FileName)
                    mPhoto.SetSize1(phpt.X0, phpt.Y0, phpt.X1, phpt.Y1) ' 座標とサイズの設定

                    ' 写真の表示 (a rectangle cleared by an earlier No stays cleared)
                    DrawPhoto()
                    If mSize IsNot Nothing Then DrawRectangle(mSize.X0, mSize.Y0, mSize.W, mSize.L)

                    '描画据え付け
                    AddHandle()
                Else
                    ' 写真の複写
                    mPhoto.Image = New Bitmap(cd.FileName)
                    ' 写真のサイズ再設定
                    mPhoto.SetSize2(0, 0, mPhoto.Image.Width, mPhoto.Image.Height)

                    ' 領域とメジャーの消去
                    cPictBox.Clear()
                    mSize = Nothing

                    ' 写真の表示
                    DrawPhoto()

                    '描画据え付け
                    AddHandle()
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' A corner press stores the opposite corner in pixels as mOrigin, because SizeRect measures
    ''' from mOrigin; UL anchors at (X1, Y1) and BR at (X0, Y0). A press inside the frame starts a
    ''' move. Elsewhere, a left press on an overlay layer starts an offset drag and a right press
    ''' starts a size drag; the base layer (index 0) and empty slots start neither.
    ''' </summary>
    Private Sub cPictBox_MouseDown(sender As Object, e As MouseEventArgs) Handles cPictBox.MouseDown

        Select Case DefineCursorPos(e.Location)
            Case CursorPos.UL
                mOrigin.X = cPictBox.UserXtoPbX(mSize.X1)
                mOrigin.Y = cPictBox.UserYtoPbY(mSize.Y1)
                mEdit = DragMode.Size
            Case CursorPos.UR
                mOrigin.X = cPictBox.UserXtoPbX(mSize.X0)
                mOrigin.Y = cPictBox.UserYtoPbY(mSize.Y1)
                mEdit = DragMode.Size
            Case CursorPos.BL
                mOrigin.X = cPictBox.UserXtoPbX(mSize.X1)
                mOrigin.Y = cPictBox.UserYtoPbY(mSize.Y0)
                mEdit = DragMode.Size
            Case CursorPos.BR
                mOrigin.X = cPictBox.UserXtoPbX(mSize.X0)
                mOrigin.Y = cPictBox.UserYtoPbY(mSize.Y0)
                mEdit = DragMode.Size
            Case CursorPos.InSide
                mOrigin = e.Location
                mSize0 = mSize
                mEdit = DragMode.Move
            Case Else
                mEdit = DragMode.None
                If e.Button = MouseButtons.Left Then
                    If (SelectIdx > 0) AndAlso (SelectIdx <= Imagedata.Count - 1) Then
                        ModeChangeOffs = True
                        mOrigin.X = e.Location.X
                        mOrigin.Y = e.Location.Y
                        OffsOrgX = Convert.ToInt32(ndOffsX.Value)
                        OffsOrgY = Convert.ToInt32(ndOffsY.Value)
                        cPictBox.Cursor = Cursors.Hand
                    End If
                ElseIf e.Button = MouseButtons.Right Then
                    If (SelectIdx > 0) AndAlso (SelectIdx <= Imagedata.Count - 1) Then
                        ModeChangeSize = True
                        mOrigin.X = e.Location.X
                        mOrigin.Y = e.Location.Y
                        SizeOrgW = Convert.ToDouble(ndSizeW.Value)
                        SizeOrgH = Convert.ToDouble(ndSizeH.Value)
                        cPictBox.Cursor = Cursors.NoMove2D
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' With no frame drag, a running layer drag takes precedence; otherwise only the cursor shape
    ''' is updated, and not while a color pick is armed.
    ''' </summary>
    Private Sub cPictBox_MouseMove(sender As Object, e As MouseEventArgs) Handles cPictBox.MouseMove

        Select Case mEdit
            Case DragMode.None
                If ModeChangeOffs Then
                    OffsChang(e.Location)
                ElseIf ModeChangeSize Then
                    SizeChang(e.Location)
                Else
                    If Not ModeGetTpColor Then
                        SetCursor(e.Location)
                    End If
                End If
            Case DragMode.Size
                SizeRect(e.Location)
            Case DragMode.Move
                MoveRect(e.Location)
        End Select
    End Sub

    ''' <summary>
    ''' Ends every kind of drag and the color-pick mode.
    ''' </summary>
    Private Sub cPictBox_MouseUp(sender As Object, e As MouseEventArgs) Handles cPictBox.MouseUp
        mEdit = DragMode.None
        ' MouseClick is raised before MouseUp, so cPictBox_MouseClick still sees ModeGetTpColor set before
        ' it is cleared here.
        ModeGetTpColor = False
        ModeChangeOffs = False
        ModeChangeSize = False
    End Sub

    ''' <summary>
    ''' Setting DialogResult to None keeps the dialog open when the photo or the frame is missing.
    ''' </summary>
    Private Sub cOK_Click(sender As Object, e As EventArgs) Handles cOK.Click
        If mPhoto.Image Is Nothing Then
            MessageBox.Show(My.Resources.MyStrings.MsgErr017, My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = DialogResult.None
            Return
        ElseIf mSize Is Nothing Then
            MessageBox.Show(My.Resources.MyStrings.MsgErr018, My.Application.Info.AssemblyName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = DialogResult.None
            Return
        End If

        ' Starts from the base layer's placement, not from the current mPhoto rectangle.
        mPhoto.SetSize2(OrgPosU.X, OrgPosU.Y, OrgSizeU.Width, OrgSizeU.Height)

        Dim Ws As Double
        Dim Ls As Double
        ' Scales so the frame covers the measurement area. Ws and Ls are measure units per frame
        ' unit, Wi and Li the photo size in measure units, and Wp and Lp where the frame starts as
        ' a fraction of the photo. Example: photo X0 0 and W 200, frame X0 50 and W 100, area X0
        ' 10 and W 40 give Ws 0.4, Wi 80, Wp 0.25 and X0 = 10 - 20 = -10, so the frame edge lands
        ' at -10 + 20 = 10.
        Ws = mData.Settings.MeasureArea.W / mSize.W
        Ls = mData.Settings.MeasureArea.L / mSize.L
        Dim Wi As Double
        Dim Li As Double
        Wi = mPhoto.W * Ws
        Li = mPhoto.L * Ls

        Dim Wp As Double
        Wp = (mSize.X0 - mPhoto.X0) / mPhoto.W
        Dim Lp As Double
        Lp = (mSize.Y0 - mPhoto.Y0) / mPhoto.L

        Dim X0 As Double
        Dim Y0 As Double
        X0 = mData.Settings.MeasureArea.X0 - Wi * Wp
        Y0 = mData.Settings.MeasureArea.Y0 - Li * Lp

        ' The results are rounded to two decimals before they are stored.
        X0 = Math.Round(X0, 2)
        Y0 = Math.Round(Y0, 2)
        Wi = Math.Round(Wi, 2)
        Li = Math.Round(Li, 2)

        mPhoto.SetSize2(X0, Y0, Wi, Li)
        ' When every layer is disabled, CalcImage returns Nothing. An empty rectangle is then
        ' saved and the Cancel handler runs instead of OK finishing.
        Dim bmp As Bitmap = CalcImage()
        If Not bmp Is Nothing Then
            mPhoto.Image = bmp
            CopImg.CompositImage = bmp
            CopImg.SaveImageInfo(mPhoto.Rectangle)
        Else
            Dim r1 As New RectangleF
            CopImg.SaveImageInfo(r1)
            cCancel.PerformClick()
            Return
        End If
        CopImg = Nothing
    End Sub

    ''' <summary>
    ''' Resize may fire before Imagedata is assigned, and CalcDispRatio checks for that.
    ''' </summary>
    Private Sub cPictBox_Resize(sender As Object, e As EventArgs) Handles cPictBox.Resize
        CalcDispRatio()         ' pictboxの表示倍率
    End Sub

    ''' <summary>
    ''' Releases CopImg just as OK does. The path is removed only when ExistsImagePath is False, the
    ''' same case in which the constructor called MakeImagePath.
    ''' </summary>
    Private Sub cCancel_Click(sender As Object, e As EventArgs) Handles cCancel.Click
        If Not CopImg.ExistsImagePath Then
            CopImg.DeleteImagePath()
        End If
        CopImg = Nothing
    End Sub

    ''' <summary>
    ''' Also wired to every label AddLabel creates, so a click on any row selects that layer or
    ''' empty slot.
    ''' </summary>
    Private Sub lImageFileClick(sender As Object, e As EventArgs) Handles lImageFile0.Click
        ChangeIdx(sender)
    End Sub

    Private Sub BtnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        If (SelectIdx > 0) AndAlso (SelectIdx <= Imagedata.Count - 1) Then
            ' This inserts a copy above, then removes the original, which the insert pushed to
            ' SelectIdx + 1, so the layer swaps with the one above. Moving into slot 0 changes the
            ' base, so ChangeBaseImage runs.
            Imagedata.Insert(SelectIdx - 1, Imagedata(SelectIdx))
            Imagedata.RemoveAt(SelectIdx + 1)
            If SelectIdx = 1 Then
                ChangeBaseImage()
            End If
            DispData()
            ' The selection follows the moved layer to its new row.
            ChangeIdx(lImageFiles(SelectIdx - 1))
        End If
    End Sub

    Private Sub BtnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        If SelectIdx < Imagedata.Count - 1 Then
            ' This inserts two below, then removes the original, so the layer swaps with the next
            ' one. Insert needs SelectIdx + 2 to be at most Count, so the last layer stays, and
            ' SetButton disables this button there.
            Imagedata.Insert(SelectIdx + 2, Imagedata(SelectIdx))
            Imagedata.RemoveAt(SelectIdx)
            If SelectIdx = 0 Then
                ChangeBaseImage()
            End If
            DispData()
            ChangeIdx(lImageFiles(SelectIdx + 1))
        End If
    End Sub

    ''' <summary>
    ''' The menu's SourceControl is the row label that was right-clicked, so that row is selected
    ''' first. An existing layer gets its image replaced, while an empty row appends a layer at the
    ''' end of the list, not at that row's index.
    ''' </summary>
    Private Sub menuAddImage_Click(sender As Object, e As System.EventArgs) Handles menuAddImage.Click
        Dim item = CType(sender, ToolStripMenuItem)
        Dim menu = CType(item.Owner, ContextMenuStrip)
        Dim src As Object = menu.SourceControl
        ChangeIdx(src)

        Dim ofd As New OpenFileDialog() With {
            .Filter = "Image File(*.bmp,*.jpg,*.png) | *.bmp;*.jpg;*.png",
            .CheckFileExists = True,
            .Multiselect = False,
            .Title = "Select Image File"
            }

        If ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If ofd.FileName <> "" Then
                Try
                    If System.IO.File.Exists(ofd.FileName) Then
                        ' The layer keeps the name CopyFile returns. Replacing layer 0 goes
                        ' through ChangeBaseImage, so the base placement is recomputed.
                        Dim fnm = CopImg.CopyFile(ofd.FileName)
                        If SelectIdx <= Imagedata.Count - 1 Then
                            Imagedata(SelectIdx).Clear()
                            Imagedata(SelectIdx).ImageFile = fnm
                        Else
                            Imagedata.Add(New ImageInfo With {
                                .ImageFile = fnm
                                })
                        End If
                        If SelectIdx = 0 Then
                            ChangeBaseImage()
                        Else
                            DispData()
                        End If
                        SetCond()
                        SetButton()
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is never removed, so the base layer stays. The list and the buttons are redrawn in
    ''' either case.
    ''' </summary>
    Private Sub menuDeleteImage_Click(sender As Object, e As EventArgs) Handles menuDeleteImage.Click
        Dim item = CType(sender, ToolStripMenuItem)
        Dim menu = CType(item.Owner, ContextMenuStrip)
        Dim src As Object = menu.SourceControl
        ChangeIdx(src)

        If SelectIdx > 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
            Imagedata.RemoveAt(SelectIdx)
        End If
        DispData()
        SetButton()
    End Sub

    ''' <summary>
    ''' Toggles an overlay's Enable without touching the base layer. SetCond then shows the new
    ''' state while ChangeIdxFlg keeps the check-box handler from writing it back.
    ''' </summary>
    Private Sub menuEnable_Click(sender As Object, e As EventArgs) Handles menuEnable.Click
        Dim item = CType(sender, ToolStripMenuItem)
        Dim menu = CType(item.Owner, ContextMenuStrip)
        Dim src As Object = menu.SourceControl
        ChangeIdx(src)

        If SelectIdx > 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
            Imagedata(SelectIdx).Enable = Not Imagedata(SelectIdx).Enable
        End If
        SetCond()
        If SelectIdx <= Imagedata.Count - 1 Then
            cPictBox.SetPictEnabled(SelectIdx, Imagedata(SelectIdx).Enable)
        End If
        DispLabel()
    End Sub

    ''' <summary>
    ''' Skipped while code fills the controls; otherwise it copies the check box into the overlay
    ''' and the picture box.
    ''' </summary>
    Private Sub ChkEnable_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnable.CheckedChanged
        If Not ChangeIdxFlg Then
            ' 有効チェックが変化した
            If SelectIdx > 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
                Imagedata(SelectIdx).Enable = chkEnable.Checked
                cPictBox.SetPictEnabled(SelectIdx, Imagedata(SelectIdx).Enable)
            End If
            DispLabel()
        End If
    End Sub

    ''' <summary>
    ''' Turning transparency on recalculates the layer and shows a pencil cursor loaded from the
    ''' file PENCIL.CUR.
    ''' </summary>
    Private Sub ChkBgColor_CheckedChanged(sender As Object, e As EventArgs) Handles chkTpColor.CheckedChanged
        ' 背景色チェックが変化した
        If Not ChangeIdxFlg Then
            If SelectIdx > 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
                Imagedata(SelectIdx).TransparentFlg() = chkTpColor.Checked
                Imagedata(SelectIdx).Calc()
                ' 背景色
                If chkTpColor.Checked Then
                    cPictBox.Cursor = New Cursor("PENCIL.CUR")
                Else
                    cPictBox.Cursor = Cursors.Default
                End If
                cPictBox.SetPictImage(SelectIdx, Imagedata(SelectIdx).ImageBitmap1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Arms color picking. Unlike the edit handlers, it also accepts the base layer, index 0.
    ''' </summary>
    Private Sub lTpColor_Click(sender As Object, e As EventArgs) Handles lTpColor.Click
        '指定色取得
        If SelectIdx >= 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
            cPictBox.Cursor = New Cursor("PENCIL.CUR")
            ModeGetTpColor = True
        End If
    End Sub

    ''' <summary>
    ''' Maps the click to a pixel of the selected layer's bitmap: it subtracts the layer's on-screen
    ''' origin, divides by DispRatio to get base pixels, then divides by the layer's scale. E.g.
    ''' click x 300, layer at 100, DispRatio 0.5 and SizeW 2 give (300 - 100) / 0.5 = 400, then 200.
    ''' An exception leaves the color as it was, and the pick mode ends after one click in either
    ''' case.
    ''' </summary>
    Private Sub cPictBox_MouseClick(sender As Object, e As MouseEventArgs) Handles cPictBox.MouseClick
        '指定色取得
        If SelectIdx >= 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
            If ModeGetTpColor Then
                Dim selectedImage = Imagedata(SelectIdx)
                Try
                    Dim iX = CInt((e.Location.X - cPictBox.UserXtoPbX(cPictBox.GetPictInfo(SelectIdx).Pos.X)) / DispRatio)
                    Dim iY = CInt((e.Location.Y - cPictBox.UserYtoPbY(cPictBox.GetPictInfo(SelectIdx).Pos.Y)) / DispRatio)
                    iX = CInt(iX / selectedImage.SizeW)
                    iY = CInt(iY / selectedImage.SizeH)
                    Dim Clr = selectedImage.ImageData.GetPixelValue(iX, iY)
                    selectedImage.TransparentColor = Color.FromArgb(Clr.A, Clr.R, Clr.G, Clr.B)
                    selectedImage.Calc()
                    lTpColor.BackColor = selectedImage.TransparentColor
                    cPictBox.SetPictImage(SelectIdx, Imagedata(SelectIdx).ImageBitmap1)
                Catch ex As Exception

                End Try
                selectedImage = Nothing
            End If
            cPictBox.Cursor = Cursors.Default
            ModeGetTpColor = False
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box cancels a pending color pick.
    ''' </summary>
    Private Sub cPictBox_MouseLeave(sender As Object, e As EventArgs) Handles cPictBox.MouseLeave
        cPictBox.Cursor = Cursors.Default
        ModeGetTpColor = False
    End Sub

    ''' <summary>
    ''' Indexes 0, 1 and 2 map to accuracy L, M and H; any other index keeps L.
    ''' </summary>
    Private Sub cboxTpColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboxTpColor.SelectedIndexChanged
        If Not ChangeIdxFlg Then
            ' 背景色チェックが変化した
            If SelectIdx > 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
                Dim t = ImageInfo.TpAcc.L
                Select Case cboxTpColor.SelectedIndex
                    Case 0
                        t = ImageInfo.TpAcc.L
                    Case 1
                        t = ImageInfo.TpAcc.M
                    Case 2
                        t = ImageInfo.TpAcc.H
                End Select
                Imagedata(SelectIdx).TransparentAccuracy = t
                Imagedata(SelectIdx).Calc()
                cPictBox.SetPictImage(SelectIdx, Imagedata(SelectIdx).ImageBitmap1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opacity is stored as the spin value, and ImageCombiner turns it into the blend weight 100
    ''' minus that value.
    ''' </summary>
    Private Sub ndOpacity_ValueChanged(sender As Object, e As EventArgs) Handles ndOpacity.ValueChanged
        If Not ChangeIdxFlg Then
            ' 不透明値が変化した
            If SelectIdx > 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
                Imagedata(SelectIdx).Opacity = Convert.ToInt32(ndOpacity.Value)
                Imagedata(SelectIdx).Calc()
                cPictBox.SetPictImage(SelectIdx, Imagedata(SelectIdx).ImageBitmap1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the spin step from the caret's distance to the end of the text: 0 characters gives
    ''' 0.1, 1 or 2 give 1, and more give 10. E.g. "125.5" with the caret after "125" leaves 2
    ''' characters, so the step is 1. The distance is also kept in Tag, and the second child control
    ''' is taken as the text box.
    ''' </summary>
    Private Sub NdChangeCursor(Nd As NumericUpDown)
        Dim n = CType(Nd.Controls(1), TextBox)
        Dim i = n.Text.Length - n.SelectionStart
        Nd.Tag = i
        Select Case i
            Case 0
                Nd.Increment = 0.1
            Case 1, 2
                Nd.Increment = 1
            Case Else
                Nd.Increment = 10
        End Select
    End Sub

    ''' <summary>
    ''' Key presses and clicks can both move the caret, so both refresh the step.
    ''' </summary>
    Private Sub Nd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ndOffsX.KeyPress, ndOffsY.KeyPress,
                        ndSizeW.KeyPress, ndSizeH.KeyPress
        NdChangeCursor(CType(sender, NumericUpDown))
    End Sub

    Private Sub Nd_MouseClick(sender As Object, e As MouseEventArgs) Handles ndOffsX.MouseClick, ndOffsY.MouseClick,
                ndSizeW.MouseClick, ndSizeH.MouseClick
        NdChangeCursor(CType(sender, NumericUpDown))
    End Sub

    ''' <summary>
    ''' Both offsets are written together, so one handler serves X and Y, and the layer is moved to
    ''' CalcPosU.
    ''' </summary>
    Private Sub ndOffsX_ValueChanged(sender As Object, e As EventArgs) Handles ndOffsX.ValueChanged, ndOffsY.ValueChanged
        If Not ChangeIdxFlg Then
            ' オフセット変化した
            If SelectIdx > 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
                Imagedata(SelectIdx).OffsetX = Convert.ToInt32(ndOffsX.Value)
                Imagedata(SelectIdx).OffsetY = Convert.ToInt32(ndOffsY.Value)
                cPictBox.SetPictPos(SelectIdx, CalcPosU(SelectIdx))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pointer movement in screen pixels is divided by DispRatio to get base-bitmap pixels, e.g. 30
    ''' pixels at DispRatio 0.5 adds 60. Setting the spin boxes raises ndOffsX_ValueChanged, which
    ''' moves the layer.
    ''' </summary>
    Private Sub OffsChang(Mpos As Point)
        Dim x As Integer
        Dim y As Integer
        x = Mpos.X - mOrigin.X
        y = Mpos.Y - mOrigin.Y
        If x <> 0 Then
            SetNdVal(ndOffsX, OffsOrgX + CInt(x / DispRatio))
        End If
        If y <> 0 Then
            SetNdVal(ndOffsY, OffsOrgY + CInt(y / DispRatio))
        End If
    End Sub

    ''' <summary>
    ''' The spin values are percentages, so 150 stores a factor of 1.5.
    ''' </summary>
    Private Sub ndSizeW_ValueChanged(sender As Object, e As EventArgs) Handles ndSizeW.ValueChanged, ndSizeH.ValueChanged
        If Not ChangeIdxFlg Then
            ' サイズが変化した
            If SelectIdx > 0 AndAlso SelectIdx <= Imagedata.Count - 1 Then
                Imagedata(SelectIdx).SizeW = Convert.ToDouble(ndSizeW.Value / 100)
                Imagedata(SelectIdx).SizeH = Convert.ToDouble(ndSizeH.Value / 100)
                cPictBox.SetPictSize(SelectIdx, CalcSizeU(SelectIdx))
            End If
        End If
    End Sub

    ''' <summary>
    ''' ChangeIdxFlg blocks ndSizeW_ValueChanged, so the layer is written once after both spin boxes
    ''' are set. Pointer pixels are multiplied by DispRatio, e.g. 40 pixels right at 0.5 adds 20
    ''' percentage points to the width. The flag is cleared even after an exception.
    ''' </summary>
    Private Sub SizeChang(Mpos As Point)
        ChangeIdxFlg = True
        Try
            Dim x As Integer = Mpos.X - mOrigin.X
            Dim y As Integer = Mpos.Y - mOrigin.Y
            If x <> 0 Then
                SetNdVal(ndSizeW, SizeOrgW + x * DispRatio)
            End If
            If y <> 0 Then
                SetNdVal(ndSizeH, SizeOrgH + y * DispRatio)
            End If

            Imagedata(SelectIdx).SizeW = Convert.ToDouble(ndSizeW.Value / 100)
            Imagedata(SelectIdx).SizeH = Convert.ToDouble(ndSizeH.Value / 100)
            cPictBox.SetPictSize(SelectIdx, CalcSizeU(SelectIdx))
        Catch ex As Exception

        End Try
        ChangeIdxFlg = False
    End Sub

    ' ラベルの作成
    Private Function AddLabel(BaseLbl As Label, Num As Integer) As Label()
        ' The row name is split into a prefix and a one-digit number, e.g. "lImageFile0" gives
        ' lImageFile and 0, so the new rows are lImageFile1 to lImageFile9 with Tag "1" to "9". A
        ' non-digit last character leaves the start at 0.
        Dim lname As String = BaseLbl.Name.Substring(0, BaseLbl.Name.Length - 1)
        Dim lno As Integer = 0
        Try
            lno = CInt(Microsoft.VisualBasic.Right(BaseLbl.Name, 1))
        Catch ex As Exception

        End Try
        Dim T = New Label(Num - 1) {}
        T(0) = lImageFile0
        SuspendLayout()
        For i = 1 To Num - 1
            ' Each row sits one label height minus 1 pixel below the previous one, so the borders
            ' overlap, and shares the base label's context menu.
            T(i) = New Label With {
                .Name = lname + (lno + i).ToString(),
                .Text = "",
                .Tag = (lno + i).ToString(),
                .Top = T(i - 1).Top + BaseLbl.Height - 1,
                .TextAlign = BaseLbl.TextAlign,
                .Size = BaseLbl.Size,
                .Left = BaseLbl.Left,
                .Font = BaseLbl.Font,
                .Anchor = BaseLbl.Anchor,
                .BorderStyle = BaseLbl.BorderStyle,
                .BackColor = BaseLbl.BackColor,
                .ForeColor = BaseLbl.ForeColor,
                .ContextMenuStrip = BaseLbl.ContextMenuStrip,
                .Visible = True
                }
            AddHandler T(i).Click, AddressOf lImageFileClick
            Controls.Add(T(i))
        Next i
        ResumeLayout(False)
        Return T
    End Function

    ' 対象の変更
    Private Sub ChangeIdx(sender As Object)
        ' The row's Tag is converted to the index. If a caller already holds ChangeIdxFlg, only
        ' the highlight and SelectIdx change, and the flag is left for that caller. Otherwise the
        ' controls, the buttons and GroupBox1 are refreshed, with the box disabled for the base
        ' layer. Clicking the selected row only clears the flag.
        Dim n As Integer = CType(sender, Label).Tag
        If SelectIdx <> n Then
            If SelectIdx >= 0 Then
                lImageFiles(SelectIdx).BackColor = Color.White
            End If
            If n >= 0 Then
                lImageFiles(n).BackColor = Color.FromArgb(&HFFD0FEFF)
            End If
            SelectIdx = n
            If ChangeIdxFlg Then
                Return
            End If
            ChangeIdxFlg = True
            SetCond()
            SetButton()
            If n = 0 Then
                GroupBox1.Enabled = False
            Else
                GroupBox1.Enabled = True
            End If
        End If
        ChangeIdxFlg = False
    End Sub

    ' 条件の表示
    Private Sub SetCond()
        ' The flag suppresses the control handlers while the selected layer's values are shown,
        ' and it ends cleared whatever it was on entry. An empty row shows defaults, and sizes are
        ' shown as percentages.
        ChangeIdxFlg = True
        If (SelectIdx <= Imagedata.Count - 1) Then
            With Imagedata(SelectIdx)
                chkEnable.Checked = .Enable
                chkTpColor.Checked = .TransparentFlg
                Select Case .TransparentAccuracy
                    Case ImageInfo.TpAcc.L
                        cboxTpColor.SelectedIndex = 0
                    Case ImageInfo.TpAcc.M
                        cboxTpColor.SelectedIndex = 1
                    Case ImageInfo.TpAcc.H
                        cboxTpColor.SelectedIndex = 2
                End Select
                lTpColor.BackColor = .TransparentColor
                SetNdVal(ndOpacity, .Opacity)

                SetNdVal(ndOffsX, .OffsetX)
                SetNdVal(ndOffsY, .OffsetY)

                SetNdVal(ndSizeW, 100.0 * .SizeW)
                SetNdVal(ndSizeH, 100.0 * .SizeH)
            End With
        Else
            chkEnable.Checked = False
            chkTpColor.Checked = True
            cboxTpColor.SelectedIndex = 0
            lTpColor.BackColor = Color.White
            ndOpacity.Value = 0
            ndOffsX.Value = 0
            ndOffsY.Value = 0
            ndSizeW.Value = 100
            ndSizeH.Value = 100
        End If
        ChangeIdxFlg = False
    End Sub

    ' ナンバー変更
    Private Sub SetNdVal(Nd As NumericUpDown, Val As Double)
        ' Clamps the value to the control's range first, since NumericUpDown throws for values
        ' outside Minimum to Maximum, e.g. 250 with Maximum 200 sets 200.
        If Val > Nd.Maximum Then
            Val = Nd.Maximum
        ElseIf Val < Nd.Minimum Then
            Val = Nd.Minimum
        End If
        Nd.Value = CDec(Val)
    End Sub

    ' 位置の計算
    Private Function CalcPosU(idx As Integer) As PointF
        ' Offsets in base-bitmap pixels are scaled by SizeRatio and added to the base origin, e.g.
        ' origin 10, offset 50 and ratio 0.2 give 20.
        Dim px As Single = CSng(OrgPosU.X + (Imagedata(idx).OffsetX * SizeRatio))
        Dim py As Single = CSng(OrgPosU.Y + (Imagedata(idx).OffsetY * SizeRatio))
        Return New PointF(px, py)
    End Function

    ' サイズの計算
    Private Function CalcSizeU(idx As Integer) As SizeF
        ' Multiplies bitmap pixels by SizeRatio, and for overlays also by their own scale, e.g.
        ' 500 pixels, 0.2 and 1.5 give 150 units. The base is not scaled by SizeW or SizeH here.
        Dim sw As Single = CSng(Imagedata(idx).ImageBitmap.Width * SizeRatio)
        Dim sh As Single = CSng(Imagedata(idx).ImageBitmap.Height * SizeRatio)
        If idx > 0 Then
            sw *= CSng(Imagedata(idx).SizeW)
            sh *= CSng(Imagedata(idx).SizeH)
        End If
        Return New SizeF(sw, sh)
    End Function

    ' 基底画像の変更
    Private Sub ChangeBaseImage()
        ' Runs after a new layer lands in slot 0. The new base is enabled and resized, and its
        ' placement becomes the old base origin plus its own offset.
        ChangeIdxFlg = True

        Imagedata(0).Enable = True

        Imagedata(0).ImageReSize()
        Debug.Print("P0=" & OrgPosU.X.ToString & "," & OrgPosU.Y.ToString & "," & OrgSizeU.Width.ToString & "," & OrgSizeU.Height.ToString)
        OrgPosU = CalcPosU(0)
        OrgSizeU = CalcSizeU(0)
        OrgSizeI = Imagedata(0).ImageBitmap.Size
        Debug.Print("P1=" & OrgPosU.X.ToString & "," & OrgPosU.Y.ToString & "," & OrgSizeU.Width.ToString & "," & OrgSizeU.Height.ToString)

        ' 画像のエリアを編集する
        Dim x0 As Double = mSize.X0
        Dim y0 As Double = mSize.Y0
        Dim w0 As Double = mSize.W
        Dim h0 As Double = mSize.L
        Debug.Print("M0=" & x0.ToString & "," & y0.ToString & "," & w0.ToString & "," & h0.ToString)
        Dim RW As Double = 1.0
        Dim RH As Double = 1.0
        ' The base is enlarged only when the frame exceeds 80 % of it in both directions, and then
        ' by the smaller factor. E.g. a frame of 100 by 50 on a base of 100 by 50 gives 1.25 each,
        ' so the base grows to 125 by 62.5 and the frame fills 80 %.
        If w0 > OrgSizeU.Width * 0.8 Then
            RW = w0 / (OrgSizeU.Width * 0.8)
        End If
        If h0 > OrgSizeU.Height * 0.8 Then
            RH = h0 / (OrgSizeU.Height * 0.8)
        End If
        If RW > RH Then RW = RH
        If RW > 1 Then
            OrgSizeU.Width *= CSng(RW)
            OrgSizeU.Height *= CSng(RW)
        End If

        ' After enlarging, or when the frame is not fully inside the base, the base is centred on
        ' the frame.
        If (RW > 1) OrElse
            ((x0 < OrgPosU.X) OrElse (x0 + w0 > OrgPosU.X + OrgSizeU.Width)) OrElse
            ((y0 < OrgPosU.Y) OrElse (y0 + h0 > OrgPosU.Y + OrgSizeU.Height)) Then
            OrgPosU.X = CSng(x0 - (OrgSizeU.Width - w0) / 2)
            OrgPosU.Y = CSng(y0 - (OrgSizeU.Height - h0) / 2)
        End If
        Debug.Print("P2=" & OrgPosU.X.ToString & "," & OrgPosU.Y.ToString & "," & OrgSizeU.Width.ToString & "," & OrgSizeU.Height.ToString)
        mSize.SetSize2(x0, y0, w0, h0)

        If Imagedata.Count - 1 > 0 Then
            Imagedata(1).ReadImage()
        End If

        ' The new base's offset is folded into the others. Subtracting it from each overlay offset
        ' cancels the shift already added to OrgPosU, so overlays keep their place unless the base
        ' was re-centred.
        Dim offx = Imagedata(0).OffsetX
        Dim offy = Imagedata(0).OffsetY
        Imagedata(0).OffsetX = 0
        Imagedata(0).OffsetY = 0
        If (offx <> 0) Or (offy <> 0) Then
            For i = 1 To Imagedata.Count - 1
                Imagedata(i).OffsetX -= offx
                Imagedata(i).OffsetY -= offy
            Next
            SetCond()
        End If

        ChangeIdxFlg = False
        DispData0()
    End Sub

    ' pictboxの表示倍率
    Private Sub CalcDispRatio()
        ' Fits the base bitmap into the client area: if the bitmap is relatively wider than the
        ' box, the width limits; otherwise the height does. E.g. 1600 by 900 in 800 by 600 gives
        ' 800 / 1600 = 0.5. Without a base bitmap, DispRatio keeps its previous value.
        If (Imagedata IsNot Nothing) AndAlso (Imagedata(0) IsNot Nothing) AndAlso (Imagedata(0).ImageBitmap IsNot Nothing) Then
            Dim pd = cPictBox.ClientSize.Width / cPictBox.ClientSize.Height
            If (Imagedata(0).ImageBitmap.Width / Imagedata(0).ImageBitmap.Height) > pd Then
                DispRatio = cPictBox.ClientSize.Width / Imagedata(0).ImageBitmap.Width
            Else
                DispRatio = cPictBox.ClientSize.Height / Imagedata(0).ImageBitmap.Height
            End If
        End If
    End Sub

    ' データをｐｃtBoxにセット（SelectIdx=0）
    Private Sub DispData0()
        CalcDispRatio()
        DispData()
    End Sub

    ' データをｐｃtBoxにセット
    Private Sub DispData()
        ' Clears the box and re-adds each layer in the slot matching its index. The base uses
        ' OrgPosU, OrgSizeU and its raw bitmap, while overlays use their processed ImageBitmap1 at
        ' CalcPosU and CalcSizeU. The frame is drawn last.
        DispLabel()
        cPictBox.Clear()
        For i = 0 To Imagedata.Count - 1
            If Imagedata(i) IsNot Nothing Then
                Dim pi As New PictureBoxEx.PictureInfo
                pi.Mode = PictureBoxEx.PictMode.Photo
                If i = 0 Then
                    pi.Image = Imagedata(i).ImageBitmap
                    pi.Pos = OrgPosU
                    pi.pSize = OrgSizeU
                Else
                    pi.Image = Imagedata(i).ImageBitmap1
                    pi.Pos = CalcPosU(i)
                    pi.pSize = CalcSizeU(i)
                End If
                pi.TranspRatio = 1.0
                cPictBox.SetPicture(i, pi, (i <> 0))
                cPictBox.SetPictEnabled(i, Imagedata(i).Enable)
            End If
        Next
        ' 長方形の表示 (none while it is cleared)
        If mSize IsNot Nothing Then DrawRectangle(mSize.X0, mSize.Y0, mSize.W, mSize.L)
    End Sub

    ' ファイル名のラベル表示
    Private Sub DispLabel()
        ' Rows past the end of the list are blanked up to row 9, the last of the ten labels, and
        ' disabled layers are shown in grey.
        For i = 0 To Imagedata.Count - 1
            If Imagedata(i) IsNot Nothing Then
                lImageFiles(i).Text = Imagedata(i).FileName
                If Imagedata(i).Enable Then
                    lImageFiles(i).ForeColor = Color.Black
                Else
                    lImageFiles(i).ForeColor = Color.DarkGray
                End If
            Else
                lImageFiles(i).Text = ""
            End If
        Next i
        For i = Imagedata.Count To 9
            lImageFiles(i).Text = ""
        Next i
    End Sub

    ' up/downボタンの表示
    Private Sub SetButton()
        ' Up is off for the base and for empty rows, and Down is off for the last layer and for
        ' empty rows; with one layer or none, both are off.
        If Imagedata.Count <= 1 Then
            btnDown.Enabled = False
            btnUp.Enabled = False
        Else
            btnUp.Enabled = ((SelectIdx <> 0) AndAlso (SelectIdx <= Imagedata.Count - 1))
            btnDown.Enabled = (SelectIdx < Imagedata.Count - 1)
        End If
    End Sub

    ' イメージの作成
    Private Function CalcImage() As Bitmap
        ' The lowest enabled layer becomes the bottom, and each later enabled layer is blended
        ' onto the running result in list order. Returns Nothing when all layers are disabled.
        Dim btm As Integer = -1
        For i = 0 To Imagedata.Count - 1
            If (Imagedata(i) IsNot Nothing) AndAlso Imagedata(i).Enable Then
                btm = i
                Exit For
            End If
        Next
        If btm < 0 Then
            ' すべて無効 -> 写真なし
            Return Nothing
        Else
            Dim img As New ImageInfo
            img.CopyFrom(Imagedata(btm))
            For i = btm + 1 To Imagedata.Count - 1
                If (Imagedata(i) IsNot Nothing) AndAlso Imagedata(i).Enable Then
                    img.ImageData.CopyFrom(ImageCombiner(img, Imagedata(i)))
                End If
            Next
            Return CType(img.ImageData.ConvertByteToBitmap(), Bitmap)
        End If
    End Function

    ' イメージの合成
    Private Function ImageCombiner(btm As ImageInfo, ovr As ImageInfo) As ImageBaseN
        ' The result has the bottom's size, so overlay pixels outside it are dropped. The
        ' overlay's transparent color, tolerance, flag and weight are copied into fields for
        ' PixelCalc, e.g. Opacity 30 gives the overlay a weight of 70.
        Dim sw As New Stopwatch
        sw.Start()

        Dim img As New ImageBaseN
        img.GetBinaryData(New Bitmap(btm.ImageData.ImageWidth, btm.ImageData.ImageHeight))
        TpClr.Clr32 = ovr.TransparentColor.ToArgb()
        TpDlt = ovr.TransparentAccuracyValue()
        TpFlg = ovr.TransparentFlg()
        Opc = 100 - ovr.Opacity
        ' A scaled overlay is resized before its pixels are read.
        If (ovr.SizeH <> 1) Or (ovr.SizeW <> 1) Then
            ovr.ImageReSize()
        End If
        Dim oX = CInt(ovr.OffsetX)
        Dim oY = CInt(ovr.OffsetY)
        Dim x As Integer
        Dim y As Integer
        For x = 0 To btm.ImageData.ImageWidth - 1
            For y = 0 To btm.ImageData.ImageHeight - 1
                Dim pv = btm.ImageData.GetPixelValue(x, y)
                Dim pn = pv
                Try
                    ' Each bottom pixel is matched to the overlay pixel shifted back by the
                    ' offset. An exception from that read keeps the bottom pixel, and an overlay
                    ' pixel whose packed value is 0 is not blended.
                    Dim suv = ovr.ImageData.GetPixelValue(x - oX, y - oY)
                    If suv.Clr32 <> 0 Then
                        pn = PixelCalc(pv, suv)                  ' 合成計算
                    End If
                Catch ex As Exception

                End Try
                img.SetPixelValue(x, y, pn)
            Next
        Next

        sw.Stop()
        ' Prints the elapsed time in milliseconds to the debug output.
        Debug.Print("Send end - " & ((CDbl(sw.ElapsedTicks) / Stopwatch.Frequency * 1000).ToString("F4")) & "[ms]")
        Return img
    End Function

    ' ピクセル計算
    Private Function PixelCalc(P1 As ImageBaseN.PixelData, P2 As ImageBaseN.PixelData) As ImageBaseN.PixelData
        ' When transparency is on, a pixel near the transparent color keeps the bottom pixel.
        ' Otherwise R, G and B are blended by Opc, and alpha comes from the bottom.
        Dim bd As ImageBaseN.PixelData

        If (TpFlg) AndAlso (CheckTpClr(P2)) Then
            bd = P1     '透明色
        Else
            bd.A = P1.A
            bd.R = Calc(P1.R, P2.R, Opc)
            bd.G = Calc(P1.G, P2.G, Opc)
            bd.B = Calc(P1.B, P2.B, Opc)
        End If

        Return bd
    End Function

    ' 透明色チェック
    Private Function CheckTpClr(P As ImageBaseN.PixelData) As Boolean
        ' Each channel must lie within TpDlt, e.g. color 255, 255, 255 with TpDlt 10 matches 250,
        ' 248, 255 but not 240, 255, 255.
        Return (Math.Abs(CInt(TpClr.R) - P.R) <= TpDlt) AndAlso
                (Math.Abs(CInt(TpClr.G) - P.G) <= TpDlt) AndAlso
                (Math.Abs(CInt(TpClr.B) - P.B) <= TpDlt)
    End Function

    ' 値計算
    Private Function Calc(sita As Integer, ue As Integer, toumei As Integer) As Byte
        ' Linear blend from the bottom value toward the overlay value, e.g. 100 and 200 at 70 give
        ' 170; CByte rounds the result.
        Return CByte(((ue - sita) * toumei / 100.0) + sita)
    End Function

    ' ｐｃｔbox用
    Private Delegate Sub SetImgDelegate(Img As Bitmap)

    ''' <summary>
    ''' When called from another thread, it re-enters itself on the UI thread through Invoke, then
    ''' replaces the photo and redraws it.
    ''' </summary>
    Private Sub SetImg(Img As Bitmap)
        If InvokeRequired Then
            Invoke(New SetImgDelegate(AddressOf SetImg), Img)
        Else
            mPhoto.Image = Img
            DrawPhoto()
        End If
    End Sub

End Class
