' Fills one form sheet by writing values from a shared string array onto the last page of the PDF
' template "10.pdf" and then handing the processor to SalvaFile. The method first turns some
' entries that equal "0" into empty strings. It then rewrites many entries in place with
' FormattaADestra and DaBooleanAX, before any text is drawn. Each field is drawn at a layout point
' that BasCostanti.ConvertCoordinates turns into a page point. Entries of the form "a-b" are split
' at the dash into two adjacent boxes. The drawn content is attached to the page once, at the end,
' and is then saved.
Imports System.Drawing
Imports DevExpress.Pdf

Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' Dato is read by index from 801 to 893, so its upper bound must be at least 893, or an
    ''' IndexOutOfRangeException is raised partway through drawing. The array is shared with the
    ''' caller even though it is passed ByVal, so every blanking and formatting assignment below is
    ''' visible to the caller after the call. CF is drawn unchanged, and MODULO is split into one or
    ''' two single-character boxes.
    ''' </summary>
    Public Sub CreaFoglio10(ByVal Dato() As String, ByVal PROGRESSIVO As String, MODULO As String, CF As String)
        ' J has two roles: it is the loop counter for 801 to 813, and later it holds the dash
        ' position that InStr returns for each split field.
        Dim J As Short
        Dim xmod1 As String = ""
        Dim xmod2 As String = ""
        ' Riga holds the shared y coordinate of the current row, so that the split and date groups
        ' on one row line up; it is reassigned before each such row.
        Dim Riga As Integer = 0

        ' The processor holds the loaded template until the end of the method. It is passed to
        ' SalvaFile while still open and is disposed only after that call.
        Dim processor As New PdfDocumentProcessor

        ' The template path is built by appending "\10.pdf" to PathModelli, so PathModelli is
        ' expected to have no trailing backslash.
        processor.LoadDocument(PathModelli & "\10.pdf")
        ' All text goes to the last page of the loaded template (pageH7). Nothing drawn through
        ' graphics reaches that page until AddToPageForeground runs at the end.
        Dim graphics As PdfGraphics = processor.CreateGraphics()

        ' ------ Precedenti
        Dim pageH7 As PdfPage = processor.Document.Pages(processor.Document.Pages.Count - 1)
        ' Brushes.Black is the shared system brush, which is why it is not disposed at the end
        ' like font1 is.
        Dim Nero As SolidBrush = Brushes.Black
        ' Lucida Console is monospaced, so each character of a value takes the same width inside
        ' the form's boxes.
        Dim font1 = New Font("Lucida Console", 8, FontStyle.Regular)

        '------------------ inizio Foglio 1- pdf

        Dim point1 As New System.Drawing.PointF()
        ' point1 always holds a layout coordinate, and point2 holds the same point after
        ' conversion for pageH7 with the 96, 96 arguments; only point2 is passed to DrawString.
        Dim point2 As New System.Drawing.PointF()

        '---- Pag. 1

        point1 = New PointF(128, 27)
        ' The fiscal code CF is drawn as received, with no padding or validation.
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(CF, font1, Nero, point2)
        ' A two-character MODULO fills both boxes: "12" puts "1" at x 544 and "2" at x 560.
        If Len(MODULO) = 2 Then
            xmod1 = Mid(MODULO, 1, 1)
            xmod2 = Mid(MODULO, 2, 1)
            point1 = New PointF(544, 27)
            point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
            graphics.DrawString(xmod1, font1, Nero, point2)
            point1 = New PointF(560, 27)
            point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
            graphics.DrawString(xmod2, font1, Nero, point2)
        Else
            ' A single character goes into the right-hand box, so "7" is drawn at x 560 and the
            ' box at x 544 stays empty; an empty MODULO, or one longer than two characters, draws
            ' nothing.
            If Len(MODULO) = 1 Then
                xmod1 = Mid(MODULO, 1, 1)
                point1 = New PointF(560, 27)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(xmod1, font1, Nero, point2)
            End If
        End If

        ' These comparisons look at the raw values, so they must run before FormattaADestra
        ' rewrites the same entries below; a "0" in any of these fields then reaches the formatter
        ' as an empty string. An entry that is Nothing compares equal to "" in Visual Basic and is
        ' left as it is.
        If Dato(891) = "0" Then Dato(891) = ""
        If Dato(874) = "0" Then Dato(874) = ""
        If Dato(864) = "0" Then Dato(864) = ""
        If Dato(865) = "0" Then Dato(865) = ""
        If Dato(860) = "0" Then Dato(860) = ""
        If Dato(847) = "0" Then Dato(847) = ""
        If Dato(843) = "0" Then Dato(843) = ""
        If Dato(842) = "0" Then Dato(842) = ""
        If Dato(823) = "0" Then Dato(823) = ""
        If Dato(838) = "0" Then Dato(838) = ""
        If Dato(861) = "0" Then Dato(861) = ""
        If Dato(862) = "0" Then Dato(862) = ""
        If Dato(826) = "0" Then Dato(826) = ""
        If Dato(827) = "0" Then Dato(827) = ""
        If Dato(881) = "0" Then Dato(881) = ""
        ' Entries 801 to 813 all get the same (11, 2) formatting; J is Short, which holds this
        ' range without overflow.
        For J = 801 To 813
            Dato(J) = FormattaADestra(Dato(J), 11, 2)
        Next
        ' Most amount fields use (11, 2). Entries 823, 838, 847, 860, 861 and 862 use (4, 3), and
        ' each of them was blanked above when it was "0".
        Dato(816) = FormattaADestra(Dato(816), 11, 2)
        Dato(823) = FormattaADestra(Dato(823), 4, 3)
        Dato(824) = FormattaADestra(Dato(824), 11, 2)
        Dato(828) = FormattaADestra(Dato(828), 11, 2)
        Dato(830) = FormattaADestra(Dato(830), 11, 2)
        Dato(832) = FormattaADestra(Dato(832), 11, 2)
        Dato(838) = FormattaADestra(Dato(838), 4, 3)
        Dato(839) = FormattaADestra(Dato(839), 11, 2)
        Dato(840) = FormattaADestra(Dato(840), 11, 2)
        ' Entries 844, 846 and 848 are the only ones formatted with 13 instead of 11 as the first
        ' argument.
        Dato(844) = FormattaADestra(Dato(844), 13, 2)
        Dato(846) = FormattaADestra(Dato(846), 13, 2)
        Dato(847) = FormattaADestra(Dato(847), 4, 3)
        Dato(848) = FormattaADestra(Dato(848), 13, 2)
        Dato(849) = FormattaADestra(Dato(849), 11, 2)
        Dato(851) = FormattaADestra(Dato(851), 11, 2)
        Dato(860) = FormattaADestra(Dato(860), 4, 3)
        Dato(861) = FormattaADestra(Dato(861), 4, 3)
        Dato(862) = FormattaADestra(Dato(862), 4, 3)
        Dato(868) = FormattaADestra(Dato(868), 11, 2)
        ' Entry 866 is formatted after 868; each call reads and writes only its own entry, so the
        ' order has no effect.
        Dato(866) = FormattaADestra(Dato(866), 11, 2)
        Dato(869) = FormattaADestra(Dato(869), 11, 2)
        Dato(871) = FormattaADestra(Dato(871), 11, 2)
        Dato(876) = FormattaADestra(Dato(876), 11, 2)
        Dato(878) = FormattaADestra(Dato(878), 11, 2)
        Dato(882) = FormattaADestra(Dato(882), 11, 2)
        Dato(884) = FormattaADestra(Dato(884), 11, 2)
        Dato(886) = FormattaADestra(Dato(886), 11, 2)
        Dato(888) = FormattaADestra(Dato(888), 11, 2)
        Dato(890) = FormattaADestra(Dato(890), 11, 2)
        ' Entry 891 is the only one formatted with (7, 3), and it was blanked first when it was
        ' "0".
        Dato(891) = FormattaADestra(Dato(891), 7, 3)
        Dato(892) = FormattaADestra(Dato(892), 11, 2)
        Dato(893) = FormattaADestra(Dato(893), 11, 2)

        ' These three entries are replaced in place by their DaBooleanAX form; 854 and 855 are
        ' later drawn directly, without another conversion.
        Dato(889) = DaBooleanAX(Dato(889))
        Dato(854) = DaBooleanAX(Dato(854))
        Dato(855) = DaBooleanAX(Dato(855))

        ' Entries 801 to 813 fill a grid whose columns are at x 125, 212, 298, 385 and 471, on
        ' rows 89, 113 and 137. With thirteen values, the third row uses only its first three
        ' columns.
        point1 = New PointF(125, 89)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(801), font1, Nero, point2)
        point1 = New PointF(212, 89)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(802), font1, Nero, point2)
        point1 = New PointF(298, 89)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(803), font1, Nero, point2)
        point1 = New PointF(385, 89)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(804), font1, Nero, point2)
        point1 = New PointF(471, 89)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(805), font1, Nero, point2)
        point1 = New PointF(125, 113)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(806), font1, Nero, point2)
        point1 = New PointF(212, 113)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(807), font1, Nero, point2)
        point1 = New PointF(298, 113)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(808), font1, Nero, point2)
        point1 = New PointF(385, 113)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(809), font1, Nero, point2)
        point1 = New PointF(471, 113)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(810), font1, Nero, point2)
        point1 = New PointF(125, 137)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(811), font1, Nero, point2)
        point1 = New PointF(212, 137)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(812), font1, Nero, point2)
        point1 = New PointF(298, 137)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(813), font1, Nero, point2)

        ' Two dates share row 178; a date is drawn only when its entry is non-empty and IsDate
        ' accepts it under the current culture, otherwise its boxes are left blank.
        Riga = 178
        If Len(Dato(814)) > 0 Then
            If IsDate(Dato(814)) Then
                point1 = New PointF(135, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                ' Day and month are padded to two digits with "00", so day 5 is drawn as "05" and
                ' month 11 as "11".
                graphics.DrawString(Format(CDate(Dato(814)).Day, "00"), font1, Nero, point2)
                point1 = New PointF(157, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Format(CDate(Dato(814)).Month, "00"), font1, Nero, point2)
                point1 = New PointF(176, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                ' The year is an Integer and is converted implicitly to a string of its digits,
                ' with no padding.
                graphics.DrawString(CDate(Dato(814)).Year, font1, Nero, point2)
            End If
        End If

        ' Entry 815 follows the same rules as 814, but its boxes start at x 218.
        If Len(Dato(815)) > 0 Then
            If IsDate(Dato(815)) Then
                point1 = New PointF(218, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Format(CDate(Dato(815)).Day, "00"), font1, Nero, point2)
                point1 = New PointF(241, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Format(CDate(Dato(815)).Month, "00"), font1, Nero, point2)
                point1 = New PointF(263, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(CDate(Dato(815)).Year, font1, Nero, point2)
            End If
        End If

        ' Entry 816 was formatted with (11, 2) above, and it shares row 178 with the dates.
        point1 = New PointF(298, 178)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(816), font1, Nero, point2)

        ' Entry 817 is blanked here rather than in the block above because it is not formatted; it
        ' is drawn right after.
        If Dato(817) = "0" Then Dato(817) = ""
        point1 = New PointF(384, 178)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(817), font1, Nero, point2)
        point1 = New PointF(435, 178)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        ' Entry 818 is converted only for drawing, so the value stored in Dato(818) stays
        ' unchanged.
        graphics.DrawString(DaBooleanAX(Dato(818)), font1, Nero, point2)
        point1 = New PointF(456, 178)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(819), font1, Nero, point2)

        ' Row 226 holds three split fields, 820 to 822, each drawn into a pair of boxes.
        Riga = 226

        ' An entry that is exactly "-" draws nothing. Otherwise J is the position of the first
        ' dash: for "12-5", J is 3, so "12" is drawn at x 131 and "5" at x 153.
        If Dato(820) <> "-" Then
            J = InStr(1, Dato(820), "-")
            If J > 0 Then
                ' When the left part is "0", the whole entry is blanked, so Mid returns an empty
                ' string. Len then becomes 0, which makes the right-part test false, so for "0-3"
                ' neither box shows anything.
                If Mid(Dato(820), 1, J - 1) = "0" Then Dato(820) = ""
                point1 = New PointF(131, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(820), 1, J - 1), font1, Nero, point2)
            End If
            ' With no dash, J is 0 and the left block is skipped, so a value such as "7" is drawn
            ' whole in the right box through Mid from position 1; an empty entry fails this test
            ' and draws nothing.
            If J < Len(Dato(820)) Then
                ' A right part of "0" blanks the entry, so the right box gets an empty string
                ' while the left part has already been drawn.
                If Trim(Mid(Dato(820), J + 1, 255)) = "0" Then Dato(820) = ""
                point1 = New PointF(153, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(820), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        ' Same split as entry 820, with the boxes at x 176 and 204.
        If Dato(821) <> "-" Then
            J = InStr(1, Dato(821), "-")
            If J > 0 Then
                If Mid(Dato(821), 1, J - 1) = "0" Then Dato(821) = ""
                point1 = New PointF(176, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(821), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(821)) Then
                If Trim(Mid(Dato(821), J + 1, 255)) = "0" Then Dato(821) = ""
                point1 = New PointF(204, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(821), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        ' Same split, with the boxes at x 227 and 254.
        If Dato(822) <> "-" Then
            J = InStr(1, Dato(822), "-")
            If J > 0 Then
                If Mid(Dato(822), 1, J - 1) = "0" Then Dato(822) = ""
                point1 = New PointF(227, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(822), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(822)) Then
                If Trim(Mid(Dato(822), J + 1, 255)) = "0" Then Dato(822) = ""
                point1 = New PointF(254, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(822), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        ' The remaining fields on row 226 follow. Entries 826 and 827 were blanked when they were
        ' "0" but are not formatted, and 825 is drawn as it was passed.
        point1 = New PointF(276, 226)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(823), font1, Nero, point2)
        point1 = New PointF(319, 226)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(824), font1, Nero, point2)
        point1 = New PointF(413, 226)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(825), font1, Nero, point2)
        point1 = New PointF(438, 226)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(826), font1, Nero, point2)
        point1 = New PointF(457, 226)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(827), font1, Nero, point2)
        point1 = New PointF(478, 226)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(828), font1, Nero, point2)
        ' Row 281 mixes the formatted amounts 830 and 832 with the entries 829, 831, 833 and 834,
        ' which are drawn exactly as passed.
        point1 = New PointF(125, 281)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(829), font1, Nero, point2)
        point1 = New PointF(166, 281)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(830), font1, Nero, point2)
        point1 = New PointF(258, 281)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(831), font1, Nero, point2)
        point1 = New PointF(283, 281)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(832), font1, Nero, point2)
        point1 = New PointF(377, 281)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(833), font1, Nero, point2)
        point1 = New PointF(420, 281)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(834), font1, Nero, point2)
        ' Row 334 starts with three split fields, 835 to 837, which follow the same dash rules as
        ' entry 820.
        Riga = 334
        If Dato(835) <> "-" Then
            J = InStr(1, Dato(835), "-")
            If J > 0 Then
                If Mid(Dato(835), 1, J - 1) = "0" Then Dato(835) = ""
                point1 = New PointF(135, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(835), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(835)) Then
                If Trim(Mid(Dato(835), J + 1, 255)) = "0" Then Dato(835) = ""
                point1 = New PointF(157, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(835), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        If Dato(836) <> "-" Then
            J = InStr(1, Dato(836), "-")
            If J > 0 Then
                If Mid(Dato(836), 1, J - 1) = "0" Then Dato(836) = ""
                point1 = New PointF(178, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(836), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(836)) Then
                If Trim(Mid(Dato(836), J + 1, 255)) = "0" Then Dato(836) = ""
                ' The right-hand box of entry 836 sits further to the right (x 212) than in the
                ' other pairs, to match the template.
                point1 = New PointF(212, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(836), J + 1, 255)), font1, Nero, point2)
            End If
        End If
        If Dato(837) <> "-" Then
            J = InStr(1, Dato(837), "-")
            If J > 0 Then
                If Mid(Dato(837), 1, J - 1) = "0" Then Dato(837) = ""
                point1 = New PointF(238, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(837), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(837)) Then
                If Trim(Mid(Dato(837), J + 1, 255)) = "0" Then Dato(837) = ""
                point1 = New PointF(261, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(837), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        ' The rest of row 334: 838 is (4, 3) formatted, 839 and 840 are (11, 2) amounts, and 842
        ' and 843 were only zero-blanked.
        point1 = New PointF(283, 334)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(838), font1, Nero, point2)
        point1 = New PointF(327, 334)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(839), font1, Nero, point2)
        point1 = New PointF(413, 334)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(840), font1, Nero, point2)
        point1 = New PointF(498, 334)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(841), font1, Nero, point2)
        point1 = New PointF(520, 334)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(842), font1, Nero, point2)
        point1 = New PointF(540, 334)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(843), font1, Nero, point2)

        ' Row 376 holds the three (13, 2) amounts, 844, 846 and 848, separated by 845 (drawn as
        ' passed) and 847 (formatted with (4, 3)).
        point1 = New PointF(125, 376)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(844), font1, Nero, point2)
        point1 = New PointF(232, 376)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(845), font1, Nero, point2)
        point1 = New PointF(275, 376)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(846), font1, Nero, point2)
        point1 = New PointF(376, 376)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(847), font1, Nero, point2)
        point1 = New PointF(422, 376)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(848), font1, Nero, point2)
        ' Row 425 alternates the formatted amounts 849 and 851 with the entries 850, 852 and 853,
        ' which are drawn as passed.
        point1 = New PointF(125, 425)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(849), font1, Nero, point2)
        point1 = New PointF(213, 425)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(850), font1, Nero, point2)
        point1 = New PointF(240, 425)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(851), font1, Nero, point2)
        point1 = New PointF(329, 425)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(852), font1, Nero, point2)
        point1 = New PointF(374, 425)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(853), font1, Nero, point2)
        ' Entries 854 and 855 already hold their DaBooleanAX values from the conversion earlier in
        ' the method.
        point1 = New PointF(125, 473)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(854), font1, Nero, point2)
        point1 = New PointF(175, 473)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(855), font1, Nero, point2)
        point1 = New PointF(226, 472)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(856), font1, Nero, point2)

        ' Row 502 has three split fields, 857 to 859, which follow the same dash rules as entry
        ' 820.
        Riga = 502
        If Dato(857) <> "-" Then
            J = InStr(1, Dato(857), "-")
            If J > 0 Then
                If Mid(Dato(857), 1, J - 1) = "0" Then Dato(857) = ""
                point1 = New PointF(135, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(857), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(857)) Then
                If Trim(Mid(Dato(857), J + 1, 255)) = "0" Then Dato(857) = ""
                point1 = New PointF(157, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(857), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        If Dato(858) <> "-" Then
            J = InStr(1, Dato(858), "-")
            If J > 0 Then
                If Mid(Dato(858), 1, J - 1) = "0" Then Dato(858) = ""
                point1 = New PointF(211, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(858), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(858)) Then
                If Trim(Mid(Dato(858), J + 1, 255)) = "0" Then Dato(858) = ""
                point1 = New PointF(231, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(858), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        If Dato(859) <> "-" Then
            J = InStr(1, Dato(859), "-")
            If J > 0 Then
                If Mid(Dato(859), 1, J - 1) = "0" Then Dato(859) = ""
                point1 = New PointF(291, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(859), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(859)) Then
                If Trim(Mid(Dato(859), J + 1, 255)) = "0" Then Dato(859) = ""
                point1 = New PointF(310, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(859), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        ' Entries 860 to 862 were blanked when they were "0" and then formatted with (4, 3) before
        ' reaching these points.
        point1 = New PointF(334, 502)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(860), font1, Nero, point2)
        point1 = New PointF(406, 502)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(861), font1, Nero, point2)
        point1 = New PointF(484, 502)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(862), font1, Nero, point2)
        ' Row 538: entries 864 and 865 were only zero-blanked, 866 and 868 are (11, 2) amounts,
        ' and 863 and 867 are drawn as passed.
        point1 = New PointF(125, 538)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(863), font1, Nero, point2)
        point1 = New PointF(147, 538)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(864), font1, Nero, point2)
        point1 = New PointF(166, 538)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(865), font1, Nero, point2)
        point1 = New PointF(204, 538)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(866), font1, Nero, point2)
        point1 = New PointF(406, 538)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(867), font1, Nero, point2)
        point1 = New PointF(463, 538)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(868), font1, Nero, point2)
        ' Row 592 follows the same pattern: the formatted amounts 869 and 871, and the entries
        ' 870, 872 and 873, which are drawn as passed.
        point1 = New PointF(125, 592)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(869), font1, Nero, point2)
        point1 = New PointF(215, 592)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(870), font1, Nero, point2)
        point1 = New PointF(244, 592)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(871), font1, Nero, point2)
        point1 = New PointF(330, 592)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(872), font1, Nero, point2)
        point1 = New PointF(406, 592)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(873), font1, Nero, point2)
        ' Entry 874 was blanked when it was "0" and is drawn before the split field on the same
        ' row.
        Riga = 646
        point1 = New PointF(132, Riga)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(874), font1, Nero, point2)

        ' Same split as entry 820, with the boxes at x 193 and 217.
        If Dato(875) <> "-" Then
            J = InStr(1, Dato(875), "-")
            If J > 0 Then
                If Mid(Dato(875), 1, J - 1) = "0" Then Dato(875) = ""
                point1 = New PointF(193, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(875), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(875)) Then
                If Trim(Mid(Dato(875), J + 1, 255)) = "0" Then Dato(875) = ""
                point1 = New PointF(217, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(875), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        ' Entries 876 and 878 are formatted amounts, and 877 is drawn as passed.
        point1 = New PointF(284, 646)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(876), font1, Nero, point2)
        point1 = New PointF(413, 646)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(877), font1, Nero, point2)
        point1 = New PointF(471, 646)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(878), font1, Nero, point2)
        ' Row 676: entry 881 was zero-blanked but not formatted, while 882 was formatted with (11,
        ' 2).
        point1 = New PointF(125, 676)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(879), font1, Nero, point2)
        point1 = New PointF(190, 676)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(880), font1, Nero, point2)
        point1 = New PointF(413, 676)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(881), font1, Nero, point2)
        point1 = New PointF(471, 676)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(882), font1, Nero, point2)
        ' Row 730 opens with one split field, entry 883, followed by six plain fields.
        Riga = 730

        If Dato(883) <> "-" Then
            J = InStr(1, Dato(883), "-")
            If J > 0 Then
                If Mid(Dato(883), 1, J - 1) = "0" Then Dato(883) = ""
                point1 = New PointF(133, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Mid(Dato(883), 1, J - 1), font1, Nero, point2)
            End If
            If J < Len(Dato(883)) Then
                If Trim(Mid(Dato(883), J + 1, 255)) = "0" Then Dato(883) = ""
                point1 = New PointF(155, Riga)
                point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
                graphics.DrawString(Trim(Mid(Dato(883), J + 1, 255)), font1, Nero, point2)
            End If
        End If

        point1 = New PointF(175, 730)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(884), font1, Nero, point2)
        point1 = New PointF(278, 730)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(885), font1, Nero, point2)
        point1 = New PointF(305, 730)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(886), font1, Nero, point2)
        point1 = New PointF(399, 730)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(887), font1, Nero, point2)
        point1 = New PointF(442, 730)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(888), font1, Nero, point2)
        point1 = New PointF(535, 730)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        ' The value stored in Dato(889) was already replaced by DaBooleanAX earlier in the method,
        ' and it is passed through DaBooleanAX again here for drawing.
        graphics.DrawString(DaBooleanAX(Dato(889)), font1, Nero, point2)
        ' The last row, 784: entry 891 carries the (7, 3) formatting, and the other entries on
        ' this row are (11, 2) amounts.
        point1 = New PointF(125, 784)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(890), font1, Nero, point2)
        point1 = New PointF(226, 784)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(891), font1, Nero, point2)
        point1 = New PointF(377, 784)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(892), font1, Nero, point2)
        point1 = New PointF(471, 784)
        point2 = BasCostanti.ConvertCoordinates(point1, pageH7, 96, 96)
        graphics.DrawString(Dato(893), font1, Nero, point2)

        ' Every DrawString on graphics must come before this call, which places the drawn content
        ' on pageH7. Text drawn after it would not be on the page when the file is saved.
        graphics.AddToPageForeground(pageH7)

        ' SalvaFile receives the processor while it is still open, after the page content has been
        ' attached, so the saved document includes all the drawn text.
        SalvaFile(processor)
        ' The graphics object and the font are disposed after saving. The processor, which created
        ' the graphics object, is disposed last.
        graphics.Dispose()
        font1.Dispose()
        processor.Dispose()

    End Sub

End Class
