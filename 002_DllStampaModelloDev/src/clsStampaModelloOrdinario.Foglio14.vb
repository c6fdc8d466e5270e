Imports DevExpress.Pdf

Partial Public Class clsStampaModelloOrdinario


    ''' <summary>
    ''' Fills the last page of the template 14.pdf with the tax code, the module number and the
    ''' values of Dato, then passes the processor to SalvaFile. Dato is read at 1 to 21, 101 to 121,
    ''' 201 to 221, 301 to 321 and 401 to 421, so its upper bound must be at least 421. Index 0 and
    ''' the gaps between blocks are never read. An array argument shares its elements with the
    ''' caller even when declared ByVal, so the caller's Dato comes back with zeros blanked and flag
    ''' entries converted.
    ''' </summary>
    Public Sub CreaFoglio14(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)
        ' i is a Short, whose range reaches 32767, so the loop bound of 421 fits easily; the
        ' counter is used only by the blanking loop further down.
        Dim i As Short
        Dim Modulo1 As String
        Dim Modulo2 As String


        ' Both digits start as "" so that a one-character MODULO leaves Modulo2 empty and undrawn,
        ' and a MODULO of any other length leaves both unused.
        Modulo1 = ""
        Modulo2 = ""


        Rem Trova file nella cartella corretta
        Dim Path As String

        ' PathModelli must hold the folder that contains 14.pdf, without the file name.
        Path = PathModelli & "\14.pdf"


        ' The size is in points and feeds the single font below. Because that font is monospaced,
        ' a larger size widens every character equally, so a value that fits its box at 8 can
        ' spill into the neighbouring box.
        Dim fontSize As Single = 8.0F


        ' The processor holds the loaded template and everything drawn onto it. It is disposed
        ' only at the very end, after SalvaFile has received it.
        Dim processor As PdfDocumentProcessor = New PdfDocumentProcessor()


        ' The template has to be loaded before the graphics and page lookups below, because the
        ' page and every converted coordinate are taken from this document.
        processor.LoadDocument(Path)
        ' One graphics object gathers every field of the page. It is disposed only after
        ' SalvaFile, so its content has already been placed on the page by then.
        Dim graphics As PdfGraphics = processor.CreateGraphics()

        ' Only the last page of the template is written to. A template with no pages makes the
        ' index -1, and the lookup throws. Every ConvertCoordinates call below measures
        ' against this page.
        Dim page As PdfPage = processor.Document.Pages(processor.Document.Pages.Count - 1)


        ' Brushes.Black is a shared instance from System.Drawing; it must not be disposed here.
        Dim brush As System.Drawing.SolidBrush = CType(System.Drawing.Brushes.Black, System.Drawing.SolidBrush)
        ' Lucida Console is monospaced, so each character takes the same width and a value's drawn
        ' width depends only on its length. One size is used for every field on the page.
        Dim font As New System.Drawing.Font("Lucida Console", fontSize, FontStyle.Regular)
        ' drawPoint only ever holds template units. Each field reuses it and keeps the converted
        ' result in its own variable, so the unconverted point is never passed to DrawString.
        Dim drawPoint As System.Drawing.PointF


        ' The tax code shares y 27 with the two module boxes at x 544 and 560, so all three values
        ' sit on the same header line.
        drawPoint = New PointF(128, 27) 'codice fiscale
        ' Every position on this page is converted with the same 96, 96 pair against the same
        ' page. A new field must use the same pair and page to share their scale.
        Dim drawPointCF As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)


        ' CF is drawn exactly as received, with no padding, trimming or case change; any
        ' formatting has to be done by the caller.
        graphics.DrawString(CF, font, brush, drawPointCF)

        ' The module number has two boxes. Two characters fill both: "12" puts "1" at x 544 and
        ' "2" at x 560. A single character goes only into the right box at 560, so "7" reads as
        ' units. Any other length, including an empty or Nothing MODULO (Len gives 0), draws no
        ' module number.
        If Len(MODULO) = 2 Then
            ' Mid is 1-based, so Mid(MODULO, 1, 1) is the first character and Mid(MODULO, 2, 1)
            ' the second; for "12" they give "1" and "2".
            Modulo1 = Mid(MODULO, 1, 1)
            Modulo2 = Mid(MODULO, 2, 1)

            drawPoint = New PointF(544, 27)
            Dim drawPoint1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)

            graphics.DrawString(Modulo1, font, brush, drawPoint1)


            ' The right box is 16 units to the right of the left one, one box width, on the same y
            ' 27.
            drawPoint = New PointF(560, 27)
            Dim drawPoint2 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)

            graphics.DrawString(Modulo2, font, brush, drawPoint2)
        ElseIf Len(MODULO) = 1 Then
            ' In this branch Modulo2 stays "" and nothing is drawn at x 544, so the left box stays
            ' blank.
            Modulo1 = Mid(MODULO, 1, 1)

            drawPoint = New PointF(560, 27)
            ' A single digit uses x 560, the same spot as the second digit of a two-character
            ' value, so the units digit always lands in the right box.
            Dim drawPoint1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)

            graphics.DrawString(Modulo1, font, brush, drawPoint1)
        End If


        ' Zero amounts print as blank boxes. Only an entry equal to exactly "0" is emptied; values
        ' such as "0,00" or " 0" are drawn as they are.
        For i = 1 To 421
            ' The listed indices are the flag entries. Their Case has no body, so a flag holding
            ' "0" keeps its "0" and reaches DaBooleanAX unchanged. For example, Dato(2) = "0"
            ' stays "0", while Dato(4) = "0" becomes "".
            Select Case i
                'modificato 13.11.2015 1.6.9
                Case 2, 3, 21, 102, 103, 121, 202, 203, 221, 302, 303, 321, 402, 403, 421
                ' The loop visits every index from 1 to 421, including the indices between blocks,
                ' such as 22 to 100, that are never drawn. A "0" stored there is emptied as well,
                ' and the change is visible in the caller's array.
                Case Else
                    ' In Visual Basic string comparison a Nothing entry counts as "", which is not
                    ' "0", so such an entry is left as Nothing instead of raising an error.
                    If Dato(i) = "0" Then Dato(i) = ""
            End Select
        Next i

        ' The same three offsets, 2, 3 and 21, are converted in every block of 100. Adding a flag
        ' field means adding its index both here and to the Case list above.
        Dato(2) = DaBooleanAX(Dato(2))
        ' These conversions run after the blanking loop, which skipped these indices, so
        ' DaBooleanAX sees the flag values as the caller supplied them, including any "0".
        Dato(3) = DaBooleanAX(Dato(3))
        Dato(21) = DaBooleanAX(Dato(21))

        ' Each later block repeats offsets 2, 3 and 21 with 100 added per block, so 102, 202, 302
        ' and 402 are the counterparts of 2 in the other columns.
        Dato(102) = DaBooleanAX(Dato(102))
        Dato(103) = DaBooleanAX(Dato(103))
        Dato(121) = DaBooleanAX(Dato(121))

        Dato(202) = DaBooleanAX(Dato(202))
        Dato(203) = DaBooleanAX(Dato(203))
        Dato(221) = DaBooleanAX(Dato(221))

        Dato(302) = DaBooleanAX(Dato(302))
        Dato(303) = DaBooleanAX(Dato(303))
        Dato(321) = DaBooleanAX(Dato(321))

        Dato(402) = DaBooleanAX(Dato(402))
        Dato(403) = DaBooleanAX(Dato(403))
        Dato(421) = DaBooleanAX(Dato(421))

        'pagina-colonna-riga
        drawPoint = New PointF(118, 95)
        ' Each block of 100 indices is one column of the form, laid out the same way. Block n (0
        ' to 4) starts at y 95 + 132 × n. For example, Dato(105) is drawn at (385, 227), which is
        ' 132 below Dato(5) at (385, 95). Rows inside a column step about 24 units down: 95, 119,
        ' 143, 167, 190.
        Dim drawPointDato1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        ' No value on this page passes through FormattaADestra. Each is drawn as stored after
        ' blanking and flag conversion, so any padding or alignment inside a box depends on what
        ' the caller put in Dato.
        graphics.DrawString(Dato(1), font, brush, drawPointDato1)


        drawPoint = New PointF(190, 95)
        Dim drawPointDato2 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        ' Offsets 2 and 3, at x 190 and 248, show the flag values as converted above, not the raw
        ' input.
        graphics.DrawString(Dato(2), font, brush, drawPointDato2)


        drawPoint = New PointF(248, 95)
        Dim drawPointDato3 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(3), font, brush, drawPointDato3)


        drawPoint = New PointF(305, 95)
        Dim drawPointDato4 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        ' Offsets 4 and 5 close the first row at x 305 and 385, so the first row of each column
        ' holds offsets 1 to 5.
        graphics.DrawString(Dato(4), font, brush, drawPointDato4)

        drawPoint = New PointF(385, 95)
        Dim drawPointDato5 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(5), font, brush, drawPointDato5)


        ' The second row, y 119, holds offsets 6 to 8 at x 119, 450 and 493. Its x 119 is one unit
        ' right of the 118 used by the first, fourth and fifth rows, and every column repeats that
        ' difference.
        drawPoint = New PointF(119, 119)
        Dim drawPointDato6 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(6), font, brush, drawPointDato6)

        drawPoint = New PointF(450, 119)
        Dim drawPointDato7 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(7), font, brush, drawPointDato7)


        drawPoint = New PointF(493, 119)
        Dim drawPointDato8 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(8), font, brush, drawPointDato8)

        ' The third row, y 143, holds offsets 9 to 13. The last three, at x 486, 515 and 543, sit
        ' about 28 units apart near the right edge, so wide values there overlap quickly.
        drawPoint = New PointF(119, 143)
        Dim drawPointDato9 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(9), font, brush, drawPointDato9)


        drawPoint = New PointF(198, 143)
        Dim drawPointDato10 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(10), font, brush, drawPointDato10)


        drawPoint = New PointF(486, 143)
        Dim drawPointDato11 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(11), font, brush, drawPointDato11)

        drawPoint = New PointF(515, 143)
        Dim drawPointDato12 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(12), font, brush, drawPointDato12)


        drawPoint = New PointF(543, 143)
        Dim drawPointDato13 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(13), font, brush, drawPointDato13)


        ' The fourth row, y 167, holds offsets 14 to 19 at x 118, 183, 255, 334, 406 and 485, the
        ' fullest row of the column.
        drawPoint = New PointF(118, 167)
        Dim drawPointDato14 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(14), font, brush, drawPointDato14)

        drawPoint = New PointF(183, 167)
        Dim drawPointDato15 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(15), font, brush, drawPointDato15)

        drawPoint = New PointF(255, 167)
        Dim drawPointDato16 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(16), font, brush, drawPointDato16)

        drawPoint = New PointF(334, 167)
        Dim drawPointDato17 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(17), font, brush, drawPointDato17)


        drawPoint = New PointF(406, 167)
        Dim drawPointDato18 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(18), font, brush, drawPointDato18)

        ' This field sits one unit higher than the rest of its row (166 against 167). The field at
        ' offset 21 sits one unit lower (191 against 190). Both shifts repeat in every column, so
        ' keep them when moving a row.
        drawPoint = New PointF(485, 166)
        Dim drawPointDato19 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(19), font, brush, drawPointDato19)


        ' The fifth row holds only offsets 20 and 21. Offset 21 is a flag and uses x 255, the same
        ' x as offset 16 in the row above.
        drawPoint = New PointF(118, 190)
        Dim drawPointDato20 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(20), font, brush, drawPointDato20)


        drawPoint = New PointF(255, 191)
        Dim drawPointDato21 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(21), font, brush, drawPointDato21)


        'colonna 2

        drawPoint = New PointF(118, 227)
        ' Column 2 repeats column 1 with indices +100 and y +132. A change to an x position in one
        ' column has to be copied to the other four to keep them aligned.
        Dim drawPointDato101 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(101), font, brush, drawPointDato101)


        drawPoint = New PointF(190, 227)
        Dim drawPointDato102 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        ' Dato(102) and Dato(103) are this column's converted flags, drawn at the same x 190 and
        ' 248 as offsets 2 and 3.
        graphics.DrawString(Dato(102), font, brush, drawPointDato102)


        drawPoint = New PointF(248, 227)
        Dim drawPointDato103 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(103), font, brush, drawPointDato103)


        drawPoint = New PointF(305, 227)
        Dim drawPointDato104 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(104), font, brush, drawPointDato104)

        drawPoint = New PointF(385, 227)
        Dim drawPointDato105 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(105), font, brush, drawPointDato105)


        ' Dato(106) lands at (119, 251). It keeps the one-unit-right x of the second row, and 251
        ' is 119 + 132.
        drawPoint = New PointF(119, 251)
        Dim drawPointDato106 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(106), font, brush, drawPointDato106)

        drawPoint = New PointF(450, 251)
        Dim drawPointDato107 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(107), font, brush, drawPointDato107)


        drawPoint = New PointF(493, 251)
        Dim drawPointDato108 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(108), font, brush, drawPointDato108)

        drawPoint = New PointF(119, 275)
        Dim drawPointDato109 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(109), font, brush, drawPointDato109)


        drawPoint = New PointF(198, 275)
        Dim drawPointDato110 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(110), font, brush, drawPointDato110)


        drawPoint = New PointF(486, 275)
        Dim drawPointDato111 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(111), font, brush, drawPointDato111)

        drawPoint = New PointF(515, 275)
        Dim drawPointDato112 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(112), font, brush, drawPointDato112)


        drawPoint = New PointF(543, 275)
        Dim drawPointDato113 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(113), font, brush, drawPointDato113)


        ' Row y 299, which is 167 + 132, holds offsets 114 to 119 at the same six x positions as
        ' offsets 14 to 19.
        drawPoint = New PointF(118, 299)
        Dim drawPointDato114 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(114), font, brush, drawPointDato114)

        drawPoint = New PointF(183, 299)
        Dim drawPointDato115 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(115), font, brush, drawPointDato115)

        drawPoint = New PointF(255, 299)
        Dim drawPointDato116 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(116), font, brush, drawPointDato116)

        drawPoint = New PointF(334, 299)
        Dim drawPointDato117 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(117), font, brush, drawPointDato117)


        drawPoint = New PointF(406, 299)
        Dim drawPointDato118 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(118), font, brush, drawPointDato118)

        ' Offset 119 keeps the one-unit lift of offset 19, since 298 is 166 + 132.
        drawPoint = New PointF(485, 298)
        Dim drawPointDato119 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(119), font, brush, drawPointDato119)


        drawPoint = New PointF(118, 322)
        Dim drawPointDato120 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(120), font, brush, drawPointDato120)

        drawPoint = New PointF(255, 323)
        ' Offset 121 is this column's third flag. Its y 323 is 191 + 132, so it keeps the one-unit
        ' drop of offset 21.
        Dim drawPointDato121 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(121), font, brush, drawPointDato121)


        'colonna 3

        drawPoint = New PointF(118, 359)
        ' Column 3 starts at y 359, which is 95 + 2 × 132, so every y in this block is its column
        ' 1 counterpart plus 264.
        Dim drawPointDato201 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(201), font, brush, drawPointDato201)


        drawPoint = New PointF(190, 359)
        Dim drawPointDato202 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(202), font, brush, drawPointDato202)


        drawPoint = New PointF(248, 359)
        Dim drawPointDato203 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(203), font, brush, drawPointDato203)


        drawPoint = New PointF(305, 359)
        Dim drawPointDato204 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(204), font, brush, drawPointDato204)

        drawPoint = New PointF(385, 359)
        Dim drawPointDato205 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(205), font, brush, drawPointDato205)


        ' Offsets 206 to 208 reuse x 119, 450 and 493 at y 383, which is 119 + 264.
        drawPoint = New PointF(119, 383)
        Dim drawPointDato206 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(206), font, brush, drawPointDato206)

        drawPoint = New PointF(450, 383)
        Dim drawPointDato207 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(207), font, brush, drawPointDato207)


        drawPoint = New PointF(493, 383)
        Dim drawPointDato208 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(208), font, brush, drawPointDato208)

        drawPoint = New PointF(119, 407)
        Dim drawPointDato209 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(209), font, brush, drawPointDato209)


        drawPoint = New PointF(198, 407)
        Dim drawPointDato210 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(210), font, brush, drawPointDato210)


        drawPoint = New PointF(486, 407)
        Dim drawPointDato211 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(211), font, brush, drawPointDato211)

        drawPoint = New PointF(515, 407)
        Dim drawPointDato212 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(212), font, brush, drawPointDato212)


        drawPoint = New PointF(543, 407)
        Dim drawPointDato213 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(213), font, brush, drawPointDato213)


        drawPoint = New PointF(118, 431)
        Dim drawPointDato214 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(214), font, brush, drawPointDato214)

        drawPoint = New PointF(183, 431)
        Dim drawPointDato215 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(215), font, brush, drawPointDato215)

        drawPoint = New PointF(255, 431)
        Dim drawPointDato216 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(216), font, brush, drawPointDato216)

        drawPoint = New PointF(334, 431)
        Dim drawPointDato217 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(217), font, brush, drawPointDato217)


        drawPoint = New PointF(406, 431)
        Dim drawPointDato218 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(218), font, brush, drawPointDato218)

        ' Offset 219 sits at 430, which is 166 + 264, one unit above the other fields of its row
        ' at 431.
        drawPoint = New PointF(485, 430)
        Dim drawPointDato219 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(219), font, brush, drawPointDato219)


        drawPoint = New PointF(118, 454)
        Dim drawPointDato220 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(220), font, brush, drawPointDato220)

        drawPoint = New PointF(255, 455)
        ' Offset 221 is this column's third flag, at y 455 = 191 + 264, one unit below offset 220
        ' at 454.
        Dim drawPointDato221 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(221), font, brush, drawPointDato221)


        ' colonna 4

        drawPoint = New PointF(118, 491)
        ' Column 4 begins at y 491 = 95 + 3 × 132, so its fields are the column 1 rows moved down
        ' by 396.
        Dim drawPointDato301 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(301), font, brush, drawPointDato301)


        drawPoint = New PointF(190, 491)
        Dim drawPointDato302 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(302), font, brush, drawPointDato302)


        drawPoint = New PointF(248, 491)
        Dim drawPointDato303 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(303), font, brush, drawPointDato303)


        drawPoint = New PointF(305, 491)
        Dim drawPointDato304 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(304), font, brush, drawPointDato304)

        drawPoint = New PointF(385, 491)
        Dim drawPointDato305 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(305), font, brush, drawPointDato305)


        drawPoint = New PointF(119, 515)
        Dim drawPointDato306 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(306), font, brush, drawPointDato306)

        drawPoint = New PointF(450, 515)
        Dim drawPointDato307 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(307), font, brush, drawPointDato307)


        drawPoint = New PointF(493, 515)
        Dim drawPointDato308 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(308), font, brush, drawPointDato308)

        ' Offsets 309 to 313 fill row y 539 = 143 + 396, with the three tight boxes at 486, 515
        ' and 543 again on the right.
        drawPoint = New PointF(119, 539)
        Dim drawPointDato309 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(309), font, brush, drawPointDato309)


        drawPoint = New PointF(198, 539)
        Dim drawPointDato310 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(310), font, brush, drawPointDato310)


        drawPoint = New PointF(486, 539)
        Dim drawPointDato311 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(311), font, brush, drawPointDato311)

        drawPoint = New PointF(515, 539)
        Dim drawPointDato312 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(312), font, brush, drawPointDato312)


        drawPoint = New PointF(543, 539)
        Dim drawPointDato313 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(313), font, brush, drawPointDato313)


        drawPoint = New PointF(118, 563)
        Dim drawPointDato314 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(314), font, brush, drawPointDato314)

        drawPoint = New PointF(183, 563)
        Dim drawPointDato315 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(315), font, brush, drawPointDato315)

        drawPoint = New PointF(255, 563)
        Dim drawPointDato316 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(316), font, brush, drawPointDato316)

        drawPoint = New PointF(334, 563)
        Dim drawPointDato317 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(317), font, brush, drawPointDato317)


        drawPoint = New PointF(406, 563)
        Dim drawPointDato318 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(318), font, brush, drawPointDato318)

        ' Offset 319 at 562 is 166 + 396, which keeps the one-unit lift of its row.
        drawPoint = New PointF(485, 562)
        Dim drawPointDato319 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(319), font, brush, drawPointDato319)


        drawPoint = New PointF(118, 586)
        Dim drawPointDato320 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(320), font, brush, drawPointDato320)

        drawPoint = New PointF(255, 587)
        Dim drawPointDato321 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(321), font, brush, drawPointDato321)

        'colonna5 
        drawPoint = New PointF(118, 623)
        ' Column 5 is the last block and starts at 623 = 95 + 4 × 132. Its bottom row at 718 and
        ' 719 holds the lowest fields on the page, so any extra block would need room below them
        ' on the template.
        Dim drawPointDato401 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(401), font, brush, drawPointDato401)

        drawPoint = New PointF(190, 623)
        Dim drawPointDato402 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(402), font, brush, drawPointDato402)

        drawPoint = New PointF(248, 623)
        Dim drawPointDato403 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(403), font, brush, drawPointDato403)

        drawPoint = New PointF(305, 623)
        Dim drawPointDato404 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(404), font, brush, drawPointDato404)

        drawPoint = New PointF(385, 623)
        Dim drawPointDato405 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(405), font, brush, drawPointDato405)


        drawPoint = New PointF(119, 647)
        Dim drawPointDato406 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(406), font, brush, drawPointDato406)

        drawPoint = New PointF(450, 647)
        Dim drawPointDato407 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(407), font, brush, drawPointDato407)

        ' Offsets 406 to 408 at y 647 = 119 + 528 keep the x 119, 450 and 493 of the second row.
        drawPoint = New PointF(493, 647)
        Dim drawPointDato408 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(408), font, brush, drawPointDato408)

        drawPoint = New PointF(119, 671)
        Dim drawPointDato409 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(409), font, brush, drawPointDato409)


        drawPoint = New PointF(198, 671)
        Dim drawPointDato410 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(410), font, brush, drawPointDato410)


        drawPoint = New PointF(486, 671)
        Dim drawPointDato411 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(411), font, brush, drawPointDato411)

        drawPoint = New PointF(515, 671)
        Dim drawPointDato412 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(412), font, brush, drawPointDato412)


        drawPoint = New PointF(543, 671)
        Dim drawPointDato413 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(413), font, brush, drawPointDato413)

        drawPoint = New PointF(118, 695)
        Dim drawPointDato414 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(414), font, brush, drawPointDato414)

        drawPoint = New PointF(183, 695)
        Dim drawPointDato415 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(415), font, brush, drawPointDato415)

        drawPoint = New PointF(255, 695)
        Dim drawPointDato416 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(416), font, brush, drawPointDato416)

        drawPoint = New PointF(334, 695)
        Dim drawPointDato417 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(417), font, brush, drawPointDato417)


        drawPoint = New PointF(406, 695)
        Dim drawPointDato418 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(418), font, brush, drawPointDato418)

        ' Offset 419 at 694 is 166 + 528, and offset 421 below is 191 + 528, so the two one-unit
        ' shifts hold in this last column too.
        drawPoint = New PointF(485, 694)
        Dim drawPointDato419 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(419), font, brush, drawPointDato419)

        drawPoint = New PointF(118, 718)
        Dim drawPointDato420 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(420), font, brush, drawPointDato420)

        ' Dato(421) is the last flag and the last field drawn. Any new field belongs before the
        ' foreground call that follows.
        drawPoint = New PointF(255, 719)
        Dim drawPointDato421 As PointF = BasCostanti.ConvertCoordinates(drawPoint, page, 96, 96)
        graphics.DrawString(Dato(421), font, brush, drawPointDato421)

        ' Strings drawn through graphics reach the page only when added here. This call must
        ' therefore follow the last DrawString and come before SalvaFile.
        graphics.AddToPageForeground(page)
        ' SalvaFile receives the processor while it is still open and after the text has been
        ' placed on the page, so the processor must not be disposed before this call.
        SalvaFile(processor)
        ' The font was created in this method, so it is disposed here. The graphics and the
        ' processor are disposed once saving has returned.
        graphics.Dispose()
        font.Dispose()
        processor.Dispose()

    End Sub
End Class
