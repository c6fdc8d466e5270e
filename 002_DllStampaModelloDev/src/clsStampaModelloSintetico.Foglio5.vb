' Fills the last page of the PDF template "5.pdf" with text and then saves it. CreaFoglio5 writes
' every value at a fixed point. Each point goes through ConvertCoordinates with the page and the
' same 96, 96 arguments, and the text is drawn in one monospaced font with a black brush. Most
' values are read from Dato by fixed index, some of them passed through FormattaADestra or
' DaBooleanAX first, while DatoG1 to DatoG5 each fill a row of twelve cells. Dato is cleaned up in
' place before drawing starts, so the caller's array keeps the changed values. The drawing is
' attached to the page before SalvaFile runs, and the graphics, font and processor are disposed
' after that.
Imports System.Drawing
Imports DevExpress.Pdf
Imports ADODB
Imports ZallaFenGestioneErrore

Partial Public Class clsStampaModelloSintetico

    ''' <summary>
    ''' Preconditions: Dato must reach index 920, because the bottom grid reads 801 to 813 and 920.
    ''' DatoG1 to DatoG5 must reach index 12, since each loop reads indexes 1 to 12 and never index
    ''' 0. Dato is written to by the normalisation steps below. The array is passed as a reference,
    ''' so those edits stay visible to the caller after the call returns.
    ''' </summary>
    Public Sub CreaFoglio5(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String, ByVal DatoG1() As String, ByVal DatoG2() As String, ByVal DatoG3() As String, ByVal DatoG4() As String, ByVal DatoG5() As String)
        Dim Modulo2 As String = ""
        Dim Modulo1 As String = ""

        Dim MyPdfProcessor As PdfDocumentProcessor = New PdfDocumentProcessor()
        ' The template is loaded from PathModelli joined with "\5.pdf", and all drawing goes onto
        ' this loaded copy. SalvaFile receives the processor at the end, so what gets saved is
        ' this copy with the added text.
        MyPdfProcessor.LoadDocument(PathModelli & "\5.pdf")

        Dim g As PdfGraphics = MyPdfProcessor.CreateGraphics()
        ' Lucida Console is a fixed-width font, so strings padded by FormattaADestra keep their
        ' characters lined up with the printed boxes of the template.
        Dim MyFont As Font = New System.Drawing.Font("Lucida Console", 8, FontStyle.Regular)
        ' Brushes.Black is a shared system brush, which is why it is not disposed with the font
        ' and processor at the end.
        Dim SolidBrush As SolidBrush = Brushes.Black

        Dim PaginePdf As IList(Of PdfPage) = MyPdfProcessor.Document.Pages
        ' Only the last page of the template gets text. The template needs at least one page; with
        ' zero pages the index would be -1 and the lookup would throw.
        Dim Pagina As PdfPage = PaginePdf(PaginePdf.Count - 1)

        Dim Point As PointF = New PointF()
        Dim PointReturn As PointF = New PointF()

        Dim i As Short
        Dim POS_Y As Short

        Point = New PointF(128, 27)
        ' Every point in this method is converted with the same page and the same 96, 96
        ' arguments, so all the x and y constants below share one coordinate system.
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(CF, MyFont, SolidBrush, PointReturn)
        ' MODULO is split one character per box. For "12", "1" is drawn at x 544 and "2" at x 560.
        ' A single character such as "7" goes only to x 560, so it sits in the right-hand box. Any
        ' other length, including empty, prints nothing.
        If Len(MODULO) = 2 Then
            Modulo1 = Mid(MODULO, 1, 1)
            Modulo2 = Mid(MODULO, 2, 1)

            Point = New PointF(544, 27)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Modulo1, MyFont, SolidBrush, PointReturn)

            Point = New PointF(560, 27)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Modulo2, MyFont, SolidBrush, PointReturn)

        ElseIf Len(MODULO) = 1 Then
            Modulo1 = Mid(MODULO, 1, 1)

            Point = New PointF(560, 27)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Modulo1, MyFont, SolidBrush, PointReturn)

        End If


        ' POS_Y holds the y of the current printed row. Each block below sets it once and then
        ' draws all the fields of that row at different x values.
        POS_Y = 76

        ' Every value later passed to DaBooleanAX is turned into "0" here when it is empty:
        ' indexes 2, 3, 7, 37, 49, 64 and 76. DaBooleanAX therefore never receives an empty string
        ' from this method.
        If Len(Dato(2)) = 0 Then
            Dato(2) = "0"
        End If
        If Len(Dato(3)) = 0 Then
            Dato(3) = "0"
        End If
        If Len(Dato(7)) = 0 Then
            Dato(7) = "0"
        End If
        ' Zero values in indexes 12 to 16 are blanked so that their boxes print empty. Indexes 13
        ' and 14 are blanked for both "0" and "00".
        If Dato(12) = "0" Then
            Dato(12) = ""
        End If
        If Dato(13) = "00" Then
            Dato(13) = ""
        End If
        If Dato(13) = "0" Then
            Dato(13) = ""
        End If
        If Dato(14) = "00" Then
            Dato(14) = ""
        End If
        If Dato(14) = "0" Then
            Dato(14) = ""
        End If
        If Dato(15) = "0" Then
            Dato(15) = ""
        End If
        If Dato(16) = "0" Then
            Dato(16) = ""
        End If
        If Len(Dato(37)) = 0 Then
            Dato(37) = "0"
        End If

        If Len(Dato(76)) = 0 Then
            Dato(76) = "0"
        End If
        If Dato(72) = "0" Then
            Dato(72) = "0"
        End If
        ' When Dato(72) is "1", it becomes eleven "X" characters. The split at y 662 then marks
        ' all eleven boxes, one character each.
        If Dato(72) = "1" Then
            Dato(72) = "XXXXXXXXXXX"
        End If


        If Len(Dato(64)) = 0 Then
            Dato(64) = "0"
        End If
        If Len(Dato(49)) = 0 Then
            Dato(49) = "0"
        End If
        ' Slashes are removed so that the later length checks see digits only. For example,
        ' "03/2020" becomes "032020", which has length 6, and "03/20" becomes "0320", which has
        ' length 4.
        Dato(53) = Replace(Dato(53), "/", "")
        Dato(54) = Replace(Dato(54), "/", "")
        Dato(73) = Replace(Dato(73), "/", "")
        Dato(74) = Replace(Dato(74), "/", "")

        ' An all-zero ten-character value is printed as blank rather than as zeros.
        If Dato(1) = "0000000000" Then
            Dato(1) = ""
        End If
        Point = New PointF(125, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(1), MyFont, SolidBrush, PointReturn)

        Point = New PointF(228, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        ' The fields sent to DaBooleanAX were given "0" above when empty, so each one always gets
        ' some input.
        g.DrawString(DaBooleanAX(Dato(2)), MyFont, SolidBrush, PointReturn)

        Point = New PointF(270, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(DaBooleanAX(Dato(3)), MyFont, SolidBrush, PointReturn)

        Point = New PointF(303, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        ' The amounts in this first row are formatted with 13, 2. The amounts in later rows use
        ' 11, 2.
        g.DrawString(FormattaADestra(Dato(4), 13, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(404, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(5), 13, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(490, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(6), 13, 2), MyFont, SolidBrush, PointReturn)

        POS_Y = 112
        Point = New PointF(373, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(DaBooleanAX(Dato(7)), MyFont, SolidBrush, PointReturn)

        ' Twelve DatoG1 cells, 14 units apart, start at x 394. Index 1 lands at 394 and index 12
        ' at 394 + 11 × 14 = 548.
        i = 394
        For mese = 1 To 12
            Point = New PointF(i, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(DatoG1(mese), MyFont, SolidBrush, PointReturn)
            i = i + 14
        Next


        ' The fields in this row are drawn as given, with no formatting. Indexes 12 to 16 may
        ' already have been blanked above.
        POS_Y = 161
        Point = New PointF(126, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(9), MyFont, SolidBrush, PointReturn)


        Point = New PointF(248, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(10), MyFont, SolidBrush, PointReturn)


        Point = New PointF(342, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(11), MyFont, SolidBrush, PointReturn)

        Point = New PointF(404, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(12), MyFont, SolidBrush, PointReturn)


        Point = New PointF(430, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(13), MyFont, SolidBrush, PointReturn)


        Point = New PointF(460, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(14), MyFont, SolidBrush, PointReturn)

        Point = New PointF(471, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(15), MyFont, SolidBrush, PointReturn)

        Point = New PointF(485, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(16), MyFont, SolidBrush, PointReturn)


        Point = New PointF(521, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(17), MyFont, SolidBrush, PointReturn)

        ' Rows 197, 232 and 269 each hold five formatted amounts at x 126, 223, 313, 402 and 493,
        ' read from consecutive Dato indexes. The row at 304 has only four, at slightly shifted x
        ' values.
        POS_Y = 197
        Point = New PointF(126, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(18), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(223, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(19), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(313, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(20), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(402, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(21), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(493, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(22), 11, 2), MyFont, SolidBrush, PointReturn)

        POS_Y = 232
        Point = New PointF(126, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(23), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(223, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(24), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(313, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(25), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(402, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(26), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(493, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(27), 11, 2), MyFont, SolidBrush, PointReturn)

        POS_Y = 269
        Point = New PointF(126, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(28), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(223, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(29), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(313, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(30), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(402, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(31), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(493, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(32), 11, 2), MyFont, SolidBrush, PointReturn)


        POS_Y = 304
        Point = New PointF(126, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(33), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(223, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(34), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(311, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(35), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(403, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(36), 11, 2), MyFont, SolidBrush, PointReturn)


        POS_Y = 338
        Point = New PointF(128, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(DaBooleanAX(Dato(37)), MyFont, SolidBrush, PointReturn)
        ' DatoG2 fills twelve cells from x 150 to 150 + 11 × 14 = 304. Dato(39) follows at x 348,
        ' to the right of the last cell.
        i = 150
        For mese = 1 To 12
            Point = New PointF(i, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(DatoG2(mese), MyFont, SolidBrush, PointReturn)
            i = i + 14
        Next
        Point = New PointF(348, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(39), MyFont, SolidBrush, PointReturn)

        POS_Y = 375
        ' DatoG3 starts further left, at x 128, so its twelfth cell is at 282, again followed by a
        ' Dato field at x 348.
        i = 128
        For mese = 1 To 12
            Point = New PointF(i, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(DatoG3(mese), MyFont, SolidBrush, PointReturn)
            i = i + 14
        Next
        Point = New PointF(348, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(41), MyFont, SolidBrush, PointReturn)

        POS_Y = 411
        Point = New PointF(126, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(42), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(229, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(43), MyFont, SolidBrush, PointReturn)
        ' Here the twelve DatoG4 cells start at x 328 and end at 482, after the two fields on the
        ' left side of the row.
        i = 328
        For mese = 1 To 12
            Point = New PointF(i, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(DatoG4(mese), MyFont, SolidBrush, PointReturn)
            i = i + 14
        Next

        POS_Y = 447
        Point = New PointF(126, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(45), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(240, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(46), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(355, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(47), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(471, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(48), 11, 2), MyFont, SolidBrush, PointReturn)

        POS_Y = 483
        Point = New PointF(129, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(DaBooleanAX(Dato(49)), MyFont, SolidBrush, PointReturn)
        ' DatoG5 uses the same x range as DatoG2, 150 to 304. Dato(51) and Dato(52) follow at x
        ' 340 and 378.
        i = 150
        For mese = 1 To 12
            Point = New PointF(i, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(DatoG5(mese), MyFont, SolidBrush, PointReturn)
            i = i + 14
        Next
        Point = New PointF(340, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(51), MyFont, SolidBrush, PointReturn)

        Point = New PointF(378, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(52), MyFont, SolidBrush, PointReturn)

        POS_Y = 531
        ' Dato(53), already without slashes, selects one of two cases. The value "1" marks both
        ' boxes with "XX". A six-character value is split into 2 + 4 characters, so "032020"
        ' prints "03" at x 131 and "2020" at x 160. Any other length prints nothing in either box.
        If Dato(53) = "1" Then
            Point = New PointF(131, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString("XX", MyFont, SolidBrush, PointReturn)

            Point = New PointF(160, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString("XX", MyFont, SolidBrush, PointReturn)
        ElseIf Len(Dato(53)) = 6 Then
            Point = New PointF(131, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(53), 1, 2), MyFont, SolidBrush, PointReturn)

            Point = New PointF(160, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(53), 3, 4), MyFont, SolidBrush, PointReturn)

        End If
        ' Dato(54) follows the same rule as Dato(53), drawn into the boxes at x 205 and x 230.
        If Dato(54) = "1" Then
            Point = New PointF(205, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString("XX", MyFont, SolidBrush, PointReturn)

            Point = New PointF(230, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString("XX", MyFont, SolidBrush, PointReturn)

        ElseIf Len(Dato(54)) = 6 Then
            Point = New PointF(205, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(54), 1, 2), MyFont, SolidBrush, PointReturn)

            Point = New PointF(230, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(54), 3, 4), MyFont, SolidBrush, PointReturn)

        End If
        ' The formatted amount Dato(55) closes the row at y 531, after the two box pairs.
        Point = New PointF(285, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(55), 11, 2), MyFont, SolidBrush, PointReturn)

        ' The rows at 570 and 593 mix plain fields with formatted amounts. The row at 617 ends
        ' with a DaBooleanAX field and one more amount.
        POS_Y = 570
        Point = New PointF(130, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(56), MyFont, SolidBrush, PointReturn)

        Point = New PointF(249, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(57), MyFont, SolidBrush, PointReturn)

        POS_Y = 593
        Point = New PointF(130, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(58), MyFont, SolidBrush, PointReturn)

        Point = New PointF(233, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(59), MyFont, SolidBrush, PointReturn)

        Point = New PointF(292, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(60), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(391, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(61), 11, 2), MyFont, SolidBrush, PointReturn)

        POS_Y = 617
        Point = New PointF(130, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(62), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(233, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(63), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(343, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(DaBooleanAX(Dato(64)), MyFont, SolidBrush, PointReturn)
        Point = New PointF(391, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(65), 11, 2), MyFont, SolidBrush, PointReturn)

        POS_Y = 662
        Point = New PointF(126, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(71), MyFont, SolidBrush, PointReturn)
        ' Dato(72) is drawn one character per box into eleven boxes with uneven spacing. Mid
        ' returns an empty string when the start is past the end. A value of "0" therefore fills
        ' only the first box, and "XXXXXXXXXXX" fills all eleven.
        If Len(Dato(72)) > 0 Then
            Point = New PointF(164, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 1, 1), MyFont, SolidBrush, PointReturn)

            Point = New PointF(175, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 2, 1), MyFont, SolidBrush, PointReturn)

            Point = New PointF(193, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 3, 1), MyFont, SolidBrush, PointReturn)

            Point = New PointF(209, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 4, 1), MyFont, SolidBrush, PointReturn)


            Point = New PointF(222, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 5, 1), MyFont, SolidBrush, PointReturn)


            Point = New PointF(237, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 6, 1), MyFont, SolidBrush, PointReturn)

            Point = New PointF(251, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 7, 1), MyFont, SolidBrush, PointReturn)

            Point = New PointF(265, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 8, 1), MyFont, SolidBrush, PointReturn)

            Point = New PointF(278, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 9, 1), MyFont, SolidBrush, PointReturn)

            Point = New PointF(294, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 10, 1), MyFont, SolidBrush, PointReturn)

            Point = New PointF(307, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(72), 11, 1), MyFont, SolidBrush, PointReturn)


        End If
        ' Dato(73) has the same "1" marker as Dato(53), but here a four-character value is split 2
        ' + 2. For example, "0320" prints "03" at x 341 and "20" at x 360. Other lengths leave the
        ' boxes empty.
        If Dato(73) = "1" Then
            Point = New PointF(341, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString("XX", MyFont, SolidBrush, PointReturn)

            Point = New PointF(360, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString("XX", MyFont, SolidBrush, PointReturn)
        ElseIf Len(Dato(73)) = 4 Then
            Point = New PointF(341, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(73), 1, 2), MyFont, SolidBrush, PointReturn)

            Point = New PointF(360, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(73), 3, 2), MyFont, SolidBrush, PointReturn)

        End If
        ' Dato(74) follows the Dato(73) rule at x 412 and x 430.
        If Dato(74) = "1" Then
            Point = New PointF(412, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString("XX", MyFont, SolidBrush, PointReturn)

            Point = New PointF(430, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString("XX", MyFont, SolidBrush, PointReturn)

        ElseIf Len(Dato(74)) = 4 Then
            Point = New PointF(412, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(74), 1, 2), MyFont, SolidBrush, PointReturn)

            Point = New PointF(430, POS_Y)
            PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
            g.DrawString(Mid(Dato(74), 3, 2), MyFont, SolidBrush, PointReturn)

        End If
        Point = New PointF(480, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(Dato(75), MyFont, SolidBrush, PointReturn)

        Point = New PointF(548, POS_Y)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        ' Dato(76) was defaulted to "0" when empty, before being passed to DaBooleanAX.
        g.DrawString(DaBooleanAX(Dato(76)), MyFont, SolidBrush, PointReturn)

        ' The bottom grid holds three rows, at y 724, 748 and 772, with columns at x 125, 211,
        ' 298, 384 and 471. It is filled in order from Dato(801) to Dato(813).
        Point = New PointF(125, 724)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(801), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(211, 724)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(802), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(298, 724)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(803), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(384, 724)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(804), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(471, 724)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(805), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(125, 748)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(806), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(211, 748)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(807), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(298, 748)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(808), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(384, 748)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(809), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(471, 748)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(810), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(125, 772)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(811), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(211, 772)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(812), 11, 2), MyFont, SolidBrush, PointReturn)

        Point = New PointF(298, 772)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(813), 11, 2), MyFont, SolidBrush, PointReturn)

        ' The last cell of the grid reads Dato(920) instead of continuing the run at 814. The cell
        ' at x 471 on row 772 stays empty.
        Point = New PointF(384, 772)
        PointReturn = ConvertCoordinates(Point, Pagina, 96, 96)
        g.DrawString(FormattaADestra(Dato(920), 11, 2), MyFont, SolidBrush, PointReturn)

        ' The drawn text becomes part of the page only at this step. It has to come before
        ' SalvaFile, otherwise the saved document would not contain any of the values.
        g.AddToPageForeground(Pagina)

        SalvaFile(MyPdfProcessor)
        ' Disposal follows the save, because SalvaFile still uses the processor. The shared brush
        ' is left alone.
        g.Dispose()
        MyFont.Dispose()
        MyPdfProcessor.Dispose()
    End Sub

End Class
