' Builds a one-page measurement report and sends it to a printer, a print preview or a PDF file.
' Every output path renders the page the same way: CreateReportImage gives CreateReport a Graphics
' over a white bitmap. CreateReport checks the shared list in ClassAppData, stacks the margin area
' into bands and calls one drawing routine per band. The printer path draws that bitmap over the
' page bounds, and the PDF path places it in a document. Init must run first so the dialogs,
' document and font metrics exist, and SetData supplies the viewer form whose controls and file
' name the report reads.
Imports System.Diagnostics.CodeAnalysis
Imports System.Drawing.Printing

Public Class ClassPrintReport
    ''' <summary>
    ''' Point size that sets both the report font and the FontPixelSize estimates.
    ''' </summary>
    Private Const FontSize = 10.5
    Private SettingDialog As PrintDialog
    Private PreviewDialog As PrintPreviewDialog
    Private PrintDocument As PrintDocument
    Private FormViewerObj As FormViewer
    Private CtrlDtDisplay As UcDataDisplay
    Private CtrlSadisplay As UcSaDisplay
    Private FontDefineObj As Font '共通フォント
    ''' <summary>
    ''' Init builds this as Point(height estimate, width estimate), so X holds Fix(10.5 * 1.4) = 14
    ''' and Y holds Fix(10.5 * 0.7) = 7. The drawing code uses X for inner margins and Y for band
    ''' gaps and label offsets.
    ''' </summary>
    Private FontPixelSize As Point 'フォントピクセルサイズ

    ''' <summary>
    ''' frm may be Nothing. In that case CreateReport returns False and every render throws the
    ''' MsgErr016 exception until SetData supplies a form.
    ''' </summary>
    Public Sub New(Optional ByVal frm As FormViewer = Nothing)
        Init()
        SetData(frm)
    End Sub
    ''' <summary>
    ''' Replaces the dialogs, document and font each time it runs, and attaches the page handler to
    ''' the new document only.
    ''' </summary>
    Public Sub Init()
        Dim pixelY = FontSize * 1.4
        Dim pixelX = FontSize * 0.7

        'パラメータ初期化
        SettingDialog = New PrintDialog
        PreviewDialog = New PrintPreviewDialog
        PrintDocument = New PrintDocument
        'PrintDialog 設定初期化
        FontDefineObj = New Font("MS UI Gothic", FontSize, FontStyle.Regular)
        FontPixelSize = New Point(CInt(Fix(pixelY)), CInt(Fix(pixelX)))
        ' Reset puts the dialog's options back to defaults, so Print and PrintPDF use default
        ' settings until ShowDialog changes them.
        SettingDialog.Reset()

        ' The document gets its content only from this handler, so preview and printing render the
        ' same page.
        AddHandler PrintDocument.PrintPage, AddressOf PrintDocument1_PrintPage
    End Sub
    Public Sub SetData(ByVal frm As FormViewer)
        FormViewerObj = frm
    End Sub
    Public Function GetData() As FormViewer
        Return FormViewerObj
    End Function
    Public Sub ShowDialog()
        ' The dialog's result is ignored; any choice the user makes stays in
        ' SettingDialog.PrinterSettings, which Print and PrintPDF read.
        SettingDialog.ShowDialog()
    End Sub
    Public Sub Preview()
        ' The preview renders by raising PrintPage on the same document that Print uses.
        PreviewDialog.Document = PrintDocument
        PreviewDialog.ShowDialog()
    End Sub
    Public Sub Print()
        Dim pddefault = SettingDialog.PrinterSettings
        Dim pd = PrintDocument
        pd.PrinterSettings = pddefault
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        pd.PrintController = New Printing.StandardPrintController()
        pd.Print()
    End Sub
    ''' <summary>
    ''' Draws the page into a bitmap the size of the paper at one pixel per page unit, then
    ''' places that image in an A4 PDF.
    ''' </summary>
    Public Sub PrintPDF()
        ' The outer handler logs and rethrows failures from building the image. Errors while
        ' writing the PDF are caught by the inner Try instead.
        Try
            Dim pgDefault = SettingDialog.PrinterSettings.DefaultPageSettings

            ' Paper size is in hundredths of an inch, so an A4 sheet of 827 x 1169 gives a bitmap
            ' of 827 x 1169 pixels.
            Dim boundRct As Rectangle = New Rectangle(0, 0, pgDefault.PaperSize.Width, pgDefault.PaperSize.Height)
            Dim marginLeft As Integer = pgDefault.Margins.Left
            Dim marginTop As Integer = pgDefault.Margins.Top

            ' The left margin is used on both sides and the top margin top and bottom. For
            ' example, 827 wide with a left margin of 100 gives a printable width of 627.
            Dim margin = New Rectangle(marginLeft, marginTop, _
                                                        (boundRct.Width - marginLeft - marginLeft), _
                                                        (boundRct.Height - marginTop - marginTop))
            'MarginBounds

            Dim img As Bitmap = CreateReportImage(margin, boundRct, pgDefault)
            ' A relative path, so the file lands in the current working directory and is
            ' overwritten on every call.
            img.Save("prtpdf.bmp") 'export image to file

            Dim filename = System.IO.Path.GetFileName(FormViewer.OpFileName)
            Dim FileTarget = SelectFilePDFWrite("")
            ' An empty name means the save dialog was cancelled; the message is shown and no PDF
            ' is opened.
            If FileTarget = "" Then
                MessageBox.Show(My.Resources.MyStrings.MsgErr023)
                Return
            End If

            Dim pdfWriter As New PDFOut()

            Try
                With pdfWriter
                    ' PDF文書のページサイズを設定する
                    .PdfDocOpen(FileTarget, "A4", False)
                    img.Save("prtpdf2.bmp")
                    ' マージンを設定する
                    .SetMargin(0, 0, 0, 0)
                    .DrawSetImage(img, 0, 290, 208, 293.8)
                End With
            Catch ex As Exception
                Debug.WriteLine("---" + vbCrLf _
                              + ex.Message + vbCrLf _
                              + ex.StackTrace)
                MessageBox.Show(ex.Message, "エラー")
                ' The error was shown, so completion is not told.
                Return
            Finally
                ' Runs on both the success path and the error return above, so the PDF is closed
                ' either way.
                pdfWriter.PdfClose()
            End Try
            ' Reached only when writing the PDF raised nothing.
            MessageBox.Show(My.Resources.MyStrings.MsgPDFComplete)

            img = Nothing
        Catch ex As Exception
            Debug.Print("PDF Print error :" & ex.Message)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns the chosen full path, or an empty string when the user does not confirm with OK.
    ''' </summary>
    Private Function SelectFilePDFWrite(ByVal InitDir As String) As String
        Dim dlg As New SaveFileDialog()
        Dim ResultFile As String = ""
        Dim IniDir As String = InitDir.Trim()

        dlg.InitialDirectory = IniDir
        dlg.Filter = "PDF(*.pdf)|*.pdf|All files (*.*)|*.*"
        dlg.FilterIndex = 1

        If (dlg.ShowDialog() = DialogResult.OK) Then
            ResultFile = dlg.FileName
        End If

        ' The dialog is disposed before returning, whatever the user chose.
        dlg.Dispose()

        Return ResultFile
    End Function

    ''' <summary>
    ''' The page drawn by CreateReport into a bitmap of the page's bounds at one pixel per page
    ''' unit, through a hand-built event argument, exactly as it draws on the printer.
    ''' </summary>
    Private Function CreateReportImage(ByVal margin As Rectangle, ByVal bounds As Rectangle, ByVal pg As PageSettings) As Bitmap
        Dim img As New Bitmap(bounds.Width, bounds.Height)
        Using g As Graphics = Graphics.FromImage(img)
            g.Clear(Color.White)
            ' Passing the same margin and bounds as the printer lets the band layout match between
            ' the bitmap and paper. A False result, such as no data or no form, becomes an
            ' exception here.
            If Not CreateReport(New Printing.PrintPageEventArgs(g, margin, bounds, pg)) Then
                Throw New Exception(My.Resources.MyStrings.MsgErr016)
            End If
        End Using
        Return img
    End Function

    Private Sub PrintDocument1_PrintPage(
            ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' The page goes out as the report's image: Mono's printing moves text away from where the
        ' preview puts it, and an image lands where the preview shows it.
        Using img As Bitmap = CreateReportImage(e.MarginBounds, e.PageBounds, e.PageSettings)
            ' Drawing into PageBounds scales the bitmap to the page; at one pixel per page unit it
            ' maps one to one.
            e.Graphics.DrawImage(img, e.PageBounds)
        End Using
        ' The report is always a single page.
        e.HasMorePages = False
    End Sub


    ''' <summary>
    ''' Returns False when there is nothing to print and True once every band has been drawn. The
    ''' callers turn False into an exception.
    ''' </summary>
    Private Function CreateReport(ByVal e As PrintPageEventArgs) As Boolean
        Dim rtn As Boolean

        'Preview用コントロール設定
        CtrlSadisplay = FormViewerObj?.UcSaDisplay1
        CtrlDtDisplay = FormViewerObj?.UcDataDisplay1

        Dim sf1 As New StringFormat

        Dim alld As List(Of DataClassLib.ClassData) = ClassAppData.ListOfData '印刷項目①

        If FormViewerObj Is Nothing OrElse alld Is Nothing OrElse alld.Count = 0 _
        OrElse alld(0).Settings Is Nothing OrElse alld(0).Settings.Band Is Nothing Then
            Return False
        End If

        ' Only the first data set supplies the info, condition and comment bands. The whole list
        ' feeds the images and the trace.
        Dim md1 As ClassMeasInfo = alld(0).MeasInfo '印刷項目②
        Dim csd1 As ClassSettingData = alld(0).Settings '印刷項目③
        Dim csd2 As ClassSaParameter = alld(0).Settings.Band '印刷項目③
        Dim ModeS = alld(0).Settings.SetMode '印刷項目②
        Dim Mode = alld(0).Settings.Band.MeasMode '印刷項目②NRM:0,RMS:1,させん:3
        '表示項目がなければ印刷しない
        If ModeS = -1 Or ModeS = ClassSettingData.EnumSettingMode.CONT_MODE Then
            Return False
        End If
        ' The trace band is drawn only for MeasMode 0 with all four display indices non-negative.
        ' Their upper bounds are checked later in CreateReportTrcD.
        Dim Border = CBool((Mode = 0) And _
                     (CtrlSadisplay.IndexOfD >= 0) And (CtrlSadisplay.IndexOfA >= 0) And _
                     (CtrlSadisplay.IndexOfX >= 0) And (CtrlSadisplay.IndexOfY >= 0))

        '各エリアサイズ指定
        '※マージンは紙の端からの余白で，印刷して良い所はマージン内側のMarginBounds
        Dim MarginBounds As Rectangle = e.MarginBounds

        ' The rates add up to 1.0 in both layouts, so the five bands fill the margin height.
        Dim HeightRateInfo = 0.15
        Dim HeightRateCond = 0.15
        Dim HeightRateImgs As Double
        Dim HeightRateTrcd As Double
        Dim HeightRateCmnt = 0.2

        If Border Then
            '通常モード：Tabに表示する情報を全て表示する（情報、条件、画像（複数）、トレースD）
            HeightRateImgs = 0.3
            HeightRateTrcd = 0.2
            HeightRateCmnt = 0.2
        Else
            '通常モード以外：画像と条件のみ表示する（情報、条件、画像（複数）、コメント）
            HeightRateImgs = 0.5
            HeightRateTrcd = 0.0
            HeightRateCmnt = 0.2
        End If


        'フォントの大きさ分結果が欠けるため、枠の位置は下げる
        Dim fh = FontPixelSize.Y

        ' Each band starts fh below the previous band's bottom and loses fh of height. With a
        ' margin height of 1000 and fh 7, the info band starts 7 below the top and is 143 high.
        ' The condition band then starts at 157.
        Dim rectInfoArea = New Rectangle(MarginBounds.X, _
                          MarginBounds.Y + fh, _
                          MarginBounds.Width, _
                          Math.Floor(MarginBounds.Height * HeightRateInfo) - fh)

        Dim rectCondArea = New Rectangle(MarginBounds.X, _
                                         rectInfoArea.Bottom + fh, _
                                         MarginBounds.Width, _
                                         Math.Floor(MarginBounds.Height * HeightRateCond) - fh)

        Dim rectImgsArea = New Rectangle(MarginBounds.X, _
                                         rectCondArea.Bottom + fh, _
                                         MarginBounds.Width, _
                                         Math.Floor(MarginBounds.Height * HeightRateImgs) - fh)

        ' With HeightRateTrcd 0 this band is 7 high upward (height -7), so its Bottom equals the
        ' image band's bottom. The comment band then follows with the same single 7 gap.
        Dim rectTrcdArea = New Rectangle(MarginBounds.X, _
                                         rectImgsArea.Bottom + fh, _
                                         MarginBounds.Width, _
                                         Math.Floor(MarginBounds.Height * HeightRateTrcd) - fh)

        Dim rectCmntArea = New Rectangle(MarginBounds.X, _
                                         rectTrcdArea.Bottom + fh, _
                                         MarginBounds.Width, _
                                         Math.Floor(MarginBounds.Height * HeightRateCmnt) - fh)


        ' Each band reads only its own rectangle, so the bands do not depend on the drawing order.
        CreateReportInfo(rectInfoArea, md1, e)
        CreateReportCond(rectCondArea, csd1, e)
        CreateReportImgs(rectImgsArea, alld, e)
        If Border Then
            '通常モード：Tabに表示する情報を全て表示する（情報、条件、画像（複数）、トレースD）
            CreateReportTrcD(rectTrcdArea, alld, e)
        End If
        CreateReportCmnt(rectCmntArea, md1, e)

        rtn = True

        Return rtn
    End Function

    ''' <summary>
    ''' Draws the frame and then two columns of four label/value pairs. Rows 0–3 go in the left
    ''' column and 4–7 in the right.
    ''' </summary>
    Private Function CreateReportInfo(ByVal area As Rectangle, ByVal data As ClassMeasInfo, ByVal args As PrintPageEventArgs) As Boolean
        Dim X = area.X
        Dim Y = area.Y
        Dim W = area.Width
        Dim H = area.Height

        '枠
        args.Graphics.DrawRectangle(System.Drawing.Pens.Black, X, Y, W, H)

        ' Both insets use FontPixelSize.X (14). The height loses three insets so that the last
        ' row, placed at three row-steps, still fits.
        Dim XMgn = FontPixelSize.X
        Dim YMgn = FontPixelSize.X

        X = X + XMgn
        Y = Y + YMgn
        W = W - (XMgn * 2)
        H = H - (YMgn * 3)

        Dim rownumMax = 4 '行数
        Dim colnumMax = 2 '列数

        Dim Xdiv = W \ colnumMax 'X方向分割幅
        ' Dividing by rownumMax - 1 puts row 0 at the top and row 3 exactly three steps down.
        Dim Ydiv = H \ (rownumMax - 1) 'Y方向分割幅

        '位置情報
        Dim pposInfo(7) As System.Drawing.Point
        pposInfo(0) = New Point(X + (Xdiv * 0), Y + (Ydiv * 0))
        pposInfo(1) = New Point(X + (Xdiv * 0), Y + (Ydiv * 1))
        pposInfo(2) = New Point(X + (Xdiv * 0), Y + (Ydiv * 2))
        pposInfo(3) = New Point(X + (Xdiv * 0), Y + (Ydiv * 3))
        pposInfo(4) = New Point(X + (Xdiv * 1), Y + (Ydiv * 0))
        pposInfo(5) = New Point(X + (Xdiv * 1), Y + (Ydiv * 1))
        pposInfo(6) = New Point(X + (Xdiv * 1), Y + (Ydiv * 2))
        pposInfo(7) = New Point(X + (Xdiv * 1), Y + (Ydiv * 3))

        'テキスト設定
        Dim ItemNames(7) As String
        ItemNames(0) = "File"
        ItemNames(1) = "Model"
        ItemNames(2) = "Lot"
        ItemNames(3) = "Serial"
        ItemNames(4) = "Date"
        ItemNames(5) = "Operator"
        ItemNames(6) = "Temp"
        ItemNames(7) = "Humi"
        Dim ItemValues(7) As String
        ItemValues(0) = System.IO.Path.GetFileName(FormViewerObj.OpFileName)
        ItemValues(1) = data.Model
        ItemValues(2) = data.Lot
        ItemValues(3) = data.SerialNo
        ItemValues(4) = data.MeasDate
        ItemValues(5) = data.OperatorName
        ItemValues(6) = data.Temp & " ℃"
        ItemValues(7) = data.Humidity & " ％"

        Dim iLenMax As Integer = 0
        For Each it As String In ItemNames
            If iLenMax < it.Length Then
                iLenMax = it.Length
            End If
        Next

        ' Values start one character past the longest label. "Operator" has 8 characters, giving
        ' (8 + 1) * 7 = 63 units right of the label.
        iLenMax = (iLenMax + 1) * FontPixelSize.Y

        Dim csFont = FontDefineObj
        Dim sFormat = New StringFormat With {.Alignment = StringAlignment.Near}

        ' The labels and values come from getMeasInfoString and getMeasInfoStringVal, which share
        ' the same index order.
        For i As Integer = 0 To (pposInfo.Count - 1)
            '項目描画（値はシフト）
            args.Graphics.DrawString(getMeasInfoString(i), csFont, Brushes.Black, pposInfo(i).X, pposInfo(i).Y, sFormat)

            sFormat.Alignment = StringAlignment.Near
            If i > 4 Then
                args.Graphics.DrawString(getMeasInfoStringVal(i, data), csFont, Brushes.Black, (pposInfo(i).X + iLenMax), pposInfo(i).Y, sFormat)
            Else
                args.Graphics.DrawString(getMeasInfoStringVal(i, data), csFont, Brushes.Black, (pposInfo(i).X + iLenMax), pposInfo(i).Y, sFormat)
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Builds all eight values on each call and returns the one at no. Any index outside 0–7
    ''' throws.
    ''' </summary>
    Public Function getMeasInfoStringVal(ByVal no As Integer, ByVal data As ClassMeasInfo) As String
        Dim retvals(7) As String

        retvals(0) = System.IO.Path.GetFileName(FormViewerObj.OpFileName)
        retvals(1) = data.Model
        retvals(2) = data.Lot
        retvals(3) = data.SerialNo
        retvals(4) = data.MeasDate
        retvals(5) = data.OperatorName
        retvals(6) = data.Temp & " ℃"
        retvals(7) = data.Humidity & " ％"

        Return retvals(no)
    End Function

    ''' <summary>
    ''' Labels in the same index order as getMeasInfoStringVal; indices outside 0–7 throw.
    ''' </summary>
    Public Function getMeasInfoString(ByVal no As Integer) As String
        Dim retvals(7) As String

        retvals(0) = "File"
        retvals(1) = "Model"
        retvals(2) = "Lot"
        retvals(3) = "Serial"
        retvals(4) = "Date"
        retvals(5) = "Operator"
        retvals(6) = "Temp"
        retvals(7) = "Humi"

        Return retvals(no)
    End Function

    ''' <summary>
    ''' Draws the title above a frame and then a grid of ten label/value pairs. The first two rows
    ''' use two of the three columns, and the last two rows use all three.
    ''' </summary>
    Private Function CreateReportCond(ByVal area As Rectangle, ByVal data As ClassSettingData, ByVal args As PrintPageEventArgs) As Boolean
        Dim X = area.X
        Dim Y = area.Y
        Dim W = area.Width
        Dim H = area.Height

        Dim csFont = FontDefineObj
        Dim sapara = data.Band
        Dim XMgn = FontPixelSize.X
        Dim YMgn = FontPixelSize.X

        'タイトル章
        Dim title = "MeasureCondition"

        'Main枠
        args.Graphics.DrawString(title, csFont, Brushes.Black, X, Y)
        ' The frame starts one inset (14) below the title, and its height shrinks by the same
        ' amount so the bottom edge stays put.
        Y = Y + YMgn
        H = H - YMgn
        args.Graphics.DrawRectangle(System.Drawing.Pens.Black, X, Y, W, H)

        Dim rownumMax = 4 '行数
        Dim colnumMax = 3 '列数

        X = X + XMgn
        Y = Y + YMgn
        W = W - (XMgn * 2)
        H = H - (YMgn * 3)

        ' The three columns split the inset width equally. Rows are spaced as in CreateReportInfo.
        Dim Xdiv = W \ colnumMax 'X方向分割幅
        Dim Ydiv = H \ (rownumMax - 1) 'Y方向分割幅

        '位置情報
        Dim pposInfo(9) As System.Drawing.Point
        pposInfo(0) = New Point(X + (Xdiv * 0), Y + (Ydiv * 0))
        pposInfo(1) = New Point(X + (Xdiv * 1), Y + (Ydiv * 0))
        pposInfo(2) = New Point(X + (Xdiv * 0), Y + (Ydiv * 1))
        pposInfo(3) = New Point(X + (Xdiv * 1), Y + (Ydiv * 1))
        pposInfo(4) = New Point(X + (Xdiv * 0), Y + (Ydiv * 2))
        pposInfo(5) = New Point(X + (Xdiv * 1), Y + (Ydiv * 2))
        pposInfo(6) = New Point(X + (Xdiv * 2), Y + (Ydiv * 2))
        pposInfo(7) = New Point(X + (Xdiv * 0), Y + (Ydiv * 3))
        pposInfo(8) = New Point(X + (Xdiv * 1), Y + (Ydiv * 3))
        pposInfo(9) = New Point(X + (Xdiv * 2), Y + (Ydiv * 3))

        '描画
        Dim sFormat = New StringFormat With {.Alignment = StringAlignment.Near}

        For i As Integer = 0 To (pposInfo.Count - 1)
            'シフト
            sFormat.Alignment = StringAlignment.Near
            args.Graphics.DrawString(getMeasCondString(i), csFont, Brushes.Black, pposInfo(i).X, pposInfo(i).Y, sFormat)

            sFormat.Alignment = StringAlignment.Far
            ' With Far alignment, each value ends one inset before the right edge of its column,
            ' while its label starts at the left edge.
            args.Graphics.DrawString(getMeasCondStringVal(i, data), csFont, Brushes.Black, (pposInfo(i).X + Xdiv - XMgn), pposInfo(i).Y, sFormat)
        Next
    End Function

    ''' <summary>
    ''' Returns the display text for condition no, in the order of getMeasCondString. Detector and
    ''' TraceMode are used as indexes into the name tables, so values outside those tables throw.
    ''' </summary>
    Public Function getMeasCondStringVal(ByVal no As Integer, ByVal data As ClassSettingData) As String
        Dim retvals(9) As String
        Dim strVal, strRbw, strVbw, strST As String
        Dim DetectorNames As String()
        Dim Dsp As String()

        Dim csd2 As ClassSaParameter = data.Band
        ' The name tables are chosen by whether SaName contains "RSA"; the two sets differ in
        ' length, four against five trace modes.
        If Not csd2.SaName.Contains("RSA") Then
            DetectorNames = {"Positive Peak", "Negative Peak", "Sample", "RMS"}
            Dsp = New String() {"Clear Write", "Max Hold", "Avarge"}
        Else
            DetectorNames = {"Normal", "MaxHold", "Avg(Log)", "Avg(VRMS)"}
            Dsp = New String() {"Sample", "+Peak", "Peak", "Ave(VRMS)", "CISPR(Peak)"}
        End If

        ' Each auto flag replaces the numeric value with "Auto".
        If csd2.RbwAuto Then
            strRbw = "Auto"
        Else
            strRbw = csd2.Rbw & " KHz"
        End If
        If csd2.VbwAuto Then
            strVbw = "Auto"
        Else
            strVbw = csd2.Vbw & " KHz"
        End If
        If csd2.SweepTimeAuto Then
            strST = "Auto"
        Else
            strST = csd2.SweepTimeS & " ms"
        End If

        Debug.Print(data.MeasureStep & " mm")
        Debug.Print(data.ProbeName)
        Debug.Print(csd2.FreqStart & " MHz")
        Debug.Print(csd2.FreqStop & " MHz")
        Debug.Print(strRbw)
        Debug.Print(strVbw)
        Debug.Print(strST)
        Debug.Print(DetectorNames(csd2.Detector))
        Debug.Print(Dsp(csd2.TraceMode))
        Debug.Print(csd2.TracePoint.ToString & " points")

        retvals(0) = data.MeasureStep & " mm"
        retvals(1) = data.ProbeName
        retvals(2) = csd2.FreqStart & " MHz"
        retvals(3) = csd2.FreqStop & " MHz"
        retvals(4) = strRbw
        retvals(5) = strVbw
        retvals(6) = strST
        retvals(7) = DetectorNames(csd2.Detector)
        retvals(8) = Dsp(csd2.TraceMode)
        retvals(9) = csd2.TracePoint.ToString & " points"

        ' Start and stop are stored in MHz. They are parsed and multiplied by 1,000,000 to give
        ' Frequency a value in Hz; for example, "1.5" becomes 1500000. The plain MHz strings in
        ' retvals are therefore not returned for these two indices.
        If no = 2 Then
            Dim objFreqS As Frequency
            Dim decFreqS As Decimal
            decFreqS = (Double.Parse(csd2.FreqStart) * 1000 * 1000)
            objFreqS = New Frequency(CType(decFreqS, Decimal))
            strVal = objFreqS.ToString()
        ElseIf no = 3 Then
            Dim objFreqE As Frequency
            Dim decFreqE As Decimal
            decFreqE = (Double.Parse(csd2.FreqStop) * 1000 * 1000)
            objFreqE = New Frequency(CType(decFreqE, Decimal))
            strVal = objFreqE.ToString()
        Else
            strVal = retvals(no)
        End If

        Return strVal
    End Function

    ''' <summary>
    ''' Labels for the ten condition cells; indices outside 0–9 throw.
    ''' </summary>
    Public Function getMeasCondString(ByVal no As Integer) As String
        Dim retvals(9) As String

        retvals(0) = "Step"
        retvals(1) = "Probe"
        retvals(2) = "Freq Start"
        retvals(3) = "Freq Stop"
        retvals(4) = "RBW"
        retvals(5) = "VBW"
        retvals(6) = "SweepTime"
        retvals(7) = "Detector"
        retvals(8) = "Mode"
        retvals(9) = "Trace"

        Return retvals(no)
    End Function

    ''' <summary>
    ''' Lays out the viewer images in one of four patterns, chosen by whether the first data set has
    ''' a photo and whether there is more than one data set. It then fits each image into its cell.
    ''' </summary>
    Private Function CreateReportImgs(ByVal area As Rectangle, ByVal data As List(Of ClassData), ByVal args As PrintPageEventArgs) As Boolean
        Dim X = area.X
        Dim Y = area.Y
        Dim W = area.Width
        Dim H = area.Height
        Dim cnt = data.Count
        Dim sdata = data(0).Settings
        Dim XMgn = FontPixelSize.X


        '表示画像をbmpで取得
        Dim bmp As Image
        Dim bmps() As Image = Nothing

        '表示エリア
        Dim pRect As Rectangle
        Dim prectlist As New List(Of Rectangle)

        Dim ratio As Double
        Dim wrate As Double
        Dim hrate As Double
        Dim wpx As Integer
        Dim hpx As Integer
        Dim xpx As Integer
        Dim ypx As Integer

        Dim W1 As Integer
        Dim H1 As Integer

        '図形の配置については詳細不明のため、右側に2行で配置する
        W1 = CInt(Fix(W / 2 - XMgn / 2))
        H1 = CInt(Fix(H * 0.5))

        ' A single data set with no photo uses one full-area cell.
        If (sdata.Photo Is Nothing OrElse sdata.Photo.Image Is Nothing) AndAlso cnt = 1 Then
            '画像（1つ）
            prectlist.Add(New Rectangle(X, Y, (W), (H))) '画像（1つ目）
            ReDim bmps(0)
            bmps(0) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct0)
        ElseIf (sdata.Photo Is Nothing OrElse sdata.Photo.Image Is Nothing) AndAlso cnt > 1 Then
            '画像（複数）4つ
            prectlist.Add(New Rectangle(X, Y, CInt(Fix((W) * 0.5)), CInt(Fix((H) * 0.5)))) '画像（1つ目）
            prectlist.Add(New Rectangle(CInt(Fix(X + (W) * 0.5)), Y, CInt(Fix((W) * 0.5)), CInt(Fix((H) * 0.5)))) '画像（2つ目）
            prectlist.Add(New Rectangle(X, CInt(Fix(Y + (H) * 0.5)), CInt(Fix((W) * 0.5)), CInt(Fix((H) * 0.5)))) '画像（3つ目）
            prectlist.Add(New Rectangle(CInt(Fix(X + (W) * 0.5)), CInt(Fix(Y + (H) * 0.5)), CInt(Fix((W) * 0.5)), CInt(Fix((H) * 0.5)))) '画像（4つ目）
            ReDim bmps(3)
            bmps(0) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct0)
            bmps(1) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct1)
            bmps(2) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct2)
            bmps(3) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct3)
        ElseIf (Not (sdata.Photo Is Nothing OrElse sdata.Photo.Image Is Nothing)) AndAlso cnt = 1 Then
            '写真と画像（1つ）
            For Each idx In New Integer() {X, X + W - W1}
                ' With a photo and a single data set, the photo goes in the left column and the
                ' first picture in the right.
                prectlist.Add(New Rectangle(idx, Y, W1, H)) 'L
            Next
            ReDim bmps(1)
            bmps(0) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbL)
            bmps(1) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct0)
        ElseIf (Not (sdata.Photo Is Nothing OrElse sdata.Photo.Image Is Nothing)) AndAlso cnt > 1 Then
            '写真と画像（複数）4つ
            prectlist.Add(New Rectangle(X, Y, (W1), (H))) 'L
            prectlist.Add(New Rectangle(X + W - W1, Y, CInt(Fix((W1) * 0.5)), (H1))) '画像（1つ目）
            prectlist.Add(New Rectangle(CInt(Fix(X + W - W1 * 0.5)), Y, CInt(Fix((W1) * 0.5)), (H1))) '画像（2つ目）
            prectlist.Add(New Rectangle(X + W - W1, Y + H1, CInt(Fix((W1) * 0.5)), (H1))) '画像（3つ目）
            prectlist.Add(New Rectangle(CInt(Fix(X + W - W1 * 0.5)), Y + H1, CInt(Fix((W1) * 0.5)), (H1))) '画像（4つ目）
            ReDim bmps(4)
            bmps(0) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbL)
            bmps(1) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct0)
            bmps(2) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct1)
            bmps(3) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct2)
            bmps(4) = FormViewerObj.GetPbImage(FormViewerObj.UcDataDisplay1.PbR.Pct3)
        End If

        ' Cells and images are paired by index, so each branch must add them in the same order.
        For jj As Integer = 0 To (prectlist.Count - 1)
            bmp = bmps(jj)
            pRect = prectlist(jj)
            '必ず縦横比を保ったまま大きくする
            wrate = pRect.Width / bmp.Width
            hrate = pRect.Height / bmp.Height

            ' The smaller ratio fits the image inside its cell, shrunk or enlarged: a 200x100 image
            ' in a 400x300 cell gives ratio 2, drawn at 400x200.
            '全体に内接（縮小または拡大）
            ratio = Math.Min(wrate, hrate)

            xpx = Math.Floor(bmp.Size.Width * ratio)
            ypx = Math.Floor(bmp.Size.Height * ratio)

            ' The leftover space along each axis decides which way the image is centred.
            wpx = pRect.Width - xpx
            hpx = pRect.Height - ypx

            ' The image is centred along the axis with more slack. Vertical centring measures
            ' against H01, half the height in the half-height cells of several data sets.
            If wpx < hpx Then
                Dim H01 As Integer
                ' Only cells shorter than the band (the half-height cells) are centred against
                ' half the band height.
                If cnt > 1 AndAlso pRect.Height < H Then
                    H01 = CInt(Fix(H * 0.5))
                Else
                    H01 = H
                End If
                X = pRect.X
                Y = pRect.Y + Math.Ceiling((H01 - ypx) / 2)
            Else
                X = pRect.X + Math.Ceiling((pRect.Width - xpx) / 2)
                Y = pRect.Y
            End If
            ' The frame is drawn after the image, so it stays visible over the image's edges.
            args.Graphics.DrawImage(bmp, X, Y, xpx, ypx)
            args.Graphics.DrawRectangle(System.Drawing.Pens.Black, pRect)
        Next

        Return True
    End Function


    ''' <summary>
    ''' Draws the trace chart for the data set, angle and position selected on the display control.
    ''' It draws level labels, frequency labels, a dotted 10% grid, the peak marker, two zone lines
    ''' and the trace curve.
    ''' </summary>
    Private Function CreateReportTrcD(ByVal area As Rectangle, ByVal data As List(Of ClassData), ByVal args As PrintPageEventArgs) As Boolean
        Dim X = area.X
        Dim Y = area.Y
        Dim W = area.Width
        Dim H = area.Height

        '枠表示
        Dim csFont = FontDefineObj
        Dim XBorder = FontPixelSize.X
        Dim YBorder = FontPixelSize.Y

        Dim IdxD = CtrlSadisplay.IndexOfD
        Dim IdxA = CtrlSadisplay.IndexOfA
        Dim IdxX = CtrlSadisplay.IndexOfX
        Dim IdxY = CtrlSadisplay.IndexOfY

        'トレースデータセット元のデータIndexが有効でない場合NG
        If IdxD < 0 OrElse IdxD >= data.Count _
        OrElse data(IdxD) Is Nothing _
        OrElse data(IdxD).Settings Is Nothing _
        OrElse data(IdxD).TraceData Is Nothing _
        OrElse IdxA < 0 OrElse IdxA >= data(IdxD).TraceData.CountD _
        OrElse IdxX < 0 OrElse IdxX >= data(IdxD).TraceData.CountX _
        OrElse IdxY < 0 OrElse IdxY >= data(IdxD).TraceData.CountY Then
            ' If any index lies outside the stored data, nothing is drawn and the band stays
            ' empty.
            Return False
        End If

        '枠
        args.Graphics.DrawRectangle(System.Drawing.Pens.Black, area)


        '角度
        Dim DegRepV = CInt(data(IdxD).Settings.Direction(CtrlSadisplay.IndexOfA))
        Dim strDeg As String = DegRepV.ToString() & "ﾟ"
        ' The angle is right-aligned by estimate: one YBorder (7) per character plus one.
        args.Graphics.DrawString(strDeg, csFont, Brushes.Black, X + W - (strDeg.Length + 1) * YBorder, Y)
        Y = Y + YBorder
        H = H - YBorder * 3

        '単位分マイナス
        Dim refLv = CDbl(data(IdxD).Settings.Band.ReferenceLevelDbm)
        ' The top and bottom labels are the reference level and 100 dB below it, each shifted by
        ' UnitOfNois. For example, a reference of -10 with a shift of 0 gives "-10.0" and "-110.0"
        ' before the unit string.
        Dim sUpper = (refLv + CInt(ClassAppData.UnitOfNois)).ToString("##0.0") & ClassAppData.NoisString
        Dim sLower = (refLv - 100 + CInt(ClassAppData.UnitOfNois)).ToString("##0.0") & ClassAppData.NoisString

        args.Graphics.DrawString(sUpper, csFont, Brushes.Black, X, Y)
        args.Graphics.DrawString(sLower, csFont, Brushes.Black, X, Y + H - YBorder)


        '横軸
        Dim lenStr = Math.Max(sUpper.Length, sLower.Length)
        ' The plot is inset on both sides by the estimated label width. A nine-character label
        ' gives Ceiling(10.5 * 10 * 0.7) = 74.
        Dim aw = CInt(Math.Ceiling(csFont.Size * (lenStr + 1) * 0.7))
        X = X + aw
        W = W - aw * 2

        Dim freqS = New Frequency(CDec(data(IdxD).Settings.Band.FreqStart) * 1000 * 1000)
        Dim freqE = New Frequency(CDec(data(IdxD).Settings.Band.FreqStop) * 1000 * 1000)
        ' The stop label is shifted left by its estimated width so it ends near the plot's right
        ' edge.
        Dim aws = CInt(Math.Ceiling(csFont.Size * (freqE.ToString.Length) * 0.7))
        args.Graphics.DrawString(freqS.ToString(), csFont, Brushes.Black, X, Y + H)
        args.Graphics.DrawString(freqE.ToString(), csFont, Brushes.Black, X + W - aws, Y + H)

        args.Graphics.DrawRectangle(System.Drawing.Pens.Black, X, Y, W, H)

        '補助線 black dot
        Dim pn As New Pen(Color.Black, 1) ' pointを表す
        pn.DashStyle = Drawing2D.DashStyle.Dot '点線
        pn.Alignment = Drawing2D.PenAlignment.Center
        ' xMax ends at the last grid line's X and is used only in the debug output.
        Dim xMax = area.X

        For fraction As Double = 0.1 To 0.9 Step 0.1
            Dim px = CInt(W * fraction)
            args.Graphics.DrawLine(pn, X + px, Y, X + px, Y + H)
            xMax = X + px
        Next
        For fraction As Double = 0.1 To 0.9 Step 0.1
            Dim py = CInt(H * fraction)
            args.Graphics.DrawLine(pn, X, Y + py, X + W, Y + py)
        Next


        'D,A,X毎のTraceデータ配列にセット
        Dim Arrays As ClassTraceDataList = data(IdxD).TraceData

        'Xは描画幅（位置）に合わせ分解能を可変
        Dim Resl = W / (data(IdxD).TraceData.TracePoints - 1)

        'Yはリファレンスレベルから100dBの範囲で固定
        Dim Resy = H / 100

        Dim poArray(data(IdxD).TraceData.TracePoints - 1) As System.Drawing.PointF

        For index = 0 To data(IdxD).TraceData.TracePoints - 1
            poArray(index).X = X + (Resl * (index))
            ' Each stored value is divided by 100 before it is compared with the reference level.
            ' With a reference of 0 and a value of -2500, the point lies 25% of H below the top.
            poArray(index).Y = Y + (refLv - (Arrays.Item(IdxA, IdxX, IdxY).TraceData(index) / 100)) * Resy
        Next index

        Dim DrwScl As Double
        Dim xScl As Integer
        Dim posxmaxbar As Integer

        ' Zone points are in the display control's pixels, scaled to the plot width. With PbW 500
        ' and W 600, the scale is 1.2, so ZonePointS 100 lands at X + 120.
        DrwScl = W / CtrlSadisplay.PbW

        'MaxHoldトレース画面表示分
        posxmaxbar = (Arrays.PeakIndex(IdxA, IdxX, IdxY) * Resl)
        args.Graphics.DrawLine(System.Drawing.Pens.Red, X + posxmaxbar, Y, X + posxmaxbar, Y + H)

        'ビーム幅相当分
        Dim sFormat = New StringFormat
        sFormat.Alignment = StringAlignment.Far
        System.Diagnostics.Debug.Print("赤線位置 :" & (X + posxmaxbar).ToString())
        System.Diagnostics.Debug.Print("中央位置 :" & (xMax / 2).ToString())
        System.Diagnostics.Debug.Print("xMax :" & (xMax).ToString())
        System.Diagnostics.Debug.Print("x :" & (X).ToString())
        System.Diagnostics.Debug.Print("w :" & (W).ToString())
        System.Diagnostics.Debug.Print("x + w/2 :" & (X + (W / 2)).ToString())
        ' When the peak lies in the left half, its label starts at the red line. Otherwise the
        ' label is right-aligned to end at the line, so it stays inside the plot.
        If X + posxmaxbar < X + W / 2 Then
            args.Graphics.DrawString(CtrlSadisplay.maxFreqAndLevel, csFont, Brushes.Black, X + posxmaxbar, Y)
            System.Diagnostics.Debug.Print(" <---xxxxx  ")
        Else
            args.Graphics.DrawString(CtrlSadisplay.maxFreqAndLevel, csFont, Brushes.Black, New PointF(X + posxmaxbar, Y), sFormat)
            System.Diagnostics.Debug.Print(" xxxx--->   ")
        End If
        xScl = X + CtrlSadisplay.ZonePointS * DrwScl
        args.Graphics.DrawLine(System.Drawing.Pens.Blue, xScl, Y, xScl, Y + H)
        xScl = X + CtrlSadisplay.ZonePointE * DrwScl
        args.Graphics.DrawLine(System.Drawing.Pens.Blue, xScl, Y, xScl, Y + H)

        '曲線表示
        args.Graphics.DrawLines(Pens.Black, poArray)

        Return True
    End Function

    ''' <summary>
    ''' Draws the titled comment frame, ruled with dotted lines, and prints up to the first twelve
    ''' comment lines inside it.
    ''' </summary>
    Private Function CreateReportCmnt(ByVal area As Rectangle, ByVal data As ClassMeasInfo, ByVal args As PrintPageEventArgs) As Boolean
        Dim X = area.X
        Dim Y = area.Y
        Dim W = area.Width
        Dim H = area.Height
        ' Declaration of the Font, font size and Format settings.

        Dim csFont = FontDefineObj
        Dim XMgn = FontPixelSize.X
        Dim YMgn = FontPixelSize.X

        Dim title = "Comment"
        'Main枠
        args.Graphics.DrawString(title, csFont, Brushes.Black, X, Y)
        Y = Y + YMgn
        H = H - YMgn
        ' The frame extends 4 units below H, so the last ruled line is not drawn on the frame's
        ' bottom edge.
        args.Graphics.DrawRectangle(System.Drawing.Pens.Black, X, Y, W, H + 4)

        Dim pnbndr As New Pen(Color.Black) ' pointを表す
        pnbndr.DashStyle = Drawing2D.DashStyle.Dot '点線

        Dim j As Integer
        Dim stFormat As StringFormat

        '枠の横線
        j = 1
        ' The lines are spaced YMgn + 0.5 apart. With YMgn 14 and H 186, j runs from 1 to 12 (13 *
        ' 14 = 182 < 186), giving twelve lines.
        Do While (j + 1) * YMgn < H
            Dim m = CInt((Y + (YMgn + 0.5) * j))
            args.Graphics.DrawLine(pnbndr, X, m, X + W, m)
            j += 1
        Loop

        stFormat = New StringFormat With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Near}

        If Not data.Comment = "" Then
            '行単位の可変長配列になる
            '行に改行コードが存在する場合は分割し、行数をカウントアップする
            Dim sData() = Split(data.Comment, vbNewLine)
            ' At most twelve lines are taken. Empty lines among them are dropped, so the remaining
            ' text closes up.
            Dim rowCount = sData.Length
            Dim sValue As String = ""
            Dim MaxRow As Integer = 12
            If rowCount > MaxRow Then
                rowCount = MaxRow
            End If
            For i = 0 To rowCount - 1
                If Not sData(i) = "" Then
                    sValue = sValue & sData(i) & vbNewLine
                End If
            Next
            ' Text is drawn inside the frame rectangle, and the layout rectangle limits where it
            ' is placed.
            args.Graphics.DrawString(sValue, csFont, Brushes.Black, New RectangleF(X, Y, W, H), stFormat)

        End If


        Return True
    End Function
End Class
