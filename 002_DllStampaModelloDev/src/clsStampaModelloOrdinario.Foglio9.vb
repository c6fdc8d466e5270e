Imports System.Drawing.Text
Imports ADODB
Imports DevExpress.Docs
Imports DevExpress.Pdf
Imports DevExpress.Pdf.Drawing

Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' Dato is changed in place, so after the call the caller's array holds the blanked, converted
    ''' and padded values. Dato needs at least 77 elements, because index 76 is read. Each DatoG
    ''' array needs at least 13, because indexes 1 to 12 are drawn and index 0 is never read.
    ''' </summary>
    Public Sub CreaFoglio9(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String, ByVal DatoG1() As String, ByVal DatoG2() As String, ByVal DatoG3() As String, ByVal DatoG4() As String, ByVal DatoG5() As String)
        'modulo
        Dim Modulo1 As String = ""
        Dim Modulo2 As String = ""

        ' Colonna and Riga are Short and are shared by all five box loops. Each loop sets Colonna
        ' back to its own start before drawing, so the value left over from an earlier loop never
        ' carries into the next one.
        Dim Colonna As Short
        Dim Riga As Short
        ' The processor holds the loaded template for the whole method, and the graphics and page
        ' below are taken from it. It is handed to SalvaFile only after every field has been added
        ' to the page, and it is disposed last.
        Dim Pdp As New PdfDocumentProcessor
        ' The template is read from PathModelli with "\9.pdf" appended. If that file cannot be
        ' loaded, the call throws here and no field is drawn, because no Try block surrounds the
        ' method.
        Pdp.LoadDocument(PathModelli & "\9.pdf")

        ' One PdfGraphics collects every string drawn in this method. It is tied to this
        ' processor, and none of its content is written to a page until AddToPageForeground near
        ' the end.
        Dim graphics As PdfGraphics = Pdp.CreateGraphics
        ' Only the last entry of this list is used. Every coordinate below is therefore measured
        ' against that page.
        Dim pages As IList(Of PdfPage) = Pdp.Document.Pages
        ' Everything is drawn on the last page of the template. A template with no pages makes
        ' pages.Count - 1 equal -1, and this line then fails.
        Dim page As PdfPage = pages(pages.Count - 1)

        ' This is the shared stock black brush, so it must not be disposed here.
        Dim Mybrush As SolidBrush = Brushes.Black
        ' The font is monospaced. Every character therefore has the same width, so the space
        ' padding added by FormattaADestra lines the last digit up at the same spot. A
        ' proportional font would make the right edges of the amounts wander.
        Dim font As Font = New Font("Lucida Console", 8.0!, FontStyle.Regular)
        ' posizDocX1 holds the layout position written in the code, and posizDocX2 holds the
        ' converted point that DrawString receives. Both are overwritten for every field, so each
        ' field must set the first and convert it before drawing, or it would reuse the previous
        ' field's point.
        Dim posizDocX1 As PointF, posizDocX2 As PointF

        ' Every position on the page goes through ConvertCoordinates with the same page and the
        ' same 96, 96 arguments. A new field must use the same call so it lines up with the
        ' others.
        posizDocX1 = New PointF(128, 27)
        ' The PointF literals are passed through ConvertCoordinates together with the page and 96,
        ' 96, so the numbers written in this method are never handed to DrawString directly.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        ' CF is drawn exactly as received, with no blanking or padding, on row 27, which it shares
        ' with the MODULO boxes.
        graphics.DrawString(CF, font, Mybrush, posizDocX2)

        ' A two-character MODULO fills the boxes at 544 and 560. A single character goes only into
        ' the right-hand box at 560, so it sits right-aligned. An empty value or one longer than
        ' two characters prints nothing.
        If Len(MODULO) = 2 Then
            ' Mid is one-based, so positions 1 and 2 take the first and second characters of a
            ' two-character MODULO. For example, "07" puts "0" at 544 and "7" at 560.
            Modulo1 = Mid(MODULO, 1, 1)
            Modulo2 = Mid(MODULO, 2, 1)

            posizDocX1 = New PointF(544, 27)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Modulo1, font, Mybrush, posizDocX2)

            posizDocX1 = New PointF(560, 27)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Modulo2, font, Mybrush, posizDocX2)

        ElseIf Len(MODULO) = 1 Then
            Modulo1 = Mid(MODULO, 1, 1)

            posizDocX1 = New PointF(560, 27)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Modulo1, font, Mybrush, posizDocX2)

        End If


        ' A zero becomes an empty box instead of a printed 0. The match is exact, so values such
        ' as " 0" or "0,00" are still printed. This must stay ahead of the drawing code.
        If Dato(13) = "0" Then Dato(13) = ""
        ' For Dato(13), and for Dato(14) below, "00" is blanked as well as "0". Dato(12), Dato(15)
        ' and Dato(16) treat only a single "0" as empty.
        If Dato(13) = "00" Then Dato(13) = ""

        If Dato(12) = "0" Then Dato(12) = ""

        If Dato(14) = "00" Then Dato(14) = ""

        If Dato(14) = "0" Then Dato(14) = ""
        If Dato(15) = "0" Then Dato(15) = ""
        If Dato(16) = "0" Then Dato(16) = ""

        ' Sezione 1°
        If Dato(55) = "0" Then Dato(55) = ""

        ' Dato(62) is blanked here and is also formatted to width 11 further down. Because the
        ' blanking runs first, the formatting receives the empty value and not "0".
        If Dato(62) = "0" Then Dato(62) = ""

        'conversione booleani
        Dato(2) = BasCostanti.DaBooleanAX(Dato(2))
        ' Each of these seven indexes is overwritten with whatever DaBooleanAX returns before
        ' anything is drawn. All other fields are printed without this conversion.
        Dato(3) = BasCostanti.DaBooleanAX(Dato(3))
        Dato(7) = BasCostanti.DaBooleanAX(Dato(7))
        Dato(37) = BasCostanti.DaBooleanAX(Dato(37))
        Dato(49) = BasCostanti.DaBooleanAX(Dato(49))
        Dato(64) = BasCostanti.DaBooleanAX(Dato(64))
        Dato(76) = BasCostanti.DaBooleanAX(Dato(76))

        'formattazione
        Dato(4) = BasCostanti.FormattaADestra(Dato(4), 13, 2)
        ' Dato(4) to Dato(6) are the only values formatted to width 13; the other amounts use 11.
        ' The width sets how many character cells the right alignment fills, so changing it moves
        ' only that field's last digit. These three values are drawn at 298, 399 and 485 on row
        ' 78.
        Dato(5) = BasCostanti.FormattaADestra(Dato(5), 13, 2)
        Dato(6) = BasCostanti.FormattaADestra(Dato(6), 13, 2)

        ' Fields 18 to 36 all use width 11. They are then drawn five to a row, 90 units apart
        ' starting at 125, over rows 198 to 306. The last row holds only four fields.
        For i = 18 To 36
            ' These are 19 fields, and each one is overwritten in place with its padded form. They
            ' fill the Sezione 3 grid drawn further down.
            Dato(i) = BasCostanti.FormattaADestra(Dato(i), 11, 2)
        Next i

        ' Dato(42) and Dato(45) to Dato(48) get the same width-11 formatting. Dato(43), which is
        ' drawn beside Dato(42) on row 413, is left unformatted.
        Dato(42) = BasCostanti.FormattaADestra(Dato(42), 11, 2)
        Dato(45) = BasCostanti.FormattaADestra(Dato(45), 11, 2)
        Dato(46) = BasCostanti.FormattaADestra(Dato(46), 11, 2)
        Dato(47) = BasCostanti.FormattaADestra(Dato(47), 11, 2)
        Dato(48) = BasCostanti.FormattaADestra(Dato(48), 11, 2)

        ' Sezione 2° e 6°
        Dato(60) = BasCostanti.FormattaADestra(Dato(60), 11, 2)
        ' Dato(60) to Dato(63) and Dato(65) are drawn on rows 593 and 617. Dato(64), which sits
        ' between them, is skipped here because it is one of the flags converted above.
        Dato(61) = BasCostanti.FormattaADestra(Dato(61), 11, 2)
        Dato(62) = BasCostanti.FormattaADestra(Dato(62), 11, 2)
        Dato(63) = BasCostanti.FormattaADestra(Dato(63), 11, 2)
        Dato(65) = BasCostanti.FormattaADestra(Dato(65), 11, 2)

        ' A code made of ten zeros counts as not filled in and is left blank.
        If Dato(1) = "0000000000" Then Dato(1) = ""


        ' Row 78 holds, from left to right, Dato(1), the two converted flags Dato(2) and Dato(3),
        ' and the three width-13 amounts Dato(4) to Dato(6).
        posizDocX1 = New PointF(125, 78)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(1), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(226, 78)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(2), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(262, 78)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(3), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(298, 78)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(4), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(399, 78)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(5), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(485, 78)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(6), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(125, 110)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(7), font, Mybrush, posizDocX2)

        ' Each box loop first fixes Riga and Colonna and then advances only Colonna, so all twelve
        ' DatoG1 characters stay on row 110.
        Riga = 110
        Colonna = 150
        ' There are twelve single-character boxes 14 units apart. With a start of 150 the last box
        ' sits at 150 + 11 * 14 = 304.
        For i = 1 To 12
            ' Each element is drawn whole; it is not cut to one character. The loop starts at
            ' index 1, so element 0 never affects the page.
            posizDocX1 = New PointF(Colonna, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(DatoG1(i), font, Mybrush, posizDocX2)
            Colonna = Colonna + 14
        Next i

        ' Row 162 runs from Dato(9) to Dato(17). Dato(12) and Dato(13) are only 15 units apart,
        ' and so are Dato(14) to Dato(16). These small values are the ones blanked above when they
        ' are zero.
        posizDocX1 = New PointF(125, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(9), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(241, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(10), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(334, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(11), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(403, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(12), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(418, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(13), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(461, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(14), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(475, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(15), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(490, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(16), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(514, 162)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(17), font, Mybrush, posizDocX2)

        ' Sezione 3°
        posizDocX1 = New PointF(125, 198)
        ' The Sezione 3 grid steps 36 units down per row (198, 234, 270 and 306) and 90 units
        ' across per column (125, 215, 305, 395 and 485). Dato(18 + 5 × row + column) lands in
        ' each cell, counting rows and columns from zero. For example, the third row's second cell
        ' is Dato(18 + 10 + 1) = Dato(29) at 215, 270.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(18), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(215, 198)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(19), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(305, 198)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(20), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(395, 198)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(21), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(485, 198)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(22), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(125, 234)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(23), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(215, 234)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(24), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(305, 234)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(25), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(395, 234)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(26), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(485, 234)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(27), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(125, 270)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(28), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(215, 270)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(29), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(305, 270)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(30), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(395, 270)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(31), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(485, 270)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(32), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(125, 306)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(33), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(215, 306)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(34), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(305, 306)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(35), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(395, 306)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(36), font, Mybrush, posizDocX2)

        ' Sezione 4°
        posizDocX1 = New PointF(126, 335)
        ' Dato(37) is a flag converted above. It is drawn at x 126, one unit right of the 125 used
        ' elsewhere, and at row 335, three units above the DatoG2 boxes on row 338.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(37), font, Mybrush, posizDocX2)


        Riga = 338
        Colonna = 150
        For i = 1 To 12
            posizDocX1 = New PointF(Colonna, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(DatoG2(i), font, Mybrush, posizDocX2)
            Colonna = Colonna + 14
        Next i

        posizDocX1 = New PointF(341, 341)
        ' Dato(39) is drawn to the right of the last DatoG2 box, which sits at 304, and three
        ' units lower than that row.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(39), font, Mybrush, posizDocX2)

        ' Sezione 5°
        Riga = 375
        ' This row starts further left, so its twelve boxes run from 127 to 127 + 11 * 14 = 281.
        Colonna = 127
        For i = 1 To 12
            posizDocX1 = New PointF(Colonna, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(DatoG3(i), font, Mybrush, posizDocX2)
            Colonna = Colonna + 14
        Next i

        posizDocX1 = New PointF(342, 377)
        ' Dato(41) comes after the last DatoG3 box at 281 and sits two units below row 375.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(41), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(125, 413)
        ' Dato(42) is a width-11 amount, while Dato(43) is drawn raw. Both sit on row 413, just
        ' below the DatoG4 boxes on row 411.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(42), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(212, 413)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(43), font, Mybrush, posizDocX2)

        ' These twelve boxes run from 329 to 329 + 11 * 14 = 483.
        Colonna = 329
        Riga = 411
        For i = 1 To 12
            posizDocX1 = New PointF(Colonna, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(DatoG4(i), font, Mybrush, posizDocX2)
            Colonna = Colonna + 14
        Next i

        'sezione 6°
        posizDocX1 = New PointF(125, 449)
        ' The four width-11 amounts of row 449 sit at 125, 241, 356 and 471. The gaps are 116, 115
        ' and 115, not the 90-unit step of the Sezione 3 grid.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(45), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(241, 449)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(46), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(356, 449)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(47), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(471, 449)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(48), font, Mybrush, posizDocX2)

        Riga = 482
        ' Dato(49) is one of the converted flags. Its x of 129 is left of the first DatoG5 box at
        ' 150.
        posizDocX1 = New PointF(129, Riga)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(49), font, Mybrush, posizDocX2)

        ' These boxes share row 482 with the flag printed at 129 just before them, so Riga must
        ' not change between the two.
        Colonna = 150
        For i = 1 To 12
            posizDocX1 = New PointF(Colonna, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(DatoG5(i), font, Mybrush, posizDocX2)
            Colonna = Colonna + 14
        Next i
        posizDocX1 = New PointF(335, 484)
        ' Dato(51) and Dato(52) follow the DatoG5 boxes, which end at 150 + 11 × 14 = 304. They
        ' sit two and three units below row 482.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(51), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(370, 485)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(52), font, Mybrush, posizDocX2)

        ' Slashes are removed so that a value written as 12/3456 becomes 123456 and splits into
        ' "12" and "3456" for the two boxes.
        Dato(53) = Replace(Dato(53), "/", "")
        ' A value without slashes passes through Replace unchanged, so 123456 is accepted just
        ' like 12/3456. The slash-free result stays in Dato for the caller.
        Dato(54) = Replace(Dato(54), "/", "")

        ' The value "1" fills both boxes with XX. A value of any other length besides 6 prints
        ' nothing at all.
        If Dato(53) = "1" Then
            posizDocX1 = New PointF(125, 527)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString("XX", font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(150, 527)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString("XX", font, Mybrush, posizDocX2)
        ElseIf Len(Dato(53)) = 6 Then
            ' Mid(…, 3, 4) takes characters 3 to 6. For example, "031999" prints "03" at 125 and
            ' "1999" at 150.
            posizDocX1 = New PointF(125, 527)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(53), 1, 2), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(150, 527)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(53), 3, 4), font, Mybrush, posizDocX2)
        End If

        If Dato(54) = "1" Then
            posizDocX1 = New PointF(198, 527)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString("XX", font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(220, 527)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString("XX", font, Mybrush, posizDocX2)
        ElseIf Len(Dato(54)) = 6 Then
            ' Dato(54) follows the same rules as Dato(53) but uses the boxes at 198 and 220. For
            ' example, "12/2005" becomes "122005" and prints "12" and "2005".
            posizDocX1 = New PointF(198, 527)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(54), 1, 2), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(220, 527)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(54), 3, 4), font, Mybrush, posizDocX2)
        End If

        posizDocX1 = New PointF(277, 533)
        ' Dato(55) was blanked above when it was "0". It is drawn six units below the 527 row of
        ' the two split fields.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(55), font, Mybrush, posizDocX2)


        'sezione 7°
        posizDocX1 = New PointF(125, 570)
        ' In Sezione 7, Dato(56) to Dato(59) are drawn raw, Dato(60) to Dato(63) and Dato(65) are
        ' the width-11 amounts, and Dato(64) is a converted flag.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(56), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(241, 570)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(57), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(125, 593)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(58), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(226, 593)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(59), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(285, 593)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(60), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(385, 593)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(61), font, Mybrush, posizDocX2)

        posizDocX1 = New PointF(125, 617)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(62), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(226, 617)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(63), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(335, 617)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(64), font, Mybrush, posizDocX2)
        posizDocX1 = New PointF(386, 617)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(65), font, Mybrush, posizDocX2)


        ' Sezione 8°
        posizDocX1 = New PointF(125, 659)
        ' Dato(71) takes the space at 125 on row 659, left of the first of the eleven Dato(72)
        ' boxes, which starts at 161.
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(71), font, Mybrush, posizDocX2)

        ' An all-zero code prints as empty boxes, and the flag value "1" fills all eleven boxes
        ' with X.
        If Dato(72) = "00000000000" Then Dato(72) = ""
        If Dato(72) = "1" Then Dato(72) = "XXXXXXXXXXX"

        Riga = 659

        ' The eleven boxes are not evenly spaced, so each character has its own position. Mid
        ' returns an empty string past the end of a shorter value, which leaves the trailing boxes
        ' blank. Characters after the eleventh are never printed.
        If Len(Dato(72)) > 0 Then

            ' For "12345678901", "1" lands at 161, "2" at 175, and so on up to the last "1" at
            ' 307. The gaps between boxes vary from 13 to 18 units, which is why no loop with a
            ' fixed step is used.
            posizDocX1 = New PointF(161, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 1, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(175, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 2, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(193, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 3, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(209, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 4, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(222, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 5, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(237, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 6, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(251, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 7, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(265, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 8, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(278, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 9, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(294, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 10, 1), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(307, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(72), 11, 1), font, Mybrush, posizDocX2)

        End If

        ' These fields split 2 + 2. For example, 12/34 becomes 1234 and prints as "12" and "34".
        ' The value "1" prints XX in both boxes, and any other length leaves them blank.
        Dato(73) = Replace(Dato(73), "/", "")
        Dato(74) = Replace(Dato(74), "/", "")

        ' Riga is set to 659 again here, so the Dato(73) and Dato(74) boxes share the row of the
        ' Dato(72) boxes without depending on the If block above.
        Riga = 659
        If Dato(73) = "1" Then
            posizDocX1 = New PointF(341, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString("XX", font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(361, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString("XX", font, Mybrush, posizDocX2)
        ElseIf Len(Dato(73)) = 4 Then
            ' Mid(…, 3, 2) takes the last two of the four characters. For example, "0324" prints
            ' "03" at 341 and "24" at 361.
            posizDocX1 = New PointF(341, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(73), 1, 2), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(361, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(73), 3, 2), font, Mybrush, posizDocX2)
        End If

        If Dato(74) = "1" Then
            posizDocX1 = New PointF(412, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString("XX", font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(432, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString("XX", font, Mybrush, posizDocX2)
        ElseIf Len(Dato(74)) = 4 Then
            ' Dato(74) uses the same 2 + 2 split at 412 and 432, which keeps the same 20-unit gap
            ' as Dato(73)'s pair at 341 and 361.
            posizDocX1 = New PointF(412, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(74), 1, 2), font, Mybrush, posizDocX2)
            posizDocX1 = New PointF(432, Riga)
            posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
            graphics.DrawString(Mid(Dato(74), 3, 2), font, Mybrush, posizDocX2)
        End If

        posizDocX1 = New PointF(478, 659)
        ' Dato(75) is drawn raw at 478, between the Dato(74) pair and the flag Dato(76).
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(75), font, Mybrush, posizDocX2)

        ' This flag sits slightly lower than the rest of row 659.
        posizDocX1 = New PointF(545, 663)
        posizDocX2 = BasCostanti.ConvertCoordinates(posizDocX1, page, 96, 96)
        graphics.DrawString(Dato(76), font, Mybrush, posizDocX2)


        ' All DrawString calls only collect content. Nothing reaches the page until it is added
        ' here, so any new field must be drawn before this line.
        graphics.AddToPageForeground(page)
        ' SalvaFile receives the processor only after AddToPageForeground, so the saved output
        ' already contains every drawn field.
        SalvaFile(Pdp)
        ' The graphics, the font and then the processor are disposed after saving. The brush is
        ' left alone because it is the shared stock one.
        graphics.Dispose()
        font.Dispose()
        Pdp.Dispose()
    End Sub


End Class
