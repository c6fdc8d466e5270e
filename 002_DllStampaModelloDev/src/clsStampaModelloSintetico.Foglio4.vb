Imports System.IO
Imports System.Math
Imports ADODB
Imports System.Drawing
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports System.Drawing.Text
Imports DevExpress.Pdf
Imports DevExpress.XtraReports.UI

Partial Public Class clsStampaModelloSintetico

    ''' <summary>
    ''' Fills the last page of the 4.pdf template and saves it. DatoG needs indexes up to 83 and
    ''' Dato up to 775, or reading them throws IndexOutOfRangeException. Arrays are references even
    ''' when passed ByVal, so the caller sees the "0" to "" and check-mark rewrites made below.
    ''' </summary>
    Public Sub CreaFoglio4(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String, ByVal DatoG() As String)

        ' Modulo1 and Modulo2 stay empty unless MODULO has exactly one or two characters. For any
        ' other length, including Nothing (for which Len gives 0), neither module box is drawn and
        ' the page still gets every other field.
        Dim Modulo1 As String = ""
        ' Modulo2 is filled only in the two-character branch, where it takes the second character.
        ' The one-character branch leaves it empty and never draws it.
        Dim Modulo2 As String = ""

        ' PosizioneY holds the y of the row being drawn and is set again before each row or group
        ' of boxes. Every value used, from 73 down to 387, fits in a Short.
        Dim PosizioneY As Short

        ' The processor holds the loaded template for the whole method. It is disposed only after
        ' the filled document has been passed to SalvaFile, outside the With block.
        Dim DocProcessor As New PdfDocumentProcessor

        ' Inside this block every call that starts with a dot goes to DocProcessor, so the load,
        ' the graphics object and the page list all refer to the same loaded document.
        With DocProcessor
            'Apre il documento da visualizzare:
            .LoadDocument(PathModelli & "\4.pdf")

            ' The graphics object is created only after LoadDocument has run. One instance
            ' receives every field drawn below, so all of them end up on the same page together.
            Dim Graphics As PdfGraphics = .CreateGraphics()

            'Ottiene un riferimento alla pagina da stampare del documento:
            Dim pages As IList(Of PdfPage) = .Document.Pages
            ' Draws on the last page of the loaded template, whatever its page count.
            Dim page As PdfPage = pages(pages.Count - 1)

            ' One font is shared by every field, so all text on the page has the same face and
            ' size. It is disposed only after the file has been saved.
            Dim MieiFont As System.Drawing.Font
            ' The same black brush is passed to every DrawString call in the method.
            Dim UnBrush As SolidBrush = System.Drawing.Brushes.Black

            ' Lucida Console is monospaced, so each character takes the same width and digits stay
            ' in step with the printed boxes.
            MieiFont = New System.Drawing.Font("Lucida Console", 8, FontStyle.Regular)

            ' PointrelPage holds a field's position in the template's own layout. It is
            ' overwritten before each field, so no position carries over from the field before it.
            Dim PointrelPage As PointF = New PointF
            ' PointAbsPage holds what ConvertCoordinates returns for PointrelPage on this page,
            ' and it is the only point ever passed to DrawString.
            Dim PointAbsPage As PointF = New PointF

            '*****Codice fiscale
            PointrelPage = New PointF(128, 27)
            ' Every position in this method is passed with 96, 96, so a new field must use the
            ' same scale as the values here to line up.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)

            ' CF is drawn exactly as passed, with no length check or padding.
            Graphics.DrawString(CF, MieiFont, UnBrush, PointAbsPage)
            '*****

            If Len(MODULO) = 2 Then

                ' Assegnazione della prima stringa
                Modulo1 = Mid(MODULO, 1, 1)
                ' Mid is 1-based, so positions 1 and 2 are the first and second characters.
                Modulo2 = Mid(MODULO, 2, 1)

                ' With two characters the module boxes are 16 apart. For example, "12" puts "1" at
                ' x 544 and "2" at x 560.
                PointrelPage = New PointF(544, 27)
                PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)

                ' Modulo1 is the first character, drawn in the left box.
                Graphics.DrawString(Modulo1, MieiFont, UnBrush, PointAbsPage)

                ' x 560 is the right box, which both branches use.
                PointrelPage = New PointF(560, 27)
                PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)

                ' The second character goes in the right box, next to the first.
                Graphics.DrawString(Modulo2, MieiFont, UnBrush, PointAbsPage)

            ElseIf Len(MODULO) = 1 Then

                ' Assegnazione della prima stringa
                Modulo1 = Mid(MODULO, 1, 1)

                ' A single character goes in the right-hand box at x 560, the same one the second
                ' character uses above. So "7" leaves the box at x 544 empty and the value sits to
                ' the right.
                PointrelPage = New PointF(560, 27)

                PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)

                ' In this branch Modulo1 is the whole of MODULO.
                Graphics.DrawString(Modulo1, MieiFont, UnBrush, PointAbsPage)

            End If

            ' DatoG(67) is in neither Case list of the loop below, so its zero blanking is done
            ' here.
            If DatoG(67) = "0" Then
                ' The blank is written back into DatoG itself, so the value drawn alone at y 182
                ' further down is "" rather than 0.
                DatoG(67) = ""
            End If

            ' Dato(701) to Dato(703) print blank for "0". Dato(704) and Dato(705) are drawn as
            ' given.
            If Dato(701) = "0" Then
                ' Because the array is shared with the caller, Dato(701) is still "" after this
                ' method returns.
                Dato(701) = ""
            End If

            ' The same zero rule applies to the field drawn at x 228 on the y 219 line.
            If Dato(702) = "0" Then
                Dato(702) = ""
            End If

            ' The same zero rule applies to the field drawn at x 300 on the y 219 line.
            If Dato(703) = "0" Then
                Dato(703) = ""
            End If
            '**********
            For i As Integer = 1 To 83
                ' Only indexes named in the two lists are changed. The rest keep a "0" and print
                ' it: DatoG(2), DatoG(4) to DatoG(6), and each later row's entries at x 139, 176,
                ' 213 and 242.
                Select Case i
                    ' These are the check-mark cells: entry 1 in the first row and the entry at x
                    ' 467 in each later row, every 8 from 10 to 66. Afterwards each one holds "X"
                    ' or "", and an empty entry stays empty.
                    Case 1, 10, 18, 26, 34, 42, 50, 58, 66

                        ' Len returns 0 for Nothing as well as for "", so unset entries skip the
                        ' conversion. The comparison with "0" is true only for a non-empty string.
                        If Len(DatoG(i)) > "0" Then

                            ' An entry that is already "X" is left alone, so converting the same
                            ' array twice gives the same result.
                            If DatoG(i) <> "X" Then

                                ' CBool accepts "True", "False" or numeric text, where any nonzero
                                ' number gives True. Any other text, such as "S" or "Y", throws
                                ' InvalidCastException and stops the whole page.
                                If CBool(DatoG(i)) Then
                                    ' For example, "1" and "-1" both give True and become "X",
                                    ' which prints as a mark in the cell.
                                    DatoG(i) = "X"
                                Else
                                    ' "0" or "False" becomes "", so the cell is left empty on the
                                    ' page.
                                    DatoG(i) = ""
                                End If
                            End If
                        End If

                    ' Only a value of exactly "0" is printed as a blank box. Text such as "0.00"
                    ' or " 0" does not match and still prints.
                    Case 3,
                         7, 8, 9,
                         15, 16, 17,
                         23, 24, 25,
                         31, 32, 33,
                         39, 40, 41,
                         47, 48, 49,
                         55, 56, 57,
                         63, 64, 65,
                         68, 69, 70, 71, 72, 73, 74, 75, 76, 77, 78, 79, 80, 81, 82, 83
                        ' For example, DatoG(15) = "0" becomes "", so row 3's box at x 355 is left
                        ' empty. DatoG(68) = "0" leaves row 2's box at x 502 empty.
                        If DatoG(i) = "0" Then
                            DatoG(i) = ""
                        End If
                End Select

            Next


            ' The grid has nine rows at y 73, 85, 98, 110, 122, 134, 146, 158 and 170, about 12
            ' apart. Rows 2 to 9 each add two entries at x 502 and 540, using DatoG(2n + 64) and
            ' DatoG(2n + 65) for row n. For example, row 2 uses 68 and 69, and row 9 uses 82 and
            ' 83.
            PosizioneY = 73

            ' The first row has only three cells, at x 139, 242 and 355, filled from DatoG(1) to
            ' DatoG(3).
            PointrelPage = New PointF(139, PosizioneY)
            ' Each field takes the same three steps: set the layout point, convert it for this
            ' page, then draw the text at the converted point. Changing a field's place only means
            ' changing its x or the row's y.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(1) has already been through the check-mark rewrite, so it prints as "X" or
            ' nothing.
            Graphics.DrawString(DatoG(1), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(2) is in neither Case list, so a "0" here is drawn as 0.
            Graphics.DrawString(DatoG(2), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(3) is in the zero list, so a "0" here leaves the box blank.
            Graphics.DrawString(DatoG(3), MieiFont, UnBrush, PointAbsPage)

            ' ****************************************

            PosizioneY = 85

            ' This row has no cell at x 176, so it uses seven entries, 4 to 10.
            PointrelPage = New PointF(139, PosizioneY)
            ' Row 2 is 12 below row 1, at 85 compared with 73.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(4) at x 139 is in neither list, so it prints exactly as passed, including "0".
            Graphics.DrawString(DatoG(4), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(213, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(5) takes x 213, the next cell to the right once x 176 is skipped.
            Graphics.DrawString(DatoG(5), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(6), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(7) to DatoG(9), at x 355, 392 and 432, are all in the zero list.
            Graphics.DrawString(DatoG(7), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(392, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(8), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(432, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Only the x 432 column goes through FormattaADestra with 1, 3. The zero blanking runs
            ' first, so this call receives "" rather than "0" for a zero.
            Graphics.DrawString(BasCostanti.FormattaADestra(DatoG(9), 1, 3), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(467, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(10) is row 2's check-mark cell and the first entry drawn in the x 467 column.
            Graphics.DrawString(DatoG(10), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(502, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' The x 502 and x 540 columns start on this row, and row 1 has no entries in them.
            Graphics.DrawString(DatoG(68), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(540, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(69), MieiFont, UnBrush, PointAbsPage)

            ' *****************************************

            PosizioneY = 98

            ' From here on each row has eight cells, at x 139, 176, 213, 242, 355, 392, 432 and
            ' 467. Row n, with this one being row 3, starts at DatoG(8n − 13). For example, row 9
            ' at y 170 starts at 8 × 9 − 13 = 59.
            PointrelPage = New PointF(139, PosizioneY)
            ' Row 3 is 13 below row 2 (98 − 85), while every later row keeps a step of 12.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(11), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(176, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' x 176 is first filled here, by DatoG(12), because rows 1 and 2 have no cell there.
            Graphics.DrawString(DatoG(12), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(213, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(13), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(14), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(15), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(392, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(16), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(432, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(17) is row 3's entry in the x 432 column, 8 × 3 − 7 = 17. The entry for each
            ' later row in that column is 8 higher.
            Graphics.DrawString(BasCostanti.FormattaADestra(DatoG(17), 1, 3), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(467, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(18) holds "X" or "" after the loop, because 18 is in the check-mark list.
            Graphics.DrawString(DatoG(18), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(502, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' For row 3, 2 × 3 + 64 = 70 and 2 × 3 + 65 = 71.
            Graphics.DrawString(DatoG(70), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(540, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(71), MieiFont, UnBrush, PointAbsPage)

            '************************

            PosizioneY = 110

            PointrelPage = New PointF(139, PosizioneY)
            ' Row 4 starts at 8 × 4 − 13 = 19 and runs to DatoG(26).
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(19), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(176, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(20), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(213, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(21), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(22), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(23), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(392, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(24), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(432, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(25) matches 8 × 4 − 7 for the x 432 column.
            Graphics.DrawString(BasCostanti.FormattaADestra(DatoG(25), 1, 3), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(467, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(26), 8 × 4 − 6, is row 4's check-mark cell.
            Graphics.DrawString(DatoG(26), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(502, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' For row 4, 2 × 4 + 64 = 72, and DatoG(73) follows it at x 540.
            Graphics.DrawString(DatoG(72), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(540, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(73), MieiFont, UnBrush, PointAbsPage)


            ' *****************************

            PosizioneY = 122

            PointrelPage = New PointF(139, PosizioneY)
            ' Row 5, at y 122, uses DatoG(27) to DatoG(34), with DatoG(74) and DatoG(75) in the
            ' two right-hand columns.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(27), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(176, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(28), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(213, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(29), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(30), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(31), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(392, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(32), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(432, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(33) matches 8 × 5 − 7, the right-aligned column.
            Graphics.DrawString(BasCostanti.FormattaADestra(DatoG(33), 1, 3), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(467, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(34) is row 5's check mark.
            Graphics.DrawString(DatoG(34), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(502, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(74), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(540, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(75), MieiFont, UnBrush, PointAbsPage)


            ' **********************


            PosizioneY = 134

            PointrelPage = New PointF(139, PosizioneY)
            ' Row 6, at y 134, uses DatoG(35) to DatoG(42), plus DatoG(76) and DatoG(77).
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(35), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(176, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(36), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(213, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(37), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(38), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(39), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(392, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(40), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(432, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(41) matches 8 × 6 − 7, so this row's x 432 entry is formatted the same way as
            ' the other rows.
            Graphics.DrawString(BasCostanti.FormattaADestra(DatoG(41), 1, 3), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(467, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(42) is row 6's check mark.
            Graphics.DrawString(DatoG(42), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(502, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(76), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(540, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(77), MieiFont, UnBrush, PointAbsPage)

            '**************

            PosizioneY = 146

            PointrelPage = New PointF(139, PosizioneY)
            ' Row 7, at y 146, uses DatoG(43) to DatoG(50), plus DatoG(78) and DatoG(79).
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(43), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(176, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(44), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(213, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(45), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(46), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(47), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(392, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(48), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(432, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(49) matches 8 × 7 − 7.
            Graphics.DrawString(BasCostanti.FormattaADestra(DatoG(49), 1, 3), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(467, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(50) is row 7's check mark.
            Graphics.DrawString(DatoG(50), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(502, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(78), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(540, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(79), MieiFont, UnBrush, PointAbsPage)

            '*********************


            PosizioneY = 158

            PointrelPage = New PointF(139, PosizioneY)
            ' Row 8, at y 158, uses DatoG(51) to DatoG(58), plus DatoG(80) and DatoG(81).
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(51), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(176, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(52), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(213, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(53), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(54), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(55), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(392, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(56), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(432, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(57) matches 8 × 8 − 7.
            Graphics.DrawString(BasCostanti.FormattaADestra(DatoG(57), 1, 3), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(467, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(58) is row 8's check mark.
            Graphics.DrawString(DatoG(58), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(502, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(80), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(540, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(81), MieiFont, UnBrush, PointAbsPage)

            '****************

            PosizioneY = 170

            PointrelPage = New PointF(139, PosizioneY)
            ' Row 9, at y 170, is the last grid row. It uses DatoG(59) to DatoG(66), plus
            ' DatoG(82) and DatoG(83).
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(59), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(176, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(60), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(213, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(61), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(242, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(62), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(355, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(63), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(392, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(64), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(432, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(65) matches 8 × 9 − 7, the last right-aligned grid entry.
            Graphics.DrawString(BasCostanti.FormattaADestra(DatoG(65), 1, 3), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(467, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(66) is the last index in the check-mark list.
            Graphics.DrawString(DatoG(66), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(502, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(DatoG(82), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(540, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(83) is the highest index the zero loop touches and the last grid cell drawn.
            Graphics.DrawString(DatoG(83), MieiFont, UnBrush, PointAbsPage)

            ' *****************************

            PosizioneY = 182

            PointrelPage = New PointF(315, PosizioneY)
            ' y 182 is 12 below the last grid row, keeping the grid's spacing.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' DatoG(67) sits alone at x 315 below the grid and is blank when it was "0".
            Graphics.DrawString(DatoG(67), MieiFont, UnBrush, PointAbsPage)

            PosizioneY = 219

            PointrelPage = New PointF(135, PosizioneY)
            ' From here on the fields read Dato rather than DatoG, at indexes 701 to 706 and then
            ' 761 to 775.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Dato(701) has already been blanked if it was "0".
            Graphics.DrawString(Dato(701), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(228, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Dato(702) at x 228 has the same zero blanking.
            Graphics.DrawString(Dato(702), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(300, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Dato(703) at x 300 is the last field with zero blanking.
            Graphics.DrawString(Dato(703), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(358, PosizioneY)
            ' x 358 is also used on the next line for the DaBooleanAX field, so the two values
            ' line up in one column.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' The 11, 2 arguments differ from the 16, 2 used for the amount boxes further down, so
            ' keep each pair with its own field.
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(704), 11, 2), MieiFont, UnBrush, PointAbsPage)

            PosizioneY = 242

            PointrelPage = New PointF(135, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Dato(705) is not blanked, so a "0" prints as 0.
            Graphics.DrawString(Dato(705), MieiFont, UnBrush, PointAbsPage)

            PointrelPage = New PointF(358, PosizioneY)
            ' This cell sits at x 358, directly under the Dato(704) amount.
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Dato(706) is drawn through DaBooleanAX, not through the CBool rewrite used for the
            ' grid check marks.
            Graphics.DrawString(BasCostanti.DaBooleanAX(Dato(706)), MieiFont, UnBrush, PointAbsPage)

            PosizioneY = 281

            PointrelPage = New PointF(125, PosizioneY)
            ' The y 281 line has four boxes, at x 125, 240, 362 and 464, filled from Dato(761) to
            ' Dato(764).
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' The amount boxes at y 281, 315, 353 and 387 all pass 16, 2. Dato(767) to Dato(770)
            ' are not drawn on this page.
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(761), 16, 2), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(240, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Dato(762) goes to the second box, at x 240.
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(762), 16, 2), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(362, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(763), 16, 2), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(464, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Dato(764) at x 464 is the only amount box this far right.
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(764), 16, 2), MieiFont, UnBrush, PointAbsPage)

            PosizioneY = 315

            PointrelPage = New PointF(125, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' The y 315 line has only two boxes, Dato(765) at x 125 and Dato(766) at x 240.
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(765), 16, 2), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(240, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(766), 16, 2), MieiFont, UnBrush, PointAbsPage)


            PosizioneY = 353

            ' The y 353 line has three boxes, at x 125, 240 and 362. The index jumps from 766 to
            ' 771 here.
            PointrelPage = New PointF(125, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(771), 16, 2), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(240, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(772), 16, 2), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(362, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' Dato(773) uses the same x 362 as Dato(763) on the y 281 line.
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(773), 16, 2), MieiFont, UnBrush, PointAbsPage)

            PosizioneY = 387

            PointrelPage = New PointF(125, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            ' The y 387 line ends the page with Dato(774) and Dato(775). 775 is the highest Dato
            ' index read.
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(774), 16, 2), MieiFont, UnBrush, PointAbsPage)
            PointrelPage = New PointF(240, PosizioneY)
            PointAbsPage = BasCostanti.ConvertCoordinates(PointrelPage, page, 96, 96)
            Graphics.DrawString(BasCostanti.FormattaADestra(Dato(775), 16, 2), MieiFont, UnBrush, PointAbsPage)

            ' Everything drawn through Graphics reaches the page only when this runs, so it must
            ' follow the last DrawString and come before saving. Anything drawn after it would be
            ' missing from the saved file.
            Graphics.AddToPageForeground(page)
            'Salva il file creato nella cartella:
            SalvaFile(DocProcessor)
            ' This disposal comes after SalvaFile, so everything drawn has already been placed on
            ' the page and saved.
            Graphics.Dispose()
            ' The font is freed only after every DrawString that used it.
            MieiFont.Dispose()

        End With
        ' This runs outside the With block. It is reached only when nothing above throws. For
        ' example, CBool on text such as "S" leaves the method before this line and before the two
        ' disposals above it.
        DocProcessor.Dispose()
    End Sub


End Class
