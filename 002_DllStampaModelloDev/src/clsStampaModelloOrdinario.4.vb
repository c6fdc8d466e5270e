Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing
Imports System.Drawing
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.Utils
Imports ZallaFenGestioneErrore
Imports DevExpress.Pdf
Imports DevExpress.Pdf.Drawing


Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' Draws one page of the return onto the last page of the 5.pdf template and saves it. Dato is
    ''' read by fixed index up to 409, so it needs at least 410 elements or an
    ''' IndexOutOfRangeException is thrown. Dato is rewritten in place, so the caller's array
    ''' afterwards holds the blanked, cross and padded values instead of the raw ones.
    ''' </summary>
    Public Sub CreaFoglio5(Dato() As String, PROGRESSIVO As String, MODULO As String, CF As String)
        Dim documentProcessor As PdfDocumentProcessor

        documentProcessor = New PdfDocumentProcessor()
        ' PathModelli must already point at the folder holding 5.pdf, because the file name is
        ' appended after a backslash.
        documentProcessor.LoadDocument(PathModelli & "\5.pdf")

        Dim MODULO1 = ""
        Dim MODULO2 = ""
        Dim graphics As PdfGraphics = documentProcessor.CreateGraphics()

        Dim pages As IList(Of PdfPage) = documentProcessor.Document.Pages
        ' Text goes on the last page of the template, so adding pages to 5.pdf moves the output to
        ' the new last page.
        Dim page As PdfPage = pages(pages.Count - 1)

        ' Brushes.Black is a shared SolidBrush, so the cast always succeeds.
        Dim solidBrush As SolidBrush = CType(Brushes.Black, SolidBrush)
        Dim Carattere As Font

        ' Amounts are right-aligned by padding, which only lines up in a fixed-width font like
        ' Lucida Console. Changing the font or size breaks the alignment.
        Carattere = New Font("Lucida Console", 8, FontStyle.Regular)


        Dim pf, p As PointF
        pf = New PointF()
        p = New PointF()

        ' Every position is hand-measured in 96 DPI units against the 5.pdf layout and mapped to
        ' the page by ConvertCoordinates. A change to the template means measuring these pairs
        ' again.
        pf = New PointF(128, 27)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        ' The tax code is drawn as passed, with no length or format check.
        graphics.DrawString(CF, Carattere, solidBrush, p)

        ' A two-character form number fills both boxes. A single character goes in the right box
        ' at x 560, so it reads as right-aligned. An empty or longer value draws nothing.
        If Len(MODULO) = 2 Then
            MODULO1 = Mid(MODULO, 1, 1)
            MODULO2 = Mid(MODULO, 2, 1)

            pf = New PointF(544, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO1, Carattere, solidBrush, p)

            pf = New PointF(560, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO2, Carattere, solidBrush, p)
        ElseIf Len(MODULO) = 1 Then
            MODULO1 = Mid(MODULO, 1, 1)

            pf = New PointF(560, 27)
            p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
            graphics.DrawString(MODULO1, Carattere, solidBrush, p)
        End If


        ' The zero checks compare against the raw "0", so they must run before FormattaADestra and
        ' DaBooleanAX rewrite the same entries. Only these indices show zero as a blank. Every
        ' other amount is drawn however it comes out of formatting.
        If Dato(271) = "0" Then Dato(271) = ""
        If Dato(272) = "0" Then Dato(272) = ""
        If Dato(273) = "0" Then Dato(273) = ""
        If Dato(274) = "0" Then Dato(274) = ""
        If Dato(275) = "0" Then Dato(275) = ""
        ' 275, 285, 341, 343, 345, 347, 349, 351, 390 and 397 are blanked but not padded, so they
        ' are drawn exactly as received.
        If Dato(285) = "0" Then Dato(285) = ""
        If Dato(341) = "0" Then Dato(341) = ""
        If Dato(343) = "0" Then Dato(343) = ""
        If Dato(345) = "0" Then Dato(345) = ""
        If Dato(347) = "0" Then Dato(347) = ""
        If Dato(349) = "0" Then Dato(349) = ""
        If Dato(351) = "0" Then Dato(351) = ""
        If Dato(390) = "0" Then Dato(390) = ""
        If Dato(391) = "0" Then Dato(391) = ""
        If Dato(395) = "0" Then Dato(395) = ""
        If Dato(397) = "0" Then Dato(397) = ""


        ' These two flags become the cross mark drawn at 290,255 and 228,292. They must not also
        ' go through FormattaADestra.
        Dato(323) = BasCostanti.DaBooleanAX(Dato(323))
        Dato(328) = BasCostanti.DaBooleanAX(Dato(328))

        ' The numeric arguments differ per box (11, 13, 16, 12, 15) and must match the box the
        ' value is drawn into. With a fixed-width font, the padding decides where the right edge
        ' of the amount falls. For example, 263/264 use 13 and 261/262 use 11 on the same row.
        Dato(261) = BasCostanti.FormattaADestra(Dato(261), 11, 2)
        Dato(262) = BasCostanti.FormattaADestra(Dato(262), 11, 2)
        Dato(263) = BasCostanti.FormattaADestra(Dato(263), 13, 2)
        Dato(264) = BasCostanti.FormattaADestra(Dato(264), 13, 2)
        Dato(271) = BasCostanti.FormattaADestra(Dato(271), 11, 2)
        Dato(272) = BasCostanti.FormattaADestra(Dato(272), 11, 2)
        Dato(273) = BasCostanti.FormattaADestra(Dato(273), 13, 2)
        Dato(274) = BasCostanti.FormattaADestra(Dato(274), 13, 2)
        Dato(281) = BasCostanti.FormattaADestra(Dato(281), 11, 2)
        Dato(282) = BasCostanti.FormattaADestra(Dato(282), 11, 2)
        Dato(283) = BasCostanti.FormattaADestra(Dato(283), 13, 2)
        Dato(284) = BasCostanti.FormattaADestra(Dato(284), 13, 2)
        Dato(291) = BasCostanti.FormattaADestra(Dato(291), 11, 2)
        Dato(292) = BasCostanti.FormattaADestra(Dato(292), 11, 2)
        Dato(293) = BasCostanti.FormattaADestra(Dato(293), 13, 2)
        Dato(294) = BasCostanti.FormattaADestra(Dato(294), 13, 2)
        Dato(301) = BasCostanti.FormattaADestra(Dato(301), 13, 2)
        Dato(302) = BasCostanti.FormattaADestra(Dato(302), 13, 2)
        Dato(311) = BasCostanti.FormattaADestra(Dato(311), 13, 2)
        Dato(312) = BasCostanti.FormattaADestra(Dato(312), 13, 2)


        ' These use 11 for every box, even though the boxes sit at different x positions.
        Dato(321) = BasCostanti.FormattaADestra(Dato(321), 11, 2)
        Dato(322) = BasCostanti.FormattaADestra(Dato(322), 11, 2)
        Dato(324) = BasCostanti.FormattaADestra(Dato(324), 11, 2)
        Dato(326) = BasCostanti.FormattaADestra(Dato(326), 11, 2)
        Dato(327) = BasCostanti.FormattaADestra(Dato(327), 11, 2)
        Dato(331) = BasCostanti.FormattaADestra(Dato(331), 11, 2)
        Dato(332) = BasCostanti.FormattaADestra(Dato(332), 11, 2)
        Dato(333) = BasCostanti.FormattaADestra(Dato(333), 11, 2)

        Dato(342) = BasCostanti.FormattaADestra(Dato(342), 13, 2)
        Dato(344) = BasCostanti.FormattaADestra(Dato(344), 13, 2)

        Dato(346) = BasCostanti.FormattaADestra(Dato(346), 13, 2)
        Dato(348) = BasCostanti.FormattaADestra(Dato(348), 13, 2)
        Dato(350) = BasCostanti.FormattaADestra(Dato(350), 13, 2)
        Dato(352) = BasCostanti.FormattaADestra(Dato(352), 13, 2)

        ' The 361–385 grid uses a width of 16 throughout, so all four columns end at the same
        ' relative offset from their x positions.
        Dato(361) = BasCostanti.FormattaADestra(Dato(361), 16, 2)
        Dato(362) = BasCostanti.FormattaADestra(Dato(362), 16, 2)
        Dato(363) = BasCostanti.FormattaADestra(Dato(363), 16, 2)
        Dato(364) = BasCostanti.FormattaADestra(Dato(364), 16, 2)
        Dato(365) = BasCostanti.FormattaADestra(Dato(365), 16, 2)
        Dato(366) = BasCostanti.FormattaADestra(Dato(366), 16, 2)
        Dato(367) = BasCostanti.FormattaADestra(Dato(367), 16, 2)
        Dato(368) = BasCostanti.FormattaADestra(Dato(368), 16, 2)
        Dato(369) = BasCostanti.FormattaADestra(Dato(369), 16, 2)
        Dato(370) = BasCostanti.FormattaADestra(Dato(370), 16, 2)
        Dato(371) = BasCostanti.FormattaADestra(Dato(371), 16, 2)
        Dato(372) = BasCostanti.FormattaADestra(Dato(372), 16, 2)
        Dato(373) = BasCostanti.FormattaADestra(Dato(373), 16, 2)
        Dato(374) = BasCostanti.FormattaADestra(Dato(374), 16, 2)
        Dato(375) = BasCostanti.FormattaADestra(Dato(375), 16, 2)
        Dato(376) = BasCostanti.FormattaADestra(Dato(376), 16, 2)
        Dato(377) = BasCostanti.FormattaADestra(Dato(377), 16, 2)
        Dato(378) = BasCostanti.FormattaADestra(Dato(378), 16, 2)
        Dato(379) = BasCostanti.FormattaADestra(Dato(379), 16, 2)
        Dato(380) = BasCostanti.FormattaADestra(Dato(380), 16, 2)
        Dato(381) = BasCostanti.FormattaADestra(Dato(381), 16, 2)
        Dato(382) = BasCostanti.FormattaADestra(Dato(382), 16, 2)
        Dato(383) = BasCostanti.FormattaADestra(Dato(383), 16, 2)
        Dato(384) = BasCostanti.FormattaADestra(Dato(384), 16, 2)
        Dato(385) = BasCostanti.FormattaADestra(Dato(385), 16, 2)


        ' This row mixes widths (12, 12, 15, 11, 11). Each value follows the size of its own box.
        Dato(391) = BasCostanti.FormattaADestra(Dato(391), 12, 2)
        Dato(392) = BasCostanti.FormattaADestra(Dato(392), 12, 2)
        Dato(393) = BasCostanti.FormattaADestra(Dato(393), 15, 2)
        Dato(394) = BasCostanti.FormattaADestra(Dato(394), 11, 2)
        Dato(395) = BasCostanti.FormattaADestra(Dato(395), 11, 2)
        Dato(396) = BasCostanti.FormattaADestra(Dato(396), 11, 2)

        Dato(398) = BasCostanti.FormattaADestra(Dato(398), 11, 2)
        Dato(399) = BasCostanti.FormattaADestra(Dato(399), 11, 2)
        Dato(400) = BasCostanti.FormattaADestra(Dato(400), 11, 2)
        Dato(401) = BasCostanti.FormattaADestra(Dato(401), 11, 2)
        Dato(402) = BasCostanti.FormattaADestra(Dato(402), 11, 2)
        Dato(404) = BasCostanti.FormattaADestra(Dato(404), 11, 2)
        Dato(406) = BasCostanti.FormattaADestra(Dato(406), 11, 2)
        Dato(407) = BasCostanti.FormattaADestra(Dato(407), 11, 2)
        Dato(408) = BasCostanti.FormattaADestra(Dato(408), 11, 2)
        Dato(409) = BasCostanti.FormattaADestra(Dato(409), 11, 2)


        ' The y value differs by a point or two between boxes on the same row (75 vs 77). These
        ' offsets are tuned to the printed boxes, so don't flatten them.
        pf = New PointF(125, 75)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(261), Carattere, solidBrush, p)

        pf = New PointF(212, 75)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(262), Carattere, solidBrush, p)

        pf = New PointF(302, 77)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(263), Carattere, solidBrush, p)

        pf = New PointF(406, 77)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(264), Carattere, solidBrush, p)

        pf = New PointF(125, 111)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(271), Carattere, solidBrush, p)

        pf = New PointF(212, 111)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(272), Carattere, solidBrush, p)

        pf = New PointF(302, 113)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(273), Carattere, solidBrush, p)

        pf = New PointF(406, 113)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(274), Carattere, solidBrush, p)

        ' 275 is placed in the fifth column of this row. It is not padded, so its left edge is at
        ' x 507.
        pf = New PointF(507, 112)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(275), Carattere, solidBrush, p)

        pf = New PointF(125, 147)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(281), Carattere, solidBrush, p)

        pf = New PointF(212, 147)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(282), Carattere, solidBrush, p)

        pf = New PointF(302, 149)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(283), Carattere, solidBrush, p)

        pf = New PointF(406, 149)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(284), Carattere, solidBrush, p)

        pf = New PointF(507, 148)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(285), Carattere, solidBrush, p)

        pf = New PointF(125, 183)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(291), Carattere, solidBrush, p)

        pf = New PointF(212, 183)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(292), Carattere, solidBrush, p)

        pf = New PointF(302, 185)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(293), Carattere, solidBrush, p)

        pf = New PointF(406, 185)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(294), Carattere, solidBrush, p)

        pf = New PointF(125, 220)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(301), Carattere, solidBrush, p)

        pf = New PointF(229, 220)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(302), Carattere, solidBrush, p)

        pf = New PointF(358, 220)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(311), Carattere, solidBrush, p)

        pf = New PointF(463, 220)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(312), Carattere, solidBrush, p)

        pf = New PointF(126, 256)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(321), Carattere, solidBrush, p)

        pf = New PointF(204, 256)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(322), Carattere, solidBrush, p)

        ' 323 holds the cross produced earlier, not an amount.
        pf = New PointF(290, 255)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(323), Carattere, solidBrush, p)

        pf = New PointF(327, 256)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(324), Carattere, solidBrush, p)

        ' 325 is drawn without zero blanking or padding.
        pf = New PointF(412, 255)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(325), Carattere, solidBrush, p)

        pf = New PointF(484, 256)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(326), Carattere, solidBrush, p)

        pf = New PointF(126, 293)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(327), Carattere, solidBrush, p)

        ' 328 holds the cross produced earlier, not an amount.
        pf = New PointF(228, 292)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(328), Carattere, solidBrush, p)

        pf = New PointF(278, 293)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(331), Carattere, solidBrush, p)

        pf = New PointF(382, 293)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(332), Carattere, solidBrush, p)

        pf = New PointF(486, 293)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(333), Carattere, solidBrush, p)

        ' On these two rows, unpadded values (341, 343, 345 and 347, 349, 351) alternate with
        ' padded amounts in the next box. The pairs sit about 32 units apart.
        pf = New PointF(125, 317)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(341), Carattere, solidBrush, p)

        pf = New PointF(157, 316)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(342), Carattere, solidBrush, p)

        pf = New PointF(244, 317)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(343), Carattere, solidBrush, p)

        pf = New PointF(276, 316)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(344), Carattere, solidBrush, p)

        pf = New PointF(363, 317)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(345), Carattere, solidBrush, p)


        pf = New PointF(395, 316)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(346), Carattere, solidBrush, p)

        pf = New PointF(125, 341)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(347), Carattere, solidBrush, p)

        pf = New PointF(157, 340)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(348), Carattere, solidBrush, p)

        pf = New PointF(244, 341)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(349), Carattere, solidBrush, p)

        pf = New PointF(276, 340)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(350), Carattere, solidBrush, p)

        pf = New PointF(363, 341)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(351), Carattere, solidBrush, p)

        pf = New PointF(395, 340)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(352), Carattere, solidBrush, p)

        ' Grid of four columns per row, with rows 36 units apart from y 365 to 581. The 545 row
        ' has two values and the 581 row has three.
        pf = New PointF(125, 365)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(361), Carattere, solidBrush, p)

        pf = New PointF(238, 365)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(362), Carattere, solidBrush, p)

        pf = New PointF(350, 365)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(363), Carattere, solidBrush, p)

        pf = New PointF(464, 364)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(364), Carattere, solidBrush, p)

        pf = New PointF(125, 401)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(365), Carattere, solidBrush, p)

        pf = New PointF(238, 401)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(366), Carattere, solidBrush, p)

        pf = New PointF(350, 401)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(367), Carattere, solidBrush, p)

        pf = New PointF(464, 401)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(368), Carattere, solidBrush, p)

        pf = New PointF(125, 437)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(369), Carattere, solidBrush, p)

        pf = New PointF(239, 436)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(370), Carattere, solidBrush, p)

        pf = New PointF(351, 436)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(371), Carattere, solidBrush, p)

        pf = New PointF(464, 437)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(372), Carattere, solidBrush, p)

        pf = New PointF(125, 473)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(373), Carattere, solidBrush, p)

        pf = New PointF(239, 473)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(374), Carattere, solidBrush, p)

        pf = New PointF(351, 473)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(375), Carattere, solidBrush, p)

        pf = New PointF(464, 473)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(376), Carattere, solidBrush, p)

        pf = New PointF(125, 509)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(377), Carattere, solidBrush, p)

        pf = New PointF(239, 509)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(378), Carattere, solidBrush, p)

        pf = New PointF(351, 509)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(379), Carattere, solidBrush, p)

        pf = New PointF(464, 509)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(380), Carattere, solidBrush, p)

        pf = New PointF(125, 545)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(381), Carattere, solidBrush, p)

        pf = New PointF(240, 545)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(382), Carattere, solidBrush, p)

        pf = New PointF(125, 581)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(383), Carattere, solidBrush, p)

        pf = New PointF(238, 581)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(384), Carattere, solidBrush, p)

        pf = New PointF(349, 581)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(385), Carattere, solidBrush, p)

        ' 390 and 397 start rows of their own and are not padded. The padded amounts that follow
        ' share x positions 154, 233, 312 and 399 across both rows.
        pf = New PointF(125, 641)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(390), Carattere, solidBrush, p)

        pf = New PointF(154, 641)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(391), Carattere, solidBrush, p)

        pf = New PointF(233, 641)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(392), Carattere, solidBrush, p)

        pf = New PointF(312, 640)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(393), Carattere, solidBrush, p)

        pf = New PointF(399, 640)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(394), Carattere, solidBrush, p)

        pf = New PointF(485, 640)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(395), Carattere, solidBrush, p)

        pf = New PointF(124, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(397), Carattere, solidBrush, p)

        pf = New PointF(154, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(398), Carattere, solidBrush, p)

        pf = New PointF(233, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(399), Carattere, solidBrush, p)

        pf = New PointF(312, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        graphics.DrawString(Dato(400), Carattere, solidBrush, p)

        pf = New PointF(399, 676)
        p = BasCostanti.ConvertCoordinates(pf, page, 96, 96)
        ' This box shows 403.
        graphics.DrawString(Dato(403), Carattere, solidBrush, p)


        ' Everything drawn on graphics reaches the page only here, so every DrawString must come
        ' before this call, and the page must be the same one whose size was used in
        ' ConvertCoordinates.
        graphics.AddToPageForeground(page)
        ' Saving happens after the text is added to the page, otherwise the file would hold the
        ' bare template.
        SalvaFile(documentProcessor)
    End Sub


End Class
