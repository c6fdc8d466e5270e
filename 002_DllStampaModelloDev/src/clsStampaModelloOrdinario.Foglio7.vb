' Fills the template 7.pdf by loading it with the DevExpress PdfDocumentProcessor, drawing text at
' fixed positions on its last page, and passing the processor to SalvaFile, which this partial
' class shares with its other parts along with PathModelli. CreaFoglio7 first rewrites the values
' in place: it blanks zeros, turns some flags into marks through DaBooleanAX, and pads amounts
' through FormattaADestra. Only then does it draw them, so every cleanup step must stay ahead of
' the DrawString that reads the same index. Each position passes through
' BasCostanti.ConvertCoordinates with 96 for both resolutions. All text goes onto one PdfGraphics,
' which is added to the page foreground and saved before the graphics, font and processor are
' disposed.
Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' Dato is read at indices 531 to 643 and DatoG at 1 to 83, so each array must reach at least
    ''' those bounds; otherwise an IndexOutOfRangeException stops the method before anything is
    ''' saved. Arrays are reference types, so the blanking, padding and marking below are written
    ''' into the caller's own arrays, even though they are passed ByVal. CF is drawn unchanged, and
    ''' MODULO is split into single characters.
    ''' </summary>
    Public Sub CreaFoglio7(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String, ByVal DatoG() As String)

        ' Apro documento PDF
        Dim objPDFDocProc As New DevExpress.Pdf.PdfDocumentProcessor
        ' PathModelli must already hold the template folder; a missing file makes LoadDocument
        ' throw before any graphics exist.
        objPDFDocProc.LoadDocument(PathModelli & "\7.pdf")
        ' One graphics object gathers every string drawn by this method; none of it reaches the
        ' page until AddToPageForeground near the end.
        Dim objGraphics As DevExpress.Pdf.PdfGraphics = objPDFDocProc.CreateGraphics()

        ' Imposto pagina
        Dim pages As IList(Of DevExpress.Pdf.PdfPage) = objPDFDocProc.Document.Pages
        ' Drawing targets the last page of the template, which for a one-page template is its only
        ' page; a document with no pages would give index -1 and throw here.
        Dim page As DevExpress.Pdf.PdfPage = pages(pages.Count - 1)

        ' Imposto colore e carattere
        Dim black As SolidBrush = Brushes.Black
        ' Lucida Console is monospaced, so strings of equal length take equal width, which keeps
        ' padded values lined up in their columns; the size is 8. The black brush above is the
        ' shared Brushes instance, which is why only the font, not the brush, is disposed at the
        ' end.
        Dim font7 = New Font("Lucida Console", 8, FontStyle.Regular)
        ' p is the position as written in this method and p1 is that position after conversion;
        ' both are reused for every field instead of declaring one pair per field.
        Dim p As System.Drawing.PointF
        Dim p1 As System.Drawing.PointF
        p = New System.Drawing.PointF
        p1 = New System.Drawing.PointF
        ' A Short is enough for the loop counter, which only runs from 1 to 83.
        Dim i As Short

        ' sFirst and sSecond receive the one or two characters of MODULO, each drawn in its own
        ' slot.
        Dim sFirst As String = ""

        Dim sSecond As String = ""

        ' CODICE FISCALE

        p = New System.Drawing.PointF(128, 27)
        ' ConvertCoordinates receives the point, the target page and 96 for both axes, and
        ' DrawString uses its result. Every field below repeats this three-line pattern, so moving
        ' a field means changing only the numbers in its PointF.
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' CF has no length check; a longer value simply runs further right at the fixed pitch of
        ' the monospaced font.
        objGraphics.DrawString(CF, font7, black, p1)

        ' MODULO fills two slots from the right. For "12", "1" goes to x 544 and "2" to x 560; for
        ' "7", the single character goes to x 560, the same slot as a second digit. An empty
        ' string, Nothing (Len gives 0) or three or more characters draws nothing at all.
        If Len(MODULO) = 2 Then
            sFirst = Mid(MODULO, 1, 1)
            sSecond = Mid(MODULO, 2, 1)

            p = New System.Drawing.PointF(544, 27)
            p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
            objGraphics.DrawString(sFirst, font7, black, p1)

            p = New System.Drawing.PointF(560, 27)
            p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
            objGraphics.DrawString(sSecond, font7, black, p1)
        ElseIf Len(MODULO) = 1 Then

            sFirst = Mid(MODULO, 1, 1)

            p = New System.Drawing.PointF(560, 27)
            p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
            objGraphics.DrawString(sFirst, font7, black, p1)
        End If

        ' Metto controllo cosi toglie eventuale 0 inserito
        If Dato(551) = "0" Then Dato(551) = ""
        ' Together with Dato(551) above, these indexes and DatoG(67) show an empty box instead of
        ' a zero. Only the exact string "0" matches, so values such as "0,00" or " 0" pass
        ' through. None of these five is padded later, so the blank stays blank.
        If Dato(553) = "0" Then Dato(553) = ""
        If Dato(571) = "0" Then Dato(571) = ""
        If Dato(614) = "0" Then Dato(614) = ""
        If DatoG(67) = "0" Then DatoG(67) = ""

        ' DaBooleanAX rewrites the three flag values in place before they are drawn at (352,112),
        ' (377,616) and (463,616); its result replaces whatever the caller passed.
        Dato(642) = DaBooleanAX(Dato(642))
        Dato(643) = DaBooleanAX(Dato(643))
        Dato(537) = DaBooleanAX(Dato(537))

        ' Formattazione esclusa anagrafica
        Dato(531) = FormattaADestra(Dato(531), 11, 2)
        ' Padding runs before drawing and replaces the array values. Besides the blanked indexes,
        ' Dato(536), 591, 613 and 641 are missing from this list, so they are drawn exactly as
        ' received.
        Dato(532) = FormattaADestra(Dato(532), 11, 2)
        Dato(533) = FormattaADestra(Dato(533), 11, 2)
        Dato(534) = FormattaADestra(Dato(534), 11, 2)
        Dato(535) = FormattaADestra(Dato(535), 11, 2)
        Dato(538) = FormattaADestra(Dato(538), 11, 2)
        Dato(539) = FormattaADestra(Dato(539), 11, 2)
        Dato(540) = FormattaADestra(Dato(540), 11, 2)
        Dato(541) = FormattaADestra(Dato(541), 11, 2)
        Dato(542) = FormattaADestra(Dato(542), 11, 2)
        Dato(543) = FormattaADestra(Dato(543), 11, 2)
        Dato(544) = FormattaADestra(Dato(544), 11, 2)
        Dato(545) = FormattaADestra(Dato(545), 11, 2)
        Dato(546) = FormattaADestra(Dato(546), 11, 2)
        Dato(547) = FormattaADestra(Dato(547), 11, 2)
        Dato(548) = FormattaADestra(Dato(548), 11, 2)
        Dato(549) = FormattaADestra(Dato(549), 11, 2)
        Dato(550) = FormattaADestra(Dato(550), 11, 2)
        Dato(552) = FormattaADestra(Dato(552), 11, 2)
        Dato(554) = FormattaADestra(Dato(554), 11, 2)
        ' The second argument switches between 11 and 13 per index. The groups 561 to 564, 574 to
        ' 576, 580 to 582, 594 to 597, 600 to 602, and 611 onward use 13; the rest use 11. A new
        ' field has to follow the argument of the column it joins.
        Dato(561) = FormattaADestra(Dato(561), 13, 2)
        Dato(562) = FormattaADestra(Dato(562), 13, 2)
        Dato(563) = FormattaADestra(Dato(563), 13, 2)
        Dato(564) = FormattaADestra(Dato(564), 13, 2)
        Dato(565) = FormattaADestra(Dato(565), 11, 2)
        Dato(566) = FormattaADestra(Dato(566), 11, 2)
        Dato(572) = FormattaADestra(Dato(572), 11, 2)
        Dato(573) = FormattaADestra(Dato(573), 11, 2)
        Dato(574) = FormattaADestra(Dato(574), 13, 2)
        Dato(575) = FormattaADestra(Dato(575), 13, 2)
        Dato(576) = FormattaADestra(Dato(576), 13, 2)
        Dato(577) = FormattaADestra(Dato(577), 11, 2)
        Dato(578) = FormattaADestra(Dato(578), 11, 2)
        Dato(579) = FormattaADestra(Dato(579), 11, 2)
        Dato(580) = FormattaADestra(Dato(580), 13, 2)
        Dato(581) = FormattaADestra(Dato(581), 13, 2)
        Dato(582) = FormattaADestra(Dato(582), 13, 2)
        Dato(592) = FormattaADestra(Dato(592), 11, 2)
        Dato(593) = FormattaADestra(Dato(593), 11, 2)
        Dato(594) = FormattaADestra(Dato(594), 13, 2)
        Dato(595) = FormattaADestra(Dato(595), 13, 2)
        Dato(596) = FormattaADestra(Dato(596), 13, 2)
        Dato(597) = FormattaADestra(Dato(597), 13, 2)
        Dato(598) = FormattaADestra(Dato(598), 11, 2)
        Dato(599) = FormattaADestra(Dato(599), 11, 2)
        Dato(600) = FormattaADestra(Dato(600), 13, 2)
        Dato(601) = FormattaADestra(Dato(601), 13, 2)
        Dato(602) = FormattaADestra(Dato(602), 13, 2)
        Dato(611) = FormattaADestra(Dato(611), 13, 2)
        Dato(612) = FormattaADestra(Dato(612), 13, 2)
        Dato(615) = FormattaADestra(Dato(615), 13, 2)
        Dato(616) = FormattaADestra(Dato(616), 13, 2)
        Dato(617) = FormattaADestra(Dato(617), 13, 2)
        Dato(618) = FormattaADestra(Dato(618), 13, 2)
        Dato(619) = FormattaADestra(Dato(619), 13, 2)
        Dato(620) = FormattaADestra(Dato(620), 13, 2)
        Dato(631) = FormattaADestra(Dato(631), 13, 2)
        Dato(632) = FormattaADestra(Dato(632), 13, 2)

        ' Body fields begin here, drawn row by row at y 89, 113, 137, 161, 184, 220, 257, 280,
        ' 317, 352, 389, 424, 472, 508, 544, 581 and 616, with x growing inside each row. A few
        ' rows vary by one unit in y, as written.
        p = New System.Drawing.PointF(125, 89)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(531), font7, black, p1)

        p = New System.Drawing.PointF(214, 89)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(532), font7, black, p1)

        p = New System.Drawing.PointF(302, 89)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(533), font7, black, p1)

        p = New System.Drawing.PointF(390, 89)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(534), font7, black, p1)

        p = New System.Drawing.PointF(479, 89)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(535), font7, black, p1)

        p = New System.Drawing.PointF(125, 113)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Dato(536) is neither padded nor zero-blanked, so it appears exactly as the caller
        ' supplied it, unlike the amounts around it.
        objGraphics.DrawString(Dato(536), font7, black, p1)

        p = New System.Drawing.PointF(352, 112)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' This is the DaBooleanAX result; it sits at y 112, one unit above the other fields of the
        ' row.
        objGraphics.DrawString(Dato(537), font7, black, p1)

        p = New System.Drawing.PointF(390, 113)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(538), font7, black, p1)

        p = New System.Drawing.PointF(478, 113)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(539), font7, black, p1)

        p = New System.Drawing.PointF(125, 137)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(540), font7, black, p1)

        p = New System.Drawing.PointF(214, 137)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(541), font7, black, p1)

        p = New System.Drawing.PointF(302, 137)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(542), font7, black, p1)

        p = New System.Drawing.PointF(390, 137)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(543), font7, black, p1)

        p = New System.Drawing.PointF(125, 161)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(544), font7, black, p1)

        p = New System.Drawing.PointF(213, 161)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(545), font7, black, p1)

        p = New System.Drawing.PointF(301, 161)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(546), font7, black, p1)

        p = New System.Drawing.PointF(124, 184)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(547), font7, black, p1)

        p = New System.Drawing.PointF(214, 184)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(548), font7, black, p1)

        p = New System.Drawing.PointF(304, 184)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(549), font7, black, p1)

        p = New System.Drawing.PointF(394, 184)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(550), font7, black, p1)

        p = New System.Drawing.PointF(125, 220)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Dato(551) and Dato(553) were blanked when "0" and are not padded, while Dato(552) and
        ' Dato(554), drawn between and after them, were padded with 11 and 2.
        objGraphics.DrawString(Dato(551), font7, black, p1)

        p = New System.Drawing.PointF(154, 220)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(552), font7, black, p1)

        p = New System.Drawing.PointF(233, 220)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(553), font7, black, p1)

        p = New System.Drawing.PointF(262, 220)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(554), font7, black, p1)

        p = New System.Drawing.PointF(126, 257)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(561), font7, black, p1)

        p = New System.Drawing.PointF(236, 257)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(562), font7, black, p1)

        p = New System.Drawing.PointF(347, 257)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(563), font7, black, p1)

        p = New System.Drawing.PointF(457, 257)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(564), font7, black, p1)

        p = New System.Drawing.PointF(125, 280)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(565), font7, black, p1)

        p = New System.Drawing.PointF(214, 280)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(566), font7, black, p1)

        p = New System.Drawing.PointF(125, 317)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Dato(571) opens its row as a blanked-if-zero, unpadded value, followed by five padded
        ' amounts at x 177 to 492.
        objGraphics.DrawString(Dato(571), font7, black, p1)

        p = New System.Drawing.PointF(177, 317)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(572), font7, black, p1)

        p = New System.Drawing.PointF(258, 317)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(573), font7, black, p1)

        p = New System.Drawing.PointF(334, 317)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(574), font7, black, p1)

        p = New System.Drawing.PointF(413, 317)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(575), font7, black, p1)

        p = New System.Drawing.PointF(492, 317)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(576), font7, black, p1)

        p = New System.Drawing.PointF(125, 352)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(577), font7, black, p1)

        p = New System.Drawing.PointF(203, 352)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(578), font7, black, p1)

        p = New System.Drawing.PointF(258, 352)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(579), font7, black, p1)

        p = New System.Drawing.PointF(334, 353)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(580), font7, black, p1)

        p = New System.Drawing.PointF(413, 353)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(581), font7, black, p1)

        p = New System.Drawing.PointF(492, 353)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(582), font7, black, p1)

        p = New System.Drawing.PointF(125, 389)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Dato(591) is drawn raw, while the rest of this row, 592 to 596, was padded.
        objGraphics.DrawString(Dato(591), font7, black, p1)

        p = New System.Drawing.PointF(177, 389)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(592), font7, black, p1)

        p = New System.Drawing.PointF(258, 389)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(593), font7, black, p1)

        p = New System.Drawing.PointF(334, 389)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(594), font7, black, p1)

        p = New System.Drawing.PointF(413, 389)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(595), font7, black, p1)

        p = New System.Drawing.PointF(492, 389)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(596), font7, black, p1)

        p = New System.Drawing.PointF(124, 424)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(597), font7, black, p1)

        p = New System.Drawing.PointF(204, 424)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(598), font7, black, p1)

        p = New System.Drawing.PointF(257, 424)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(599), font7, black, p1)

        p = New System.Drawing.PointF(334, 425)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(600), font7, black, p1)

        p = New System.Drawing.PointF(413, 425)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(601), font7, black, p1)

        p = New System.Drawing.PointF(492, 425)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(602), font7, black, p1)

        p = New System.Drawing.PointF(125, 473)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(611), font7, black, p1)

        p = New System.Drawing.PointF(233, 473)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(612), font7, black, p1)

        p = New System.Drawing.PointF(341, 472)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Dato(613) is drawn raw; Dato(614), next to it at x 528, was only zero-blanked.
        objGraphics.DrawString(Dato(613), font7, black, p1)

        p = New System.Drawing.PointF(528, 472)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(614), font7, black, p1)

        p = New System.Drawing.PointF(125, 508)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(615), font7, black, p1)

        p = New System.Drawing.PointF(233, 508)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(616), font7, black, p1)

        p = New System.Drawing.PointF(341, 508)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(617), font7, black, p1)

        p = New System.Drawing.PointF(449, 508)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(618), font7, black, p1)

        p = New System.Drawing.PointF(125, 544)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(619), font7, black, p1)

        p = New System.Drawing.PointF(233, 544)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(620), font7, black, p1)

        p = New System.Drawing.PointF(126, 581)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(631), font7, black, p1)

        p = New System.Drawing.PointF(251, 581)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(632), font7, black, p1)

        p = New System.Drawing.PointF(125, 616)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Dato(641) is drawn raw, and the two values after it on this row are the DaBooleanAX
        ' results.
        objGraphics.DrawString(Dato(641), font7, black, p1)

        p = New System.Drawing.PointF(377, 616)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(642), font7, black, p1)

        p = New System.Drawing.PointF(463, 616)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(Dato(643), font7, black, p1)

        ' This pass rewrites DatoG before any grid cell is drawn, and the cells below rely on it.
        ' Indexes not named in either Case, such as 2, 4 to 6 and 11 to 14, pass through
        ' untouched; DatoG(67) was handled earlier.
        For i = 1 To 83

            Select Case i

                ' These are the cells at x 355, 392 and 432 of every grid row, plus indexes 68 to
                ' 83 at x 502 and 540. An exact "0" becomes an empty string, so a zero shows as an
                ' empty cell.
                Case 3, 7, 8, 9, 15, 16, 17, 23, 24, 25, 31, 32, 33, 39, 40, 41, 47, 48, 49, 55, 56, 57, 63, 64, 65, 68, 69, 70, 71, 72, 73, 74, 75, 76, 77, 78, 79, 80, 81, 82, 83

                    If DatoG(i) = "0" Then DatoG(i) = ""

                ' These are the flag cells: index 1 at (139,650), and 10, 18, 26, 34, 42, 50, 58
                ' and 66, one per row at x 467. The step of 8 matches eight grid indexes per row.
                Case 1, 10, 18, 26, 34, 42, 50, 58, 66

                    ' Len returns an Integer, and the string "0" is converted to a number for the
                    ' comparison, so this means "length greater than zero"; empty or Nothing cells
                    ' are left as they are.
                    If Len(DatoG(i)) > "0" Then
                        ' A cell that already holds "X" is kept as is and skips the Boolean
                        ' conversion below.
                        If DatoG(i) <> "X" Then
                            ' The string is converted implicitly to Boolean. "True" and "False" in
                            ' any letter case and numeric strings convert, so "1" gives "X" and
                            ' "0" gives "". Any other text, such as "S", raises
                            ' InvalidCastException and stops the method before saving.
                            If (DatoG(i)) Then
                                DatoG(i) = "X"
                            Else
                                DatoG(i) = ""
                            End If
                        End If
                    End If

            End Select

        Next

        ' j2 is the y of the grid row being drawn; each row sets it once and all of its cells
        ' share it. The rows sit about 12 units apart, from 650 to 746, with DatoG(67) alone at
        ' 759.
        Dim j2 As Integer

        j2 = 650
        ' The first row has only three cells: index 1 as the flag at x 139, index 2 at x 242 and
        ' index 3 at x 355.
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(1), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(2), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(3), font7, black, p1)

        j2 = 662
        ' From here every row follows one layout. Row k (the second row is k = 2) ends at flag
        ' index 8k-6 and has two extra cells, 64+2k and 65+2k. For example, at y 735 (k = 8) the
        ' row draws 51 to 58 and then 80 and 81. The second row lacks the x 176 cell, so it starts
        ' at 4 rather than 3.
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(4), font7, black, p1)

        p = New System.Drawing.PointF(213, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(5), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(6), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(7), font7, black, p1)

        p = New System.Drawing.PointF(392, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(8), font7, black, p1)

        p = New System.Drawing.PointF(432, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' The x 432 column is the only grid cell padded, with 1 and 3, and this happens after the
        ' loop has already turned an exact "0" into an empty string.
        objGraphics.DrawString(FormattaADestra(DatoG(9), 1, 3), font7, black, p1)

        p = New System.Drawing.PointF(467, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' The flag column shows "X" or stays empty, as set by the loop above.
        objGraphics.DrawString(DatoG(10), font7, black, p1)

        p = New System.Drawing.PointF(502, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Indexes 68 to 83 fill the last two columns in pairs, two per row in ascending order, and
        ' each was zero-blanked by the loop.
        objGraphics.DrawString(DatoG(68), font7, black, p1)

        p = New System.Drawing.PointF(540, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(69), font7, black, p1)

        j2 = 674
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(11), font7, black, p1)

        p = New System.Drawing.PointF(176, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(12), font7, black, p1)

        p = New System.Drawing.PointF(213, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(13), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(14), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(15), font7, black, p1)

        p = New System.Drawing.PointF(392, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(16), font7, black, p1)

        p = New System.Drawing.PointF(432, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Same padding as DatoG(9), applied to this row's x 432 value.
        objGraphics.DrawString(FormattaADestra(DatoG(17), 1, 3), font7, black, p1)

        p = New System.Drawing.PointF(467, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(18), font7, black, p1)

        p = New System.Drawing.PointF(502, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(70), font7, black, p1)

        p = New System.Drawing.PointF(540, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(71), font7, black, p1)

        j2 = 687
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(19), font7, black, p1)

        p = New System.Drawing.PointF(176, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(20), font7, black, p1)

        p = New System.Drawing.PointF(213, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(21), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(22), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(23), font7, black, p1)

        p = New System.Drawing.PointF(392, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(24), font7, black, p1)

        p = New System.Drawing.PointF(432, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(FormattaADestra(DatoG(25), 1, 3), font7, black, p1)

        p = New System.Drawing.PointF(467, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Flag index 26 for the row at y 687, following the 8-step pattern.
        objGraphics.DrawString(DatoG(26), font7, black, p1)

        p = New System.Drawing.PointF(502, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(72), font7, black, p1)

        p = New System.Drawing.PointF(540, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(73), font7, black, p1)

        j2 = 698
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(27), font7, black, p1)

        p = New System.Drawing.PointF(176, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(28), font7, black, p1)

        p = New System.Drawing.PointF(213, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(29), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(30), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(31), font7, black, p1)

        p = New System.Drawing.PointF(392, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(32), font7, black, p1)

        p = New System.Drawing.PointF(432, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(FormattaADestra(DatoG(33), 1, 3), font7, black, p1)

        p = New System.Drawing.PointF(467, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Flag index 34 for the row at y 698.
        objGraphics.DrawString(DatoG(34), font7, black, p1)

        p = New System.Drawing.PointF(502, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(74), font7, black, p1)

        p = New System.Drawing.PointF(540, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(75), font7, black, p1)

        j2 = 710
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(35), font7, black, p1)

        p = New System.Drawing.PointF(176, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(36), font7, black, p1)

        p = New System.Drawing.PointF(213, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(37), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(38), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(39), font7, black, p1)

        p = New System.Drawing.PointF(392, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(40), font7, black, p1)

        p = New System.Drawing.PointF(432, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(FormattaADestra(DatoG(41), 1, 3), font7, black, p1)

        p = New System.Drawing.PointF(467, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Flag index 42 for the row at y 710.
        objGraphics.DrawString(DatoG(42), font7, black, p1)

        p = New System.Drawing.PointF(502, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(76), font7, black, p1)

        p = New System.Drawing.PointF(540, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(77), font7, black, p1)

        j2 = 722
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(43), font7, black, p1)

        p = New System.Drawing.PointF(176, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(44), font7, black, p1)

        p = New System.Drawing.PointF(213, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(45), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(46), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(47), font7, black, p1)

        p = New System.Drawing.PointF(392, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(48), font7, black, p1)

        p = New System.Drawing.PointF(432, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(FormattaADestra(DatoG(49), 1, 3), font7, black, p1)

        p = New System.Drawing.PointF(467, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Flag index 50 for the row at y 722.
        objGraphics.DrawString(DatoG(50), font7, black, p1)

        p = New System.Drawing.PointF(502, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(78), font7, black, p1)

        p = New System.Drawing.PointF(540, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(79), font7, black, p1)

        j2 = 735
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(51), font7, black, p1)

        p = New System.Drawing.PointF(176, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(52), font7, black, p1)

        p = New System.Drawing.PointF(213, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(53), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(54), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(55), font7, black, p1)

        p = New System.Drawing.PointF(392, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(56), font7, black, p1)

        p = New System.Drawing.PointF(432, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(FormattaADestra(DatoG(57), 1, 3), font7, black, p1)

        p = New System.Drawing.PointF(467, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Flag index 58 for the row at y 735.
        objGraphics.DrawString(DatoG(58), font7, black, p1)

        p = New System.Drawing.PointF(502, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(80), font7, black, p1)

        p = New System.Drawing.PointF(540, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(81), font7, black, p1)

        j2 = 746
        p = New System.Drawing.PointF(139, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(59), font7, black, p1)

        p = New System.Drawing.PointF(176, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(60), font7, black, p1)

        p = New System.Drawing.PointF(213, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(61), font7, black, p1)

        p = New System.Drawing.PointF(242, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(62), font7, black, p1)

        p = New System.Drawing.PointF(355, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(63), font7, black, p1)

        p = New System.Drawing.PointF(392, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(64), font7, black, p1)

        p = New System.Drawing.PointF(432, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(FormattaADestra(DatoG(65), 1, 3), font7, black, p1)

        p = New System.Drawing.PointF(467, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' Flag index 66 closes the last full row at y 746; after it come DatoG(82) and DatoG(83).
        objGraphics.DrawString(DatoG(66), font7, black, p1)

        p = New System.Drawing.PointF(502, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(82), font7, black, p1)

        p = New System.Drawing.PointF(540, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        objGraphics.DrawString(DatoG(83), font7, black, p1)

        j2 = 759
        p = New System.Drawing.PointF(388, j2)
        p1 = BasCostanti.ConvertCoordinates(p, page, 96.0, 96.0)
        ' DatoG(67) stands alone at (388,759); it was zero-blanked at the start, not in the loop,
        ' because the loop's lists skip index 67.
        objGraphics.DrawString(DatoG(67), font7, black, p1)

        ' Salvo
        objGraphics.AddToPageForeground(page)

        ' The graphics content is added to the page foreground before SalvaFile, so the drawn text
        ' is part of the document it writes. Disposal comes only after SalvaFile returns, because
        ' SalvaFile works on this same processor.
        SalvaFile(objPDFDocProc)
        ' The graphics, font and processor are released here, in that order; the brush is the
        ' shared Brushes instance and is not disposed.
        objGraphics.Dispose()
        font7.Dispose()
        objPDFDocProc.Dispose()

    End Sub

End Class
