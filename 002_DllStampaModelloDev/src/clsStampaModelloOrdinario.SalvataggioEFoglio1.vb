' Fills fixed-layout PDF templates with data and merges the filled sheets into one document that
' is then saved to disk. Each CreaFoglio method loads one template from PathModelli, draws strings
' at fixed positions on its last page and passes the processor to SalvaFile. SalvaFile writes the
' sheet to a temporary file under StrTmp and appends that file to the shared PDFPrincipale,
' numbering the files with the shared Pagine counter. StampaDefinitivamente must come after all
' sheets are built, because it saves PDFPrincipale under a name that does not clash with an
' existing file, then closes PDFPrincipale and closes and disposes frmProg.
Imports System.ComponentModel
Imports DevExpress.Docs

Imports DevExpress.Pdf
Imports DevExpress.Pdf.Drawing


Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Pdf.Printing
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports ADODB
Imports ZallaFenGestioneErrore
Imports DevExpress.XtraEditors
Imports DevExpress.Pdf.Native


Partial Public Class clsStampaModelloOrdinario


    ''' <summary>
    ''' Saves the merged document and ends the run. A caller's NomeFile is honoured only together
    ''' with a non-empty CartellaDestinazioneSingoliFile. StampaSingola set to True suppresses the
    ''' completion message and the cursor reset.
    ''' </summary>
    Public Sub StampaDefinitivamente(Optional NomeFile As String = "", _
    Optional CartellaDestinazioneSingoliFile As String = "", Optional StampaSingola As Boolean = False)
        On Error GoTo Errori
        Dim PathDesktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Dim NumeroCopia As Integer
        Dim CartellaOK As String
        Dim PrimoNomeFile As String
        Dim FileSenzaEstensione As String
        Dim FileTemporaneo As String

        ' The first clashing name gets suffix 1, and each further clash raises the suffix by one.
        NumeroCopia = 1


        FileSenzaEstensione = ""

        PrimoNomeFile = NomeFile

        ' An empty NomeFile, or a name without a folder, falls back to the desktop path. For
        ' example, NomeFile "A" with folder "D:\Out" gives "D:\Out\A.pdf", while NomeFile "A" with
        ' an empty folder gives the desktop file "Modello_CU_" plus AnnoModelloStampa plus ".pdf".
        If Len(NomeFile) = 0 Then
            NomeFile = PathDesktop + "\Modello_CU_" + AnnoModelloStampa + ".pdf"
        Else
            If CartellaDestinazioneSingoliFile = "" Then
                NomeFile = PathDesktop + "\Modello_CU_" + AnnoModelloStampa + ".pdf"
            Else
                NomeFile = CartellaDestinazioneSingoliFile + "\" + NomeFile + ".pdf"
            End If
        End If

        ' Every candidate is built from this first full path, so suffixes never pile up. If
        ' "X.pdf" exists, the next try is "X- Copia(1).pdf", then "X- Copia(2).pdf", and never "X-
        ' Copia(1)- Copia(2).pdf".
        PrimoNomeFile = NomeFile

        Do While IO.File.Exists(NomeFile)
            FileSenzaEstensione = Path.GetFileName(PrimoNomeFile)
            ' Replace is case-sensitive by default and removes every occurrence of ".pdf" in the
            ' name, not only the final extension.
            FileSenzaEstensione = Replace(FileSenzaEstensione, ".pdf", "")
            CartellaOK = Path.GetDirectoryName(PrimoNomeFile) + "\"


            FileTemporaneo = CartellaOK + FileSenzaEstensione + "- Copia(" & CStr(NumeroCopia) & ").pdf"

            NumeroCopia = NumeroCopia + 1
            NomeFile = FileTemporaneo
        Loop

        ' After CloseDocument, PDFPrincipale holds no document, and frmProg is disposed, so no
        ' further sheets can be appended after this call.
        PDFPrincipale.SaveDocument(NomeFile)
        PDFPrincipale.CloseDocument()
        frmProg.Close()
        frmProg.Dispose()
        ' The message and the cursor reset run only for non-single runs. A caller that saves many
        ' separate files one by one can pass True to avoid a dialog per file.
        If StampaSingola = False Then
            If IO.File.Exists(NomeFile) Then MsgBox("Il file PDF è stato salvato nella cartella " + NomeFile + ".", vbInformation, "Creazione file ultimata")
            Cursor.Current = Cursors.Default
        End If
        Exit Sub
Errori:
        ' Unless GestioneERRORE returns "N", execution resumes at the statement after the one
        ' that failed. A failed save can then still close the document and the progress form,
        ' but the confirmation message shows only when the file is there.
        If GestioneERRORE(Err.Number, Err.Description, "DLLStampaModello - StampaDefinitivamente", False) <> "N" Then Resume Next

        ' Reached only when GestioneERRORE answers "N". The method then restores the default
        ' cursor and ends without saving further.
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the processor's document to a uniquely named temporary file, closes it, and appends
    ''' that file's pages to the end of PDFPrincipale. The order of calls therefore fixes the page
    ''' order of the final PDF. Pagine grows by one on every call, even when the save later fails.
    ''' </summary>
    Private Sub SalvaFile(ByVal Processor As PdfDocumentProcessor)
        Dim NomeFileTemporaneo As String
        NomeFileTemporaneo = ""
        Try
            ' The temporary name is the current date and time, converted to a string with its
            ' separators and spaces stripped, plus "PDF", the page's number and ".pdf". The
            ' number keeps apart the pages saved within the same second.
            NomeFileTemporaneo = Now
            NomeFileTemporaneo = Replace(NomeFileTemporaneo, "/", "")
            NomeFileTemporaneo = Replace(NomeFileTemporaneo, "\", "")
            NomeFileTemporaneo = Replace(NomeFileTemporaneo, ":", "")
            NomeFileTemporaneo = Replace(NomeFileTemporaneo, ".", "")
            NomeFileTemporaneo = Replace(NomeFileTemporaneo, ".", "")
            NomeFileTemporaneo = Replace(NomeFileTemporaneo, " ", "")
            ' The counter is raised before it is formatted. Starting from 0, the first sheet gets
            ' "PDF01.pdf" and the second "PDF02.pdf", and from 100 on the "00" format simply
            ' yields three digits.
            Pagine = Pagine + 1
            NomeFileTemporaneo = Trim(NomeFileTemporaneo) + "PDF" + Format(Pagine, "00") + ".pdf"
            ' Temporary files go into the StrTmp folder, which must exist before saving.
            NomeFileTemporaneo = StrTmp + "\" + NomeFileTemporaneo

            ' A file left over with the same name is removed first. If removal fails, the error is
            ' shown and the save below is still attempted.
            If File.Exists(NomeFileTemporaneo) = True Then
                Try
                    Kill(NomeFileTemporaneo)
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox(ex.Message, vbInformation, "SalvaFile")
                End Try
            End If

            Processor.SaveDocument(NomeFileTemporaneo)

            ' The loop spins with no timeout until the saved file is visible on disk, so the
            ' append below never starts on a missing file.
            Do While File.Exists(NomeFileTemporaneo) = False
            Loop
            frmProg.Refresh()
            ' The processor's document is closed here, but the processor itself is disposed by the
            ' calling CreaFoglio method.
            Processor.CloseDocument()

            PDFPrincipale.AppendDocument(NomeFileTemporaneo)

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message, vbInformation, "SalvaFile")
        End Try
    End Sub

    ''' <summary>
    ''' Sets elements Da through L of the caller's array to empty strings. The array is a reference,
    ''' so ByVal still changes the caller's elements. If Da is greater than L, nothing changes. An
    ''' index past the array's end raises an exception that the empty Catch swallows, so elements
    ''' cleared before it stay cleared and the rest are skipped.
    ''' </summary>
    Private Sub SvuotaCampi(ByVal DatoS As String(), ByVal Da As Int16, ByVal L As Int16)
        Try
            For n As Int16 = Da To L
                DatoS(n) = ""
            Next n
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills elements Da through L with their own index as text, for example DatoS(7) = "7". When
    ''' such an array is drawn by a CreaFoglio method, each printed number shows which index lands
    ''' in which spot. Out-of-range errors are swallowed in the same way as in SvuotaCampi.
    ''' </summary>
    Private Sub SvuotaCampiTest(ByVal DatoS As String(), ByVal Da As Int16, ByVal L As Int16)
        Try
            For n As Int16 = Da To L
                DatoS(n) = n.ToString()
            Next n
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Draws the data for the first template. Index 0 of each array is never read, so the arrays
    ''' need at least 23 elements for Dato and 17 and 12 for the two split arrays. The method has no
    ''' error handler, so a short array raises an exception to the caller before anything is
    ''' appended.
    ''' </summary>
    Public Sub CreaFoglio1(ByVal Dato As String(), ByVal CFAZSPEZZATO As String(), ByVal RCFSPEZZATO As String())
        Dim pdfDocumentProcessor1 As New PdfDocumentProcessor()


        ' An empty Dato(4) means no sheet is produced: the processor is disposed and nothing
        ' reaches SalvaFile or PDFPrincipale.
        If Len(Dato(4)) = 0 Then
            pdfDocumentProcessor1.Dispose()
            Exit Sub
        End If


        ' The template is reloaded from disk on every call, so the filled values never carry over
        ' into the next sheet.
        pdfDocumentProcessor1.LoadDocument(PathModelli + "\1.pdf")

        Dim x As Integer

        Dim gr As PdfGraphics = pdfDocumentProcessor1.CreateGraphics()
        ' All text goes onto the template's last page. For a one-page template, that is its only
        ' page.
        Dim lastPage As PdfPage = pdfDocumentProcessor1.Document.Pages(pdfDocumentProcessor1.Document.Pages.Count() - 1)

        ' Brushes.Black is a shared system brush and is not disposed here. The font is created per
        ' call and is disposed at the end.
        Dim brush As SolidBrush = DirectCast(Brushes.Black, SolidBrush)
        Dim fontDataString As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        Dim pointCellValue As New PointF()
        Dim pointValue As New PointF()

        Dim i As Int16

        ' The 16 characters go into adjacent boxes 14 units apart. Element 1 is drawn at x = 337
        ' and element 16 at 337 + 15 × 14 = 547, all on the row y = 111.
        x = 337

        For i = 1 To 16


            pointCellValue = New PointF(x, 111)
            ' Every position passes through ConvertCoordinates with this page and the pair 96, 96.
            ' The literal numbers in this method are therefore all in that one input grid, not in
            ' the page's own units.
            pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
            gr.DrawString(CFAZSPEZZATO(i), fontDataString, brush,
                pointValue)

            x = x + 14

        Next i


        pointCellValue = New PointF(180, 143)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(1), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(355, 143)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(2), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(485, 143)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(3), fontDataString, brush,
            pointValue)



        pointCellValue = New PointF(121, 180)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(4), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(121, 216)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(5), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(360, 216)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(6), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(121, 254)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(7), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(249, 254)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(8), fontDataString, brush,
            pointValue)


        pointCellValue = New PointF(121, 290)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(9), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(339, 290)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(10), fontDataString, brush,
            pointValue)

        ' The 11 characters of the second split value share row y = 290 with Dato(10). They run
        ' from x = 409 up to 409 + 10 × 14 = 549.
        x = 409

        For i = 1 To 11
            pointCellValue = New PointF(x, 290)
            pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
            gr.DrawString(RCFSPEZZATO(i), fontDataString, brush,
                pointValue)
            x = x + 14
        Next i


        ' Dato(22) is drawn through DaBooleanAX rather than as it stands, at the leftmost spot of
        ' this row. It is drawn before Dato(12) even though its index is higher.
        pointCellValue = New PointF(58, 323)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(DaBooleanAX(Dato(22)), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(121, 324)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(12), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(358, 324)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(13), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(135, 361)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(14), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(260, 361)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(DaBooleanAX(Dato(15)), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(377, 361)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        ' FIRMA is a class-level value, not an element of Dato, so it is the same on every sheet
        ' built by this instance.
        gr.DrawString(FIRMA, fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(222, 394)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(17), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(550, 419)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(18), fontDataString, brush,
            pointValue)


        ' Dato(19), Dato(20) and Dato(21) sit close together on one row, at x = 178, 200 and 230,
        ' so long values will run into each other.
        pointCellValue = New PointF(178, 445)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(19), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(200, 445)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(20), fontDataString, brush,
            pointValue)

        pointCellValue = New PointF(230, 445)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(21), fontDataString, brush,
            pointValue)


        pointCellValue = New PointF(377, 445)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        ' FIRMAINT is another class-level value, drawn on the same row as the three values above.
        gr.DrawString(FIRMAINT, fontDataString, brush,
            pointValue)

        ' The drawing becomes part of the page only through this call. Without it, the saved file
        ' would be the blank template.
        gr.AddToPageForeground(lastPage)

        ' SalvaFile must run before the processor is disposed. It saves and closes the processor's
        ' document, and the graphics, font and processor are released only afterwards.
        SalvaFile(pdfDocumentProcessor1)
        gr.Dispose()
        fontDataString.Dispose()
        pdfDocumentProcessor1.Dispose()

    End Sub

    ''' <summary>
    ''' Fills the second template following the same load, draw, append and dispose pattern. Dato
    ''' needs at least 10 elements and CFAZSPEZZATO at least 17.
    ''' </summary>
    Public Sub CreaFoglio2(ByVal Dato As String(), ByVal CFAZSPEZZATO As String())
        Dim pdfDocumentProcessor1 As New PdfDocumentProcessor()


        Dim x As Integer


        ' Unlike CreaFoglio1, this method has no empty-data check, so every call adds one page to
        ' PDFPrincipale.
        pdfDocumentProcessor1.LoadDocument(PathModelli + "\2.pdf")

        Dim gr As PdfGraphics = pdfDocumentProcessor1.CreateGraphics()
        Dim lastPage As PdfPage = pdfDocumentProcessor1.Document.Pages(pdfDocumentProcessor1.Document.Pages.Count() - 1)

        Dim brush As SolidBrush = DirectCast(Brushes.Black, SolidBrush)
        Dim fontDataString As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        Dim pointCellValue As New PointF()
        Dim pointValue As New PointF()
        Dim i As Integer

        ' The 16-character row starts at x = 120 on y = 158, and its last box lands at 120 + 15 ×
        ' 14 = 330.
        x = 120

        For i = 1 To 16
            pointCellValue = New PointF(x, 158)
            pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
            gr.DrawString(CFAZSPEZZATO(i), fontDataString, brush,
                        pointValue)
            x = x + 14


        Next i


        pointCellValue = New PointF(120, 193)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(1), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(280, 193)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(2), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(255, 266)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(3), fontDataString, brush,
                    pointValue)


        pointCellValue = New PointF(480, 266)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(4), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(294, 325)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(5), fontDataString, brush,
                    pointValue)


        pointCellValue = New PointF(488, 325)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(6), fontDataString, brush,
                    pointValue)


        pointCellValue = New PointF(120, 360)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(7), fontDataString, brush,
                    pointValue)


        pointCellValue = New PointF(281, 360)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(8), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(363, 432)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(9), fontDataString, brush,
                    pointValue)


        ' FIRMA is drawn at (375, 428), a few units from Dato(9) at (363, 432), so the two strings
        ' can overlap on the page.
        pointCellValue = New PointF(375, 428)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(FIRMA, fontDataString, brush,
                    pointValue)



        gr.AddToPageForeground(lastPage)

        ' The sheet is appended to PDFPrincipale before the graphics, font and processor are
        ' disposed, as in CreaFoglio1.
        SalvaFile(pdfDocumentProcessor1)
        gr.Dispose()
        fontDataString.Dispose()
        pdfDocumentProcessor1.Dispose()

    End Sub

    ''' <summary>
    ''' Fills the third template from Dato indexes 1 to 42, so the array needs at least 43 elements.
    ''' The numbered comments mark the template's row groups.
    ''' </summary>
    Public Sub CreaFoglio3(ByVal Dato As String())
        Dim pdfDocumentProcessor1 As New PdfDocumentProcessor()


        pdfDocumentProcessor1.LoadDocument(PathModelli + "\3.pdf")

        Dim gr As PdfGraphics = pdfDocumentProcessor1.CreateGraphics()
        Dim lastPage As PdfPage = pdfDocumentProcessor1.Document.Pages(pdfDocumentProcessor1.Document.Pages.Count() - 1)

        Dim brush As SolidBrush = DirectCast(Brushes.Black, SolidBrush)
        Dim fontDataString As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        Dim pointCellValue As New PointF()
        Dim pointValue As New PointF()

        ' The model year is taken from the class, not from Dato, and goes in the top-right area.
        pointCellValue = New PointF(477, 73)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(AnnoModelloStampa, fontDataString, brush,
                    pointValue)
        '2
        pointCellValue = New PointF(125, 155)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(1), fontDataString, brush,
                    pointValue)
        pointCellValue = New PointF(269, 155)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(2), fontDataString, brush,
                    pointValue)
        pointCellValue = New PointF(442, 155)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(3), fontDataString, brush,
                    pointValue)

        '3a
        pointCellValue = New PointF(125, 191)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(4), fontDataString, brush,
                    pointValue)
        pointCellValue = New PointF(320, 191)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(5), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(355, 191)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(6), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(399, 191)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(7), fontDataString, brush,
                    pointValue)

        '3b
        pointCellValue = New PointF(125, 227)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(8), fontDataString, brush,
                    pointValue)
        pointCellValue = New PointF(269, 227)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(9), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(470, 226)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(10), fontDataString, brush,
                    pointValue)
        pointCellValue = New PointF(521, 226)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(11), fontDataString, brush,
                    pointValue)

        '3c
        pointCellValue = New PointF(125, 262)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(12), fontDataString, brush,
                    pointValue)
        '3d
        pointCellValue = New PointF(125, 299)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(13), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(269, 299)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(14), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(442, 299)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(15), fontDataString, brush,
                    pointValue)

        '3e
        pointCellValue = New PointF(125, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(16), fontDataString, brush,
                    pointValue)

        ' Dato(16) to Dato(19) lie only 20 to 25 units apart, so each is expected to hold just a
        ' few characters.
        pointCellValue = New PointF(147, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(17), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(172, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(18), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(192, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(19), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(239, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(20), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(363, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(21), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(406, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        ' Dato(22), Dato(23), Dato(24) and later Dato(38) go through DaBooleanAX before drawing.
        ' The other elements are printed exactly as passed.
        gr.DrawString(DaBooleanAX(Dato(22)), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(442, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(DaBooleanAX(Dato(23)), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(485, 335)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(DaBooleanAX(Dato(24)), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(521, 334)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(25), fontDataString, brush,
                    pointValue)

        '3f
        pointCellValue = New PointF(125, 371)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(26), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(435, 371)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(27), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(470, 370)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(28), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(521, 370)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(29), fontDataString, brush,
                    pointValue)

        '3g
        pointCellValue = New PointF(125, 407)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(30), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(435, 407)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(31), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(470, 406)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(32), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(521, 406)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(33), fontDataString, brush,
                    pointValue)

        '3h
        pointCellValue = New PointF(125, 443)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(34), fontDataString, brush,
                    pointValue)


        pointCellValue = New PointF(125, 479)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(35), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(262, 479)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(36), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(125, 515)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(37), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(465, 515)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(DaBooleanAX(Dato(38)), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(521, 515)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(39), fontDataString, brush,
                    pointValue)


        ' Dato(40), Dato(41) and Dato(42) fill three narrow neighbouring boxes on the row y = 557.
        pointCellValue = New PointF(132, 557)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(40), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(154, 557)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(41), fontDataString, brush,
                    pointValue)

        pointCellValue = New PointF(177, 557)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(Dato(42), fontDataString, brush,
                    pointValue)


        pointCellValue = New PointF(228, 555)
        pointValue = ConvertCoordinates(pointCellValue, lastPage, 96, 96)
        gr.DrawString(FIRMA, fontDataString, brush,
                    pointValue)


        ' As in the other sheets, the drawing is placed in the page foreground before saving, and
        ' the sheet then goes to SalvaFile.
        gr.AddToPageForeground(lastPage)

        SalvaFile(pdfDocumentProcessor1)
        gr.Dispose()
        fontDataString.Dispose()
        pdfDocumentProcessor1.Dispose()
    End Sub

End Class
