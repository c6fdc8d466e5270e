' Fills in a PDF template by loading "8.pdf" from PathModelli, writing text at fixed spots on its
' last page and then passing the processor to SalvaFile. CreaFoglio8 draws CF and MODULO in the
' header, then values read from fixed indexes of the Dato array. Before drawing, it rewrites some
' of those entries in place: some are blanked, some go through DaBooleanAX and some through
' FormattaADestra. ConvertCoordinates turns each position into page coordinates, and the text is
' kept on a graphics object until AddToPageForeground commits it.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports DevExpress.Pdf
Imports System.Resources

Imports ZallaFenGestioneErrore

Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' Dato must have at least 776 entries, because index 775 is read. Since arrays are reference
    ''' types, the in-place rewrites below are visible to the caller's array after this returns.
    ''' </summary>
    Public Sub CreaFoglio8(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)
        Dim processor As New PdfDocumentProcessor
        processor.LoadDocument(PathModelli & "\8.pdf")

        Dim gr As PdfGraphics = processor.CreateGraphics()

        Dim pg As IList(Of PdfPage) = processor.Document.Pages
        ' Text is drawn only on the template's last page, so for a one-page template that is its
        ' only page.
        Dim page As PdfPage = pg(pg.Count - 1)

        ' Lucida Console is monospaced, so padded strings from FormattaADestra keep their digits
        ' in fixed columns on the form.
        Dim f As New Font("Lucida Console", 8, FontStyle.Regular)
        Dim myBrush As SolidBrush = Brushes.Black

        Dim Pos As PointF
        Dim wPos As PointF


        Dim s As String = ""
        Dim s2 As String = ""

        Pos = New PointF
        wPos = New PointF

        Pos = New PointF(128, 27)
        ' Every position is given in 96 DPI units for both axes and converted against page. A new
        ' template means remeasuring every pair.
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(CF, f, myBrush, wPos)

        ' The two MODULO characters go into separate boxes 16 units apart. A one-character value
        ' goes into the right-hand box, so "12" puts "1" at 544 and "2" at 560, while "7" puts "7"
        ' at 560. An empty value, or one of three or more characters, draws nothing.
        If Len(MODULO) = 2 Then
            s = Mid(MODULO, 1, 1)
            s2 = Mid(MODULO, 2, 1)
            Pos = New PointF(544, 27)
            wPos = ConvertCoordinates(Pos, page, 96, 96)
            gr.DrawString(s, f, myBrush, wPos)

            Pos = New PointF(560, 27)
            wPos = ConvertCoordinates(Pos, page, 96, 96)
            gr.DrawString(s2, f, myBrush, wPos)
        ElseIf Len(MODULO) = 1 Then
            s = Mid(MODULO, 1, 1)
            Pos = New PointF(560, 27)
            wPos = ConvertCoordinates(Pos, page, 96, 96)
            gr.DrawString(s, f, myBrush, wPos)
        End If

        ' Only an entry that is exactly "0" is blanked, so its box is left empty. Values such as
        ' "00" or "0,00" are still printed.
        If Dato(702) = "0" Then Dato(702) = ""
        If Dato(703) = "0" Then Dato(703) = ""
        If Dato(708) = "0" Then Dato(708) = ""
        If Dato(709) = "0" Then Dato(709) = ""
        If Dato(710) = "0" Then Dato(710) = ""

        If Dato(741) = "0" Then Dato(741) = ""
        If Dato(743) = "0" Then Dato(743) = ""
        If Dato(745) = "0" Then Dato(745) = ""

        ' DaBooleanAX is also applied to 706 and 713 at draw time, so each of these entries goes
        ' through it twice.
        Dato(713) = DaBooleanAX(Dato(713))
        Dato(706) = DaBooleanAX(Dato(706))
        ' Entries 704, 711, 742, 744 and 746 are formatted with 11 as the second argument, and the
        ' entries from 761 on use 18. Both groups use 2 as the third argument.
        Dato(704) = FormattaADestra(Dato(704), 11, 2)
        Dato(711) = FormattaADestra(Dato(711), 11, 2)
        Dato(742) = FormattaADestra(Dato(742), 11, 2)
        Dato(744) = FormattaADestra(Dato(744), 11, 2)
        Dato(746) = FormattaADestra(Dato(746), 11, 2)
        Dato(761) = FormattaADestra(Dato(761), 18, 2)
        Dato(762) = FormattaADestra(Dato(762), 18, 2)
        Dato(763) = FormattaADestra(Dato(763), 18, 2)
        Dato(764) = FormattaADestra(Dato(764), 18, 2)
        Dato(765) = FormattaADestra(Dato(765), 18, 2)
        Dato(766) = FormattaADestra(Dato(766), 18, 2)
        Dato(771) = FormattaADestra(Dato(771), 18, 2)
        Dato(772) = FormattaADestra(Dato(772), 18, 2)
        Dato(773) = FormattaADestra(Dato(773), 18, 2)
        Dato(774) = FormattaADestra(Dato(774), 18, 2)
        Dato(775) = FormattaADestra(Dato(775), 18, 2)

        ' Rows in the upper block are 24 units apart (76, 100, 124, 148, 172). In each row, text
        ' starts near x 125 and the right-hand box is near x 348.
        Pos = New PointF(126, 76)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(701), f, myBrush, wPos)

        Pos = New PointF(219, 76)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(702), f, myBrush, wPos)

        Pos = New PointF(291, 76)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(703), f, myBrush, wPos)

        Pos = New PointF(349, 76)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(704), f, myBrush, wPos)

        Pos = New PointF(126, 100)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(705), f, myBrush, wPos)

        Pos = New PointF(349, 100)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(DaBooleanAX(Dato(706)), f, myBrush, wPos)

        Pos = New PointF(125, 124)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(707), f, myBrush, wPos)

        Pos = New PointF(125, 148)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(708), f, myBrush, wPos)

        Pos = New PointF(219, 148)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(709), f, myBrush, wPos)

        Pos = New PointF(291, 148)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(710), f, myBrush, wPos)

        Pos = New PointF(348, 148)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(711), f, myBrush, wPos)

        Pos = New PointF(125, 172)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(712), f, myBrush, wPos)

        Pos = New PointF(348, 172)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(DaBooleanAX(Dato(713)), f, myBrush, wPos)

        ' This row repeats three pairs: a blankable entry (741, 743, 745) followed by a formatted
        ' entry 36 units to its right. The pairs start at x 125, 255 and 384.
        Pos = New PointF(125, 208)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(741), f, myBrush, wPos)

        Pos = New PointF(161, 208)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(742), f, myBrush, wPos)

        Pos = New PointF(255, 208)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(743), f, myBrush, wPos)

        Pos = New PointF(291, 208)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(744), f, myBrush, wPos)

        Pos = New PointF(384, 208)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(745), f, myBrush, wPos)

        Pos = New PointF(420, 208)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(746), f, myBrush, wPos)

        ' The lower grid rows are 36 units apart (245, 281, 317, 353), with columns at x 125, 236,
        ' 346 and 456. Only row 245 uses all four columns.
        Pos = New PointF(125, 245)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(761), f, myBrush, wPos)

        Pos = New PointF(236, 245)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(762), f, myBrush, wPos)

        Pos = New PointF(346, 245)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(763), f, myBrush, wPos)

        Pos = New PointF(456, 245)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(764), f, myBrush, wPos)

        Pos = New PointF(125, 281)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(765), f, myBrush, wPos)

        Pos = New PointF(236, 281)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(766), f, myBrush, wPos)

        Pos = New PointF(125, 317)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(771), f, myBrush, wPos)

        Pos = New PointF(236, 317)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(772), f, myBrush, wPos)

        Pos = New PointF(346, 317)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(773), f, myBrush, wPos)

        Pos = New PointF(125, 353)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(774), f, myBrush, wPos)

        Pos = New PointF(236, 353)
        wPos = ConvertCoordinates(Pos, page, 96, 96)
        gr.DrawString(Dato(775), f, myBrush, wPos)

        ' Until this call, the drawn strings are held only by gr. They must be added to the page
        ' before SalvaFile, or the saved file has no text.
        gr.AddToPageForeground(page)

        ' Saving happens before gr, the font and the processor are disposed, because SalvaFile is
        ' given the processor that still holds the page.
        SalvaFile(processor)
        gr.Dispose()
        f.Dispose()
        processor.Dispose()

    End Sub

End Class
