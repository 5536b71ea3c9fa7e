' Draws text, lines, frames and images onto a PDF page through iTextSharp, with every position
' given in millimetres from the top-left corner inside the left and top margins. PdfDocOpen
' creates the document and writer and must run before any drawing, because PointY reads the page
' height and the line and text methods use the writer's direct content. PdfClose ends the
' document. PointX and PointY convert millimetres to points and flip the vertical axis, since PDF
' measures upward from the bottom. DispItem lays out a dInfo block: an optional frame and labeled
' values placed relative to the frame's corner.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO

Public Class PDFOut
    ''' <summary>
    ''' One labeled field for DispItem: a name drawn at PosXmm/PosYmm, an optional separator sepXmm
    ''' to its right, then the value, and an underline Widthmm long when ULWidth is above zero.
    ''' </summary>
    Public Structure dItem
        Public name As String
        Public Dat As String
        <CLSCompliant(False)>
        Public fnt As Font
        Public PosXmm As Single
        Public PosYmm As Single
        Public Widthmm As Single
        Public sep As String
        Public sepXmm As Single
        Public ULWidth As Single
        <CLSCompliant(False)>
        Public ULColor As Color
        <CLSCompliant(False)>
        Public Sub Init(ByVal nam As String, ByVal d As String, ByVal X As Single, ByVal Y As Single, ByVal W As Single, ByVal s As String, ByVal sx As Single, ByVal LW As Single, ByVal nfnt As Font, ByVal LClr As Color)
            name = nam
            Dat = d
            fnt = nfnt
            PosXmm = X
            PosYmm = Y
            Widthmm = W
            sep = s
            sepXmm = sx
            ULWidth = LW
            ULColor = LClr
        End Sub
    End Structure

    ''' <summary>
    ''' Frame for a dInfo block. A zero width or height means no frame is drawn, and the items are
    ''' placed from the margin corner instead.
    ''' </summary>
    Public Structure dBox
        Public PosXmm As Single
        Public PosYmm As Single
        Public Widthmm As Single
        Public Heightmm As Single
        Public LineWidth As Single
        <CLSCompliant(False)>
        Public LineColor As Color
        <CLSCompliant(False)>
        Public Sub Init(ByVal X As Single, ByVal Y As Single, ByVal W As Single, ByVal H As Single, ByVal LW As Single, ByVal LClr As Color)
            PosXmm = X
            PosYmm = Y
            Widthmm = W
            Heightmm = H
            LineWidth = LW
            LineColor = LClr
        End Sub
    End Structure

    Public Structure dInfo
        Public Waku As dBox
        Public Items() As dItem
    End Structure

    Private PdfDoc As Document
    Private PdfWriter As PdfWriter
    Private pdfFont As iTextSharp.text.Font
    ''' <summary>
    ''' PointX adds the left margin and PointY adds the top margin to every position.
    ''' </summary>
    Private LeftMrg_mm As Single = 20.0
    Private RightMrg_mm As Single = 15.0
    Private TopMrg_mm As Single = 15.0
    Private BottomMrg_mm As Single = 15.0
    ''' <summary>
    ''' Points per millimetre: 72 points per inch over 25.4 mm per inch, about 2.8346, so 10 mm is
    ''' about 28.35 pt.
    ''' </summary>
    Private ReadOnly k As Double = 72 / 25.4   '定数kを下記で定義

    Public Sub New()
    End Sub

    Public Sub PdfDocOpen(ByVal FilePath As String, ByVal Size As String, Optional ByVal isRotate As Boolean = False)
        ' An unknown Size text keeps this A4 default.
        Dim rec As Rectangle = New Rectangle(PageSize.A4)
        Select Case Size
            Case "A3"
                rec = PageSize.A3
            Case "B4"
                rec = PageSize.B4
            Case "A4"
                rec = PageSize.A4
            Case "B5"
                rec = PageSize.B5
        End Select
        If isRotate = True Then
            ' Rotate swaps width and height, giving landscape.
            rec = rec.Rotate()
        End If
        PdfDoc = New Document(rec)
        ' FileMode.Create replaces any existing file at FilePath.
        PdfWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(PdfDoc, New FileStream(FilePath, FileMode.Create))

        PdfDoc.Open()
    End Sub
    Public Sub PdfClose()
        PdfDoc.Close()
        ' Drawing calls fail after this until PdfDocOpen runs again.
        PdfDoc = Nothing
    End Sub
    Public Sub DispItem(ByVal d As dInfo)
        Dim ox As Single = 0
        Dim oy As Single = 0
        With d.Waku
            If .Widthmm > 0 AndAlso .Heightmm > 0 Then
                DrawBox(.PosXmm, .PosYmm, .Widthmm, .Heightmm, .LineColor, .LineWidth)
                ' Item positions are offset by the frame's corner only when a frame is drawn.
                ox = .PosXmm
                oy = .PosYmm
            End If
        End With
        For i As Integer = 0 To d.Items.Length - 1
            With d.Items(i)
                ' Gap in mm between the separator position and the value. A separator 2.8346 pt
                ' wide adds 1 mm, giving 2.5.
                Dim swx As Double = 1.5
                If .name <> "" Then
                    DrawText(ox + .PosXmm, oy + .PosYmm, .name, .fnt)
                    If .sep <> "" Then
                        DrawText(ox + .PosXmm + .sepXmm, oy + .PosYmm, .sep, .fnt)
                        swx = swx + Point2mm(.fnt.BaseFont.GetWidthPoint(.sep, .fnt.Size))
                    End If
                End If
                ' A value with an empty name is still drawn, at PosXmm + sepXmm + 1.5.
                If .Dat <> "" Then
                    DrawText(ox + .PosXmm + .sepXmm + swx, oy + .PosYmm, .Dat, .fnt)
                End If
                If .ULWidth > 0 Then
                    ' The underline starts 2 mm left of the name and 1 mm below its baseline,
                    ' because Y grows downward here.
                    DrawLineH(ox + .PosXmm - 2, oy + .PosYmm + 1, .Widthmm, .ULColor, .ULWidth)
                End If
            End With
        Next
    End Sub

    Public Sub SetMargin(ByVal LeftMrgmm As Double, ByVal RightMrgmm As Double, ByVal TopMrgmm As Double, ByVal BottomMrgmm As Double)
        LeftMrg_mm = LeftMrgmm
        RightMrg_mm = RightMrgmm
        TopMrg_mm = TopMrgmm
        BottomMrg_mm = BottomMrgmm
    End Sub

    Public Sub DrawBox(ByVal Xmm As Single, ByVal Ymm As Single, ByVal Wmm As Single, ByVal Hmm As Single, ByVal LineColor As Color, Optional ByVal LineWidth As Single = 1.0#)
        Dim Px As Single = PointX(Xmm)
        ' PDF rectangles take lower-left then upper-right, so the bottom edge comes from Ymm + Hmm
        ' and the top edge from Ymm.
        Dim Py As Single = PointY(Ymm + Hmm)
        Dim Pw As Single = PointX(Xmm + Wmm)
        Dim Ph As Single = PointY(Ymm)
        Dim d As New Rectangle(Px, Py, Pw, Ph) With {
            .BorderColor = New BaseColor(LineColor),
            .Border = 15,
            .BorderWidth = LineWidth
        }
        PdfDoc.Add(d)
    End Sub
    Public Sub DrawBox(ByVal Xmm As Single, ByVal Ymm As Single, ByVal Wmm As Single, ByVal Hmm As Single, Optional ByVal LineWidth As Single = 1.0#)
        DrawBox(Xmm, Ymm, Wmm, Hmm, Color.BLACK, LineWidth)
    End Sub
    ''' <summary>
    ''' Positions are in mm, but LineWidth is passed through in points.
    ''' </summary>
    Public Sub DrawLine(ByVal XSmm As Single, ByVal YSmm As Single, ByVal XEmm As Single, ByVal YEmm As Single, ByVal LineColor As Color, Optional ByVal LineWidth As Single = 1.0#)
        Dim d = PdfWriter.DirectContent
        d.MoveTo(PointX(XSmm), PointY(YSmm))
        d.SetLineWidth(LineWidth)
        d.SetColorStroke(New BaseColor(LineColor))
        d.LineTo(PointX(XEmm), PointY(YEmm))
        d.Stroke()
    End Sub
    Public Sub DrawDashLine(ByVal XSmm As Single, ByVal YSmm As Single, ByVal XEmm As Single, ByVal YEmm As Single, ByVal Styl() As Single, ByVal LineColor As Color, Optional ByVal LineWidth As Single = 1.0#)
        Dim d = PdfWriter.DirectContent
        d.MoveTo(PointX(XSmm), PointY(YSmm))
        d.SetLineWidth(LineWidth)
        d.SetColorStroke(New BaseColor(LineColor))
        ' Styl holds alternating dash and gap lengths in points, starting at phase 0.
        d.SetLineDash(Styl, 0)
        d.LineTo(PointX(XEmm), PointY(YEmm))
        d.Stroke()
        ' Later lines are solid again.
        d.SetLineDash(0)
    End Sub
    Public Sub DrawLineV(ByVal Xmm As Single, ByVal Ymm As Single, ByVal Hmm As Single, ByVal LineColor As Color, Optional ByVal LineWidth As Single = 1.0#)
        DrawLine(Xmm, Ymm, Xmm, Ymm + Hmm, LineColor, LineWidth)
    End Sub
    Public Sub DrawLineV(ByVal Xmm As Single, ByVal Ymm As Single, ByVal Hmm As Single, Optional ByVal LineWidth As Single = 1.0#)
        DrawLine(Xmm, Ymm, Xmm, Ymm + Hmm, Color.BLACK, LineWidth)
    End Sub
    Public Sub DrawLineH(ByVal Xmm As Single, ByVal Ymm As Single, ByVal Wmm As Single, ByVal LineColor As Color, Optional ByVal LineWidth As Single = 1.0#)
        DrawLine(Xmm, Ymm, Xmm + Wmm, Ymm, LineColor, LineWidth)
    End Sub
    Public Sub DrawLineH(ByVal Xmm As Single, ByVal Ymm As Single, ByVal Wmm As Single, Optional ByVal LineWidth As Single = 1.0#)
        DrawLine(Xmm, Ymm, Xmm + Wmm, Ymm, Color.BLACK, LineWidth)
    End Sub
    <CLSCompliant(False)>
    Public Function GetFont(ByVal FontName As String, ByVal fStyle As Integer, ByVal fSize As Single, ByVal fColor As Color) As Font
        ' This default, the same face as MS UI Gothic, is used for any unrecognized FontName. The
        ' ",n" suffix picks a face inside a TrueType collection.
        Dim FontPath As String = "msgothic.ttc,2"
        Select Case FontName
            Case "Arial"
                FontPath = "arial.ttf"
            Case "Century"
                FontPath = "century.ttf"
            Case "Courier New", "Courier"
                FontPath = "cour.ttf"
            Case "Times New Roman", "Times"
                FontPath = "times.ttf"
            Case "ＭＳ ゴシック", "ゴシック"
                FontPath = "msgothic.ttc,0"
            Case "ＭＳ Ｐゴシック", "Ｐゴシック"
                FontPath = "msgothic.ttc,1"
            Case "MS UI Gothic"
                FontPath = "msgothic.ttc,2"
            Case "ＭＳ Ｐ明朝", "Ｐ明朝"
                FontPath = "msmincho.ttc,0"
            Case "ＭＳ 明朝", "明朝"
                FontPath = "msmincho.ttc,1"
        End Select

        ' Identity-H is a horizontal Unicode encoding, so Japanese text can be shown. A font file
        ' that is missing from the Windows font folder makes CreateFont throw.
        Dim bFont As BaseFont = BaseFont.CreateFont("c:\windows\fonts\" & FontPath, "Identity-H", False)
        Dim fret As New Font(bFont, fSize)
        ' fStyle takes iTextSharp Font style bits, such as NORMAL 0, BOLD 1 and ITALIC 2.
        fret.SetStyle(fStyle)
        fret.Color = New BaseColor(fColor)
        Return fret
    End Function
    <CLSCompliant(False)>
    Public Function GetFont(ByVal FontName As String, ByVal fStyle As Integer, ByVal fSize As Single) As Font
        Return GetFont(FontName, fStyle, fSize, Color.BLACK)
    End Function
    Public Sub SetFont(ByVal FontName As String, ByVal fStyle As Integer, ByVal fSize As Single)
        ' Needed before the DrawText overload that takes no font.
        pdfFont = GetFont(FontName, fStyle, fSize)
    End Sub

    Public Sub DrawText(ByVal XSmm As Single, ByVal YSmm As Single, ByVal strText As String, ByVal Font As iTextSharp.text.Font)
        ' Alignment 0 is left and rotation is 0. YSmm gives the text baseline.
        ColumnText.ShowTextAligned(PdfWriter.DirectContent, 0, New Phrase(strText, Font), PointX(XSmm), PointY(YSmm), 0)
    End Sub
    Public Sub DrawText(ByVal XSmm As Single, ByVal YSmm As Single, ByVal strText As String)
        DrawText(XSmm, YSmm, strText, pdfFont)
    End Sub

    Public Sub DrawSetImage(ByVal ImgDat As System.Drawing.Image, ByVal Xmm As Single, ByVal Ymm As Single, ByVal Wmm As Single, ByVal Hmm As Single)

        ' Saving as BMP bytes lets iTextSharp read any System.Drawing image.
        Dim bytes As New MemoryStream : ImgDat.Save(bytes, Drawing.Imaging.ImageFormat.Bmp)
        Dim img As Image = Image.GetInstance(bytes.ToArray())
        ' The image's own size is one point a pixel. Example: Wmm 25.4 (72 pt) and a 480 px wide
        ' image give 1 * 72 * 100 / 480 = 15 percent.
        Dim fx As Single = CType(Wmm / 25.4 * 72 * 100 / ImgDat.Width, Single)
        Dim fy As Single = CType(Hmm / 25.4 * 72 * 100 / ImgDat.Height, Single)
        ' SetAbsolutePosition sets the lower-left corner, so Ymm marks the image's bottom edge and
        ' the image rises Hmm above it.
        img.SetAbsolutePosition(PointX(Xmm), PointY(Ymm))
        img.ScalePercent(fx, fy)
        PdfDoc.Add(img)
    End Sub
    Private Function mm2Point(ByVal mm As Single) As Single
        Return CType(mm * k, Single)
    End Function
    Private Function Point2mm(ByVal P As Single) As Single
        ' 28.35 pt gives about 10 mm.
        Return CType(P / k, Single)
    End Function

    Private Function PointX(ByVal Xmm As Single) As Single
        ' With the default 20 mm left margin, Xmm 10 gives 30 × 2.8346 ≈ 85.04 pt.
        Return CType((LeftMrg_mm + Xmm) * k, Single)
    End Function
    Private Function PointY(ByVal Ymm As Single) As Single
        ' On A4 (842 pt high) with the 15 mm top margin, Ymm 0 gives 842 − 42.52 ≈ 799.48 pt from
        ' the bottom.
        Return CType(PdfDoc.PageSize.Height - (TopMrg_mm + Ymm) * k, Single)
    End Function

End Class
