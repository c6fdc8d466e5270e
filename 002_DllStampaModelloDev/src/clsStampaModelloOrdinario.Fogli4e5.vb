' Fills two page templates of a module from one Dato string array indexed by box number:
' CreaFoglio4 fills 4.pdf from slots between 1 and 166, and CreaFoglio5 fills 5.pdf from slots
' between 261 and 409. Both run the same fixed sequence. They load the template from PathModelli,
' draw the tax code and the one- or two-character module number in the header, and normalise Dato
' in place: codes equal to "0" are blanked, flags become crosses through DaBooleanAX, and amounts
' are padded with FormattaADestra. They then draw each value at a hard-coded point on the last
' page. The drawing is committed with AddToPageForeground before SalvaFile receives the processor,
' and the graphics, font and processor are disposed only after saving. Because Dato is rewritten
' in place, a second call on the same array feeds already formatted values back into the
' formatting helpers.
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing
Imports System.Drawing
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.Utils
Imports ZallaFenGestioneErrore
Imports DevExpress.Pdf
Imports DevExpress.Pdf.Drawing


Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' Draws the G1 page of one module onto the last page of the 4.pdf template and saves it.
    ''' Dato is read by fixed index up to 166, so it needs at least 167 elements or an
    ''' IndexOutOfRangeException is thrown. Dato is rewritten in place, so the caller's array
    ''' afterwards holds the blanked, cross and padded values instead of the raw ones.
    ''' </summary>
    Public Sub CreaFoglio4(Dato() As String, PROGRESSIVO As String, MODULO As String, CF As String)
        ' The processor owns the loaded template and every change made through it. It stays open
        ' until the end so SalvaFile can still write the modified document.
        Dim documentProcessor As PdfDocumentProcessor

        ' A new processor is created on each call, so every page is built on a fresh copy of the
        ' template and never on top of an earlier call's output.
        documentProcessor = New PdfDocumentProcessor()
        ' PathModelli must already point at the folder holding 4.pdf, because the file name is
        ' appended after a backslash.
        documentProcessor.LoadDocument(PathModelli & "\4.pdf")

        ' MODULO1 and MODULO2 receive the single characters of MODULO for the two header boxes.
        ' They stay empty when MODULO is not one or two characters long.
        Dim MODULO1 = ""
        Dim MODULO2 = ""
        ' One PdfGraphics collects every DrawString call below. Nothing appears on the page until
        ' AddToPageForeground runs at the end.
        Dim graphics As PdfGraphics = documentProcessor.CreateGraphics()

        Dim pages As IList(Of PdfPage) = documentProcessor.Document.Pages
        ' Text goes on the last page of the template, so adding pages to 4.pdf moves the output to
        ' the new last page.
        Dim page As PdfPage = pages(pages.Count - 1)

        ' Brushes.Black is the shared system brush, so it is only borrowed here and, unlike
        ' Carattere, never disposed.
        Dim solidBrush As SolidBrush = CType(Brushes.Black, SolidBrush)
        Dim Carattere As Font

        ' Lucida Console is monospaced, so every character takes the same width. A value padded by
        ' FormattaADestra to a fixed character count therefore always spans the same stretch of
        ' the line, whatever its digits.
        Carattere = New Font("Lucida Console", 8, FontStyle.Regular)


        ' pf holds the measured position and p the converted one. Both are reassigned before every
        ' DrawString, so no box inherits the position of the previous one.
        Dim pf, p As PointF
        pf = New PointF()
        p = New PointF()

        ' The header uses the same positions as the other module pages (5.pdf), so the tax code
        ' and form number sit in the same place on every page of a module.
        pf = New PointF(128, 27)
        ' Every point is written as a pair and passed to ConvertCoordinates together with the
        ' target page and the same two arguments, 96 and 96. A new box must use a pair measured
        ' the same way as these.
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(CF, Carattere, solidBrush, p)

        ' A two-character MODULO fills both header boxes, while a one-character value goes only in
        ' the right box at x 560. For example, "12" draws "1" at 544 and "2" at 560, and "7" draws
        ' "7" at 560. An empty MODULO, or one longer than two characters, draws no number at all.
        If Len(MODULO) = 2 Then
            MODULO1 = Mid(MODULO, 1, 1)
            MODULO2 = Mid(MODULO, 2, 1)

            pf = New PointF(544, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO1, Carattere, solidBrush, p)

            pf = New PointF(560, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO2, Carattere, solidBrush, p)
        ElseIf Len(MODULO) = 1 Then
            MODULO1 = Mid(MODULO, 1, 1)

            pf = New PointF(560, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO1, Carattere, solidBrush, p)
        End If


        ' The zero checks compare against the raw "0", so they must run before FormattaADestra and
        ' DaBooleanAX rewrite the same entries. 6, 7 and 11 are blanked as on the sintetico's G1
        ' page. 75, 85, 141, 143, 151 and 153 are codes like 275, 285, 341, 343 and 351 on the 5.pdf
        ' page. All of these are blanked but not padded, so they are drawn exactly as received.
        If Dato(6) = "0" Then Dato(6) = ""
        If Dato(7) = "0" Then Dato(7) = ""
        If Dato(11) = "0" Then Dato(11) = ""
        If Dato(75) = "0" Then Dato(75) = ""
        If Dato(85) = "0" Then Dato(85) = ""
        If Dato(141) = "0" Then Dato(141) = ""
        If Dato(143) = "0" Then Dato(143) = ""
        If Dato(151) = "0" Then Dato(151) = ""
        If Dato(153) = "0" Then Dato(153) = ""


        ' These flags become the cross marks. They must not also go through FormattaADestra.
        Dato(10) = BasCostanti.DaBooleanAX(Dato(10))
        Dato(54) = BasCostanti.DaBooleanAX(Dato(54))
        Dato(55) = BasCostanti.DaBooleanAX(Dato(55))
        Dato(123) = BasCostanti.DaBooleanAX(Dato(123))
        Dato(128) = BasCostanti.DaBooleanAX(Dato(128))

        ' The first five amounts use a width of 18, as on the sintetico's G1 page. Every other
        ' amount uses 11. With Ndec 2, FormattaADestra also turns a zero into a blank.
        Dato(1) = BasCostanti.FormattaADestra(Dato(1), 18, 2)
        Dato(2) = BasCostanti.FormattaADestra(Dato(2), 18, 2)
        Dato(3) = BasCostanti.FormattaADestra(Dato(3), 18, 2)
        Dato(4) = BasCostanti.FormattaADestra(Dato(4), 18, 2)
        Dato(5) = BasCostanti.FormattaADestra(Dato(5), 18, 2)

        ' 12 is padded to 11, unlike 11 beside it, which is only blanked when "0".
        Dato(12) = BasCostanti.FormattaADestra(Dato(12), 11, 2)

        Dato(21) = BasCostanti.FormattaADestra(Dato(21), 11, 2)
        Dato(22) = BasCostanti.FormattaADestra(Dato(22), 11, 2)
        Dato(26) = BasCostanti.FormattaADestra(Dato(26), 11, 2)
        Dato(27) = BasCostanti.FormattaADestra(Dato(27), 11, 2)
        Dato(29) = BasCostanti.FormattaADestra(Dato(29), 11, 2)
        Dato(30) = BasCostanti.FormattaADestra(Dato(30), 11, 2)
        Dato(31) = BasCostanti.FormattaADestra(Dato(31), 11, 2)
        Dato(33) = BasCostanti.FormattaADestra(Dato(33), 11, 2)
        Dato(34) = BasCostanti.FormattaADestra(Dato(34), 11, 2)

        ' 61-64, 71-74, 81-84 and 91-94 are amounts like 261-264 ... 291-294 on the 5.pdf page.
        Dato(61) = BasCostanti.FormattaADestra(Dato(61), 11, 2)
        Dato(62) = BasCostanti.FormattaADestra(Dato(62), 11, 2)
        Dato(63) = BasCostanti.FormattaADestra(Dato(63), 11, 2)
        Dato(64) = BasCostanti.FormattaADestra(Dato(64), 11, 2)
        Dato(71) = BasCostanti.FormattaADestra(Dato(71), 11, 2)
        Dato(72) = BasCostanti.FormattaADestra(Dato(72), 11, 2)
        Dato(73) = BasCostanti.FormattaADestra(Dato(73), 11, 2)
        Dato(74) = BasCostanti.FormattaADestra(Dato(74), 11, 2)
        Dato(81) = BasCostanti.FormattaADestra(Dato(81), 11, 2)
        Dato(82) = BasCostanti.FormattaADestra(Dato(82), 11, 2)
        Dato(83) = BasCostanti.FormattaADestra(Dato(83), 11, 2)
        Dato(84) = BasCostanti.FormattaADestra(Dato(84), 11, 2)
        Dato(91) = BasCostanti.FormattaADestra(Dato(91), 11, 2)
        Dato(92) = BasCostanti.FormattaADestra(Dato(92), 11, 2)
        Dato(93) = BasCostanti.FormattaADestra(Dato(93), 11, 2)
        Dato(94) = BasCostanti.FormattaADestra(Dato(94), 11, 2)

        Dato(101) = BasCostanti.FormattaADestra(Dato(101), 11, 2)
        Dato(102) = BasCostanti.FormattaADestra(Dato(102), 11, 2)
        Dato(111) = BasCostanti.FormattaADestra(Dato(111), 11, 2)
        Dato(112) = BasCostanti.FormattaADestra(Dato(112), 11, 2)

        Dato(121) = BasCostanti.FormattaADestra(Dato(121), 11, 2)
        Dato(122) = BasCostanti.FormattaADestra(Dato(122), 11, 2)
        Dato(124) = BasCostanti.FormattaADestra(Dato(124), 11, 2)
        Dato(126) = BasCostanti.FormattaADestra(Dato(126), 11, 2)
        Dato(127) = BasCostanti.FormattaADestra(Dato(127), 11, 2)

        Dato(131) = BasCostanti.FormattaADestra(Dato(131), 11, 2)
        Dato(132) = BasCostanti.FormattaADestra(Dato(132), 11, 2)
        Dato(133) = BasCostanti.FormattaADestra(Dato(133), 11, 2)

        Dato(142) = BasCostanti.FormattaADestra(Dato(142), 11, 2)
        Dato(152) = BasCostanti.FormattaADestra(Dato(152), 11, 2)

        Dato(161) = BasCostanti.FormattaADestra(Dato(161), 11, 2)
        Dato(162) = BasCostanti.FormattaADestra(Dato(162), 11, 2)
        Dato(163) = BasCostanti.FormattaADestra(Dato(163), 11, 2)
        Dato(164) = BasCostanti.FormattaADestra(Dato(164), 11, 2)
        Dato(165) = BasCostanti.FormattaADestra(Dato(165), 11, 2)
        Dato(166) = BasCostanti.FormattaADestra(Dato(166), 11, 2)


        ' 4.pdf is a blank placeholder page, so the boxes are laid out in slot order on a plain
        ' grid: columns at x 40, 145, 250, 355 and 460, rows 36 units apart from y 60 to 744. Each
        ' group of slots starts a row of its own. A change to the template means measuring these
        ' pairs again.
        ' Row 1 holds the five wide amounts 1-5, padded to 18 like the sintetico's first row.
        pf = New PointF(40, 60)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(1), Carattere, solidBrush, p)

        pf = New PointF(145, 60)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(2), Carattere, solidBrush, p)

        pf = New PointF(250, 60)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(3), Carattere, solidBrush, p)

        pf = New PointF(355, 60)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(4), Carattere, solidBrush, p)

        pf = New PointF(460, 60)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(5), Carattere, solidBrush, p)

        ' Row 2: 6 and 7 are drawn as received after the zero blanking above.
        pf = New PointF(40, 96)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(6), Carattere, solidBrush, p)

        pf = New PointF(145, 96)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(7), Carattere, solidBrush, p)

        ' An empty or unparseable date leaves its day, month and year blank, as in the
        ' sintetico. Day and month are padded to two digits, e.g. 5 becomes "05".
        If Len(Dato(8)) > 0 Then
            ' IsDate guards CDate, which would throw on text it cannot parse. Both read the string
            ' with the current culture settings, so the same text can give a different day and
            ' month on a machine with other regional settings.
            If IsDate(Dato(8)) Then
                pf = New PointF(250, 96)
                p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
                ' CDate is applied again for each part instead of being stored. For example, a
                ' value that parses to day 5 and month 3 draws "05" at x 250, "03" at 270 and its
                ' year at 290, each part 20 units right of the previous one.
                graphics.DrawString(Format(CDate(Dato(8)).Day, "00"), Carattere, solidBrush, p)

                pf = New PointF(270, 96)
                p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
                graphics.DrawString(Format(CDate(Dato(8)).Month, "00"), Carattere, solidBrush, p)

                pf = New PointF(290, 96)
                p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
                ' The year gets no "00" pattern, so it is drawn with as many digits as the Year
                ' property has.
                graphics.DrawString(CStr(CDate(Dato(8)).Year), Carattere, solidBrush, p)
            End If
        End If

        ' Same date split as 8, in the next column.
        If Len(Dato(9)) > 0 Then
            If IsDate(Dato(9)) Then
                pf = New PointF(355, 96)
                p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
                ' Same three parts as for 8, moved 105 units right, to x 355, 375 and 395.
                graphics.DrawString(Format(CDate(Dato(9)).Day, "00"), Carattere, solidBrush, p)

                pf = New PointF(375, 96)
                p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
                graphics.DrawString(Format(CDate(Dato(9)).Month, "00"), Carattere, solidBrush, p)

                pf = New PointF(395, 96)
                p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
                graphics.DrawString(CStr(CDate(Dato(9)).Year), Carattere, solidBrush, p)
            End If
        End If

        ' 10 holds the cross produced earlier, not an amount.
        pf = New PointF(460, 96)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(10), Carattere, solidBrush, p)

        ' Row 3: 11 is drawn as received after the zero blanking, 12 is an amount. The next row
        ' resumes at index 21.
        pf = New PointF(40, 132)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(11), Carattere, solidBrush, p)

        pf = New PointF(145, 132)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(12), Carattere, solidBrush, p)

        ' Rows 4 to 7 hold 21-36, five per row. 23, 24, 25, 28, 32, 35 and 36 are drawn exactly
        ' as received.
        pf = New PointF(40, 168)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(21), Carattere, solidBrush, p)

        pf = New PointF(145, 168)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(22), Carattere, solidBrush, p)

        pf = New PointF(250, 168)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(23), Carattere, solidBrush, p)

        pf = New PointF(355, 168)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(24), Carattere, solidBrush, p)

        pf = New PointF(460, 168)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(25), Carattere, solidBrush, p)

        pf = New PointF(40, 204)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(26), Carattere, solidBrush, p)

        pf = New PointF(145, 204)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(27), Carattere, solidBrush, p)

        pf = New PointF(250, 204)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(28), Carattere, solidBrush, p)

        pf = New PointF(355, 204)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(29), Carattere, solidBrush, p)

        pf = New PointF(460, 204)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(30), Carattere, solidBrush, p)

        pf = New PointF(40, 240)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(31), Carattere, solidBrush, p)

        pf = New PointF(145, 240)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(32), Carattere, solidBrush, p)

        pf = New PointF(250, 240)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(33), Carattere, solidBrush, p)

        pf = New PointF(355, 240)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(34), Carattere, solidBrush, p)

        pf = New PointF(460, 240)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(35), Carattere, solidBrush, p)

        pf = New PointF(40, 276)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(36), Carattere, solidBrush, p)

        ' 51 and 52 are drawn exactly as received. 54 and 55 hold the crosses produced earlier.
        ' 53 is not filled by the caller and has no box.
        pf = New PointF(40, 312)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(51), Carattere, solidBrush, p)

        pf = New PointF(145, 312)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(52), Carattere, solidBrush, p)

        pf = New PointF(250, 312)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(54), Carattere, solidBrush, p)

        pf = New PointF(355, 312)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(55), Carattere, solidBrush, p)

        ' The groups 61-64, 71-75, 81-85 and 91-94 each get a row of their own, in the same
        ' columns, so 63, 73, 83, 93 line up under each other.
        pf = New PointF(40, 348)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(61), Carattere, solidBrush, p)

        pf = New PointF(145, 348)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(62), Carattere, solidBrush, p)

        pf = New PointF(250, 348)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(63), Carattere, solidBrush, p)

        pf = New PointF(355, 348)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(64), Carattere, solidBrush, p)

        pf = New PointF(40, 384)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(71), Carattere, solidBrush, p)

        pf = New PointF(145, 384)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(72), Carattere, solidBrush, p)

        pf = New PointF(250, 384)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(73), Carattere, solidBrush, p)

        pf = New PointF(355, 384)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(74), Carattere, solidBrush, p)

        ' 75 is blanked but not padded.
        pf = New PointF(460, 384)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(75), Carattere, solidBrush, p)

        pf = New PointF(40, 420)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(81), Carattere, solidBrush, p)

        pf = New PointF(145, 420)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(82), Carattere, solidBrush, p)

        pf = New PointF(250, 420)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(83), Carattere, solidBrush, p)

        pf = New PointF(355, 420)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(84), Carattere, solidBrush, p)

        ' 85 is blanked but not padded.
        pf = New PointF(460, 420)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(85), Carattere, solidBrush, p)

        pf = New PointF(40, 456)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(91), Carattere, solidBrush, p)

        pf = New PointF(145, 456)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(92), Carattere, solidBrush, p)

        pf = New PointF(250, 456)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(93), Carattere, solidBrush, p)

        pf = New PointF(355, 456)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(94), Carattere, solidBrush, p)

        ' 101, 102, 111 and 112 share one row.
        pf = New PointF(40, 492)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(101), Carattere, solidBrush, p)

        pf = New PointF(145, 492)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(102), Carattere, solidBrush, p)

        pf = New PointF(250, 492)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(111), Carattere, solidBrush, p)

        pf = New PointF(355, 492)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(112), Carattere, solidBrush, p)

        ' 121-128 take two rows. 123 holds the cross produced earlier and 125 is drawn exactly
        ' as received.
        pf = New PointF(40, 528)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(121), Carattere, solidBrush, p)

        pf = New PointF(145, 528)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(122), Carattere, solidBrush, p)

        pf = New PointF(250, 528)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(123), Carattere, solidBrush, p)

        pf = New PointF(355, 528)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(124), Carattere, solidBrush, p)

        pf = New PointF(460, 528)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(125), Carattere, solidBrush, p)

        pf = New PointF(40, 564)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(126), Carattere, solidBrush, p)

        pf = New PointF(145, 564)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(127), Carattere, solidBrush, p)

        ' 128 holds the cross produced earlier, not an amount.
        pf = New PointF(250, 564)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(128), Carattere, solidBrush, p)

        pf = New PointF(40, 600)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(131), Carattere, solidBrush, p)

        pf = New PointF(145, 600)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(132), Carattere, solidBrush, p)

        pf = New PointF(250, 600)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(133), Carattere, solidBrush, p)

        ' On rows 141-143 and 151-153 the first and third values are blanked but not padded,
        ' and the middle one is a padded amount.
        pf = New PointF(40, 636)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(141), Carattere, solidBrush, p)

        pf = New PointF(145, 636)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(142), Carattere, solidBrush, p)

        pf = New PointF(250, 636)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(143), Carattere, solidBrush, p)

        pf = New PointF(40, 672)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(151), Carattere, solidBrush, p)

        pf = New PointF(145, 672)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(152), Carattere, solidBrush, p)

        pf = New PointF(250, 672)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(153), Carattere, solidBrush, p)

        ' 161-166 take two rows, five and one.
        pf = New PointF(40, 708)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(161), Carattere, solidBrush, p)

        pf = New PointF(145, 708)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(162), Carattere, solidBrush, p)

        pf = New PointF(250, 708)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(163), Carattere, solidBrush, p)

        pf = New PointF(355, 708)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(164), Carattere, solidBrush, p)

        pf = New PointF(460, 708)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(165), Carattere, solidBrush, p)

        pf = New PointF(40, 744)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        ' 166 is alone on the last row at y 744, the lowest point drawn on this page.
        graphics.DrawString(Dato(166), Carattere, solidBrush, p)


        ' AddToPageForeground commits every string drawn so far to the chosen page. It must run
        ' before SalvaFile, or the saved file would be the template with no text on it.
        graphics.AddToPageForeground(page)
        ' SalvaFile receives the whole processor, so it writes the loaded template with the drawn
        ' layer. The disposal calls come after it because the document must still be open while it
        ' is written.
        SalvaFile(documentProcessor)
        ' The graphics is released before the processor that created it. None of these objects is
        ' used after this point.
        graphics.Dispose()
        Carattere.Dispose()
        documentProcessor.Dispose()
    End Sub


    ''' <summary>
    ''' Draws the second page of one module onto the last page of 5.pdf and saves it, in the same
    ''' steps as CreaFoglio4. Dato is read by fixed index up to 409, so it needs at least 410
    ''' elements or an IndexOutOfRangeException is thrown. Like CreaFoglio4, it rewrites those
    ''' entries in place.
    ''' </summary>
    Public Sub CreaFoglio5(Dato() As String, PROGRESSIVO As String, MODULO As String, CF As String)
        Dim documentProcessor As PdfDocumentProcessor

        documentProcessor = New PdfDocumentProcessor()
        documentProcessor.LoadDocument(PathModelli & "\5.pdf")

        Dim MODULO1 = ""
        Dim MODULO2 = ""
        Dim graphics As PdfGraphics = documentProcessor.CreateGraphics()

        Dim pages As IList(Of PdfPage) = documentProcessor.Document.Pages
        ' Only the final page is drawn on. Any earlier pages of a multi-page 5.pdf are saved
        ' unchanged.
        Dim page As PdfPage = pages(pages.Count - 1)

        Dim solidBrush As SolidBrush = CType(Brushes.Black, SolidBrush)
        Dim Carattere As Font

        ' Same fixed-width font and size as on the 4.pdf page, so padded values of equal width
        ' span the same distance on both pages.
        Carattere = New Font("Lucida Console", 8, FontStyle.Regular)


        Dim pf, p As PointF
        pf = New PointF()
        p = New PointF()

        pf = New PointF(128, 27)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        ' CF is drawn exactly as given, with no padding or length check, so a longer string simply
        ' runs further right of x 128.
        graphics.DrawString(CF, Carattere, solidBrush, p)

        ' Same module-number rule as on the 4.pdf page: two characters fill x 544 and 560, one
        ' character goes only at 560, and any other length draws nothing.
        If Len(MODULO) = 2 Then
            MODULO1 = Mid(MODULO, 1, 1)
            MODULO2 = Mid(MODULO, 2, 1)

            pf = New PointF(544, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO1, Carattere, solidBrush, p)

            pf = New PointF(560, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO2, Carattere, solidBrush, p)
        ElseIf Len(MODULO) = 1 Then
            MODULO1 = Mid(MODULO, 1, 1)

            pf = New PointF(560, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO1, Carattere, solidBrush, p)
        End If


        ' These checks compare against the raw "0", so they must run before the FormattaADestra
        ' calls below. 271, 272, 273, 274, 391 and 395 are padded afterwards and would no longer
        ' equal "0". A "0" in one of those is therefore already "" when FormattaADestra receives
        ' it. The test is an exact string match, so "00" or " 0" is not blanked.
        If Dato(271) = "0" Then Dato(271) = ""
        If Dato(272) = "0" Then Dato(272) = ""
        If Dato(273) = "0" Then Dato(273) = ""
        If Dato(274) = "0" Then Dato(274) = ""
        ' 275 and 285 are blanked but never padded, so they are drawn exactly as received, in the
        ' fifth column at x 507.
        If Dato(275) = "0" Then Dato(275) = ""
        If Dato(285) = "0" Then Dato(285) = ""
        ' The odd slots 341 to 351 are the code boxes of the code and amount pairs. They are only
        ' blanked, while their even neighbours 342 to 352 are padded amounts.
        If Dato(341) = "0" Then Dato(341) = ""
        If Dato(343) = "0" Then Dato(343) = ""
        If Dato(345) = "0" Then Dato(345) = ""
        If Dato(347) = "0" Then Dato(347) = ""
        If Dato(349) = "0" Then Dato(349) = ""
        If Dato(351) = "0" Then Dato(351) = ""
        ' 390 and 397 are blanked only and drawn as received at the start of their rows. 391 and
        ' 395 are blanked here and padded later.
        If Dato(390) = "0" Then Dato(390) = ""
        If Dato(391) = "0" Then Dato(391) = ""
        If Dato(395) = "0" Then Dato(395) = ""
        If Dato(397) = "0" Then Dato(397) = ""


        ' 323 and 328 become crosses through DaBooleanAX and are not padded. 325, on the same row
        ' as 323, is neither blanked, converted nor padded, and is drawn as received.
        Dato(323) = BasCostanti.DaBooleanAX(Dato(323))
        Dato(328) = BasCostanti.DaBooleanAX(Dato(328))

        ' In each of the rows 261-264, 271-274, 281-284 and 291-294, the first two amounts pad to
        ' 11 and the last two to 13.
        Dato(261) = BasCostanti.FormattaADestra(Dato(261), 11, 2)
        Dato(262) = BasCostanti.FormattaADestra(Dato(262), 11, 2)
        ' A new amount in one of these rows should take the width of its column. In this font a
        ' 13-character value spans two characters more than an 11-character one.
        Dato(263) = BasCostanti.FormattaADestra(Dato(263), 13, 2)
        Dato(264) = BasCostanti.FormattaADestra(Dato(264), 13, 2)
        Dato(271) = BasCostanti.FormattaADestra(Dato(271), 11, 2)
        Dato(272) = BasCostanti.FormattaADestra(Dato(272), 11, 2)
        Dato(273) = BasCostanti.FormattaADestra(Dato(273), 13, 2)
        Dato(274) = BasCostanti.FormattaADestra(Dato(274), 13, 2)
        Dato(281) = BasCostanti.FormattaADestra(Dato(281), 11, 2)
        Dato(282) = BasCostanti.FormattaADestra(Dato(282), 11, 2)
        Dato(283) = BasCostanti.FormattaADestra(Dato(283), 13, 2)
        Dato(284) = BasCostanti.FormattaADestra(Dato(284), 13, 2)
        Dato(291) = BasCostanti.FormattaADestra(Dato(291), 11, 2)
        Dato(292) = BasCostanti.FormattaADestra(Dato(292), 11, 2)
        Dato(293) = BasCostanti.FormattaADestra(Dato(293), 13, 2)
        Dato(294) = BasCostanti.FormattaADestra(Dato(294), 13, 2)
        ' 301, 302, 311 and 312 all pad to 13.
        Dato(301) = BasCostanti.FormattaADestra(Dato(301), 13, 2)
        Dato(302) = BasCostanti.FormattaADestra(Dato(302), 13, 2)
        Dato(311) = BasCostanti.FormattaADestra(Dato(311), 13, 2)
        Dato(312) = BasCostanti.FormattaADestra(Dato(312), 13, 2)


        ' 321 to 333 pad to 11. 323 and 328 are not in this list because they already hold
        ' crosses, and 325 stays raw.
        Dato(321) = BasCostanti.FormattaADestra(Dato(321), 11, 2)
        Dato(322) = BasCostanti.FormattaADestra(Dato(322), 11, 2)
        Dato(324) = BasCostanti.FormattaADestra(Dato(324), 11, 2)
        Dato(326) = BasCostanti.FormattaADestra(Dato(326), 11, 2)
        Dato(327) = BasCostanti.FormattaADestra(Dato(327), 11, 2)
        Dato(331) = BasCostanti.FormattaADestra(Dato(331), 11, 2)
        Dato(332) = BasCostanti.FormattaADestra(Dato(332), 11, 2)
        Dato(333) = BasCostanti.FormattaADestra(Dato(333), 11, 2)

        ' Only the even slots 342 to 352 are padded, to 13. The odd slots between them were
        ' blanked above and keep their received text.
        Dato(342) = BasCostanti.FormattaADestra(Dato(342), 13, 2)
        Dato(344) = BasCostanti.FormattaADestra(Dato(344), 13, 2)

        Dato(346) = BasCostanti.FormattaADestra(Dato(346), 13, 2)
        Dato(348) = BasCostanti.FormattaADestra(Dato(348), 13, 2)
        Dato(350) = BasCostanti.FormattaADestra(Dato(350), 13, 2)
        Dato(352) = BasCostanti.FormattaADestra(Dato(352), 13, 2)

        ' 361 to 385 are the widest amounts on this page, at 16 characters, and are laid out four
        ' to a row further down.
        Dato(361) = BasCostanti.FormattaADestra(Dato(361), 16, 2)
        Dato(362) = BasCostanti.FormattaADestra(Dato(362), 16, 2)
        Dato(363) = BasCostanti.FormattaADestra(Dato(363), 16, 2)
        Dato(364) = BasCostanti.FormattaADestra(Dato(364), 16, 2)
        Dato(365) = BasCostanti.FormattaADestra(Dato(365), 16, 2)
        Dato(366) = BasCostanti.FormattaADestra(Dato(366), 16, 2)
        Dato(367) = BasCostanti.FormattaADestra(Dato(367), 16, 2)
        Dato(368) = BasCostanti.FormattaADestra(Dato(368), 16, 2)
        Dato(369) = BasCostanti.FormattaADestra(Dato(369), 16, 2)
        Dato(370) = BasCostanti.FormattaADestra(Dato(370), 16, 2)
        Dato(371) = BasCostanti.FormattaADestra(Dato(371), 16, 2)
        Dato(372) = BasCostanti.FormattaADestra(Dato(372), 16, 2)
        Dato(373) = BasCostanti.FormattaADestra(Dato(373), 16, 2)
        Dato(374) = BasCostanti.FormattaADestra(Dato(374), 16, 2)
        Dato(375) = BasCostanti.FormattaADestra(Dato(375), 16, 2)
        Dato(376) = BasCostanti.FormattaADestra(Dato(376), 16, 2)
        Dato(377) = BasCostanti.FormattaADestra(Dato(377), 16, 2)
        Dato(378) = BasCostanti.FormattaADestra(Dato(378), 16, 2)
        Dato(379) = BasCostanti.FormattaADestra(Dato(379), 16, 2)
        Dato(380) = BasCostanti.FormattaADestra(Dato(380), 16, 2)
        Dato(381) = BasCostanti.FormattaADestra(Dato(381), 16, 2)
        Dato(382) = BasCostanti.FormattaADestra(Dato(382), 16, 2)
        Dato(383) = BasCostanti.FormattaADestra(Dato(383), 16, 2)
        Dato(384) = BasCostanti.FormattaADestra(Dato(384), 16, 2)
        Dato(385) = BasCostanti.FormattaADestra(Dato(385), 16, 2)


        ' This block mixes widths: 391 and 392 take 12, 393 takes 15, and 394 onward take 11. If
        ' 391 or 395 was "0", it arrives here already blanked.
        Dato(391) = BasCostanti.FormattaADestra(Dato(391), 12, 2)
        Dato(392) = BasCostanti.FormattaADestra(Dato(392), 12, 2)
        Dato(393) = BasCostanti.FormattaADestra(Dato(393), 15, 2)
        Dato(394) = BasCostanti.FormattaADestra(Dato(394), 11, 2)
        Dato(395) = BasCostanti.FormattaADestra(Dato(395), 11, 2)
        Dato(396) = BasCostanti.FormattaADestra(Dato(396), 11, 2)

        Dato(398) = BasCostanti.FormattaADestra(Dato(398), 11, 2)
        Dato(399) = BasCostanti.FormattaADestra(Dato(399), 11, 2)
        Dato(400) = BasCostanti.FormattaADestra(Dato(400), 11, 2)
        Dato(401) = BasCostanti.FormattaADestra(Dato(401), 11, 2)
        Dato(402) = BasCostanti.FormattaADestra(Dato(402), 11, 2)
        Dato(404) = BasCostanti.FormattaADestra(Dato(404), 11, 2)
        Dato(406) = BasCostanti.FormattaADestra(Dato(406), 11, 2)
        Dato(407) = BasCostanti.FormattaADestra(Dato(407), 11, 2)
        Dato(408) = BasCostanti.FormattaADestra(Dato(408), 11, 2)
        Dato(409) = BasCostanti.FormattaADestra(Dato(409), 11, 2)
        ' 403 is padded after 409 instead of in index order. The calls are independent of each
        ' other, so their order does not matter as long as each runs after the zero blanking and
        ' before its value is drawn.
        Dato(403) = BasCostanti.FormattaADestra(Dato(403), 11, 2)


        ' The rows for 261 to 294 are 36 units apart, at y 75, 111, 147 and 183, with columns at x
        ' 125, 212, 302 and 406. The two 13-wide amounts of each row sit 2 units lower, for
        ' example 263 at y 77 against 261 at y 75.
        pf = New PointF(125, 75)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(261), Carattere, solidBrush, p)

        pf = New PointF(212, 75)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(262), Carattere, solidBrush, p)

        pf = New PointF(302, 77)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(263), Carattere, solidBrush, p)

        pf = New PointF(406, 77)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(264), Carattere, solidBrush, p)

        pf = New PointF(125, 111)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(271), Carattere, solidBrush, p)

        pf = New PointF(212, 111)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(272), Carattere, solidBrush, p)

        pf = New PointF(302, 113)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(273), Carattere, solidBrush, p)

        pf = New PointF(406, 113)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(274), Carattere, solidBrush, p)

        ' 275 takes the fifth column at x 507, one unit above the 13-wide amounts of its row. The
        ' 261 and 291 rows have no fifth box.
        pf = New PointF(507, 112)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(275), Carattere, solidBrush, p)

        pf = New PointF(125, 147)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(281), Carattere, solidBrush, p)

        pf = New PointF(212, 147)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(282), Carattere, solidBrush, p)

        pf = New PointF(302, 149)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(283), Carattere, solidBrush, p)

        pf = New PointF(406, 149)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(284), Carattere, solidBrush, p)

        pf = New PointF(507, 148)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(285), Carattere, solidBrush, p)

        pf = New PointF(125, 183)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(291), Carattere, solidBrush, p)

        pf = New PointF(212, 183)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(292), Carattere, solidBrush, p)

        pf = New PointF(302, 185)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(293), Carattere, solidBrush, p)

        pf = New PointF(406, 185)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(294), Carattere, solidBrush, p)

        ' 301, 302, 311 and 312 share the row at y 220 with their own columns, at x 125, 229, 358
        ' and 463, not the 212, 302 and 406 grid above.
        pf = New PointF(125, 220)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(301), Carattere, solidBrush, p)

        pf = New PointF(229, 220)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(302), Carattere, solidBrush, p)

        pf = New PointF(358, 220)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(311), Carattere, solidBrush, p)

        pf = New PointF(463, 220)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(312), Carattere, solidBrush, p)

        ' The rows for 321 to 328 and 331 to 333 sit at y 256 and 293. 323, 325 and 328 are placed
        ' one unit higher than the amounts on their rows, for example 323 at y 255 against 322 at
        ' y 256.
        pf = New PointF(126, 256)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(321), Carattere, solidBrush, p)

        pf = New PointF(204, 256)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(322), Carattere, solidBrush, p)

        pf = New PointF(290, 255)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(323), Carattere, solidBrush, p)

        pf = New PointF(327, 256)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(324), Carattere, solidBrush, p)

        pf = New PointF(412, 255)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(325), Carattere, solidBrush, p)

        pf = New PointF(484, 256)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(326), Carattere, solidBrush, p)

        pf = New PointF(126, 293)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(327), Carattere, solidBrush, p)

        pf = New PointF(228, 292)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(328), Carattere, solidBrush, p)

        pf = New PointF(278, 293)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(331), Carattere, solidBrush, p)

        pf = New PointF(382, 293)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(332), Carattere, solidBrush, p)

        pf = New PointF(486, 293)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(333), Carattere, solidBrush, p)

        ' The rows at y 317 and 341 hold three code and amount pairs each. Each code sits at x
        ' 125, 244 or 363, and its amount is 32 units to the right, at 157, 276 or 395, one unit
        ' higher. These rows are only 24 units apart, not the usual 36.
        pf = New PointF(125, 317)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(341), Carattere, solidBrush, p)

        pf = New PointF(157, 316)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(342), Carattere, solidBrush, p)

        pf = New PointF(244, 317)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(343), Carattere, solidBrush, p)

        pf = New PointF(276, 316)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(344), Carattere, solidBrush, p)

        pf = New PointF(363, 317)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(345), Carattere, solidBrush, p)


        pf = New PointF(395, 316)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(346), Carattere, solidBrush, p)

        pf = New PointF(125, 341)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(347), Carattere, solidBrush, p)

        pf = New PointF(157, 340)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(348), Carattere, solidBrush, p)

        pf = New PointF(244, 341)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(349), Carattere, solidBrush, p)

        pf = New PointF(276, 340)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(350), Carattere, solidBrush, p)

        pf = New PointF(363, 341)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(351), Carattere, solidBrush, p)

        pf = New PointF(395, 340)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(352), Carattere, solidBrush, p)

        ' 361 to 380 take five rows of four, 36 units apart from y 365. The middle columns drift
        ' by a unit between rows (238 or 239, 350 or 351), so copy the pair from the matching row
        ' when editing a box.
        pf = New PointF(125, 365)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(361), Carattere, solidBrush, p)

        pf = New PointF(238, 365)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(362), Carattere, solidBrush, p)

        pf = New PointF(350, 365)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(363), Carattere, solidBrush, p)

        pf = New PointF(464, 364)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(364), Carattere, solidBrush, p)

        pf = New PointF(125, 401)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(365), Carattere, solidBrush, p)

        pf = New PointF(238, 401)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(366), Carattere, solidBrush, p)

        pf = New PointF(350, 401)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(367), Carattere, solidBrush, p)

        pf = New PointF(464, 401)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(368), Carattere, solidBrush, p)

        pf = New PointF(125, 437)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(369), Carattere, solidBrush, p)

        pf = New PointF(239, 436)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(370), Carattere, solidBrush, p)

        pf = New PointF(351, 436)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(371), Carattere, solidBrush, p)

        pf = New PointF(464, 437)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(372), Carattere, solidBrush, p)

        pf = New PointF(125, 473)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(373), Carattere, solidBrush, p)

        pf = New PointF(239, 473)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(374), Carattere, solidBrush, p)

        pf = New PointF(351, 473)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(375), Carattere, solidBrush, p)

        pf = New PointF(464, 473)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(376), Carattere, solidBrush, p)

        pf = New PointF(125, 509)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(377), Carattere, solidBrush, p)

        pf = New PointF(239, 509)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(378), Carattere, solidBrush, p)

        pf = New PointF(351, 509)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(379), Carattere, solidBrush, p)

        pf = New PointF(464, 509)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(380), Carattere, solidBrush, p)

        ' The row at y 545 holds only 381 and 382. 383 to 385 fill three boxes on the next row at
        ' y 581, with the third column at x 349.
        pf = New PointF(125, 545)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(381), Carattere, solidBrush, p)

        pf = New PointF(240, 545)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(382), Carattere, solidBrush, p)

        pf = New PointF(125, 581)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(383), Carattere, solidBrush, p)

        pf = New PointF(238, 581)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(384), Carattere, solidBrush, p)

        pf = New PointF(349, 581)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(385), Carattere, solidBrush, p)

        ' After a gap of 60 units, the rows at y 641 and 676 each start with a raw code, 390 at x
        ' 125 or 397 at x 124. The code is followed by amounts at 154, 233, 312 and 399, and only
        ' the first row has a further box, 395, at 485.
        pf = New PointF(125, 641)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(390), Carattere, solidBrush, p)

        pf = New PointF(154, 641)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(391), Carattere, solidBrush, p)

        pf = New PointF(233, 641)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(392), Carattere, solidBrush, p)

        pf = New PointF(312, 640)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(393), Carattere, solidBrush, p)

        pf = New PointF(399, 640)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(394), Carattere, solidBrush, p)

        pf = New PointF(485, 640)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        ' 395 is blanked when "0" and then padded to 11, so a zero reaches FormattaADestra as "".
        graphics.DrawString(Dato(395), Carattere, solidBrush, p)

        pf = New PointF(124, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(397), Carattere, solidBrush, p)

        pf = New PointF(154, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(398), Carattere, solidBrush, p)

        pf = New PointF(233, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(399), Carattere, solidBrush, p)

        pf = New PointF(312, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(400), Carattere, solidBrush, p)

        pf = New PointF(399, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        ' This box shows 403, padded like 394 above it.
        graphics.DrawString(Dato(403), Carattere, solidBrush, p)


        ' Same commit-then-save order as on the 4.pdf page. Without this call, SalvaFile would
        ' write 5.pdf without any of the text.
        graphics.AddToPageForeground(page)
        SalvaFile(documentProcessor)
        graphics.Dispose()
        Carattere.Dispose()
        ' The processor is released last, after SalvaFile has written its document and the
        ' graphics it created has been disposed.
        documentProcessor.Dispose()
    End Sub


End Class
