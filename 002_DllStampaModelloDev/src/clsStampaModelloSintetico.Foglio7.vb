' Fills template page 7.pdf by drawing values from the Dato array as text at fixed positions on
' the document's last page, then passes the processor to SalvaFile. Each field goes through the
' same steps: a position in PDF points, ConvertCoordinates to turn it into drawing pixels at the
' default 96 dpi, then DrawString. Amounts pass through FormattaADestra for right alignment and
' blank zeros, and flags pass through DaBooleanAX for an "X"; the remaining fields are drawn as
' given. Drawn text reaches the page only at AddToPageForeground, which has to come before the
' save.
Imports ADODB
Imports DevExpress.Pdf
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraWaitForm
Imports System.Drawing


Partial Public Class clsStampaModelloSintetico

    ''' <summary>
    ''' Dato is read at indices 1–21, 29, 30, 32–39, 101–108 and 131–138, so it needs at least 139
    ''' elements; other slots are ignored. CF goes on the top line and MODULO into the boxes at its
    ''' right end.
    ''' </summary>
    Public Sub CreaFoglio7(ByVal Dato As String(), ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)
        Dim processor As New PdfDocumentProcessor
        processor.LoadDocument(PathModelli & "\7.pdf")
        ' One graphics object collects all drawing for the page and is disposed only after the
        ' save.
        Dim graphics As PdfGraphics = processor.CreateGraphics()
        With processor.Document.Pages
            Dim lastPage As PdfPage = processor.Document.Pages(.Count - 1)
            'Draw a string using default drawing settings.
            Dim brush As SolidBrush = Brushes.Black
            ' A monospaced font makes space padding work as alignment: strings padded to the same
            ' length end at the same x.
            Dim font As New Font("Lucida Console", 8, FontStyle.Regular)
            Dim PointCoord As PointF
            Dim Pc As PointF
            ' Positions are PDF points from the top-left when the crop box starts at the origin;
            ' this one becomes (170.67, 36) pixels.
            PointCoord = New PointF(128, 27)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(CF, font, brush, Pc)

            ' Two characters fill two boxes at x 544 and 560, and a single character goes in the
            ' right box at 560. Empty or longer values draw nothing.
            If Len(MODULO) = 2 Then
                Dim Modulo1 As String = Mid(MODULO, 1, 1)
                Dim Modulo2 As String = Mid(MODULO, 2, 1)

                PointCoord = New PointF(544, 27)
                Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
                graphics.DrawString(Modulo1, font, brush, Pc)

                PointCoord = New PointF(560, 27)
                Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
                graphics.DrawString(Modulo2, font, brush, Pc)
            ElseIf Len(MODULO) = 1 Then
                Dim Modulo1 As String = Mid(MODULO, 1, 1)
                PointCoord = New PointF(560, 27)
                Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
                graphics.DrawString(Modulo1, font, brush, Pc)
            End If

            ' Riga keeps the row's y so all fields on one line share it; most rows put their
            ' amounts at x 168, 312 and 466.
            Dim Riga As Short = 110
            PointCoord = New PointF(131, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(Dato(1), font, brush, Pc)
            Riga = 147
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(Dato(2), font, brush, Pc)

            PointCoord = New PointF(225, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            ' Flag field: "1", "True" or "Vero" prints "X", and anything else leaves the box
            ' empty.
            graphics.DrawString(BasCostanti.DaBooleanAX(Dato(3)), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            ' Width 11 with two decimals: "1234.5" becomes "1,234.50" in an English culture, plus
            ' three leading spaces. A zero amount prints nothing.
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(4), 11), font, brush, Pc)

            PointCoord = New PointF(466, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(5), 11), font, brush, Pc)

            Riga = 185
            PointCoord = New PointF(131, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            ' Drawn as given, without formatting.
            graphics.DrawString(Dato(6), font, brush, Pc)

            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            ' From here the amounts use width 15, so they end four characters further right than
            ' width-11 values starting at the same x.
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(7), 15), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(8), 15), font, brush, Pc)

            PointCoord = New PointF(466, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(9), 15), font, brush, Pc)


            ' The rows from y 218 to 325 repeat the same three width-15 columns, reading Dato in
            ' consecutive triples.
            Riga = 218
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(10), 15), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(11), 15), font, brush, Pc)

            PointCoord = New PointF(466, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(12), 15), font, brush, Pc)

            Riga = 255
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(13), 15), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(14), 15), font, brush, Pc)

            PointCoord = New PointF(466, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(15), 15), font, brush, Pc)

            Riga = 289
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(16), 15), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(17), 15), font, brush, Pc)

            PointCoord = New PointF(466, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(18), 15), font, brush, Pc)

            Riga = 325
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(19), 15), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(20), 15), font, brush, Pc)

            PointCoord = New PointF(466, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(21), 15), font, brush, Pc)

            Riga = 361
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            ' These rows take Dato 29, 30, 32 and 33 verbatim; slots 22–28 and 31 are never drawn.
            graphics.DrawString(Dato(29), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(Dato(30), font, brush, Pc)

            Riga = 396
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(Dato(32), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(Dato(33), font, brush, Pc)

            Riga = 433
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            ' Two amounts and, at x 466, a flag from Dato(36).
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(34), 15), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(35), 15), font, brush, Pc)

            PointCoord = New PointF(466, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.DaBooleanAX(Dato(36)), font, brush, Pc)

            Riga = 469
            PointCoord = New PointF(168, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(37), 15), font, brush, Pc)

            PointCoord = New PointF(312, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(38), 15), font, brush, Pc)

            PointCoord = New PointF(466, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(39), 15), font, brush, Pc)

            ' Second section: two rows, each a raw value at x 140 followed by three width-11
            ' amounts, from Dato 101–104 and 105–108.
            Riga = 518
            PointCoord = New PointF(140, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(Dato(101), font, brush, Pc)

            PointCoord = New PointF(291, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(102), 11), font, brush, Pc)

            PointCoord = New PointF(388, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(103), 11), font, brush, Pc)

            PointCoord = New PointF(488, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(104), 11), font, brush, Pc)

            Riga = 542
            PointCoord = New PointF(140, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(Dato(105), font, brush, Pc)

            PointCoord = New PointF(291, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(106), 11), font, brush, Pc)

            PointCoord = New PointF(388, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(107), 11), font, brush, Pc)

            PointCoord = New PointF(488, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(108), 11), font, brush, Pc)


            ' Last section: two rows of four width-11 amounts from Dato 131–134 and 135–138, on
            ' columns offset from those above.
            Riga = 592
            PointCoord = New PointF(157, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(131), 11), font, brush, Pc)

            PointCoord = New PointF(257, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(132), 11), font, brush, Pc)

            PointCoord = New PointF(396, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(133), 11), font, brush, Pc)

            PointCoord = New PointF(490, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(134), 11), font, brush, Pc)

            Riga = 627
            PointCoord = New PointF(157, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(135), 11), font, brush, Pc)

            PointCoord = New PointF(257, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(136), 11), font, brush, Pc)

            PointCoord = New PointF(396, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(137), 11), font, brush, Pc)

            PointCoord = New PointF(490, Riga)
            Pc = BasCostanti.ConvertCoordinates(PointCoord, lastPage)
            graphics.DrawString(BasCostanti.FormattaADestra(Dato(138), 11), font, brush, Pc)

            ' Commits everything drawn so far onto the last page; text drawn after this call, or a
            ' save made before it, would leave the page without these values.
            graphics.AddToPageForeground(lastPage)
            ' The font is released after the last DrawString, while graphics is kept until after
            ' the save.
            font.Dispose()

        End With
        ' SalvaFile gets the processor while it is still open, so disposal has to follow the save,
        ' not precede it.
        SalvaFile(processor)
        graphics.Dispose()
        processor.Dispose()
    End Sub


End Class
