' Fills a one-page PDF template with a person's data and merges the filled pages into one
' document, which is then saved. CreaFoglio1 loads template "1.pdf" from PathModelli, draws the
' Dato entries at fixed positions on its last page and passes the processor to SalvaFile.
' SalvaFile saves it as a temporary file in StrTmp, numbered by the shared Pagine counter, then
' closes it and appends that file to PDFPrincipale. StampaDefinitivamente saves PDFPrincipale
' under a name that overwrites nothing and closes both PDFPrincipale and the progress form
' frmProg, so it comes after the last page. SvuotaCampi and SvuotaCampiTest reset a range of a
' string array.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.Pdf
Imports System.Drawing
Imports ADODB

Imports ZallaFenGestioneErrore

Partial Public Class clsStampaModelloSintetico

    ''' <summary>
    ''' The output path has three cases. An empty NomeFile gives the desktop default name. A
    ''' NomeFile without a destination folder also gives the desktop default, and the passed name is
    ''' ignored. A NomeFile with a folder gives that folder's file, so "Rossi" with "C:\Out" becomes
    ''' "C:\Out\Rossi.pdf". StampaSingola True skips the completion message.
    ''' </summary>
    Public Sub StampaDefinitivamente(Optional ByVal NomeFile As String = "", Optional ByVal CartellaDestinazioneSingoliFile As String = "", Optional ByVal StampaSingola As Boolean = False)
        ' Every runtime error from here on jumps to Err_, where GestioneERRORE decides whether
        ' execution resumes.
        On Error GoTo Err_

        Dim Desktop As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
        Dim numero As Integer = 1
        Dim Nome As String = ""
        Dim Dir As String
        Dim PrimoNomeFile As String

        PrimoNomeFile = NomeFile

        If Len(NomeFile) = 0 Then
            NomeFile = Desktop & "\" & "Modello_CU_2023" & ".pdf"
        Else
            If CartellaDestinazioneSingoliFile = "" Then
                NomeFile = Desktop & "\" & "Modello_CU_2023" & ".pdf"
            Else
                NomeFile = CartellaDestinazioneSingoliFile & "\" & NomeFile & ".pdf"
            End If
        End If


        ' Each candidate name is rebuilt from PrimoNomeFile, the first path, so suffixes never stack:
        ' "Modello_CU_2023.pdf" is tried first, then "Modello_CU_2023- Copia(1).pdf", then
        ' "Copia(2)", and so on until a free name is found.
        PrimoNomeFile = NomeFile
        Do While System.IO.File.Exists(NomeFile)
            Nome = System.IO.Path.GetFileName(PrimoNomeFile)
            ' Only the file name part is stripped of ".pdf". The folder is taken separately in the
            ' next line and joined back, so a folder name containing ".pdf" stays intact.
            Nome = Replace(Nome, ".pdf", "")
            Dir = System.IO.Path.GetDirectoryName(PrimoNomeFile) & "\"

            NomeFile = Dir & Nome & "- Copia" & "(" & numero & ")" & ".pdf"
            numero = numero + 1
        Loop

        ' After CloseDocument, PDFPrincipale no longer holds the merged pages, so every SalvaFile
        ' append has to happen before this call.
        PDFPrincipale.SaveDocument(NomeFile)
        PDFPrincipale.CloseDocument()

        ' The progress form is disposed here, and SalvaFile refreshes it, so pages cannot be added
        ' after this point.
        frmProg.Close()
        frmProg.Dispose()

        ' For a single print, the message and the cursor reset in this branch are skipped, and the
        ' jump to ProxS resets the cursor instead.
        If StampaSingola = False Then

            ' A save that failed and was resumed past leaves no file, and no message.
            If System.IO.File.Exists(NomeFile) Then MsgBox("Il file PDF è stato salvato nella cartella " & NomeFile & ".", MsgBoxStyle.Information, "Creazione file ultimata")
            Cursor.Current = Cursors.Default

        Else
            GoTo ProxS
        End If
        Exit Sub


' An answer of "N" from GestioneERRORE falls through to ProxS and ends the sub. Any other answer
' resumes at the statement after the failing one, so a failed SaveDocument still goes on to
' CloseDocument and the form cleanup.
Err_:
        If GestioneERRORE(Err.Number, Err.Description, "DLLStampaModello - StampaDefinitivamente", False) = "N" Then
        Else
            Resume Next
        End If
ProxS:
        Cursor.Current = Cursors.Default
    End Sub

    'Salva il modello temporaneo
    Private Sub SalvaFile(ByVal Processor As DevExpress.Pdf.PdfDocumentProcessor)
        Dim FILENAME As String = ""
        ' Any exception in this block is shown as a message and not rethrown. Pagine has already
        ' been incremented when a later step fails, so a failing page still consumes a number, and
        ' a failure before AppendDocument leaves the page out of PDFPrincipale.
        Try

            ' The current date and time, formatted by the current culture, is reduced to its
            ' digits, and the page's number follows "PDF", so two pages saved within the same
            ' second get names of their own. A leftover file of an earlier run is deleted first.
            FILENAME = Now
            ' Now is converted to text through the current culture. The replacements that follow
            ' remove the separators "/", "\", ":", "." and space, leaving only digits for cultures
            ' that use those separators.
            FILENAME = Replace(FILENAME, "/", "")
            FILENAME = Replace(FILENAME, "\", "")
            FILENAME = Replace(FILENAME, ":", "")
            FILENAME = Replace(FILENAME, ".", "")
            FILENAME = Replace(FILENAME, ".", "")
            FILENAME = Replace(FILENAME, " ", "")

            Pagine = Pagine + 1
            ' Pagine is padded to two digits, so 3 gives "PDF03" and 12 gives "PDF12". From 100
            ' upward it gets three digits, as in "PDF100".
            FILENAME = Trim(FILENAME) & "PDF" & Format(Pagine, "00") & ".pdf"
            FILENAME = StrTmp & "\" & FILENAME
            ' If the delete fails, the message is shown and the code still tries to save over the
            ' existing file.
            If System.IO.File.Exists(FILENAME) Then
                Try
                    Kill(FILENAME)
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MsgBox(ex.Message, MsgBoxStyle.Information, "SalvaFile")
                End Try
            End If
            Processor.SaveDocument(FILENAME)
            ' The loop spins until the saved file is visible on disk, so the file exists before
            ' the processor is closed and the file is appended.
            Do While System.IO.File.Exists(FILENAME) = False
            Loop
            frmProg.Refresh()
            Processor.CloseDocument()
            ' Pages join PDFPrincipale in the order SalvaFile is called, one temporary file per
            ' page.
            PDFPrincipale.AppendDocument(FILENAME)
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information, "SalvaFile")
        End Try
    End Sub

    ''' <summary>
    ''' The loop sets DatoS(Da) through DatoS(L) inclusive to "". When Da is greater than L, nothing
    ''' changes. The array reference is copied by ByVal, but the elements changed are the caller's
    ''' own. An index outside the array ends the loop there, and the swallowed exception leaves the
    ''' earlier entries cleared.
    ''' </summary>
    Private Sub SvuotaCampi(ByVal DatoS() As String, ByVal Da As Short, ByVal L As Short)
        Try
            For i As Short = Da To L
                DatoS(i) = ""
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each element gets its own index as text, so Da=1, L=3 gives "1", "2", "3". An array filled
    ''' this way and passed to CreaFoglio1 prints each field's index at that field's position.
    ''' </summary>
    Private Sub SvuotaCampiTest(ByVal DatoS() As String, ByVal Da As Short, ByVal L As Short)
        Try
            For i As Short = Da To L
                DatoS(i) = i.ToString
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Dato is read from index 1 through 40, and index 0 is never used, so the array needs at least
    ''' 41 elements. There is no handler, so a short array throws to the caller. Dato(22) and
    ''' Dato(36) may be rewritten in the caller's array.
    ''' </summary>
    Public Sub CreaFoglio1(ByVal Dato() As String)
        Dim pdfFoglio1 As DevExpress.Pdf.PdfDocumentProcessor
        pdfFoglio1 = New DevExpress.Pdf.PdfDocumentProcessor()
        pdfFoglio1.LoadDocument(PathModelli & "\" & "1" & ".pdf")
        Dim gr As PdfGraphics
        gr = pdfFoglio1.CreateGraphics()

        Dim lastPage As PdfPage
        ' The text goes on the template's last page, which for a one-page template is the only
        ' page.
        With pdfFoglio1.Document.Pages
            lastPage = .Item(.Count - 1)
        End With

        ' Brushes.Black is a SolidBrush, so the cast succeeds. The shared system brush is never
        ' disposed here.
        Dim brush As SolidBrush = DirectCast(Brushes.Black, SolidBrush)
        Dim fontModello As Font = New Font("Lucida Console", 8, FontStyle.Regular)
        Dim point As PointF
        Dim pointLiv2 As PointF



        '************************** INIZIO SCRITTURA MODELLO *************************
        'CODICE FISCALE
        point = New PointF(477, 73) 'anno
        ' Each layout point is passed with lastPage and 96 for both resolutions to
        ' BasCostanti.ConvertCoordinates, and the text is drawn at the result. Every field below
        ' repeats this pattern. The year comes from BasCostanti.AnnoModelloStampa, not from Dato.
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(BasCostanti.AnnoModelloStampa, fontModello, brush, pointLiv2)
        point = New PointF(127, 146) 'codice fiscale
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(1), fontModello, brush, pointLiv2)

        'DENOMINAZIONE O COGNOME
        point = New PointF(270, 146) 'denom.
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(2), fontModello, brush, pointLiv2)

        'NOME
        point = New PointF(443, 146) 'nome
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(3), fontModello, brush, pointLiv2)

        'DATA DI NASCITA
        point = New PointF(127, 168) 'data nascita
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(4), fontModello, brush, pointLiv2)
        ' Dato(5), Dato(6) and Dato(7) share one row with Dato(4) at y 168, placed left to right
        ' at increasing x.
        point = New PointF(321, 168) 'data nascita
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(5), fontModello, brush, pointLiv2)
        point = New PointF(351, 168) 'data nascita
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(6), fontModello, brush, pointLiv2)
        point = New PointF(401, 168) 'data nascita
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(7), fontModello, brush, pointLiv2)

        'Domicilio fiscale comune
        point = New PointF(127, 195) 'denominazione
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(8), fontModello, brush, pointLiv2)
        point = New PointF(270, 195) 'prov.
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(9), fontModello, brush, pointLiv2)
        point = New PointF(478, 195) 'cap
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(10), fontModello, brush, pointLiv2)
        point = New PointF(526, 195) 'cod. comune
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(11), fontModello, brush, pointLiv2)

        'Codice comune estero
        point = New PointF(127, 218) 'stato estero
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(12), fontModello, brush, pointLiv2)
        point = New PointF(270, 218) 'comune estero
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(13), fontModello, brush, pointLiv2)
        point = New PointF(443, 218) 'cap comune estero
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(14), fontModello, brush, pointLiv2)

        'DOMICILIO FISCALE_INDIRIZZO ITALIANO
        point = New PointF(127, 255) 'toponimo
        ' Dato(15) through Dato(22) fill one row at y 255, some only 20 units apart, so longer
        ' values can run into the next field.
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(15), fontModello, brush, pointLiv2)
        point = New PointF(152, 255) 'tipo stradale
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(16), fontModello, brush, pointLiv2)
        point = New PointF(172, 255) 'numero civico.
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(17), fontModello, brush, pointLiv2)
        point = New PointF(192, 255) 'codice civico
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(18), fontModello, brush, pointLiv2)
        point = New PointF(235, 255) 'comune
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(19), fontModello, brush, pointLiv2)
        point = New PointF(365, 255) 'cap
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(20), fontModello, brush, pointLiv2)
        point = New PointF(445, 255) 'prov
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(21), fontModello, brush, pointLiv2)
        ' A "0" here prints as an empty field, and the blank is written back into the caller's
        ' array.
        If Dato(22) = "0" Then Dato(22) = ""
        point = New PointF(488, 255) 'nazione
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(22), fontModello, brush, pointLiv2)

        'DOMICILIO FISCALE_INDIRIZZO ESTERO
        point = New PointF(532, 255) 'nazione
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(23), fontModello, brush, pointLiv2)
        point = New PointF(127, 291) 'localita
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(24), fontModello, brush, pointLiv2)
        point = New PointF(444, 291) 'zip
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(25), fontModello, brush, pointLiv2)
        point = New PointF(472, 291) 'praticato italiano
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(26), fontModello, brush, pointLiv2)
        point = New PointF(519, 291) 'praticato estero
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(27), fontModello, brush, pointLiv2)

        'Residenza all' Estero Nazione
        point = New PointF(127, 325) 'nazione
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(28), fontModello, brush, pointLiv2)
        point = New PointF(444, 325) 'stato
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(29), fontModello, brush, pointLiv2)
        point = New PointF(472, 325) 'provincia
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(30), fontModello, brush, pointLiv2)
        point = New PointF(519, 325) 'codice
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(31), fontModello, brush, pointLiv2)

        'SEDE LUOGO RAPPRESENTANZA: DENOMINAZIONE
        point = New PointF(127, 362) 'SEDE
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(32), fontModello, brush, pointLiv2)

        'Contitolare della carica
        point = New PointF(127, 400) 'cdc
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(33), fontModello, brush, pointLiv2)
        point = New PointF(268, 400) 'Quota possesso
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(34), fontModello, brush, pointLiv2)


        'Codice carica
        point = New PointF(127, 434) 'codice
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(35), fontModello, brush, pointLiv2)
        ' An empty Dato(36) becomes "0", so BasCostanti.DaBooleanAX never receives an empty
        ' string. The change stays in the caller's array.
        If Len(Dato(36)) = 0 Then Dato(36) = "0"
        point = New PointF(482, 434) 'firma
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(BasCostanti.DaBooleanAX(Dato(36)), fontModello, brush, pointLiv2)
        point = New PointF(530, 434) 'codice fiscale societa
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(37), fontModello, brush, pointLiv2)
        'Data carica
        point = New PointF(132, 471) 'codice ateco attività prevalente
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(38), fontModello, brush, pointLiv2)
        point = New PointF(157, 471) 'data inizio
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(39), fontModello, brush, pointLiv2)
        point = New PointF(175, 471) 'data fine
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        gr.DrawString(Dato(40), fontModello, brush, pointLiv2)
        point = New PointF(228, 471) 'firma
        pointLiv2 = BasCostanti.ConvertCoordinates(point, lastPage, 96, 96)
        ' The last field prints the class-level FIRMA value instead of a Dato entry.
        gr.DrawString(FIRMA, fontModello, brush, pointLiv2)

        ' Nothing drawn through gr appears on the page until this call adds it to lastPage's
        ' foreground, so it has to precede the save.
        gr.AddToPageForeground(lastPage)

        ' SalvaFile closes pdfFoglio1 and appends the page to the main PDF.
        SalvaFile(pdfFoglio1)
        ' These disposals run even when SalvaFile fails, because SalvaFile catches its own
        ' exceptions.
        gr.Dispose()
        fontModello.Dispose()
        pdfFoglio1.Dispose()


    End Sub


End Class
