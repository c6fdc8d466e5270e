Option Strict Off
Option Explicit On

Imports System.Drawing
Imports DevExpress.Pdf
Partial Public Class clsStampaModelloSintetico

    ''' <summary>
    ''' Fills the last page of 8.pdf with the tax code, the form number and four repeated blocks of
    ''' rows. If Dato(1) is empty, the method returns before any file is loaded or saved. Dato is
    ''' read at indices up to 421, so the caller must pass an array with at least 422 elements. The
    ''' zero blanking below writes into the caller's array, because a ByVal array still shares its
    ''' elements.
    ''' </summary>
    Public Sub CreaFoglio8(ByVal Dato() As String, ByVal PROGRESSIVO As String, ByVal MODULO As String, ByVal CF As String)
        ' M1 and M2 hold the first and second characters of MODULO, each drawn into its own box on
        ' the header line.
        Dim M1 As String
        Dim M2 As String
        Dim P As PointF
        Dim PP As PointF

        ' An empty first field means there is no data for this page, so nothing is drawn and no
        ' file is produced.
        If Len(Dato(1)) = 0 Then Exit Sub
        ' Both stay empty unless MODULO has one or two characters. For any other length, the
        ' header boxes for the form number are left blank and neither variable is drawn.
        M1 = ""
        M2 = ""
        ' A new processor is created and the template is loaded again on each call. Each call
        ' therefore starts from the unmodified page, and text from an earlier call never builds up
        ' on the same document.
        Dim processor As New PdfDocumentProcessor
        ' PathModelli is joined to the file name with a backslash, so it must name the template
        ' folder without a trailing separator, or the path gets a doubled separator.
        processor.LoadDocument(PathModelli & "\8.pdf")
        ' Text drawn through this PdfGraphics object is collected here and reaches the page only
        ' when AddToPageForeground runs near the end of the method.
        Dim graphics As PdfGraphics = processor.CreateGraphics
        ' The page list is read after the load, so its count reflects the template file. A
        ' template with no pages would make the index on the next line -1 and throw before
        ' anything is drawn.
        Dim pages As IList(Of PdfPage) = processor.Document.Pages
        ' Only the last page of the template receives text. Any earlier pages are saved unchanged.
        Dim page As PdfPage = pages(pages.Count - 1)
        ' Brushes.Black is a shared system brush. The cast works because Brushes hands out
        ' SolidBrush instances.
        Dim sb As SolidBrush = DirectCast(Brushes.Black, SolidBrush)
        ' Lucida Console is fixed pitch. Every character has the same width, so padded numbers
        ' keep their columns at this 8 point size.
        Dim font As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        P = New PointF
        PP = New PointF
        '------------------------------------------------
        P = New PointF(128, 27)
        ' Every position in these methods goes through ConvertCoordinates with the same 96, 96
        ' pair. Changing the pair in one place would move that field out of line with all the
        ' others.
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' The tax code is drawn as one string here. CreaFoglio10 instead places it one character
        ' per box.
        graphics.DrawString(CF, font, sb, PP)
        '------------------------------------------------
        If Len(MODULO) = 2 Then
            ' Mid is 1-based, so position 1 is the first character. For MODULO "12", "1" is drawn
            ' at x 544 and "2" at x 560.
            M1 = Mid(MODULO, 1, 1)
            M2 = Mid(MODULO, 2, 1)
            ' The two boxes for the form number are 16 units apart on the same line as the tax
            ' code, at y 27.
            P = New PointF(544, 27)
            PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
            graphics.DrawString(M1, font, sb, PP)
            '------------------------------------------------
            P = New PointF(560, 27)
            PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
            graphics.DrawString(M2, font, sb, PP)
            '------------------------------------------------
        ElseIf Len(MODULO) = 1 Then
            ' A single character goes into the right-hand box at x 560, the same place as the
            ' second digit of a two-character value. For example, "7" lines up under the "2" of
            ' "12", and the box at 544 stays empty.
            M1 = Mid(MODULO, 1, 1)
            P = New PointF(560, 27)
            PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
            graphics.DrawString(M1, font, sb, PP)
            '------------------------------------------------
        End If
        ' These blanking steps must run before the drawing below, because the drawing reads the
        ' same array elements. A field holding "0" is then printed as an empty string instead of a
        ' zero.
        If Dato(2) = "0" Then Dato(2) = ""
        If Dato(3) = "0" Then Dato(3) = ""
        If Dato(4) = "0" Then Dato(4) = ""
        If Dato(101) = "0" Then Dato(101) = ""
        If Dato(104) = "0" Then Dato(104) = ""
        If Dato(105) = "0" Then Dato(105) = ""
        If Dato(114) = "0" Then Dato(114) = ""
        If Dato(115) = "0" Then Dato(115) = ""
        If Dato(201) = "0" Then Dato(201) = ""
        If Dato(204) = "0" Then Dato(204) = ""
        If Dato(205) = "0" Then Dato(205) = ""
        If Dato(214) = "0" Then Dato(214) = ""
        If Dato(215) = "0" Then Dato(215) = ""
        If Dato(301) = "0" Then Dato(301) = ""
        If Dato(304) = "0" Then Dato(304) = ""
        If Dato(305) = "0" Then Dato(305) = ""
        If Dato(304) = "0" Then Dato(304) = ""
        If Dato(314) = "0" Then Dato(314) = ""
        If Dato(315) = "0" Then Dato(315) = ""
        If Dato(401) = "0" Then Dato(401) = ""
        If Dato(404) = "0" Then Dato(404) = ""
        If Dato(405) = "0" Then Dato(405) = ""
        If Dato(413) = "0" Then Dato(413) = ""
        If Dato(414) = "0" Then Dato(414) = ""
        If Dato(415) = "0" Then Dato(415) = ""
        ' Index 16 belongs to block 1 and sits apart from the rest of the list. The list is not
        ' ordered by block, so check all of it before adding or removing an index.
        If Dato(16) = "0" Then Dato(16) = ""

        ' Most entries in this second group are flag fields that are later passed to DaBooleanAX.
        ' Blanking them here means that helper receives an empty string and not "0".
        If Dato(102) = "0" Then Dato(102) = ""
        If Dato(103) = "0" Then Dato(103) = ""
        If Dato(116) = "0" Then Dato(116) = ""
        If Dato(216) = "0" Then Dato(216) = ""
        If Dato(302) = "0" Then Dato(302) = ""
        If Dato(303) = "0" Then Dato(303) = ""
        If Dato(321) = "0" Then Dato(321) = ""
        If Dato(402) = "0" Then Dato(402) = ""
        If Dato(403) = "0" Then Dato(403) = ""
        If Dato(421) = "0" Then Dato(421) = ""

        ' Block 1 uses indices 1 to 21. Blocks 2 to 4 reuse the same field layout at index plus
        ' 100, 200 and 300. Each block starts 108 units lower than the one before: y 94, 202, 310,
        ' 418 and 526 for the five lines. For example, Dato(205) is field 5 of block 2, so it is
        ' drawn at y 310 under Dato(5).
        P = New PointF(118, 94)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Dato(1) is not in the blanking list. The check at the top has already proved it
        ' non-empty, and if it holds "0" it prints as 0.
        graphics.DrawString(Dato(1), font, sb, PP)
        '------------------------------------------------
        P = New PointF(190, 94)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Flag fields pass through DaBooleanAX before drawing. A "0" flag has already been turned
        ' into an empty string above.
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(2)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(247, 94)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(3)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(305, 94)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Dato(4) and Dato(5) are printed as they stand, except that "0" was turned into an empty
        ' string above, which leaves an empty box.
        graphics.DrawString(Dato(4), font, sb, PP)
        '------------------------------------------------
        P = New PointF(384, 94)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(5), font, sb, PP)
        '------------------------------------------------

        P = New PointF(118, 118)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Inside a block the rows sit at offsets 0, 24, 48 and 71 from the first row. In block 1
        ' that gives y 94, 118, 142 and 165.
        graphics.DrawString(Dato(6), font, sb, PP)
        '------------------------------------------------
        P = New PointF(449, 118)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Fields 7 and 8 share the second row with field 6 at x 449 and 492. The same fields in
        ' later blocks are shifted by up to 5 units, so compare each block when moving a column.
        graphics.DrawString(Dato(7), font, sb, PP)
        '------------------------------------------------
        P = New PointF(492, 118)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(8), font, sb, PP)
        '------------------------------------------------

        P = New PointF(118, 142)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' The third row holds five fields: one at x 118, one at x 197, and three narrow boxes at x
        ' 485, 514 and 543, 29 units apart.
        graphics.DrawString(Dato(9), font, sb, PP)
        '------------------------------------------------
        P = New PointF(197, 142)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(10), font, sb, PP)
        '------------------------------------------------
        P = New PointF(485, 142)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(11), font, sb, PP)
        '------------------------------------------------
        P = New PointF(514, 142)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(12), font, sb, PP)
        '------------------------------------------------
        P = New PointF(543, 142)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(13), font, sb, PP)
        '------------------------------------------------

        P = New PointF(118, 165)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Fields 19 and 20 of every block go through FormattaADestra with the same arguments, 11
        ' and 2. Their text therefore comes out in one consistent form, and with the fixed-pitch
        ' font it stays in column.
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(19), 11, 2), font, sb, PP)
        '------------------------------------------------

        P = New PointF(213, 165)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(20), 11, 2), font, sb, PP)
        '------------------------------------------------

        P = New PointF(332, 165)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Field 21 is the only flag on the fourth row. Like fields 2 and 3, it is converted by
        ' DaBooleanAX before drawing.
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(21)), font, sb, PP)
        '------------------------------------------------

        P = New PointF(120, 202)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Block 2 starts at y 202, which is 94 plus 108. Field 1 of this block is drawn at x 120
        ' and not 118, so the x values are not copied exactly from block 1.
        graphics.DrawString(Dato(101), font, sb, PP)
        '------------------------------------------------
        P = New PointF(190, 202)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Dato(102) and Dato(103) were blanked in the second group above, so a "0" flag reaches
        ' DaBooleanAX as an empty string.
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(102)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(247, 202)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(103)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(305, 202)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(104), font, sb, PP)
        '------------------------------------------------
        P = New PointF(384, 202)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(105), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 226)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Field 6 of block 2 is drawn on the second row of the block, at y 226, which is 202 plus
        ' 24.
        graphics.DrawString(Dato(106), font, sb, PP)
        '------------------------------------------------
        P = New PointF(449, 226)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(107), font, sb, PP)
        '------------------------------------------------
        P = New PointF(492, 226)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(108), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 250)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(109), font, sb, PP)
        '------------------------------------------------
        P = New PointF(197, 250)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(110), font, sb, PP)
        '------------------------------------------------
        P = New PointF(485, 250)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(111), font, sb, PP)
        '------------------------------------------------
        P = New PointF(514, 250)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(112), font, sb, PP)
        '------------------------------------------------
        P = New PointF(543, 250)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(113), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 273)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Block 2's fourth row is at y 273, which is block 1's 165 plus 108. The same spacing
        ' holds for every row of every block.
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(119), 11, 2), font, sb, PP)
        '------------------------------------------------
        P = New PointF(213, 273)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(120), 11, 2), font, sb, PP)
        '------------------------------------------------
        P = New PointF(332, 273)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(121)), font, sb, PP)
        '------------------------------------------------

        P = New PointF(120, 310)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(201), font, sb, PP)
        '------------------------------------------------
        If Dato(202) = "0" Then Dato(202) = ""
        P = New PointF(190, 310)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(202)), font, sb, PP)
        '------------------------------------------------
        If Dato(203) = "0" Then Dato(203) = ""
        P = New PointF(247, 310)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(203)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(305, 310)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(204), font, sb, PP)
        '------------------------------------------------
        P = New PointF(384, 310)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(205), font, sb, PP)
        '------------------------------------------------
        P = New PointF(120, 334)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Several fields in block 3 use x 120, 451 and 200 where block 1 uses 118, 449 and 197.
        ' Take each coordinate from its own block and do not derive it by adding an offset.
        graphics.DrawString(Dato(206), font, sb, PP)
        '------------------------------------------------
        P = New PointF(451, 334)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Fields 207 and 208 are drawn at x 451 and 492. In block 1 the same fields are at 449 and
        ' 492.
        graphics.DrawString(Dato(207), font, sb, PP)
        '------------------------------------------------
        P = New PointF(492, 334)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(208), font, sb, PP)
        '------------------------------------------------
        P = New PointF(120, 358)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(209), font, sb, PP)
        '------------------------------------------------
        P = New PointF(200, 358)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(210), font, sb, PP)
        '------------------------------------------------
        P = New PointF(485, 358)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(211), font, sb, PP)
        '------------------------------------------------
        P = New PointF(514, 358)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(212), font, sb, PP)
        '------------------------------------------------
        P = New PointF(543, 358)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(213), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 381)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Block 3's fourth row at y 381 is the third repetition of the 108-unit step: 165 + 2 ×
        ' 108 = 381.
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(219), 11, 2), font, sb, PP)
        '------------------------------------------------
        P = New PointF(213, 381)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(220), 11, 2), font, sb, PP)
        '------------------------------------------------
        P = New PointF(332, 381)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(221)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(120, 418)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Block 3 starts at y 418. Its first five fields use index 300 plus the field number, and
        ' flags 302 and 303 were blanked in the second group above.
        graphics.DrawString(Dato(301), font, sb, PP)
        '------------------------------------------------
        P = New PointF(190, 418)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(302)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(247, 418)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(303)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(305, 418)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(304), font, sb, PP)
        '------------------------------------------------
        P = New PointF(386, 418)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Field 305 is drawn at x 386, two units right of the 384 used for field 5 in the other
        ' blocks.
        graphics.DrawString(Dato(305), font, sb, PP)
        '------------------------------------------------
        P = New PointF(120, 442)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(306), font, sb, PP)
        '------------------------------------------------
        P = New PointF(451, 442)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(307), font, sb, PP)
        '------------------------------------------------
        P = New PointF(494, 442)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Field 308 is drawn at x 494, while blocks 1 and 2 use 492 for the same field.
        graphics.DrawString(Dato(308), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 466)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(309), font, sb, PP)
        '------------------------------------------------
        P = New PointF(197, 466)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(310), font, sb, PP)
        '------------------------------------------------
        P = New PointF(485, 466)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(311), font, sb, PP)
        '------------------------------------------------
        P = New PointF(514, 466)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(312), font, sb, PP)
        '------------------------------------------------
        P = New PointF(543, 466)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(313), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 489)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(319), 11, 2), font, sb, PP)
        '------------------------------------------------
        P = New PointF(213, 489)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(320), 11, 2), font, sb, PP)
        '------------------------------------------------
        P = New PointF(332, 489)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Dato(321) was blanked in the second group, so a "0" reaches DaBooleanAX as an empty
        ' string here.
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(321)), font, sb, PP)
        '------------------------------------------------

        P = New PointF(120, 526)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Block 4 starts at y 526, which is 418 plus 108, and uses index 400 plus the field
        ' number.
        graphics.DrawString(Dato(401), font, sb, PP)
        '------------------------------------------------
        P = New PointF(190, 526)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(402)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(247, 526)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(403)), font, sb, PP)
        '------------------------------------------------
        P = New PointF(305, 526)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(404), font, sb, PP)
        '------------------------------------------------
        P = New PointF(384, 526)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(405), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 550)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(406), font, sb, PP)
        '------------------------------------------------
        P = New PointF(454, 550)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Field 407 is drawn at x 454, further right than the 449 and 451 used for field 7 in the
        ' earlier blocks.
        graphics.DrawString(Dato(407), font, sb, PP)
        '------------------------------------------------
        P = New PointF(494, 550)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(408), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 574)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(409), font, sb, PP)
        '------------------------------------------------
        P = New PointF(197, 574)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(410), font, sb, PP)
        '------------------------------------------------
        P = New PointF(485, 574)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(411), font, sb, PP)
        '------------------------------------------------
        P = New PointF(514, 574)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(412), font, sb, PP)
        '------------------------------------------------
        P = New PointF(543, 574)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(413), font, sb, PP)
        '------------------------------------------------
        P = New PointF(118, 597)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' The last row of the page is at y 597, which is 165 + 3 × 108. It holds fields 419, 420
        ' and the flag 421, the highest index this method reads.
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(419), 11, 2), font, sb, PP)
        '------------------------------------------------
        P = New PointF(213, 597)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.FormattaADestra(Dato(420), 11, 2), font, sb, PP)
        '------------------------------------------------
        P = New PointF(332, 597)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(BasCostanti.DaBooleanAX(Dato(421)), font, sb, PP)
        '------------------------------------------------
        graphics.AddToPageForeground(page)
        ' SalvaFile receives the processor while it is still open. The processor, graphics and
        ' font must therefore stay alive until this call returns.
        SalvaFile(processor)
        ' The graphics object is disposed before the font it drew with, and the processor last,
        ' after its document has been handed to SalvaFile. The shared black brush is not disposed,
        ' because it belongs to the system Brushes set.
        graphics.Dispose()
        font.Dispose()
        processor.Dispose()
    End Sub
    ''' <summary>
    ''' Fills the last page of 9.pdf from one record. Nothing is drawn or saved when Dato(1) is
    ''' empty. Only indices 1 and 12 to 20 are printed, so Dato needs at least 21 elements. Unlike
    ''' CreaFoglio8, no zero blanking is done, so a "0" is printed as it stands.
    ''' </summary>
    Public Sub CreaFoglio9(ByVal Dato() As String)
        Dim P As PointF
        Dim PP As PointF

        ' Dato(1) is both the gate and the first printed field, so a record with an empty first
        ' field produces no file at all.
        If Len(Dato(1)) = 0 Then Exit Sub

        Dim processor As New PdfDocumentProcessor
        ' As in CreaFoglio8, the template is loaded fresh on every call and only its last page is
        ' drawn on.
        processor.LoadDocument(PathModelli & "\9.pdf")
        Dim graphics As PdfGraphics = processor.CreateGraphics
        Dim pages As IList(Of PdfPage) = processor.Document.Pages
        Dim page As PdfPage = pages(pages.Count - 1)
        Dim sb As SolidBrush = DirectCast(Brushes.Black, SolidBrush)
        Dim font As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        P = New PointF
        PP = New PointF
        '-------------------------------------------------------------------
        'natura
        P = New PointF(108, 158)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' The page uses four rows, at y 158, 230, 280 and 330, with one or more fields on each.
        ' Indices 2 to 11 are not read by this method.
        graphics.DrawString(Dato(1), font, sb, PP)
        '------------------------------------------------
        'comune
        P = New PointF(108, 230)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Dato(12) is the only field on the second row, at y 230.
        graphics.DrawString(Dato(12), font, sb, PP)
        '------------------------------------------------
        'data iniz scad
        P = New PointF(108, 280)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Indices 13, 14 and 15 share the row at y 280, at x 108, 320 and 542.
        graphics.DrawString(Dato(13), font, sb, PP)
        '------------------------------------------------
        'data fin scad
        P = New PointF(320, 280)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(14), font, sb, PP)
        '------------------------------------------------
        'data fin rate
        P = New PointF(542, 280)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(15), font, sb, PP)
        '------------------------------------------------
        'importo
        P = New PointF(108, 330)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Indices 16, 17 and 18 go into three boxes on the same line, at x 108, 151 and 180.
        graphics.DrawString(Dato(16), font, sb, PP)
        '------------------------------------------------
        P = New PointF(151, 330)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(17), font, sb, PP)
        '------------------------------------------------
        P = New PointF(180, 330)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        graphics.DrawString(Dato(18), font, sb, PP)
        '------------------------------------------------
        'rate corrisp
        P = New PointF(223, 330)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Dato(19) is on the same row as the three boxes for 16 to 18, at x 223, just right of the
        ' box at 180.
        graphics.DrawString(Dato(19), font, sb, PP)
        '------------------------------------------------
        'importo rata uguale
        P = New PointF(519, 330)
        PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
        ' Dato(20) is the last field on the row, at x 519, and the highest index this method
        ' reads.
        graphics.DrawString(Dato(20), font, sb, PP)
        '------------------------------------------------
        graphics.AddToPageForeground(page)
        SalvaFile(processor)
        graphics.Dispose()
        font.Dispose()
        processor.Dispose()
    End Sub
    ''' <summary>
    ''' Prints the tax code on the last page of 10.pdf, one character per box. There is no empty
    ''' check, so a file is always saved. The parameter hides the class field of the same name.
    ''' Indices 1 to 16 are read, so the array needs at least 17 elements, and index 0 is ignored.
    ''' </summary>
    Public Sub CreaFoglio10(ByVal CFSPEZZATO() As String)
        'codice fiscale

        Dim P As PointF
        Dim PP As PointF
        ' k is a Short. Its largest value is 92 + 14 × 16 = 316, reached after the last pass,
        ' which fits easily. It widens to Single when used in the PointF.
        Dim k As Short
        ' i counts from 1, so each box number matches the index into CFSPEZZATO: box 1 is index 1
        ' and box 16 is index 16.
        Dim i As Integer

        Dim processor As New PdfDocumentProcessor
        processor.LoadDocument(PathModelli & "\10.pdf")
        Dim graphics As PdfGraphics = processor.CreateGraphics
        Dim pages As IList(Of PdfPage) = processor.Document.Pages
        Dim page As PdfPage = pages(pages.Count - 1)
        Dim sb As SolidBrush = DirectCast(Brushes.Black, SolidBrush)
        Dim font As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        P = New PointF
        PP = New PointF
        ' First box at x 92. Each later character moves 14 units right, so character i lands at 92
        ' + 14 × (i − 1). Character 16 lands at 302.
        k = 92
        '------------------------------------------------------------------------------------
        For i = 1 To 16
            ' Every character is drawn on the same line, at y 31. Only the x value changes from
            ' box to box.
            P = New PointF(k, 31)
            PP = BasCostanti.ConvertCoordinates(P, page, 96, 96)
            ' An array with fewer than 17 elements throws here partway through the loop. In that
            ' case SalvaFile is never reached and no file is written.
            graphics.DrawString(CFSPEZZATO(i), font, sb, PP)
            ' The step of 14 units matches the box pitch. After the last pass k is 316, and that
            ' value is not used again.
            k = k + 14
        Next
        '------------------------------------------------
        graphics.AddToPageForeground(page)
        ' Saving happens whatever the array holds. Empty strings give a saved copy of the template
        ' with no visible tax code.
        SalvaFile(processor)
        graphics.Dispose()
        font.Dispose()
        processor.Dispose()
    End Sub
End Class
