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
        Dim i As Short
        Dim Modulo1 As String
        Dim Modulo2 As String
        Dim j As Integer


        Modulo1 = ""
        Modulo2 = ""


        j = 0

        Rem Trova file nella cartella corretta
        Dim Path As String

        ' PathModelli must hold the folder that contains 14.pdf, without the file name.
        Path = PathModelli & "\14.pdf"


        Dim fontSize As Single = 8.0F


        Dim processor As PdfDocumentProcessor = New PdfDocumentProcessor()


        processor.LoadDocument(Path)
        Dim graphics As PdfGraphics = processor.CreateGraphics()

        ' Only the last page of the template is written to. A template with no pages makes the
        ' index -1, and the lookup throws. Despite its name, this variable holds the whole
        ' PdfPage, which every ConvertCoordinates call below measures against.
        Dim pageCropBox As PdfPage = processor.Document.Pages(processor.Document.Pages.Count - 1)


        ' Brushes.Black is a shared instance from System.Drawing; it must not be disposed here.
        Dim Review As System.Drawing.SolidBrush = CType(System.Drawing.Brushes.Black, System.Drawing.SolidBrush)
        ' Lucida Console is monospaced, so each character takes the same width and a value's drawn
        ' width depends only on its length. One size is used for every field on the page.
        Dim drawFormat As New System.Drawing.Font("Lucida Console", fontSize, FontStyle.Regular)
        Dim drawPoint As System.Drawing.PointF


        drawPoint = New PointF(128, 27) 'codice fiscale
        ' Every position on this page is converted with the same 96, 96 pair against the same
        ' page. A new field must use the same pair and page to share their scale.
        Dim drawPointCF As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)


        graphics.DrawString(CF, drawFormat, Review, drawPointCF)

        ' The module number has two boxes. Two characters fill both: "12" puts "1" at x 544 and
        ' "2" at x 560. A single character goes only into the right box at 560, so "7" reads as
        ' units. Any other length, including an empty or Nothing MODULO (Len gives 0), draws no
        ' module number.
        If Len(MODULO) = 2 Then
            Modulo1 = Mid(MODULO, 1, 1)
            Modulo2 = Mid(MODULO, 2, 1)

            drawPoint = New PointF(544, 27)
            Dim drawPoint1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)

            graphics.DrawString(Modulo1, drawFormat, Review, drawPoint1)


            drawPoint = New PointF(560, 27)
            Dim drawPoint2 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)

            graphics.DrawString(Modulo2, drawFormat, Review, drawPoint2)
        ElseIf Len(MODULO) = 1 Then
            Modulo1 = Mid(MODULO, 1, 1)

            drawPoint = New PointF(560, 27)
            Dim drawPoint1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)

            graphics.DrawString(Modulo1, drawFormat, Review, drawPoint1)
        End If


        ' Zero amounts print as blank boxes. Only an entry equal to exactly "0" is emptied; values
        ' such as "0,00" or " 0" are drawn as they are.
        For i = 1 To 421
            Select Case i
                'modificato 13.11.2015 1.6.9
                Case 2, 3, 21, 102, 103, 121, 202, 203, 221, 302, 303, 321, 402, 403, 421
                Case Else
                    If Dato(i) = "0" Then Dato(i) = ""
            End Select
        Next i

        ' The same three offsets, 2, 3 and 21, are converted in every block of 100. Adding a flag
        ' field means adding its index both here and to the Case list above.
        Dato(2) = DaBooleanAX(Dato(2))
        Dato(3) = DaBooleanAX(Dato(3))
        Dato(21) = DaBooleanAX(Dato(21))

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
        Dim drawPoint102C1R1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(1), drawFormat, Review, drawPoint102C1R1)


        drawPoint = New PointF(190, 95)
        Dim drawPoint102C1R2 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(2), drawFormat, Review, drawPoint102C1R2)


        drawPoint = New PointF(248, 95)
        Dim drawPoint102C1R3 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(3), drawFormat, Review, drawPoint102C1R3)


        drawPoint = New PointF(305, 95)
        Dim drawPoint102C1R4 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(4), drawFormat, Review, drawPoint102C1R4)

        drawPoint = New PointF(385, 95)
        Dim drawPoint102C1R5 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(5), drawFormat, Review, drawPoint102C1R5)


        drawPoint = New PointF(119, 119)
        ' The R number in these variable names is not the Dato index: Dato(6) is drawn through
        ' drawPoint102C1R8. Only the index passed to DrawString decides which value lands at this
        ' position.
        Dim drawPoint102C1R8 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(6), drawFormat, Review, drawPoint102C1R8)

        drawPoint = New PointF(450, 119)
        Dim drawPoint102C1R9 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(7), drawFormat, Review, drawPoint102C1R9)


        drawPoint = New PointF(493, 119)
        Dim drawPoint102C1R10 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(8), drawFormat, Review, drawPoint102C1R10)

        drawPoint = New PointF(119, 143)
        Dim drawPoint102C1R11 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(9), drawFormat, Review, drawPoint102C1R11)


        drawPoint = New PointF(198, 143)
        Dim drawPoint102C1R12 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(10), drawFormat, Review, drawPoint102C1R12)


        drawPoint = New PointF(486, 143)
        Dim drawPoint102C1R13 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(11), drawFormat, Review, drawPoint102C1R13)

        drawPoint = New PointF(515, 143)
        Dim drawPoint102C1R14 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(12), drawFormat, Review, drawPoint102C1R14)


        drawPoint = New PointF(543, 143)
        Dim drawPoint102C1R15 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(13), drawFormat, Review, drawPoint102C1R15)


        drawPoint = New PointF(118, 167)
        Dim drawPoint102C1R16 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(14), drawFormat, Review, drawPoint102C1R16)

        drawPoint = New PointF(183, 167)
        Dim drawPoint102C1R18 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(15), drawFormat, Review, drawPoint102C1R18)

        drawPoint = New PointF(255, 167)
        Dim drawPoint102C1R19 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(16), drawFormat, Review, drawPoint102C1R19)

        drawPoint = New PointF(334, 167)
        Dim drawPoint102C1R20 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(17), drawFormat, Review, drawPoint102C1R20)


        drawPoint = New PointF(406, 167)
        Dim drawPoint102C1R21 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(18), drawFormat, Review, drawPoint102C1R21)

        ' This field sits one unit higher than the rest of its row (166 against 167). The field at
        ' offset 21 sits one unit lower (191 against 190). Both shifts repeat in every column, so
        ' keep them when moving a row.
        drawPoint = New PointF(485, 166)
        Dim drawPoint102C1R22 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(19), drawFormat, Review, drawPoint102C1R22)


        drawPoint = New PointF(118, 190)
        Dim drawPoint102C1R24 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(20), drawFormat, Review, drawPoint102C1R24)


        drawPoint = New PointF(255, 191)
        Dim drawPoint102C1R36 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(21), drawFormat, Review, drawPoint102C1R36)


        'colonna 2

        drawPoint = New PointF(118, 227)
        ' Column 2 repeats column 1 with indices +100 and y +132. A change to an x position in one
        ' column has to be copied to the other four to keep them aligned.
        Dim drawPoint102C2R1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(101), drawFormat, Review, drawPoint102C2R1)


        drawPoint = New PointF(190, 227)
        Dim drawPoint102C2R2 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(102), drawFormat, Review, drawPoint102C2R2)


        drawPoint = New PointF(248, 227)
        Dim drawPoint102C2R3 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(103), drawFormat, Review, drawPoint102C2R3)


        drawPoint = New PointF(305, 227)
        Dim drawPoint102C2R4 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(104), drawFormat, Review, drawPoint102C2R4)

        drawPoint = New PointF(385, 227)
        Dim drawPoint102C2R5 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(105), drawFormat, Review, drawPoint102C2R5)


        drawPoint = New PointF(119, 251)
        Dim drawPoint102C2R8 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(106), drawFormat, Review, drawPoint102C2R8)

        drawPoint = New PointF(450, 251)
        Dim drawPoint102C2R9 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(107), drawFormat, Review, drawPoint102C2R9)


        drawPoint = New PointF(493, 251)
        Dim drawPoint102C2R10 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(108), drawFormat, Review, drawPoint102C2R10)

        drawPoint = New PointF(119, 275)
        Dim drawPoint102C2R11 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(109), drawFormat, Review, drawPoint102C2R11)


        drawPoint = New PointF(198, 275)
        Dim drawPoint102C2R12 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(110), drawFormat, Review, drawPoint102C2R12)


        drawPoint = New PointF(486, 275)
        Dim drawPoint102C2R13 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(111), drawFormat, Review, drawPoint102C2R13)

        drawPoint = New PointF(515, 275)
        Dim drawPoint102C2R14 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(112), drawFormat, Review, drawPoint102C2R14)


        drawPoint = New PointF(543, 275)
        Dim drawPoint102C2R15 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(113), drawFormat, Review, drawPoint102C2R15)


        drawPoint = New PointF(118, 299)
        Dim drawPoint102C2R16 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(114), drawFormat, Review, drawPoint102C2R16)

        drawPoint = New PointF(183, 299)
        Dim drawPoint102C2R18 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(115), drawFormat, Review, drawPoint102C2R18)

        drawPoint = New PointF(255, 299)
        Dim drawPoint102C2R19 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(116), drawFormat, Review, drawPoint102C2R19)

        drawPoint = New PointF(334, 299)
        Dim drawPoint102C2R20 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(117), drawFormat, Review, drawPoint102C2R20)


        drawPoint = New PointF(406, 299)
        Dim drawPoint102C2R21 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(118), drawFormat, Review, drawPoint102C2R21)

        drawPoint = New PointF(485, 298)
        Dim drawPoint102C2R22 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(119), drawFormat, Review, drawPoint102C2R22)


        drawPoint = New PointF(118, 322)
        Dim drawPoint102C2R24 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(120), drawFormat, Review, drawPoint102C2R24)

        drawPoint = New PointF(255, 323)
        Dim drawPoint102C2R36 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(121), drawFormat, Review, drawPoint102C2R36)


        'colonna 3

        drawPoint = New PointF(118, 359)
        Dim drawPoint102C3R1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(201), drawFormat, Review, drawPoint102C3R1)


        drawPoint = New PointF(190, 359)
        Dim drawPoint102C3R2 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(202), drawFormat, Review, drawPoint102C3R2)


        drawPoint = New PointF(248, 359)
        Dim drawPoint102C3R3 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(203), drawFormat, Review, drawPoint102C3R3)


        drawPoint = New PointF(305, 359)
        Dim drawPoint102C3R4 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(204), drawFormat, Review, drawPoint102C3R4)

        drawPoint = New PointF(385, 359)
        Dim drawPoint102C3R5 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(205), drawFormat, Review, drawPoint102C3R5)


        drawPoint = New PointF(119, 383)
        Dim drawPoint102C3R8 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(206), drawFormat, Review, drawPoint102C3R8)

        drawPoint = New PointF(450, 383)
        Dim drawPoint102C3R9 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(207), drawFormat, Review, drawPoint102C3R9)


        drawPoint = New PointF(493, 383)
        Dim drawPoint102C3R10 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(208), drawFormat, Review, drawPoint102C3R10)

        drawPoint = New PointF(119, 407)
        Dim drawPoint102C3R11 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(209), drawFormat, Review, drawPoint102C3R11)


        drawPoint = New PointF(198, 407)
        Dim drawPoint102C3R12 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(210), drawFormat, Review, drawPoint102C3R12)


        drawPoint = New PointF(486, 407)
        Dim drawPoint102C3R13 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(211), drawFormat, Review, drawPoint102C3R13)

        drawPoint = New PointF(515, 407)
        Dim drawPoint102C3R14 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(212), drawFormat, Review, drawPoint102C3R14)


        drawPoint = New PointF(543, 407)
        Dim drawPoint102C3R15 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(213), drawFormat, Review, drawPoint102C3R15)


        drawPoint = New PointF(118, 431)
        Dim drawPoint102C3R16 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(214), drawFormat, Review, drawPoint102C3R16)

        drawPoint = New PointF(183, 431)
        Dim drawPoint102C3R18 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(215), drawFormat, Review, drawPoint102C3R18)

        drawPoint = New PointF(255, 431)
        Dim drawPoint102C3R19 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(216), drawFormat, Review, drawPoint102C3R19)

        drawPoint = New PointF(334, 431)
        Dim drawPoint102C3R20 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(217), drawFormat, Review, drawPoint102C3R20)


        drawPoint = New PointF(406, 431)
        Dim drawPoint102C3R21 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(218), drawFormat, Review, drawPoint102C3R21)

        drawPoint = New PointF(485, 430)
        Dim drawPoint102C3R22 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(219), drawFormat, Review, drawPoint102C3R22)


        drawPoint = New PointF(118, 454)
        Dim drawPoint102C3R24 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(220), drawFormat, Review, drawPoint102C3R24)

        drawPoint = New PointF(255, 455)
        Dim drawPoint102C3R36 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(221), drawFormat, Review, drawPoint102C3R36)


        ' colonna 4

        drawPoint = New PointF(118, 491)
        Dim drawPoint102C4R1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(301), drawFormat, Review, drawPoint102C4R1)


        drawPoint = New PointF(190, 491)
        Dim drawPoint102C4R2 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(302), drawFormat, Review, drawPoint102C4R2)


        drawPoint = New PointF(248, 491)
        Dim drawPoint102C4R3 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(303), drawFormat, Review, drawPoint102C4R3)


        drawPoint = New PointF(305, 491)
        Dim drawPoint102C4R4 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(304), drawFormat, Review, drawPoint102C4R4)

        drawPoint = New PointF(385, 491)
        Dim drawPoint102C4R5 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(305), drawFormat, Review, drawPoint102C4R5)


        drawPoint = New PointF(119, 515)
        Dim drawPoint102C4R8 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(306), drawFormat, Review, drawPoint102C4R8)

        drawPoint = New PointF(450, 515)
        Dim drawPoint102C4R9 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(307), drawFormat, Review, drawPoint102C4R9)


        drawPoint = New PointF(493, 515)
        Dim drawPoint102C4R10 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(308), drawFormat, Review, drawPoint102C4R10)

        drawPoint = New PointF(119, 539)
        Dim drawPoint102C4R11 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(309), drawFormat, Review, drawPoint102C4R11)


        drawPoint = New PointF(198, 539)
        Dim drawPoint102C4R12 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(310), drawFormat, Review, drawPoint102C4R12)


        drawPoint = New PointF(486, 539)
        Dim drawPoint102C4R13 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(311), drawFormat, Review, drawPoint102C4R13)

        drawPoint = New PointF(515, 539)
        Dim drawPoint102C4R14 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(312), drawFormat, Review, drawPoint102C4R14)


        drawPoint = New PointF(543, 539)
        Dim drawPoint102C4R15 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(313), drawFormat, Review, drawPoint102C4R15)


        drawPoint = New PointF(118, 563)
        Dim drawPoint102C4R16 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(314), drawFormat, Review, drawPoint102C4R16)

        drawPoint = New PointF(183, 563)
        Dim drawPoint102C4R18 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(315), drawFormat, Review, drawPoint102C4R18)

        drawPoint = New PointF(255, 563)
        Dim drawPoint102C4R19 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(316), drawFormat, Review, drawPoint102C4R19)

        drawPoint = New PointF(334, 563)
        Dim drawPoint102C4R20 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(317), drawFormat, Review, drawPoint102C4R20)


        drawPoint = New PointF(406, 563)
        Dim drawPoint102C4R21 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(318), drawFormat, Review, drawPoint102C4R21)

        drawPoint = New PointF(485, 562)
        Dim drawPoint102C4R22 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(319), drawFormat, Review, drawPoint102C4R22)


        drawPoint = New PointF(118, 586)
        Dim drawPoint102C4R24 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(320), drawFormat, Review, drawPoint102C4R24)

        drawPoint = New PointF(255, 587)
        Dim drawPoint102C4R36 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(321), drawFormat, Review, drawPoint102C4R36)

        'colonna5 
        drawPoint = New PointF(118, 623)
        Dim drawPoint102C5R1 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(401), drawFormat, Review, drawPoint102C5R1)

        drawPoint = New PointF(190, 623)
        Dim drawPoint102C5R2 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(402), drawFormat, Review, drawPoint102C5R2)

        drawPoint = New PointF(248, 623)
        Dim drawPoint102C5R3 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(403), drawFormat, Review, drawPoint102C5R3)

        drawPoint = New PointF(305, 623)
        Dim drawPoint102C5R4 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(404), drawFormat, Review, drawPoint102C5R4)

        drawPoint = New PointF(385, 623)
        Dim drawPoint102C5R5 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(405), drawFormat, Review, drawPoint102C5R5)


        drawPoint = New PointF(119, 647)
        Dim drawPoint102C5R8 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(406), drawFormat, Review, drawPoint102C5R8)

        drawPoint = New PointF(450, 647)
        Dim drawPoint102C5R9 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(407), drawFormat, Review, drawPoint102C5R9)

        drawPoint = New PointF(493, 647)
        Dim drawPoint102C5R10 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(408), drawFormat, Review, drawPoint102C5R10)

        drawPoint = New PointF(119, 671)
        Dim drawPoint102C5R11 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(409), drawFormat, Review, drawPoint102C5R11)


        drawPoint = New PointF(198, 671)
        Dim drawPoint102C5R12 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(410), drawFormat, Review, drawPoint102C5R12)


        drawPoint = New PointF(486, 671)
        Dim drawPoint102C5R13 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(411), drawFormat, Review, drawPoint102C5R13)

        drawPoint = New PointF(515, 671)
        Dim drawPoint102C5R14 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(412), drawFormat, Review, drawPoint102C5R14)


        drawPoint = New PointF(543, 671)
        Dim drawPoint102C5R15 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(413), drawFormat, Review, drawPoint102C5R15)

        drawPoint = New PointF(118, 695)
        Dim drawPoint102C5R16 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(414), drawFormat, Review, drawPoint102C5R16)

        drawPoint = New PointF(183, 695)
        Dim drawPoint102C5R18 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(415), drawFormat, Review, drawPoint102C5R18)

        drawPoint = New PointF(255, 695)
        Dim drawPoint102C5R19 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(416), drawFormat, Review, drawPoint102C5R19)

        drawPoint = New PointF(334, 695)
        Dim drawPoint102C5R20 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(417), drawFormat, Review, drawPoint102C5R20)


        drawPoint = New PointF(406, 695)
        Dim drawPoint102C5R21 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(418), drawFormat, Review, drawPoint102C5R21)

        drawPoint = New PointF(485, 694)
        Dim drawPoint102C5R22 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(419), drawFormat, Review, drawPoint102C5R22)

        drawPoint = New PointF(118, 718)
        Dim drawPoint102C5R24 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(420), drawFormat, Review, drawPoint102C5R24)

        drawPoint = New PointF(255, 719)
        Dim drawPoint102C5R36 As PointF = BasCostanti.ConvertCoordinates(drawPoint, pageCropBox, 96, 96)
        graphics.DrawString(Dato(421), drawFormat, Review, drawPoint102C5R36)

        ' Strings drawn through graphics reach the page only when added here. This call must
        ' therefore follow the last DrawString and come before SalvaFile.
        graphics.AddToPageForeground(pageCropBox)
        SalvaFile(processor)
        graphics.Dispose()
        drawFormat.Dispose()
        processor.Dispose()

    End Sub
End Class
