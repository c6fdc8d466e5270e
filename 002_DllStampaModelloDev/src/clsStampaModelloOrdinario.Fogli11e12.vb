' Writes sheets 11 and 12 of a form by loading a PDF template for each from the PathModelli folder
' and drawing text onto the template's last page at fixed positions. Both methods run the same
' sequence. They open the template, create a PdfGraphics, draw the tax code and module number in
' the header, and draw the Dato fields. They then merge the drawing into the page foreground, hand
' the processor to SalvaFile and only then dispose. Every position passes through
' ConvertCoordinates with the page before drawing. CreaFoglio11 rewrites several Dato entries in
' place, so the caller's array holds the formatted values afterwards.
Imports System
Imports ZallaFenGestioneErrore
Imports DevExpress.Pdf
Imports System.Drawing
Imports DevExpress.XtraEditors

Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' 11 - Quadro VA
    ''' </summary>
    ''' <param name="Dato"></param>
    ''' <remarks></remarks>
    Public Sub CreaFoglio11(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)
        ' IndiceCampo first holds a dash position returned by InStr for the composite fields and
        ' is then reused as the loop counter over Dato; both uses stay well inside Short's range,
        ' since indices stop at 920.
        Dim IndiceCampo As Short = 0
        ' PrimaCifra and SecondaCifra hold single characters of MODULO, each drawn at its own x
        ' position in the header row.
        Dim PrimaCifra As String = ""
        Dim SecondaCifra As String = ""
        Dim Riga As Integer = 0

        ' The template is loaded fresh on each call, so drawings from one call never carry into
        ' another.
        Dim processor As New PdfDocumentProcessor()
        processor.LoadDocument(PathModelli + "\11.pdf")
        ' The graphics object only collects drawing commands; nothing reaches the page until
        ' AddToPageForeground near the end.
        Dim graph As PdfGraphics = processor.CreateGraphics()

        Dim pages As IList(Of PdfPage) = processor.Document.Pages
        ' Drawing goes onto the last page, which for a one-page template is the only page.
        Dim currentPage As PdfPage = pages(pages.Count - 1)
        ' Brushes.Black is a shared stock brush, so it is not disposed at the end, unlike the font
        ' created here.
        Dim myBrush As SolidBrush = Brushes.Black
        ' Lucida Console is monospaced, so every character has the same width and text drawn from
        ' a fixed x advances by a fixed step.
        Dim _Font As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        ' punto holds the layout position and elemento the converted one given to DrawString; both
        ' are reassigned for every field.
        Dim punto As New PointF()
        Dim elemento As New PointF()

        ' The tax code CF goes at the left of the header row, y 27, which the module number also
        ' uses.
        punto = New PointF(128 + 0, 27)
        ' Every point is converted the same way, with the current page and two 96 arguments, so
        ' all layout numbers in both methods are in the units ConvertCoordinates takes.
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(CF, _Font, myBrush, elemento)

        ' MODULO is placed right-aligned over two positions. With two characters, as in "12", "1"
        ' goes at x 544 and "2" at x 560. With one character, as in "7", it goes at x 560 only.
        ' Any other length, empty included, draws no module number.
        If Len(MODULO) = 2 Then
            PrimaCifra = Mid(MODULO, 1, 1)
            SecondaCifra = Mid(MODULO, 2, 1)
            punto = New PointF(544 + 0, 27)
            elemento = ConvertCoordinates(punto, currentPage, 96, 96)
            graph.DrawString(PrimaCifra, _Font, myBrush, elemento)
            punto = New PointF(560 + 0, 27)
            elemento = ConvertCoordinates(punto, currentPage, 96, 96)
            graph.DrawString(SecondaCifra, _Font, myBrush, elemento)
        ElseIf Len(MODULO) = 1 Then
            PrimaCifra = Mid(MODULO, 1, 1)
            punto = New PointF(560 + 0, 27)
            elemento = ConvertCoordinates(punto, currentPage, 96, 96)
            graph.DrawString(PrimaCifra, _Font, myBrush, elemento)
        End If

        ' Riga is the y of a row and is shared by every field on it.
        Riga = 82
        ' Dato(894) is formatted by FormattaADestra with 23 and 2 only for drawing; the array
        ' keeps its original value. This method reads up to Dato(920), so Dato needs at least 921
        ' entries or indexing throws.
        punto = New PointF(137 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(FormattaADestra(Dato(894), 23, 2), _Font, myBrush, elemento)

        ' An empty value becomes "0" before DaBooleanAX converts it, and the change is written
        ' into the caller's array, since an array passed ByVal still shares its elements. A
        ' Nothing entry also has Len 0 in Visual Basic, so it is replaced the same way.
        If Len(Dato(895)) = 0 Then
            Dato(895) = "0"
        End If
        punto = New PointF(275 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(DaBooleanAX(Dato(895)), _Font, myBrush, elemento)
        ' Dato(896) holds two parts joined by a dash, and a lone "-" draws nothing. For "12-ABC",
        ' InStr gives 3, so "12" is drawn at x 303 and "ABC", taken from character 4 on, at x 333.
        If Dato(896) <> "-" Then
            IndiceCampo = InStr(1, Dato(896), "-")
            ' Only the first two characters are taken here, independent of where the dash falls.
            If IndiceCampo > 0 Then
                punto = New PointF(303 + 0, Riga)
                elemento = ConvertCoordinates(punto, currentPage, 96, 96)
                graph.DrawString(FormattaADestra(Mid(Dato(896), 1, 2), 4, 2), _Font, myBrush, elemento)
            End If
            ' Without a dash, IndiceCampo is 0, so the whole trimmed string goes to x 333. With
            ' the dash last, as in "12-", IndiceCampo equals the length and no second part is
            ' drawn. An empty string draws nothing, since 0 is not less than 0. Mid with 255 caps
            ' the second part at 255 characters.
            If IndiceCampo < Len(Dato(896)) Then
                punto = New PointF(333 + 0, Riga)
                elemento = ConvertCoordinates(punto, currentPage, 96, 96)
                graph.DrawString(Trim(Mid(Dato(896), IndiceCampo + 1, 255)), _Font, myBrush, elemento)
            End If
        End If
        ' Dato(897) is split by the same rule as Dato(896), with its two parts at x 368 and x 399
        ' of the same row.
        If Dato(897) <> "-" Then
            IndiceCampo = InStr(1, Dato(897), "-")
            If IndiceCampo > 0 Then
                punto = New PointF(368 + 0, Riga)
                elemento = ConvertCoordinates(punto, currentPage, 96, 96)
                graph.DrawString(FormattaADestra(Mid(Dato(897), 1, 2), 4, 2), _Font, myBrush, elemento)
            End If
            If IndiceCampo < Len(Dato(897)) Then
                punto = New PointF(399 + 0, Riga)
                elemento = ConvertCoordinates(punto, currentPage, 96, 96)
                graph.DrawString(Trim(Mid(Dato(897), IndiceCampo + 1, 255)), _Font, myBrush, elemento)
            End If
        End If

        ' Dato(898) is formatted in place with 20 and 2, so the caller's array sees the new value
        ' as well.
        Dato(898) = FormattaADestra(Dato(898), 20, 2)        'Annotazioni
        ' AndAlso binds tighter than OrElse, so the test reads (not 912 and below 915) or above
        ' 916. Entries 899 to 911, 913, 914 and 917 to 920 are formatted in place with 11 and 2,
        ' while 912, 915 and 916 keep their stored text.
        For IndiceCampo = 899 To 920
            If IndiceCampo <> 912 AndAlso IndiceCampo < 915 OrElse IndiceCampo > 916 Then
                Dato(IndiceCampo) = FormattaADestra(Dato(IndiceCampo), 11, 2)
            End If
        Next IndiceCampo
        ' The literal 82 equals Riga here, so both must change together if the row moves.
        punto = New PointF(435 + 0, 82)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(898), _Font, myBrush, elemento) 'TOTALE CREDITI


        ' Row y 124 holds five values at x 125, 212, 298, 384 and 471, all already formatted by
        ' the loop; row 160 below uses the same five columns.
        punto = New PointF(125 + 0, 124)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(899), _Font, myBrush, elemento) 'IVA detratta nell'anno
        punto = New PointF(212 + 0, 124)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(900), _Font, myBrush, elemento) 'IVA trasferita nell'anno
        punto = New PointF(298 + 0, 124)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(901), _Font, myBrush, elemento) 'IVA detratta anni precedenti
        punto = New PointF(384 + 0, 124)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(902), _Font, myBrush, elemento) 'IVA trasferita anni precedenti
        punto = New PointF(471 + 0, 124)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(903), _Font, myBrush, elemento) 'IVA trasferita agli anni successivi

        punto = New PointF(125 + 0, 160)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(904), _Font, myBrush, elemento)  'VA nella dichiarazione dei redditi
        punto = New PointF(212 + 0, 160)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(905), _Font, myBrush, elemento)  'VA nella dichiarazione IVA
        punto = New PointF(298 + 0, 160)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(906), _Font, myBrush, elemento)  'IVA detratta con la dichiarazione
        punto = New PointF(384 + 0, 160)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(907), _Font, myBrush, elemento)  'IVA detratta durante la procedura
        punto = New PointF(471 + 0, 160)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(908), _Font, myBrush, elemento)  'IVA ceduta

        ' Row y 196 has six fields. Three formatted values sit at x 125, 211 and 298, and
        ' Dato(912) is drawn unformatted at 384. Dato(913) at 406 and Dato(914) at 485 both went
        ' through the loop's formatting.
        punto = New PointF(125 + 0, 196)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(909), _Font, myBrush, elemento)  'Ritenute subite
        punto = New PointF(211 + 0, 196)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(910), _Font, myBrush, elemento)  'Ritenute subite
        punto = New PointF(298 + 0, 196)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(911), _Font, myBrush, elemento)  'Ritenute subite
        punto = New PointF(384 + 0, 196)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(912), _Font, myBrush, elemento)  'Ritenute non operate
        punto = New PointF(406 + 0, 196)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(913), _Font, myBrush, elemento)  'cod tributo
        punto = New PointF(485 + 0, 196)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(914), _Font, myBrush, elemento)  'importo versato del tributo

        ' Dato(915) and Dato(916) are skipped by the formatting loop, so they print exactly as
        ' stored at x 125 and 298 of row 244, while Dato(917) beside them is formatted.
        punto = New PointF(125 + 0, 244)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(915), _Font, myBrush, elemento)  'Residuo credito
        punto = New PointF(298 + 0, 244)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(916), _Font, myBrush, elemento)  'Residuo credito
        punto = New PointF(464 + 0, 244)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(917), _Font, myBrush, elemento)  'Ritenute non operate

        ' Dato(920) is drawn at y 281 after the loop has passed it through FormattaADestra with 11
        ' and 2, the same as the amounts.
        punto = New PointF(126 + 0, 281)                       'Firmatario
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(920), _Font, myBrush, elemento)

        ' AddToPageForeground renders the collected drawing onto the page and must run before
        ' SalvaFile, or the saved file would lack the text.
        graph.AddToPageForeground(currentPage)
        ' SalvaFile receives the live processor, so disposal has to wait until it returns.
        SalvaFile(processor)
        ' Disposal follows saving, and the processor is released last, after the graphics it
        ' created.
        graph.Dispose()
        _Font.Dispose()
        processor.Dispose()


    End Sub

    ''' <summary>
    ''' 12 - Quadro CO - Studi di settore
    ''' </summary>
    ''' <param name="Dato"></param>
    ''' <remarks></remarks>
    Public Sub CreaFoglio12(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)
        Dim PrimaCifra As String = ""
        Dim SecondaCifra As String = ""
        Dim Riga As Integer = 0

        ' Same pipeline as CreaFoglio11 on the sheet 12 template; the header at y 27 is identical,
        ' so a header layout change must be made in both methods.
        Dim processor As New PdfDocumentProcessor()
        processor.LoadDocument(PathModelli + "\12.pdf")
        Dim graph As PdfGraphics = processor.CreateGraphics()

        Dim pages As IList(Of PdfPage) = processor.Document.Pages
        Dim currentPage As PdfPage = pages(pages.Count - 1)
        Dim myBrush As SolidBrush = Brushes.Black
        Dim _Font As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        Dim punto As New PointF()
        Dim elemento As New PointF()

        punto = New PointF(128 + 0, 27)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(CF, _Font, myBrush, elemento)

        ' Same MODULO rule as sheet 11: two characters go to x 544 and 560, one character to 560,
        ' and other lengths draw nothing.
        If Len(MODULO) = 2 Then
            PrimaCifra = Mid(MODULO, 1, 1)
            SecondaCifra = Mid(MODULO, 2, 1)
            punto = New PointF(544 + 0, 27)
            elemento = ConvertCoordinates(punto, currentPage, 96, 96)
            graph.DrawString(PrimaCifra, _Font, myBrush, elemento)
            punto = New PointF(560 + 0, 27)
            elemento = ConvertCoordinates(punto, currentPage, 96, 96)
            graph.DrawString(SecondaCifra, _Font, myBrush, elemento)
        ElseIf Len(MODULO) = 1 Then
            PrimaCifra = Mid(MODULO, 1, 1)
            punto = New PointF(560 + 0, 27)
            elemento = ConvertCoordinates(punto, currentPage, 96, 96)
            graph.DrawString(PrimaCifra, _Font, myBrush, elemento)
        End If


        ' Dato(1) to Dato(55) are drawn unchanged, one value per position, over three rows at y
        ' 58, 82 and 106, so Dato needs at least 56 entries. Nothing in this method modifies the
        ' array.
        Riga = 58
        ' The first row has 19 fields, Dato(1) to Dato(19), starting at x 154 so it lines up with
        ' the second column of the rows below, with steps of 20 to 24 between positions.
        punto = New PointF(154 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(1), _Font, myBrush, elemento)
        punto = New PointF(176 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(2), _Font, myBrush, elemento)
        punto = New PointF(199 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(3), _Font, myBrush, elemento)
        punto = New PointF(221 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(4), _Font, myBrush, elemento)
        punto = New PointF(243 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(5), _Font, myBrush, elemento)
        punto = New PointF(263 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(6), _Font, myBrush, elemento)
        punto = New PointF(285 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(7), _Font, myBrush, elemento)
        punto = New PointF(307 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(8), _Font, myBrush, elemento)
        punto = New PointF(327 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(9), _Font, myBrush, elemento)
        punto = New PointF(349 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(10), _Font, myBrush, elemento)
        punto = New PointF(373 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(11), _Font, myBrush, elemento)
        punto = New PointF(394 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(12), _Font, myBrush, elemento)
        punto = New PointF(415 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(13), _Font, myBrush, elemento)
        punto = New PointF(438 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(14), _Font, myBrush, elemento)
        punto = New PointF(458 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(15), _Font, myBrush, elemento)
        punto = New PointF(481 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(16), _Font, myBrush, elemento)
        punto = New PointF(501 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(17), _Font, myBrush, elemento)
        punto = New PointF(523 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(18), _Font, myBrush, elemento)
        punto = New PointF(544 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(19), _Font, myBrush, elemento)

        ' The second row adds a column at x 130 and holds 20 fields, Dato(20) to Dato(39); its
        ' other x values match the first row's.
        Riga = 82
        punto = New PointF(130 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(20), _Font, myBrush, elemento)
        punto = New PointF(154 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(21), _Font, myBrush, elemento)
        punto = New PointF(176 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(22), _Font, myBrush, elemento)
        punto = New PointF(199 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(23), _Font, myBrush, elemento)
        punto = New PointF(221 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(24), _Font, myBrush, elemento)
        punto = New PointF(243 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(25), _Font, myBrush, elemento)
        punto = New PointF(263 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(26), _Font, myBrush, elemento)
        punto = New PointF(285 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(27), _Font, myBrush, elemento)
        punto = New PointF(307 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(28), _Font, myBrush, elemento)
        punto = New PointF(327 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(29), _Font, myBrush, elemento)
        punto = New PointF(349 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(30), _Font, myBrush, elemento)
        punto = New PointF(373 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(31), _Font, myBrush, elemento)
        punto = New PointF(394 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(32), _Font, myBrush, elemento)
        punto = New PointF(415 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(33), _Font, myBrush, elemento)
        punto = New PointF(438 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(34), _Font, myBrush, elemento)
        punto = New PointF(458 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(35), _Font, myBrush, elemento)
        punto = New PointF(481 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(36), _Font, myBrush, elemento)
        punto = New PointF(501 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(37), _Font, myBrush, elemento)
        punto = New PointF(523 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(38), _Font, myBrush, elemento)
        punto = New PointF(544 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(39), _Font, myBrush, elemento)


        ' The third row holds 16 fields, Dato(40) to Dato(55), and mostly follows the columns
        ' above but uses 198 and 220 instead of 199 and 221.
        Riga = 106
        punto = New PointF(130 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(40), _Font, myBrush, elemento)
        punto = New PointF(154 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(41), _Font, myBrush, elemento)
        punto = New PointF(176 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(42), _Font, myBrush, elemento)
        punto = New PointF(198 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(43), _Font, myBrush, elemento)
        punto = New PointF(220 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(44), _Font, myBrush, elemento)
        punto = New PointF(243 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(45), _Font, myBrush, elemento)
        punto = New PointF(263 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(46), _Font, myBrush, elemento)
        punto = New PointF(285 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(47), _Font, myBrush, elemento)
        punto = New PointF(307 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(48), _Font, myBrush, elemento)
        punto = New PointF(327 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(49), _Font, myBrush, elemento)
        punto = New PointF(349 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(50), _Font, myBrush, elemento)
        punto = New PointF(373 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(51), _Font, myBrush, elemento)
        punto = New PointF(394 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(52), _Font, myBrush, elemento)
        punto = New PointF(415 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(53), _Font, myBrush, elemento)
        ' The last two positions, 431 and 453, fall between the columns 415, 438 and 458 used
        ' above, so they are not shared with the earlier rows.
        punto = New PointF(431 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(54), _Font, myBrush, elemento)
        punto = New PointF(453 + 0, Riga)
        elemento = ConvertCoordinates(punto, currentPage, 96, 96)
        graph.DrawString(Dato(55), _Font, myBrush, elemento)


        ' As in CreaFoglio11, the drawing is merged into the last page before SalvaFile writes the
        ' result and before anything is disposed.
        graph.AddToPageForeground(currentPage)
        SalvaFile(processor)
        graph.Dispose()
        _Font.Dispose()
        processor.Dispose()


    End Sub

End Class
