' Fills a PDF template with data: it opens "2.pdf" from PathModelli, writes CF, the MODULO digits
' and a long list of Dato entries at fixed positions on the template's last page, then passes the
' processor to SalvaFile. Each position is a layout point that goes through ConvertCoordinates,
' with 96 for both resolution arguments, before DrawString, so every field shares one coordinate
' system. Amounts go through FormattaADestra and flags through DaBooleanAX, and two dates are
' split into day, month and year boxes. Order matters: selected "0" entries are blanked before any
' drawing, and the drawing is attached to the page before saving and before anything is disposed.
Imports DevExpress.Pdf
Imports System.Drawing

Partial Public Class clsStampaModelloSintetico


    ''' <summary>
    ''' Dato is indexed directly up to 392, so the array must hold at least 393 entries; otherwise
    ''' an IndexOutOfRangeException ends the call before anything is saved. The caller's array is
    ''' the one being changed, so after the call it sees the blanked "0" entries made below.
    ''' </summary>
    Public Sub CreaFoglio2(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)
        ' Both start empty so they hold a defined value even when MODULO has neither one nor two
        ' characters and no digit is drawn.
        Dim Modulo1, Modulo2 As String
        Modulo1 = ""
        Modulo2 = ""


        Dim documentProcessor As PdfDocumentProcessor
        documentProcessor = New PdfDocumentProcessor()
        ' The template is loaded fresh on each call, so nothing drawn in an earlier call carries
        ' over into this one.
        documentProcessor.LoadDocument(PathModelli & "\2.pdf")
        Dim graphics As PdfGraphics
        ' One PdfGraphics collects every DrawString below. Nothing reaches the page until
        ' AddToPageForeground is called at the end.
        graphics = documentProcessor.CreateGraphics()
        Dim pages As IList(Of PdfPage)
        pages = documentProcessor.Document.Pages

        Dim pg As PdfPage
        ' The last page is the target, which is the only page of a one-page template. A template
        ' with no pages would make the index -1 and throw.
        pg = pages(pages.Count - 1)
        ' Brushes.Black is a shared system brush, which is why it is not disposed at the end,
        ' unlike the font.
        Dim textBrush As SolidBrush = Brushes.Black
        Dim stringFont As Font
        ' Lucida Console is fixed-width, so strings with the same number of characters take the
        ' same width. This keeps amounts that share a width argument lined up under each other.
        stringFont = New Font("Lucida Console", 8, FontStyle.Regular)
        Dim point As PointF
        point = New PointF()
        Dim converted As PointF
        converted = New PointF()

        ' iCont holds the vertical coordinate of the current row. Each block sets it once and then
        ' draws its fields left to right at different x values.
        Dim iCont As Short
        ' CF is drawn exactly as received, with no formatting, on the same y of 27 as the MODULO
        ' boxes.
        point = New PointF(128, 27)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(CF, stringFont, textBrush, converted)


        ' MODULO fills two one-character boxes at x 544 and 560, counting from the right. "12"
        ' puts "1" at 544 and "2" at 560, while "7" goes only to 560 and leaves the left box
        ' empty. Any other length, including empty or Nothing (Len returns 0 for both), draws no
        ' module digit.
        If Len(MODULO) = 2 Then
            Modulo1 = Mid(MODULO, 1, 1)
            Modulo2 = Mid(MODULO, 2, 1)


            point = New PointF(544, 27)
            converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
            graphics.DrawString(Modulo1, stringFont, textBrush, converted)

            point = New PointF(560, 27)
            converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
            graphics.DrawString(Modulo2, stringFont, textBrush, converted)
        Else
            If Len(MODULO) = 1 Then
                Modulo1 = Mid(MODULO, 1, 1)
                point = New PointF(560, 27)
                converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
                graphics.DrawString(Modulo1, stringFont, textBrush, converted)
            End If


        End If
        ' Only the exact string "0" is blanked, so "00" or "0,00" still print. These ten entries
        ' are later drawn raw rather than through FormattaADestra, so this step is the only thing
        ' that keeps a zero out of their boxes. It must stay ahead of the drawing code.
        If Dato(6) = "0" Then
            Dato(6) = ""
        End If
        If Dato(7) = "0" Then
            Dato(7) = ""
        End If
        If Dato(11) = "0" Then
            Dato(11) = ""
        End If
        If Dato(351) = "0" Then
            Dato(351) = ""
        End If
        If Dato(390) = "0" Then
            Dato(390) = ""
        End If
        If Dato(347) = "0" Then
            Dato(347) = ""
        End If
        If Dato(345) = "0" Then
            Dato(345) = ""
        End If
        If Dato(343) = "0" Then
            Dato(343) = ""
        End If
        If Dato(349) = "0" Then
            Dato(349) = ""
        End If
        If Dato(341) = "0" Then
            Dato(341) = ""
        End If

        ' The first row uses a width argument of 18 for FormattaADestra, wider than the 11 used
        ' from row 184 onward. Its four columns are evenly spaced 110 units apart (132, 242, 352,
        ' 462).
        iCont = 101
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(1), 18, 2), stringFont, textBrush, converted)

        point = New PointF(242, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(2), 18, 2), stringFont, textBrush, converted)

        point = New PointF(352, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(3), 18, 2), stringFont, textBrush, converted)

        point = New PointF(462, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(4), 18, 2), stringFont, textBrush, converted)

        iCont = 142
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(5), 18, 2), stringFont, textBrush, converted)

        point = New PointF(242, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        ' Dato(6) and Dato(7) are drawn as they are, after the zero blanking above, so a "0"
        ' leaves these boxes empty.
        graphics.DrawString(Dato(6), stringFont, textBrush, converted)

        point = New PointF(290, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(7), stringFont, textBrush, converted)
        ' The date in Dato(8) is drawn only when it is non-empty and accepted by IsDate; otherwise
        ' its three boxes stay empty and no exception is raised. IsDate and CDate both use the
        ' current culture, so the same string can give a different day and month on machines with
        ' different regional settings.
        If Len(Dato(8)) > 0 Then
            If IsDate(Dato(8)) Then
                point = New PointF(342, iCont)
                converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
                ' Format with "00" pads day and month to two digits, so day 5 prints "05" and each
                ' box always gets two characters.
                graphics.DrawString(Format(CDate(Dato(8)).Day, "00"), stringFont, textBrush, converted)

                point = New PointF(366, iCont)
                converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
                graphics.DrawString(Format(CDate(Dato(8)).Month, "00"), stringFont, textBrush, converted)

                point = New PointF(380, iCont)
                converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
                ' The year is an Integer, turned implicitly into its text for DrawString and
                ' printed without padding.
                graphics.DrawString(CDate(Dato(8)).Year, stringFont, textBrush, converted)
            End If

            'Data inizio versamento riscossione
        End If

        ' Same handling as Dato(8), for the second date on this row, at x 428, 450 and 476.
        If Len(Dato(9)) > 0 Then
            If IsDate(Dato(9)) Then
                point = New PointF(428, iCont)
                converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
                graphics.DrawString(Format(CDate(Dato(9)).Day, "00"), stringFont, textBrush, converted)

                point = New PointF(450, iCont)
                converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
                graphics.DrawString(Format(CDate(Dato(9)).Month, "00"), stringFont, textBrush, converted)

                point = New PointF(476, iCont)
                converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
                graphics.DrawString(CDate(Dato(9)).Year, stringFont, textBrush, converted)
            End If
        End If

        'frazionamento

        point = New PointF(514, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        ' The DaBooleanAX result for Dato(10) is drawn here. Dato(11), drawn to its right, is one
        ' of the zero-blanked entries.
        graphics.DrawString(DaBooleanAX(Dato(10)), stringFont, textBrush, converted)

        'N rate 
        point = New PointF(542, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(11), stringFont, textBrush, converted)

        ' Row 184 holds a single amount, the first field drawn with width argument 11.
        iCont = 184
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(12), 11, 2), stringFont, textBrush, converted)



        ' From here the Dato indexes are not consecutive: row 220 reads 21, 22, 26, 27 and 29.
        ' Moving a field therefore means changing its index and its coordinates together.
        iCont = 220
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(21), 11, 2), stringFont, textBrush, converted)

        point = New PointF(220, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(22), 11, 2), stringFont, textBrush, converted)

        point = New PointF(316, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(26), 11, 2), stringFont, textBrush, converted)

        point = New PointF(390, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(27), 11, 2), stringFont, textBrush, converted)

        point = New PointF(481, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(29), 11, 2), stringFont, textBrush, converted)

        iCont = 255
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(30), 11, 2), stringFont, textBrush, converted)

        point = New PointF(220, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(31), 11, 2), stringFont, textBrush, converted)

        point = New PointF(410, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(33), 11, 2), stringFont, textBrush, converted)

        point = New PointF(491, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(34), 11, 2), stringFont, textBrush, converted)

        ' Two DaBooleanAX flags, from Dato(54) and Dato(55), come before four amounts whose
        ' indexes step by 10 (63, 73, 83, 93). The row at 326 continues the same stride, starting
        ' from 64.
        iCont = 290
        point = New PointF(151, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(DaBooleanAX(Dato(54)), stringFont, textBrush, converted)

        'SE A VALENZA ANNUA
        point = New PointF(193, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(DaBooleanAX(Dato(55)), stringFont, textBrush, converted)

        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(63), 11, 2), stringFont, textBrush, converted)

        point = New PointF(327, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(73), 11, 2), stringFont, textBrush, converted)

        point = New PointF(405, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(83), 11, 2), stringFont, textBrush, converted)

        point = New PointF(483, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(93), 11, 2), stringFont, textBrush, converted)

        iCont = 326
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(64), 11, 2), stringFont, textBrush, converted)

        point = New PointF(220, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(74), 11, 2), stringFont, textBrush, converted)

        point = New PointF(293, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(84), 11, 2), stringFont, textBrush, converted)

        point = New PointF(372, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(94), 11, 2), stringFont, textBrush, converted)

        ' Rows 364 and 387 use the same x columns 132, 220 and 293. Row 364 adds two more columns,
        ' at 372 and 452.
        iCont = 364
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(121), 11, 2), stringFont, textBrush, converted)

        point = New PointF(220, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(122), 11, 2), stringFont, textBrush, converted)

        point = New PointF(293, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(124), 11, 2), stringFont, textBrush, converted)

        point = New PointF(372, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(126), 11, 2), stringFont, textBrush, converted)

        point = New PointF(452, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(127), 11, 2), stringFont, textBrush, converted)

        iCont = 387
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(131), 11, 2), stringFont, textBrush, converted)

        point = New PointF(220, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(132), 11, 2), stringFont, textBrush, converted)

        point = New PointF(293, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(133), 11, 2), stringFont, textBrush, converted)

        ' Rows 421 and 461 pair up: each column's index in the second row is one more than in the
        ' first (263 and 264, 273 and 274, and so on). Both rows use the same x positions.
        iCont = 421
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(263), 11, 2), stringFont, textBrush, converted)

        point = New PointF(220, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(273), 11, 2), stringFont, textBrush, converted)

        point = New PointF(293, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(283), 11, 2), stringFont, textBrush, converted)

        point = New PointF(396, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(293), 11, 2), stringFont, textBrush, converted)

        iCont = 461
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(264), 11, 2), stringFont, textBrush, converted)

        point = New PointF(220, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(274), 11, 2), stringFont, textBrush, converted)

        point = New PointF(293, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(284), 11, 2), stringFont, textBrush, converted)

        point = New PointF(396, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(294), 11, 2), stringFont, textBrush, converted)


        ' Rows 496 and 519 share the x columns 132, 246, 364 and 478. Rows 591 through 689 use the
        ' same four columns again.
        iCont = 496
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(321), 11, 2), stringFont, textBrush, converted)

        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(322), 11, 2), stringFont, textBrush, converted)

        point = New PointF(364, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(324), 11, 2), stringFont, textBrush, converted)

        point = New PointF(478, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(326), 11, 2), stringFont, textBrush, converted)


        iCont = 519
        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(327), 11, 2), stringFont, textBrush, converted)

        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(331), 11, 2), stringFont, textBrush, converted)

        point = New PointF(364, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(332), 11, 2), stringFont, textBrush, converted)

        point = New PointF(478, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(333), 11, 2), stringFont, textBrush, converted)

        ' Rows 544 and 567 alternate a raw entry from the zero-blanked set with a formatted amount
        ' from the next index (341 then 342, 343 then 344, and so on). They form three pairs, and
        ' both rows use the same x columns.
        iCont = 544


        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(341), stringFont, textBrush, converted)

        point = New PointF(169, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(342), 11, 2), stringFont, textBrush, converted)

        point = New PointF(253, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(343), stringFont, textBrush, converted)

        point = New PointF(283, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(344), 11, 2), stringFont, textBrush, converted)

        point = New PointF(366, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(345), stringFont, textBrush, converted)

        point = New PointF(405, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(346), 11, 2), stringFont, textBrush, converted)

        iCont = 567

        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(347), stringFont, textBrush, converted)

        point = New PointF(169, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(348), 11, 2), stringFont, textBrush, converted)

        point = New PointF(253, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(349), stringFont, textBrush, converted)

        point = New PointF(283, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(350), 11, 2), stringFont, textBrush, converted)

        point = New PointF(366, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(351), stringFont, textBrush, converted)

        point = New PointF(405, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(352), 11, 2), stringFont, textBrush, converted)

        ' Rows 591 to 665 each read four consecutive indexes, running from 361 up to 376, at the
        ' same four x positions.
        iCont = 591

        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(361), 11, 2), stringFont, textBrush, converted)


        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(362), 11, 2), stringFont, textBrush, converted)

        point = New PointF(364, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(363), 11, 2), stringFont, textBrush, converted)

        point = New PointF(478, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(364), 11, 2), stringFont, textBrush, converted)


        iCont = 617

        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(365), 11, 2), stringFont, textBrush, converted)


        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(366), 11, 2), stringFont, textBrush, converted)

        point = New PointF(364, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(367), 11, 2), stringFont, textBrush, converted)

        point = New PointF(478, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(368), 11, 2), stringFont, textBrush, converted)


        iCont = 641

        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(369), 11, 2), stringFont, textBrush, converted)


        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(370), 11, 2), stringFont, textBrush, converted)

        point = New PointF(364, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(371), 11, 2), stringFont, textBrush, converted)

        point = New PointF(478, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(372), 11, 2), stringFont, textBrush, converted)

        iCont = 665

        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(373), 11, 2), stringFont, textBrush, converted)


        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(374), 11, 2), stringFont, textBrush, converted)

        point = New PointF(364, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(375), 11, 2), stringFont, textBrush, converted)

        point = New PointF(478, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(376), 11, 2), stringFont, textBrush, converted)

        ' Dato(377) and Dato(378) are drawn raw but are not in the zero-blanked set, so a "0" in
        ' either of them prints.
        iCont = 689

        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(377), stringFont, textBrush, converted)


        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(378), stringFont, textBrush, converted)

        point = New PointF(364, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(379), 11, 2), stringFont, textBrush, converted)

        point = New PointF(478, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(380), 11, 2), stringFont, textBrush, converted)

        ' Row 725 has five columns, with x spacing that differs from the rows above.
        iCont = 725

        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(381), 11, 2), stringFont, textBrush, converted)

        point = New PointF(246, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(382), 11, 2), stringFont, textBrush, converted)

        point = New PointF(360, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(383), 11, 2), stringFont, textBrush, converted)

        point = New PointF(428, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(384), 11, 2), stringFont, textBrush, converted)

        point = New PointF(505, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(385), 11, 2), stringFont, textBrush, converted)

        ' The last row draws Dato(390) raw, blanked earlier if it was "0", followed by two amounts
        ' with width argument 11.
        iCont = 758

        point = New PointF(132, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(Dato(390), stringFont, textBrush, converted)

        point = New PointF(175, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(391), 11, 2), stringFont, textBrush, converted)

        point = New PointF(269, iCont)
        converted = ConvertCoordinates(point, pg, 96, 96) 'easy-peasy
        graphics.DrawString(FormattaADestra(Dato(392), 11, 2), stringFont, textBrush, converted)

        ' Moves everything drawn through graphics onto pg. It has to come after the last
        ' DrawString and before SalvaFile, or the saved file would be missing the text.
        graphics.AddToPageForeground(pg)
        ' SalvaFile receives the processor while it is still open. The disposals run only after
        ' SalvaFile returns.
        SalvaFile(documentProcessor)
        ' Graphics, font and processor are released in that order, all after the save. The shared
        ' brush is left alone.
        graphics.Dispose()
        stringFont.Dispose()
        documentProcessor.Dispose()

    End Sub

End Class
