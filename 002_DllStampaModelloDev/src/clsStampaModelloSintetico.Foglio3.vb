' Fills one page of a PDF form template with values taken from a string array and hands the result
' to SalvaFile. CreaFoglio3 loads the fixed template 3.pdf from the folder in PathModelli and
' draws the CF argument and the module digits across the top line. It then walks down the page row
' by row, drawing chosen Dato entries at literal positions; most pass through FormattaADestra
' first, a few through DaBooleanAX, and the rest are drawn raw. Every position goes through
' ConvertCoordinates with the last page and the pair 96, 96. All drawing stays pending in one
' PdfGraphics until AddToPageForeground attaches it to the page, and only after SalvaFile returns
' are the graphics, font and processor disposed.
Imports DevExpress.Pdf
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit.API
Imports DevExpress.XtraRichEdit
Imports DevExpress.Data.Filtering.Helpers
Imports System.Drawing
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Fields

Imports ADODB
Imports System.Windows.Forms

Partial Public Class clsStampaModelloSintetico

    ''' <summary>
    ''' Dato is indexed directly, up to entry 632, so the array needs an upper bound of at least 632
    ''' or an IndexOutOfRangeException stops the sheet before anything is saved. Several entries are
    ''' overwritten in place, with "0" becoming "". An array is a reference type even when passed
    ''' ByVal, so the caller sees these blanked entries after the call returns.
    ''' </summary>
    Public Sub CreaFoglio3(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)

        ' These hold single characters split out of MODULO. They are drawn only inside the branch
        ' that sets them, so their empty starting values never reach the page.
        Dim Modulo_1 As String = ""
        Dim Modulo_2 As String = ""

        ' The processor owns the loaded template for the whole method. It is handed to SalvaFile
        ' and disposed only afterwards, so it has to stay open until the save has happened.
        Dim documentProcessor As PdfDocumentProcessor = New PdfDocumentProcessor()

        ' The file name is fixed, so every call starts from the same template whatever its
        ' arguments are; only the folder comes from PathModelli.
        documentProcessor.LoadDocument(PathModelli & "\3.pdf")

        ' One graphics object collects every DrawString call below. None of that text is attached
        ' to the page until AddToPageForeground runs near the end.
        Dim graphics As PdfGraphics = documentProcessor.CreateGraphics()

        ' Pages.Count - 1 selects the last page, so the template must contain at least one page.
        ' On a one-page template this is index 0; on a longer one, only the last page receives
        ' text.
        Dim ultimaPagina = documentProcessor.Document.Pages(documentProcessor.Document.Pages.Count - 1)

        ' Brushes.Black is the shared system brush. That is why it is not disposed at the end,
        ' unlike the font.
        Dim PenNero As SolidBrush = Brushes.Black

        ' Lucida Console is fixed-pitch: every character has the same width. Strings with the same
        ' number of characters therefore take the same width at 8 points, which keeps formatted
        ' values of equal length lined up.
        Dim font As New Font("Lucida Console", 8, FontStyle.Regular)

        ' Both points are overwritten for every field. Each three-line group must set pdfPoint
        ' before converting it, or the previous field's position would be reused.
        Dim pdfPoint = New PointF()
        Dim screenPoint = New PointF()

        pdfPoint = New PointF(128, 27)
        ' Only the value returned by ConvertCoordinates reaches DrawString. To move a field,
        ' change the literal in the PointF; the page and the 96, 96 pair are the same for every
        ' field on this sheet.
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' CF is drawn exactly as passed, with no formatting, at y = 27, the same line the module
        ' characters use.
        graphics.DrawString(CF, font, PenNero, screenPoint)

        ' MODULO is split one character per box. With "12", "1" goes to x = 544 and "2" to x =
        ' 560. With "7", the single character goes to x = 560, the right-hand box. An empty
        ' MODULO, or one longer than two characters, draws nothing here.
        If Len(MODULO) = 2 Then
            Modulo_1 = Mid(MODULO, 1, 1)
            Modulo_2 = Mid(MODULO, 2, 1)
            pdfPoint = New PointF(544, 27)
            screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
            graphics.DrawString(Modulo_1, font, PenNero, screenPoint)

            pdfPoint = New PointF(560, 27)
            screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
            graphics.DrawString(Modulo_2, font, PenNero, screenPoint)
        ElseIf Len(MODULO) = 1 Then
            Modulo_1 = Mid(MODULO, 1, 1)
            pdfPoint = New PointF(560, 27)
            screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
            graphics.DrawString(Modulo_1, font, PenNero, screenPoint)
        End If

        ' stepYesNo holds the y of the current row and is reassigned at the top of each Fila
        ' block. Every field in a block shares it, so moving a whole row means changing one
        ' number. A Short is enough because the largest value used is 808.
        Dim stepYesNo As Short
        stepYesNo = 77

        ' These three entries are blanked here, well before they are drawn in rows 1, 18 and 20,
        ' so a "0" leaves the box empty instead of printing a zero. Other entries get the same
        ' check inline, just before they are drawn.
        If Dato(411) = "0" Then Dato(411) = ""
        If Dato(571) = "0" Then Dato(571) = ""
        If Dato(591) = "0" Then Dato(591) = ""

        '----------------------Fila 1 -----------------------------------
        pdfPoint = New PointF(134, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Dato(411) is drawn raw, without FormattaADestra, at x = 134.
        graphics.DrawString(Dato(411), font, PenNero, screenPoint)

        'ie a146:147 , pg 125
        pdfPoint = New PointF(188, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' FormattaADestra always gets 2 as its last argument, but the middle argument differs by
        ' field. It is 10 here, 13 for the amounts in rows 2, 3 and 5 and the first amount of row
        ' 4, and 8 or 4 in row 6. Copy the right value when adding a field to a row.
        graphics.DrawString(FormattaADestra(Dato(412), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(288, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(413), 10, 2), font, PenNero, screenPoint)

        ' The date boxes are filled only when Dato(415) is non-empty and IsDate accepts it, so the
        ' CDate calls below never see text they cannot convert. Otherwise all three boxes stay
        ' blank.
        If Len(Dato(415)) > 0 Then
            If IsDate(Dato(415)) = True Then
                '----------------------Data
                pdfPoint = New PointF(487, stepYesNo)
                screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
                ' IsDate and CDate read the text using the current culture's date order, so the
                ' same string can give different day and month values on another machine. Format
                ' with "00" pads to two digits: day 5 prints "05" and day 12 prints "12".
                graphics.DrawString(Format(CDate(Dato(415)).Day, "00"), font, PenNero, screenPoint)

                pdfPoint = New PointF(509, stepYesNo)
                screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
                graphics.DrawString(Format(CDate(Dato(415)).Month, "00"), font, PenNero, screenPoint)

                pdfPoint = New PointF(529, stepYesNo)
                screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
                ' The year is written with CStr, without padding, so it prints all its digits at x
                ' = 529.
                graphics.DrawString(CStr(CDate(Dato(415)).Year), font, PenNero, screenPoint)
            End If
        End If

        '----------------------Fila 2 -----------------------------------
        stepYesNo = 125
        'ie a147:149
        pdfPoint = New PointF(142, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 2 passes 13 as the middle argument for all four amounts, instead of the 10 used in
        ' row 1.
        graphics.DrawString(FormattaADestra(Dato(416), 13, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(244, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(417), 13, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(344, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(418), 13, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(448, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(419), 13, 2), font, PenNero, screenPoint)

        ' Dato(420) is blanked just before it is drawn, unlike the three entries blanked at the
        ' top. In both cases the array entry itself is changed.
        If Dato(420) = "0" Then Dato(420) = ""

        pdfPoint = New PointF(544, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' This entry is drawn raw at x = 544, which is the same x as the first module character on
        ' the top line.
        graphics.DrawString(Dato(420), font, PenNero, screenPoint)

        '----------------------Fila 3 -----------------------------------
        stepYesNo = 160
        'ie a151:153
        pdfPoint = New PointF(142, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' The three amounts of row 3 use the same x values (142, 244, 344) as the first three of
        ' row 2, so they fall in the same columns.
        graphics.DrawString(FormattaADestra(Dato(421), 13, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(244, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(422), 13, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(344, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(423), 13, 2), font, PenNero, screenPoint)


        '----------------------Fila 4 -----------------------------------
        stepYesNo = 198

        'ie a155
        pdfPoint = New PointF(142, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(431), 13, 2), font, PenNero, screenPoint)
        'ie a156:157
        If Dato(432) = "0" Then Dato(432) = ""
        ' In row 4, each raw entry (432, 434, 436) sits 37 to 39 units left of an amount (433,
        ' 435, 437). The raw entries are blanked on "0", so an unused pair leaves the raw box
        ' empty.
        pdfPoint = New PointF(231, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(Dato(432), font, PenNero, screenPoint)

        pdfPoint = New PointF(268, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 4's amounts after the first use 10 as the middle argument, although the first amount
        ' in the row uses 13.
        graphics.DrawString(FormattaADestra(Dato(433), 10, 2), font, PenNero, screenPoint)

        'ie 158:159
        If Dato(434) = "0" Then Dato(434) = ""
        pdfPoint = New PointF(347, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(Dato(434), font, PenNero, screenPoint)

        pdfPoint = New PointF(386, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(435), 10, 2), font, PenNero, screenPoint)

        'ie 160:161
        If Dato(436) = "0" Then Dato(436) = ""
        pdfPoint = New PointF(463, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(Dato(436), font, PenNero, screenPoint)

        pdfPoint = New PointF(500, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' This is the last of the three raw-and-amount pairs, with the raw entry at x = 463 and
        ' the amount at x = 500.
        graphics.DrawString(FormattaADestra(Dato(437), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 5 -----------------------------------
        stepYesNo = 232

        'ie a166:168
        pdfPoint = New PointF(142, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 5 skips entries 443 and 445 onwards and draws three amounts with 13 as the middle
        ' argument.
        graphics.DrawString(FormattaADestra(Dato(440), 13, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(235, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(441), 13, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(332, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(442), 13, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(440, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Dato(444) is not drawn as text directly. What appears at x = 440 is whatever DaBooleanAX
        ' returns for it.
        graphics.DrawString(DaBooleanAX(Dato(444)), font, PenNero, screenPoint)
        '----------------------Fila 6 -----------------------------------
        stepYesNo = 270
        'ie a174
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 6's first three amounts use 8 as the middle argument, and their columns sit about 64
        ' units apart (125, 190, 254).
        graphics.DrawString(FormattaADestra(Dato(455), 8, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(190, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(456), 8, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(254, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(457), 8, 2), font, PenNero, screenPoint)

        ' Dato(462) and Dato(464) are blanked on "0" just before drawing. Each is followed by an
        ' amount formatted with 4 as the middle argument.
        If Dato(462) = "0" Then Dato(462) = ""
        pdfPoint = New PointF(323, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(Dato(462), font, PenNero, screenPoint)

        pdfPoint = New PointF(362, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(463), 4, 2), font, PenNero, screenPoint)

        If Dato(464) = "0" Then Dato(464) = ""
        pdfPoint = New PointF(404, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(Dato(464), font, PenNero, screenPoint)

        pdfPoint = New PointF(440, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(465), 4, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(500, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Dato(469), the last field of row 6, goes back to 10 as the middle argument at x = 500.
        graphics.DrawString(FormattaADestra(Dato(469), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 7 -----------------------------------
        stepYesNo = 305
        'ie a177:181
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(471), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(219, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Dato(472) goes through DaBooleanAX like Dato(444). Its result is drawn at x = 219,
        ' between two amounts.
        graphics.DrawString(DaBooleanAX(Dato(472)), font, PenNero, screenPoint)

        pdfPoint = New PointF(247, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Dato(473) is drawn raw with no "0" check, so a "0" here prints as 0, unlike the blanked
        ' entries elsewhere.
        graphics.DrawString(Dato(473), font, PenNero, screenPoint)

        pdfPoint = New PointF(276, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(474), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(353, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(475), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 8 -----------------------------------
        stepYesNo = 342
        'ie a185
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 8 draws three consecutive entries, 481 to 483, all with 10 as the middle argument.
        graphics.DrawString(FormattaADestra(Dato(481), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(240, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(482), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(363, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(483), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 9 -----------------------------------
        stepYesNo = 378
        'ie a190:193
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 9 draws entries 496 to 499 at x = 125, 234, 356 and 464.
        graphics.DrawString(FormattaADestra(Dato(496), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(234, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(497), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(356, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(498), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(464, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(499), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 10 -----------------------------------
        stepYesNo = 401
        'ie a194:195
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 10 reuses row 9's first two x values (125, 234) for entries 500 and 501.
        graphics.DrawString(FormattaADestra(Dato(500), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(234, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(501), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 11 -----------------------------------
        stepYesNo = 437
        'ie a198:201
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 11 draws entries 511 to 514, each about 115 units to the right of the previous one.
        graphics.DrawString(FormattaADestra(Dato(511), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(239, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(512), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(354, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(513), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(470, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(514), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 12 -----------------------------------
        stepYesNo = 473
        'ie a202:203
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 12 has only two amounts; the second sits at x = 212, closer than the second column
        ' of the rows around it.
        graphics.DrawString(FormattaADestra(Dato(515), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(212, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(516), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 13 -----------------------------------
        stepYesNo = 510
        'ie a206
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 13 has five columns (125, 219, 305, 391, 478). Rows 14 and 15 reuse some of them.
        graphics.DrawString(FormattaADestra(Dato(531), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(219, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(532), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(305, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(533), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(391, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(534), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(478, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(535), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 14 -----------------------------------
        stepYesNo = 533
        'ie a208
        pdfPoint = New PointF(130, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Dato(536) is drawn raw, without a "0" check, at x = 130. That is the same x as Dato(571)
        ' and Dato(591) in rows 18 and 20.
        graphics.DrawString(Dato(536), font, PenNero, screenPoint)
        'ie a209
        pdfPoint = New PointF(391, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 14 skips entry 537. It draws 538 and 539 at x = 391 and 477, under the fourth and
        ' fifth columns of row 13.
        graphics.DrawString(FormattaADestra(Dato(538), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(477, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(539), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 15 -----------------------------------
        stepYesNo = 557
        'ie a211
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 15's four x values repeat the first four columns of row 13 exactly.
        graphics.DrawString(FormattaADestra(Dato(540), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(219, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(541), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(305, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(542), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(391, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(543), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 16 -----------------------------------
        stepYesNo = 582
        'ie a214 215
        pdfPoint = New PointF(124, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 16 starts one unit further left (124, 218, 304) than the matching columns of rows 13
        ' and 15.
        graphics.DrawString(FormattaADestra(Dato(544), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(218, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(545), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(304, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(546), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 17 -----------------------------------
        stepYesNo = 617
        'ie a217
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 17 draws entries 561 to 564, skipping from 546 straight to 561.
        graphics.DrawString(FormattaADestra(Dato(561), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(236, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(562), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(346, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(563), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(457, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(564), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 18 -----------------------------------
        stepYesNo = 653
        'ie a218
        pdfPoint = New PointF(130, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Dato(571) was already blanked on "0" at the top of the method, so it is drawn here
        ' without another check.
        graphics.DrawString(Dato(571), font, PenNero, screenPoint)
        'ie a219 223
        pdfPoint = New PointF(177, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Rows 18 and 20 share the columns 177, 257, 333, 412 and 491. Rows 19 and 21 start at 125
        ' and 204 before reaching 257 or 279, 333, 412 and 491.
        graphics.DrawString(FormattaADestra(Dato(572), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(257, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(573), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(333, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(574), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(412, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(575), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(491, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(576), 10, 2), font, PenNero, screenPoint)


        '----------------------Fila 19 -----------------------------------
        stepYesNo = 689
        'ie a224 248
        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 19 continues the sequence with entries 577 to 582, six amounts in one row.
        graphics.DrawString(FormattaADestra(Dato(577), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(204, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(578), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(257, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(579), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(333, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(580), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(412, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(581), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(491, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(582), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 20 -----------------------------------
        stepYesNo = 724
        'ie a230
        pdfPoint = New PointF(130, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Dato(591) was blanked on "0" at the top of the method, like Dato(571) in row 18.
        graphics.DrawString(Dato(591), font, PenNero, screenPoint)
        'ie a231 235
        pdfPoint = New PointF(177, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(592), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(257, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(593), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(333, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(594), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(412, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(595), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(491, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(596), 10, 2), font, PenNero, screenPoint)

        '----------------------Fila 21 -----------------------------------
        stepYesNo = 760

        pdfPoint = New PointF(125, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 21 draws entries 597 to 602, the same six-column layout as row 19.
        graphics.DrawString(FormattaADestra(Dato(597), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(204, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(598), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(279, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' In row 21 the third column sits at x = 279, not at the 257 used in rows 18 to 20.
        graphics.DrawString(FormattaADestra(Dato(599), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(333, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(600), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(412, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(601), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(491, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(602), 10, 2), font, PenNero, screenPoint)


        '----------------------Fila 22 -----------------------------------
        stepYesNo = 808
        'ie a236
        pdfPoint = New PointF(124, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Row 22 pairs entries 611 and 612 with 631 and 632, skipping the range between them. It
        ' sits at y = 808, the lowest row on the sheet.
        graphics.DrawString(FormattaADestra(Dato(611), 10, 2), font, PenNero, screenPoint)

        pdfPoint = New PointF(225, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(612), 10, 2), font, PenNero, screenPoint)

        'ie a239
        pdfPoint = New PointF(341, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        ' Entry 631 is drawn at x = 341 and entry 632 at x = 463, columns not used by any other
        ' row.
        graphics.DrawString(FormattaADestra(Dato(631), 10, 2), font, PenNero, screenPoint)
        'ie a240
        pdfPoint = New PointF(463, stepYesNo)
        screenPoint = ConvertCoordinates(pdfPoint, ultimaPagina, 96, 96)
        graphics.DrawString(FormattaADestra(Dato(632), 10, 2), font, PenNero, screenPoint)


        ' This single call attaches every pending string to the last page. It has to run before
        ' SalvaFile receives the processor, or the text would not be part of the document handed
        ' over.
        graphics.AddToPageForeground(ultimaPagina)

        ' SalvaFile receives the processor rather than a path, so where and how the filled sheet
        ' is written is decided there.
        SalvaFile(documentProcessor)
        ' Disposal follows the save: first the graphics, then the font it drew with, then the
        ' processor that held the document. If any earlier line throws, these calls are not
        ' reached.
        graphics.Dispose()
        font.Dispose()
        documentProcessor.Dispose()

    End Sub

End Class
