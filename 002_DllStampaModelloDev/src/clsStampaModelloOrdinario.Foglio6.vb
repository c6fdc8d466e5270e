Imports System.Drawing
Imports DevExpress.Pdf

Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' Fills the page template 6.pdf with the tax code, the module number and the fields Dato(411)
    ''' to Dato(526), then saves it. Dato must have at least 527 elements; a shorter array raises
    ''' IndexOutOfRangeException at the first missing index. The blanking and formatting below
    ''' rewrite Dato in place.
    ''' </summary>
    Public Sub CreaFoglio6(Dato() As String, PROGRESSIVO As String, MODULO As String, CF As String)
        Dim i As Short
        Dim Modulop1 As String = ""
        Dim Modulop2 As String = ""
        Dim pdfprocessor As New PdfDocumentProcessor
        pdfprocessor.LoadDocument(PathModelli & "\6.pdf")
        Dim gr As PdfGraphics = pdfprocessor.CreateGraphics()
        Dim pdfpages As IList(Of PdfPage) = pdfprocessor.Document.Pages
        ' Text is drawn on the last page of the loaded template; with a one-page 6.pdf that is its
        ' only page.
        Dim page As PdfPage = pdfpages.Item(pdfpages.Count - 1)

        ' Brushes.Black is typed as Brush, so this assignment relies on Option Strict Off to
        ' narrow it to SolidBrush. It is a shared system brush and must not be disposed here;
        ' disposing it throws.
        Dim myBrush As SolidBrush = Brushes.Black
        ' Lucida Console is fixed-pitch, which the padding from FormattaADestra relies on: every
        ' character has the same width, so right-aligned amounts line up only in such a font. A
        ' proportional font would make padded values drift inside their boxes.
        Dim myFont As System.Drawing.Font = New System.Drawing.Font("Lucida Console", 8, FontStyle.Regular)
        Dim originaleLocationCoordinates As PointF = New PointF() 'setto il punto col quale la stringa verrà stampata 
        Dim DestinationPDF As PointF = New PointF()

        originaleLocationCoordinates = New PointF(128, 27) 'setto il punto col quale la stringa verrà stampata 
        ' Every box on this page passes 96 for both resolution arguments. New coordinates must be
        ' taken in the same units as the existing ones, or the text lands away from its box.
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(CF, myFont, myBrush, DestinationPDF)

        ' A two-character MODULO fills the two boxes at x 544 and 560. A single character goes
        ' only into the right box at 560, so the number stays right-aligned: "7" lands where the
        ' second digit of "17" would. An empty value, or one of three or more characters, prints
        ' nothing.
        If Len(MODULO) = 2 Then
            Modulop1 = Mid(MODULO, 1, 1)
            Modulop2 = Mid(MODULO, 2, 1)
            originaleLocationCoordinates = New PointF(544, 27) 'setto il punto col quale la stringa verrà stampata 
            DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
            gr.DrawString(Modulop1, myFont, myBrush, DestinationPDF)
            originaleLocationCoordinates = New PointF(560, 27) 'setto il punto col quale la stringa verrà stampata 
            DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
            gr.DrawString(Modulop2, myFont, myBrush, DestinationPDF)
        ElseIf Len(MODULO) = 1 Then
            Modulop1 = Mid(MODULO, 1, 1)
            originaleLocationCoordinates = New PointF(560, 27) 'setto il punto col quale la stringa verrà stampata 
            DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
            gr.DrawString(Modulop1, myFont, myBrush, DestinationPDF)
        End If

        ' Only the exact string "0" is blanked, so that an unused box stays empty; "0,00" or " 0"
        ' would still print. An array argument passes its reference even ByVal, so these
        ' assignments change the caller's array and the caller sees the blanks after this call.
        If Dato(411) = "0" Then Dato(411) = ""
        If Dato(420) = "0" Then Dato(420) = ""
        If Dato(434) = "0" Then Dato(434) = ""
        If Dato(432) = "0" Then Dato(432) = ""
        If Dato(436) = "0" Then Dato(436) = ""
        If Dato(458) = "0" Then Dato(458) = ""
        If Dato(461) = "0" Then Dato(461) = ""
        If Dato(462) = "0" Then Dato(462) = ""
        If Dato(464) = "0" Then Dato(464) = ""
        If Dato(466) = "0" Then Dato(466) = ""
        If Dato(484) = "0" Then Dato(484) = ""

        ' Flag fields go through DaBooleanAX so that the box shows a cross rather than the raw
        ' flag value.
        Dato(444) = DaBooleanAX(Dato(444))
        Dato(472) = DaBooleanAX(Dato(472))
        Dato(478) = DaBooleanAX(Dato(478))

        ' Every amount is padded by FormattaADestra before it is drawn. With the fixed-pitch font
        ' below, strings of equal length end at the same x, which keeps the right edges aligned
        ' inside each box. The second argument varies by box (13, 11, 8, 5 or 3), so a value moved
        ' to another box needs the argument used for boxes of that size.
        Dato(412) = FormattaADestra(Dato(412), 11, 2)
        Dato(413) = FormattaADestra(Dato(413), 11, 2)
        Dato(416) = FormattaADestra(Dato(416), 11, 2)
        Dato(417) = FormattaADestra(Dato(417), 11, 2)
        Dato(418) = FormattaADestra(Dato(418), 11, 2)
        Dato(419) = FormattaADestra(Dato(419), 11, 2)
        Dato(421) = FormattaADestra(Dato(421), 11, 2)
        Dato(422) = FormattaADestra(Dato(422), 11, 2)
        Dato(423) = FormattaADestra(Dato(423), 11, 2)
        Dato(431) = FormattaADestra(Dato(431), 11, 2)
        Dato(433) = FormattaADestra(Dato(433), 11, 2)
        Dato(435) = FormattaADestra(Dato(435), 11, 2)
        Dato(437) = FormattaADestra(Dato(437), 11, 2)
        Dato(438) = FormattaADestra(Dato(438), 11, 2)
        Dato(439) = FormattaADestra(Dato(439), 11, 2)
        Dato(440) = FormattaADestra(Dato(440), 13, 2)
        Dato(441) = FormattaADestra(Dato(441), 13, 2)
        Dato(442) = FormattaADestra(Dato(442), 11, 2)
        Dato(455) = FormattaADestra(Dato(455), 11, 2)
        Dato(456) = FormattaADestra(Dato(456), 11, 2)
        Dato(457) = FormattaADestra(Dato(457), 11, 2)
        Dato(459) = FormattaADestra(Dato(459), 11, 2)
        Dato(463) = FormattaADestra(Dato(463), 8, 2)
        Dato(465) = FormattaADestra(Dato(465), 8, 2)
        Dato(467) = FormattaADestra(Dato(467), 8, 2)
        Dato(468) = FormattaADestra(Dato(468), 8, 2)
        Dato(469) = FormattaADestra(Dato(469), 8, 2)
        Dato(470) = FormattaADestra(Dato(470), 8, 2)
        Dato(471) = FormattaADestra(Dato(471), 8, 2)
        Dato(474) = FormattaADestra(Dato(474), 3, 2)
        Dato(475) = FormattaADestra(Dato(475), 3, 2)
        Dato(476) = FormattaADestra(Dato(476), 8, 2)
        Dato(477) = FormattaADestra(Dato(477), 8, 2)
        Dato(479) = FormattaADestra(Dato(479), 8, 2)
        Dato(480) = FormattaADestra(Dato(480), 8, 2)
        Dato(481) = FormattaADestra(Dato(481), 13, 2)
        Dato(482) = FormattaADestra(Dato(482), 13, 2)
        Dato(483) = FormattaADestra(Dato(483), 13, 2)
        Dato(485) = FormattaADestra(Dato(485), 11, 2)
        Dato(487) = FormattaADestra(Dato(487), 11, 2)
        Dato(488) = FormattaADestra(Dato(488), 11, 2)
        Dato(490) = FormattaADestra(Dato(490), 5, 2)
        Dato(491) = FormattaADestra(Dato(491), 11, 2)
        Dato(496) = FormattaADestra(Dato(496), 13, 2)
        Dato(497) = FormattaADestra(Dato(497), 13, 2)
        Dato(498) = FormattaADestra(Dato(498), 13, 2)
        Dato(499) = FormattaADestra(Dato(499), 13, 2)
        Dato(500) = FormattaADestra(Dato(500), 13, 2)
        Dato(501) = FormattaADestra(Dato(501), 13, 2)
        Dato(511) = FormattaADestra(Dato(511), 13, 2)
        Dato(512) = FormattaADestra(Dato(512), 13, 2)
        Dato(513) = FormattaADestra(Dato(513), 13, 2)
        Dato(514) = FormattaADestra(Dato(514), 13, 2)
        Dato(515) = FormattaADestra(Dato(515), 13, 2)
        Dato(516) = FormattaADestra(Dato(516), 13, 2)
        Dato(520) = FormattaADestra(Dato(520), 13, 2)
        Dato(521) = FormattaADestra(Dato(521), 13, 2)
        Dato(522) = FormattaADestra(Dato(522), 13, 2)
        Dato(523) = FormattaADestra(Dato(523), 13, 2)
        Dato(524) = FormattaADestra(Dato(524), 13, 2)

        originaleLocationCoordinates = New PointF(125, 83) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(411), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(162, 83) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(412), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(269, 83) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(413), myFont, myBrush, DestinationPDF)
        ' The three date boxes are filled only when the text is non-empty and IsDate accepts it;
        ' anything else leaves all three blank instead of letting CDate throw. IsDate and CDate
        ' read the text with the current culture, so the same string can yield a different day and
        ' month order on another machine.
        If Len(Dato(415)) > 0 Then
            If IsDate(Dato(415)) Then
                originaleLocationCoordinates = New PointF(481, 83) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Format(CDate(Dato(415)).Day, "00"), myFont, myBrush, DestinationPDF)
                originaleLocationCoordinates = New PointF(512, 83) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Format(CDate(Dato(415)).Month, "00"), myFont, myBrush, DestinationPDF)
                originaleLocationCoordinates = New PointF(536, 83) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                ' The "00" pattern only sets a minimum of two digits, so a year of 2024 prints as
                ' "2024" while a day of 5 prints as "05".
                gr.DrawString(Format(CDate(Dato(415)).Year, "00"), myFont, myBrush, DestinationPDF)
            End If
        End If

        originaleLocationCoordinates = New PointF(125, 137) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(416), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(228, 137) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(417), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(331, 137) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(418), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(433, 137) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(419), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(536, 137) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(420), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 173) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(421), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(226, 173) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(422), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(327, 173) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(423), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(427, 172) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        ' Dato(424) to Dato(427) are drawn as stored, with no blanking or padding; the same holds
        ' for Dato(443), Dato(473), Dato(486), Dato(495), Dato(519), Dato(525) and Dato(526).
        gr.DrawString(Dato(424), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 208) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(425), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(262, 208) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(426), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(399, 208) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(427), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 244) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(431), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(227, 245) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(432), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(263, 245) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(433), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(343, 245) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(434), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(379, 245) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(435), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(458, 245) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(436), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(493, 245) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(437), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(124, 279) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(438), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(225, 279) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(439), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(326, 280) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(440), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(427, 280) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(441), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 316) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(442), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(228, 316) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(443), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(329, 317) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(444), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 364) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(455), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(191, 364) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(456), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(261, 365) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(457), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(333, 364) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(458), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(391, 364) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(459), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(463, 364) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(461), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 401) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(462), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(152, 401) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(463), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(207, 401) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(464), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(233, 401) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(465), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(299, 400) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(466), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(342, 400) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(467), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(414, 400) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(468), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(485, 401) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(469), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 436) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(470), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(198, 436) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(471), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(280, 436) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(472), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(308, 436) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(473), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(326, 436) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(474), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(378, 436) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(475), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(450, 436) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(476), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(502, 436) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(477), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 485) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(481), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(241, 485) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(482), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(363, 485) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(483), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 509) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(484), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(164, 509) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(485), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(262, 509) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(486), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(298, 509) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(487), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(390, 509) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(488), myFont, myBrush, DestinationPDF)
        ' Dato(489) holds two values joined by a hyphen. The text before the first hyphen goes in
        ' the box at x 497 and the trimmed rest goes in the box at x 519, so "3-12" prints "3" and
        ' "12". A lone "-", or a value with no hyphen, prints nothing in either box.
        If Dato(489) <> "-" Then
            i = InStr(1, Dato(489), "-")
            If i > 0 Then
                ' When the part before the hyphen is "0" the whole string is cleared first, so
                ' both Mid calls below read an empty string and both boxes stay blank: "0-5"
                ' prints nothing at all, not just an empty first box.
                If Mid(Dato(489), 1, i - 1) = "0" Then Dato(489) = ""
                originaleLocationCoordinates = New PointF(497, 509) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Mid(Dato(489), 1, i - 1), myFont, myBrush, DestinationPDF)
                originaleLocationCoordinates = New PointF(519, 509) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Trim(Mid(Dato(489), i + 1, 255)), myFont, myBrush, DestinationPDF)
            End If
        End If

        ' The value tested here has already been through FormattaADestra above, so this comparison
        ' sees the padded text rather than the raw value.
        If Dato(490) = "0" Then Dato(490) = ""
        originaleLocationCoordinates = New PointF(125, 544) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(490), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(157, 544) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(491), myFont, myBrush, DestinationPDF)
        ' Dato(492) is blanked only here, just before it is drawn, and is never padded.
        If Dato(492) = "0" Then Dato(492) = ""
        originaleLocationCoordinates = New PointF(233, 544) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(492), myFont, myBrush, DestinationPDF)
        ' Same rule as the date above: an empty or unparsable Dato(493) leaves its day, month and
        ' year boxes blank.
        If Len(Dato(493)) > 0 Then
            If IsDate(Dato(493)) Then
                originaleLocationCoordinates = New PointF(281, 544) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Format(CDate(Dato(493)).Day, "00"), myFont, myBrush, DestinationPDF)
                originaleLocationCoordinates = New PointF(301, 544) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Format(CDate(Dato(493)).Month, "00"), myFont, myBrush, DestinationPDF)
                originaleLocationCoordinates = New PointF(317, 544) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Format(CDate(Dato(493)).Year, "00"), myFont, myBrush, DestinationPDF)
            End If
        End If
        ' Same rule for Dato(494), whose three boxes follow those of Dato(493) on the same row.
        If Len(Dato(494)) > 0 Then
            If IsDate(Dato(494)) Then
                originaleLocationCoordinates = New PointF(355, 544) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Format(CDate(Dato(494)).Day, "00"), myFont, myBrush, DestinationPDF)
                originaleLocationCoordinates = New PointF(375, 544) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Format(CDate(Dato(494)).Month, "00"), myFont, myBrush, DestinationPDF)
                originaleLocationCoordinates = New PointF(389, 544) 'setto il punto col quale la stringa verrà stampata 
                DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
                gr.DrawString(Format(CDate(Dato(494)).Year, "00"), myFont, myBrush, DestinationPDF)
            End If
        End If
        originaleLocationCoordinates = New PointF(420, 544) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(495), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 581) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(496), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(234, 581) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(497), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(357, 581) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(498), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(465, 581) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(499), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 605) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(500), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(234, 605) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(501), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 665) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(511), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(240, 665) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(512), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(355, 665) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(513), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(470, 665) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(514), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 700) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(515), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(241, 700) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(516), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(355, 700) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        ' This row skips Dato(517) and Dato(518); its third box takes Dato(519).
        gr.DrawString(Dato(519), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(469, 700) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(520), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(125, 736) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(521), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(240, 736) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(522), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(354, 736) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(523), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(470, 736) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(524), myFont, myBrush, DestinationPDF)

        originaleLocationCoordinates = New PointF(139, 772) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(525), myFont, myBrush, DestinationPDF)
        originaleLocationCoordinates = New PointF(240, 772) 'setto il punto col quale la stringa verrà stampata 
        DestinationPDF = ConvertCoordinates(originaleLocationCoordinates, page, 96, 96)
        gr.DrawString(Dato(526), myFont, myBrush, DestinationPDF)

        ' The drawn text becomes part of the page only here, laid over the template's own content.
        ' This must follow the last DrawString and precede SalvaFile, or the saved document lacks
        ' the text.
        gr.AddToPageForeground(page)
        SalvaFile(pdfprocessor)
        gr.Dispose()
        myFont.Dispose()
        pdfprocessor.Dispose()
    End Sub
End Class
