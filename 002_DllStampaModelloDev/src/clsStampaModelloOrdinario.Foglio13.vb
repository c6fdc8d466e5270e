' Fills in one page of a PDF form by drawing text onto a template at fixed positions. CreaFoglio13
' loads "13.pdf" from the folder in PathModelli and works only on the last page of that file. It
' writes CF and MODULO in the header, then draws chosen elements of Dato row by row, top to
' bottom. Most values pass through FormattaADestra or DaBooleanAX first; a few are drawn exactly
' as given. Each position goes through ConvertCoordinates with the page and 96, 96 before drawing.
' The drawing is then added to the page foreground, and the processor is handed to SalvaFile
' before the graphics, font and processor are disposed.
Imports System.Drawing
Imports DevExpress.Pdf

Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' Dato is read by fixed index, up to Dato(138), so it needs at least 139 elements or an
    ''' IndexOutOfRangeException is thrown partway through. Index 0 and several ranges are never
    ''' read here: 23–28, 31, 40, 43–51, 63–70, 74–100 and 109–130. Values are read only as strings,
    ''' so any formatting for the raw fields must be done by the caller.
    ''' </summary>
    Public Sub CreaFoglio13(ByVal Dato As String(), ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)
        Dim Mod1 As String = ""
        Dim Mod2 As String = ""
        Dim Riga As Integer
        Dim pdfProcessor As DevExpress.Pdf.PdfDocumentProcessor
        Dim pdfGraphics As DevExpress.Pdf.PdfGraphics
        Dim pdfPages As IList(Of DevExpress.Pdf.PdfPage)
        Dim pdfPage As DevExpress.Pdf.PdfPage
        ' Brushes.Black is a shared system brush, so it is not disposed with the other drawing
        ' objects at the end of the method.
        Dim Brush As System.Drawing.SolidBrush = System.Drawing.Brushes.Black
        ' A monospaced 8-point font keeps character widths equal, so padded values line up the
        ' same way in each box. The font is disposed after the file has been saved.
        Dim myFont As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        Dim pdfPoint As New PointF
        Dim winPoint As New PointF

        pdfProcessor = New DevExpress.Pdf.PdfDocumentProcessor
        ' The template path is built by appending "\13.pdf" to PathModelli, so PathModelli must
        ' not end in a backslash.
        pdfProcessor.LoadDocument(PathModelli & "\13.pdf")
        pdfGraphics = pdfProcessor.CreateGraphics
        pdfPages = pdfProcessor.Document.Pages
        ' Only the last page is drawn on and later given to AddToPageForeground. If the template
        ' has several pages, the earlier ones stay untouched.
        pdfPage = pdfPages(pdfPages.Count - 1)

        ' Every field repeats the same three steps: build the point, convert it with
        ' ConvertCoordinates against this page at 96, 96, and draw the string at the converted
        ' point.
        pdfPoint = New PointF(128, 27)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString((CF), myFont, Brush, winPoint)
        ' MODULO fills two boxes from the right. "12" puts "1" at x 544 and "2" at x 560. A single
        ' "7" goes only in the right box at 560. An empty value, or one longer than two
        ' characters, draws nothing in these boxes.
        If Len(MODULO) = 2 Then
            Mod1 = Mid(MODULO, 1, 1)
            Mod2 = Mid(MODULO, 2, 1)
            pdfPoint = New PointF(544, 27)
            winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
            pdfGraphics.DrawString((Mod1), myFont, Brush, winPoint)
            pdfPoint = New PointF(560, 27)
            winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
            pdfGraphics.DrawString((Mod2), myFont, Brush, winPoint)
        ElseIf Len(MODULO) = 1 Then
            Mod1 = Mid(MODULO, 1, 1)
            pdfPoint = New PointF(560, 27)
            winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
            pdfGraphics.DrawString((Mod1), myFont, Brush, winPoint)
        End If


        ' Riga holds the vertical position of the current row of boxes. Rows
        ' are mostly about 36 units apart (95, 131, 167, ...), and the x values are the left edges
        ' of the columns.
        Riga = 95

        ' The first row has one value, drawn without formatting in the narrow column at x 131.
        pdfPoint = New PointF(131, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(1), myFont, Brush, winPoint)


        Riga = 131

        ' From this row on, most amounts sit in three columns at x 168, 312 and 466. This row also
        ' has a box at x 225 that takes the DaBooleanAX result.
        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(2), myFont, Brush, winPoint)

        pdfPoint = New PointF(225, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        ' Dato(3) goes through DaBooleanAX rather than FormattaADestra, so this box gets that
        ' helper's output and not a padded amount.
        pdfGraphics.DrawString(DaBooleanAX(Dato(3)), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        ' FormattaADestra is called with 18 and 2 for the three-column amount grid. The lower
        ' sections use 13 and 11, so the second argument follows each section's column layout.
        pdfGraphics.DrawString(FormattaADestra(Dato(4), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(5), 18, 2), myFont, Brush, winPoint)

        Riga = 167

        ' The third row reuses the narrow x 131 column of the first row for Dato(6), drawn as
        ' given, and then fills the three amount columns.
        pdfPoint = New PointF(131, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(6), myFont, Brush, winPoint)

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(7), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(8), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(9), 18, 2), myFont, Brush, winPoint)

        'COMPETENZE ANNO PRECEDENTE
        Riga = 203

        ' The next five rows (203 to 346) each fill the amount columns at 168, 312 and 466. The
        ' last of them, at 346, has only the x 168 column.
        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(10), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(11), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(12), 18, 2), myFont, Brush, winPoint)

        'COMPETENZE ALTRO EX
        Riga = 239

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(13), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(14), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(15), 18, 2), myFont, Brush, winPoint)


        'CONGUAGLIO AL NUCLEO
        Riga = 275

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(16), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(17), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(18), 18, 2), myFont, Brush, winPoint)

        'CONGUAGLIO ALTRO
        Riga = 311

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(19), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(20), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(21), 18, 2), myFont, Brush, winPoint)

        'SOMME EROGATE IN ECCESSO
        Riga = 346

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        ' Dato(22) is the only value in its row, so the columns at 312 and 466 stay blank at y
        ' 346.
        pdfGraphics.DrawString(FormattaADestra(Dato(22), 18, 2), myFont, Brush, winPoint)


        'DETRAZIONI FRUIZIONE DIRETTA-SCONTI FISCALI
        Riga = 383

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        ' Dato(29) and Dato(30) are drawn unformatted, unlike their neighbours, so whatever text
        ' the caller puts there appears exactly as given.
        pdfGraphics.DrawString(Dato(29), myFont, Brush, winPoint)
        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(30), myFont, Brush, winPoint)

        'CREDITI D'IMPOSTA RESIDUI ANNI PRECEDENTI
        Riga = 419

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        ' Dato(32) and Dato(33) are likewise drawn raw in the 168 and 312 columns.
        pdfGraphics.DrawString(Dato(32), myFont, Brush, winPoint)
        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(33), myFont, Brush, winPoint)

        'ALTRI CREDITI
        Riga = 455

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(34), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(35), 18, 2), myFont, Brush, winPoint)

        ' This checkbox column sits at x 464, two units left of the 466 amount column used
        ' elsewhere, and takes DaBooleanAX output for Dato(36).
        pdfPoint = New PointF(464, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(DaBooleanAX(Dato(36)), myFont, Brush, winPoint)

        'IMPOSTE SOSTITUTIVE
        Riga = 491

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(37), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(38), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(39), 18, 2), myFont, Brush, winPoint)

        'SCELTA FORFETARIA DESTRA
        Riga = 532

        ' The rows narrow here: 532, 556, 579, 604 and 628 are about 24 units apart instead of 36,
        ' so a new row placed in this block must fit that tighter spacing.
        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(41), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(42), 18, 2), myFont, Brush, winPoint)

        'SCELTA FORFETARIA DESTRA
        Riga = 556

        ' This row starts at x 312 and leaves x 168 empty. Dato(52) is drawn raw, and Dato(53) is
        ' padded.
        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(52), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(53), 18, 2), myFont, Brush, winPoint)

        'ACCONTI
        Riga = 579
        ' Dato(54) to Dato(56) fill all three amount columns at y 579.
        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(54), 18, 2), myFont, Brush, winPoint)
        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(55), 18, 2), myFont, Brush, winPoint)
        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(56), 18, 2), myFont, Brush, winPoint)

        'SOMME A RIMBORSO/RATEIZZAZIONE
        Riga = 604

        ' The same three-column pattern continues for Dato(57)–(59) at y 604 and Dato(60)–(62) at
        ' y 628.
        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(57), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(58), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(59), 18, 2), myFont, Brush, winPoint)

        'RATE SALDO
        Riga = 628

        pdfPoint = New PointF(168, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(60), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(312, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(61), 18, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(466, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(62), 18, 2), myFont, Brush, winPoint)

        'DELEGA PAGAMENTO MOD.F24
        Riga = 658

        ' The lower sections drop the 168/312/466 grid. This row uses x 140, 291 and 444, and all
        ' three values are drawn unformatted.
        pdfPoint = New PointF(140, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(71), myFont, Brush, winPoint)

        pdfPoint = New PointF(291, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(72), myFont, Brush, winPoint)

        pdfPoint = New PointF(444, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(73), myFont, Brush, winPoint)

        Riga = 695

        ' Rows 695 and 719 share a four-column layout at x 140, 291, 377 and 477. The first column
        ' is raw text, and the other three are padded with 13 and 2.
        pdfPoint = New PointF(140, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(101), myFont, Brush, winPoint)

        pdfPoint = New PointF(291, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(102), 13, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(377, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(103), 13, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(477, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(104), 13, 2), myFont, Brush, winPoint)

        Riga = 719

        ' The second row of the block repeats the same x positions for Dato(105) to Dato(108), so
        ' these columns stay vertically aligned with the row above.
        pdfPoint = New PointF(140, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(Dato(105), myFont, Brush, winPoint)

        pdfPoint = New PointF(291, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(106), 13, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(377, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(107), 13, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(477, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(108), 13, 2), myFont, Brush, winPoint)

        'FIRME
        Riga = 773

        ' The last two rows use another four-column layout at x 157, 257, 396 and 490, padded with
        ' 11 and 2. They take Dato(131)–(134) at y 773 and Dato(135)–(138) at y 809.
        pdfPoint = New PointF(157, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(131), 11, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(257, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(132), 11, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(396, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(133), 11, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(490, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(134), 11, 2), myFont, Brush, winPoint)

        Riga = 809

        pdfPoint = New PointF(157, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(135), 11, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(257, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(136), 11, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(396, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(137), 11, 2), myFont, Brush, winPoint)

        pdfPoint = New PointF(490, Riga)
        winPoint = ConvertCoordinates(pdfPoint, pdfPage, 96, 96)
        pdfGraphics.DrawString(FormattaADestra(Dato(138), 11, 2), myFont, Brush, winPoint)

        ' AddToPageForeground has to run after every DrawString call. Only content drawn before it
        ' is placed on the page, and it must also come before SalvaFile so the saved document
        ' contains the text.
        pdfGraphics.AddToPageForeground(pdfPage)

        ' SalvaFile receives the processor while it is still open. The graphics object and the
        ' processor are disposed only after it returns.
        SalvaFile(pdfProcessor)
        pdfGraphics.Dispose()
        myFont.Dispose()
        pdfProcessor.Dispose()

    End Sub

End Class
