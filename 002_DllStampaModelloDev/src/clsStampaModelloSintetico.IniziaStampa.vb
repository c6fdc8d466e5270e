' Builds one PDF, through a shared PdfDocumentProcessor, holding the declaration pages of each
' recipient read over an ADODB connection. The company and frontispiece rows are read once. Each D
' row (one recipient) then drives queries on G1, G2, G3, H and L, filtered by ID, company code and
' PROGRESSIVO. Each page is filled by loading a reusable String array, whose slot numbers mostly
' equal the numeric suffix of the source column, and passing it to the matching CreaFoglio method.
' Base, PathModelli, IDs and PDFPrincipale are class-level state set here before any page method
' is called. Runtime errors go to one handler that either resumes after the failing statement or
' stops with False.
Imports DevExpress.Pdf
Imports System.Security
Imports ADODB
Imports System.IO

Partial Public Class clsStampaModelloSintetico

    ''' <summary>
    ''' Per recipient the page order is: page 1, then for each G1 module pages 2 to 6, then the H
    ''' pages (7, or 9 and 10 when there are none), then one page 8 per L module. Returns False
    ''' when the templates are missing or an error stops the print.
    ''' </summary>
    Public Function IniziaStampa(ByVal Path As String, ByVal Idc As String, ByVal iStringaConnessioneDB As String, ByVal CodiceAzienda As String, ByVal Progressivo As Long, ByVal CampoDOrdinamento As String, ByVal CampoOrdinamentoDaStampare As String) As Boolean

        ' The result starts True. Only the template check below and the error handler assign it
        ' again, so reaching the normal end of the method returns True.
        IniziaStampa = True

        ' From here on, any runtime error jumps to ErrStampa. This includes a failed query, a
        ' missing column or a failed conversion.
        On Error GoTo ErrStampa

        ' Each array holds the values of one page type, indexed by slot. Each upper bound matches
        ' the highest slot written to it. For example, myF5 reaches 920 for column DF001920, and
        ' myF8 reaches 421 for LB001421.
        Dim myF1(0 To 44) As String
        Dim myF2(0 To 402) As String
        Dim myF3(0 To 632) As String
        Dim myF4(0 To 775) As String
        Dim myF5(0 To 920) As String
        ' mydb001 carries the eight section-D positions for page 4 in slots 1 to 67, plus their G3
        ' value pairs in slots 68 to 83.
        Dim mydb001(0 To 83) As String
        ' These five arrays hold the twelve check-box marks derived from myF5 slots 8, 38, 40, 44
        ' and 50. Only indices 1 to 12 are filled, and index 0 is never written below.
        Dim F5R008(0 To 12) As String
        Dim F5R038(0 To 12) As String
        Dim F5R040(0 To 12) As String
        Dim F5R044(0 To 12) As String
        Dim F5R050(0 To 12) As String
        Dim myF8(0 To 421) As String

        Dim myF7(0 To 138) As String

        Dim FrontR(0 To 16) As String
        ' CodFiscR receives the representative's code one character per slot, starting at index 1.
        Dim CodFiscR(0 To 16) As String

        ' These locals stay empty strings when the AB_AZIENDE or AB_FRONTESPIZIO row is missing.
        ' DATAFIRMA later feeds slots 38 to 40 of every recipient's page 1.
        Dim RCF As String = ""
        Dim RCODICECARICA As String = ""
        Dim RCOGNOME As String = ""
        Dim RNOME As String = ""
        Dim COMUNE As String = ""
        Dim PR As String = ""
        Dim CAP As String = ""
        Dim INDIRIZZO As String = ""
        Dim CODICEATTIVITA As String = ""
        Dim CODICESEDE As String = ""
        Dim CFSOSTSUBENTR As String = ""
        Dim DATAFIRMA As String = ""

        ' The recordsets are reused throughout. rec walks recipients, recF2 walks G1 rows and
        ' later H rows, recD holds G2, then the annotation row, then L rows, and recF3 holds G3.
        Dim rec As New ADODB.Recordset
        Dim recD As New ADODB.Recordset
        Dim recF2 As New ADODB.Recordset
        Dim recF3 As New ADODB.Recordset

        Dim HaRigheH As Boolean = False

        ' A new processor is assigned to the class field PDFPrincipale before any page method
        ' runs.
        PDFPrincipale = New PdfDocumentProcessor()

        PathModelli = Path
        IDs = Idc
        ' The connection is opened from the given string before the template check, because the
        ' early exit just below closes Base.
        Call ApriDataBase(iStringaConnessioneDB)
        IniziaStampa = ControllaEsistenzaModelli(Path)

        ' When the templates are missing, Base is closed and released and the cursor is reset. The
        ' function then returns the False set by the check, without creating the progress form.
        If IniziaStampa = False Then
            Base.Close()
            Base = Nothing
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
        End If

        Dim indice As Integer

        For indice = 0 To 16
            FrontR(indice) = ""
        Next


        ' A nonzero Progressivo narrows the recipient query to one recipient. For example, 15
        ' appends AND PROGRESSIVO=15 to the D query's WHERE clause.
        If Progressivo <> 0 Then
            FiltroSingoloprogessivo = " AND PROGRESSIVO=" & Progressivo & " "
        End If

        ' The wait cursor and the progress form are shown before the long loop. The error handler
        ' is where frmProg is closed.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        frmProg = New frmProgresso
        frmProg.Show()

        Dim FileEsistente As Boolean
        ' The test prompt is offered only when one particular solution file exists on the local
        ' disk. Otherwise the real print runs straight away.
        FileEsistente = System.IO.File.Exists("C:\Lavori\ZallaFen\CU2023\CU2023.sln")


        If FileEsistente = True Then
            ' Answering Yes prints one of each page type from placeholder values and returns
            ' without reading any recipient. The second button, No, is the default.
            If MsgBox("Stampa di prova?", vbInformation + vbYesNo + vbDefaultButton2, "") = vbYes Then


                ' In the test, each FrontR slot holds its own index converted to a string.
                For indice = 0 To 16
                    FrontR(indice) = indice
                Next

                'Frontespizio
                CFAZINTERO = "XXX"
                ' Placeholder X values stand in for the company fields that the real path reads
                ' from AB_AZIENDE.
                CFAZ(0) = "X"
                DENOMINAZIONEAZ = "X"
                NOMEAZ = "X"
                TELAZ = "X"
                EMAILAZ = "X"
                CodFiscR(0) = "X"
                RCF = "X"
                RCODICECARICA = "X"
                RCOGNOME = "X"
                RNOME = "X"
                CFINTERMEDIARIO = "X"
                COMUNE = "X"
                PR = "X"
                CAP = "X"
                INDIRIZZO = "X"
                CODICEATTIVITA = "X"
                CODICESEDE = "X"
                CFSOSTSUBENTR = "X"

                SvuotaCampiTest(myF1, 0, 37)
                Call CreaFoglio1(myF1)
                'Quadro A

                SvuotaCampiTest(myF2, 0, 402)
                SvuotaCampiTest(mydb001, 0, 77)


                'Quadro B
                SvuotaCampiTest(F5R008, 0, 12)
                SvuotaCampiTest(F5R038, 0, 12)
                SvuotaCampiTest(F5R040, 0, 12)
                SvuotaCampiTest(F5R044, 0, F5R044.Length)
                SvuotaCampiTest(F5R050, 0, F5R050.Length)


                ' Every test page gets progressive "1", module "1" and code "XXX", in place of the
                ' real PROGRESSIVO, MODULO and recipient code.
                Call CreaFoglio2(myF2, "1", "1", "XXX")


                'Quadro C
                SvuotaCampiTest(myF3, 411, 632)
                Call CreaFoglio3(myF3, "1", "1", "XXX")


                'Quadro D

                SvuotaCampiTest(myF4, 633, myF4.Length - 1)

                Call CreaFoglio4(myF4, "1", "1", "XXX", mydb001)

                'Quadro E
                SvuotaCampiTest(myF5, 0, myF5.Length - 1)
                Call CreaFoglio5(myF5, "1", "1", "XXX", F5R008, F5R038, F5R040, F5R044, F5R050)

                'Quadro f
                Call CreaFoglio6("XXXANN", "1", "1", "XXX")


                'Quadro g
                SvuotaCampiTest(myF7, 1, myF7.Length - 1)
                Call CreaFoglio7(myF7, "1", "1", "XXX")

                ' Pages 9 and 10 are created as for a recipient without H rows. Page 8 then
                ' follows as a single L module.
                Call CreaFoglio9(myF1)
                Call CreaFoglio10(CFSPEZZATO)

                SvuotaCampiTest(myF8, 1, myF8.Length)
                Call CreaFoglio8(myF8, "1", "1", "XXX")



                'FINE TEST
                Base.Close()
                ' The test path closes Base and returns the True left by the template check.
                Base = Nothing
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Function

            End If
        End If

        ' Apostrophes are doubled so the company code stays inside its quoted SQL literal. For
        ' example, A'B becomes A''B.
        CodiceAzienda = Replace(CodiceAzienda, "'", "''")

        Dim IdNumerico As Long
        ' If Idc is not a whole number, TryParse leaves IdNumerico at 0, so "12x" makes every
        ' query below use ID=0, while "12" stays 12. IDs was already set from the unparsed value
        ' above.
        Long.TryParse(Idc, IdNumerico)
        Idc = IdNumerico.ToString()

        ' The sort column name is wrapped in brackets, with any closing bracket doubled. For
        ' example, Cod]A becomes [Cod]]A]. The result serves both the ORDER BY and the optional
        ' equality filter.
        Dim CampoOrdinamentoSql As String = "[" & Replace(CampoDOrdinamento, "]", "]]") & "]"

        rec = New ADODB.Recordset
        ' Cursor type 1 and lock type 1 are ADO's keyset and read-only constants. Every query in
        ' this method uses the same pair.
        rec.Open("SELECT * FROM AB_AZIENDE WHERE CodiceAz='" & CodiceAzienda & "'", Base, 1, 1)

        Dim ln As Integer, I As Integer

        ' Without a company row, the company fields keep their earlier values and the print still
        ' goes ahead.
        If rec.EOF = False Then
            ' CFAZ receives the code one character per slot from index 1. A 16-character code
            ' therefore fills CFAZ(1) to CFAZ(16).
            CFAZINTERO = rec.Fields("CF").Value
            'Analizzo il codice fiscale dell'azienda carattere per carattere
            If Len(rec.Fields("CF").Value) > 0 Then
                ln = Len(rec.Fields("CF").Value)
                For I = 1 To ln
                    CFAZ(I) = Mid(rec.Fields("CF").Value, I, 1)
                Next I

            End If

            ' For a natural person, surname and name are kept apart. Otherwise the company name
            ' goes to DENOMINAZIONEAZ and NOMEAZ is blank.
            If rec.Fields("PERSONA").Value = True Then
                DENOMINAZIONEAZ = rec.Fields("COGNOME").Value
                NOMEAZ = rec.Fields("NOME").Value
            Else
                DENOMINAZIONEAZ = rec.Fields("RS").Value
                NOMEAZ = ""

            End If

            TELAZ = rec.Fields("TEL_FAX").Value
            EMAILAZ = rec.Fields("EMAIL").Value

            'analizzo il codfis del rappr
            If Len(rec.Fields("RCFRS").Value) > 0 Then
                ln = Len(rec.Fields("RCFRS").Value)
                For I = 1 To ln
                    CodFiscR(I) = Mid(rec.Fields("RCFRS").Value, I, 1)
                Next I

            End If
            'carico i campi del rappresentante legale
            RCF = rec.Fields("RCF").Value
            RCODICECARICA = rec.Fields("RCODICECARICA").Value
            RCOGNOME = rec.Fields("RCOGNOME").Value
            RNOME = rec.Fields("RNOME").Value
            CFINTERMEDIARIO = rec.Fields("INTCF").Value
            'carico i campi della sede
            COMUNE = rec.Fields("COMUNE").Value
            PR = rec.Fields("PR").Value
            CAP = rec.Fields("CAP").Value
            INDIRIZZO = rec.Fields("INDIRIZZO").Value
            CODICEATTIVITA = rec.Fields("CODICEATTIVITA").Value
            CODICESEDE = rec.Fields("CODICESEDE").Value
            'caricato il campo riservato per eredita'
            CFSOSTSUBENTR = rec.Fields("CFSOSTSUBENTR").Value
        End If

        ' rec is closed and released before it is reused for the frontispiece query.
        rec.Close()
        rec = Nothing


        rec = New ADODB.Recordset
        ' Only the first matching frontispiece row is used. DATAFIRMA and FIRMA come from it, and
        ' a null FIRMAST gives an empty FIRMA.
        rec.Open("SELECT * FROM AB_FRONTESPIZIO " & "WHERE ID=" & Idc & "  AND CodiceAz='" & CodiceAzienda & "'", Base, 1, 1)

        If rec.EOF = False Then

            DATAFIRMA = rec.Fields("DATAFIRMA").Value

            If IsDBNull(rec.Fields("FIRMAST").Value) = False Then
                FIRMA = rec.Fields("FIRMAST").Value
            Else
                FIRMA = ""
            End If

        End If
        rec.Close()
        rec = Nothing

        Dim X As Integer
        ' CFSPEZZATO is cleared once here, and again for each recipient before that recipient's
        ' code is split into it.
        For X = 1 To 16
            CFSPEZZATO(X) = ""
        Next X


        'Start D
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        rec = New ADODB.Recordset
        Dim FiltroCampoOrdinamento As String
        FiltroCampoOrdinamento = ""
        ' When a value to print is given, only recipients whose sort column equals it are read.
        ' Quotes are doubled as for the company code, so A'B is compared as 'A''B'.
        If CampoOrdinamentoDaStampare <> "" Then
            FiltroCampoOrdinamento = " AND " & CampoOrdinamentoSql & "='" & Replace(CampoOrdinamentoDaStampare, "'", "''") & "'"
        End If
        ' Recipients come in sort-column order. Every page of one recipient is created before the
        ' next recipient starts, so the PDF groups pages by recipient.
        rec.Open("SELECT * FROM D " & "WHERE ID=" & Idc & "  AND CodiceAz='" & CodiceAzienda & "'" & FiltroSingoloprogessivo & FiltroCampoOrdinamento & " ORDER BY " & CampoOrdinamentoSql & "", Base, 1, 1)

        Dim LnCf As Integer

        ' The loop ends at EOF. With no matching recipient, no page is created and the method
        ' still closes Base and returns True.
        While Not rec.EOF

            ' Slots 0 to 37 are cleared for each recipient. Slots 38 to 41 are assigned explicitly
            ' below. The split code is cleared too, so a shorter code keeps nothing of the last one.
            SvuotaCampi(myF1, 0, 37)
            SvuotaCampi(CFSPEZZATO, 1, 16)

            ' Slot 0 is a fixed literal, and slots 1 to 11 repeat the company data for every
            ' recipient.
            myF1(0) = "2022"
            myF1(1) = CFAZINTERO
            myF1(2) = DENOMINAZIONEAZ
            myF1(3) = NOMEAZ
            myF1(4) = COMUNE
            myF1(5) = PR
            myF1(6) = CAP
            myF1(7) = INDIRIZZO
            myF1(8) = TELAZ
            myF1(9) = EMAILAZ
            myF1(10) = CODICEATTIVITA
            myF1(11) = CODICESEDE
            ' Slot 12 keeps the whole recipient code, while CFSPEZZATO gets it character by
            ' character below.
            myF1(12) = rec.Fields("CF").Value

            ' Splitting starts at CFSPEZZATO(1). Page 10 receives this array when the recipient
            ' has no H rows.
            If Len(rec.Fields("CF").Value) > 0 Then
                LnCf = Len(rec.Fields("CF").Value)
                For I = 1 To LnCf
                    CFSPEZZATO(I) = Mid(rec.Fields("CF").Value, I, 1)
                Next I
            End If

            myF1(13) = rec.Fields("COGNOME").Value
            myF1(14) = rec.Fields("NOME").Value
            myF1(15) = rec.Fields("SESSO").Value
            myF1(16) = ""
            myF1(17) = ""
            myF1(18) = ""
            ' The birth date is split into a two-digit day, a two-digit month and the year, so a
            ' day of 7 prints as 07. An empty value, or one IsDate rejects, leaves all three slots
            ' empty.
            If Len(rec.Fields("DATANASCITA").Value) > 0 Then
                If IsDate(rec.Fields("DATANASCITA").Value) = True Then
                    myF1(16) = Format(CDate(rec.Fields("DATANASCITA").Value).Day, "00")
                    myF1(17) = Format(CDate(rec.Fields("DATANASCITA").Value).Month, "00")
                    myF1(18) = CDate(rec.Fields("DATANASCITA").Value).Year

                End If
            End If
            ' Slots 19 to 26, 28 to 30 and 32 to 37 are copied as read. The two merge slots, 27
            ' and 31, are guarded against null.
            myF1(19) = rec.Fields("COMUNENASCITA").Value
            myF1(20) = rec.Fields("PRNASCITA").Value
            myF1(21) = rec.Fields("CATECORIEPARTICOLARI").Value
            myF1(22) = rec.Fields("EVENTIECCEZ").Value
            myF1(23) = rec.Fields("CASIDIESCLUSIONE").Value

            myF1(24) = rec.Fields("COMUNE2022").Value
            myF1(25) = rec.Fields("PR2022").Value
            myF1(26) = rec.Fields("CODICECOMUNE2022").Value
            ' A null merge value leaves slot 27, and likewise slot 31 below, with the value
            ' SvuotaCampi gave it.
            If IsDBNull(rec.Fields("FUSIONECOMUNI2022").Value) = False Then
                myF1(27) = rec.Fields("FUSIONECOMUNI2022").Value
            End If
            myF1(28) = rec.Fields("COMUNE2023").Value
            myF1(29) = rec.Fields("PR2023").Value
            myF1(30) = rec.Fields("CODICECOMUNE2023").Value

            If IsDBNull(rec.Fields("FUSIONECOMUNI2023").Value) = False Then
                myF1(31) = rec.Fields("FUSIONECOMUNI2023").Value
            End If

            ' Slots 33 to 37 hold the E fields of the recipient row.
            myF1(32) = rec.Fields("RCF").Value

            myF1(33) = rec.Fields("ECF").Value
            myF1(34) = rec.Fields("ELOCALITA").Value
            myF1(35) = rec.Fields("EINDIRIZZO").Value
            myF1(36) = rec.Fields("ENORESSHUMAKER").Value
            myF1(37) = rec.Fields("ECODICESTATO").Value

            myF1(38) = ""
            myF1(39) = ""
            myF1(40) = ""

            ' The signing date is the same for every recipient and is split like the birth date
            ' into slots 38 to 40. An empty or invalid date leaves them empty.
            If Len(DATAFIRMA) > 0 Then
                If IsDate(DATAFIRMA) = True Then
                    myF1(38) = Format(CDate(DATAFIRMA).Day, "00")
                    myF1(39) = Format(CDate(DATAFIRMA).Month, "00")
                    myF1(40) = CDate(DATAFIRMA).Year

                End If
            End If

            ' Slot 41 is outside the cleared range 0 to 37, so it is always assigned here.
            myF1(41) = rec.Fields("STATOESTERO").Value

            ' Page 1 is created once per recipient, before any page of the recipient's G1 modules.
            Call CreaFoglio1(myF1)


            'Modulo G1
            recF2 = New ADODB.Recordset
            ' This recipient's G1 rows are read in module order, and each row produces its own
            ' module pages.
            recF2.Open("SELECT * FROM G1 " & "WHERE ID=" & Idc & " AND CodiceAz='" & CodiceAzienda & "' AND PROGRESSIVO=" & rec.Fields("PROGRESSIVO").Value & " ORDER BY MODULO", Base, 1, 1)

            While Not recF2.EOF

                ' The per-module arrays, including mydb001 and the check-box arrays, are cleared
                ' before a module is loaded. Values from the previous module therefore do not
                ' reach this module's pages.
                SvuotaCampi(myF2, 0, myF2.Length - 10)
                SvuotaCampi(mydb001, 0, 83)
                SvuotaCampi(myF5, 0, myF5.Length)

                SvuotaCampi(F5R008, 0, 12)
                SvuotaCampi(F5R038, 0, 12)
                SvuotaCampi(F5R040, 0, 12)
                SvuotaCampi(F5R044, 0, F5R044.Length)
                SvuotaCampi(F5R050, 0, F5R050.Length)

                ' The slot number equals the column suffix, because Format(7, "000") gives 007 and
                ' slot 7 reads DB001007. Columns outside the listed ranges are not read, and their
                ' slots stay cleared.
                For I = 1 To 12
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                For I = 21 To 36
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next


                myF2(51) = recF2.Fields("DB001051").Value
                myF2(52) = recF2.Fields("DB001052").Value
                myF2(54) = recF2.Fields("DB001054").Value
                myF2(55) = recF2.Fields("DB001055").Value

                myF2(63) = recF2.Fields("DB001063").Value
                myF2(64) = recF2.Fields("DB001064").Value

                myF2(73) = recF2.Fields("DB001073").Value
                myF2(74) = recF2.Fields("DB001074").Value

                myF2(83) = recF2.Fields("DB001083").Value
                myF2(84) = recF2.Fields("DB001084").Value

                myF2(93) = recF2.Fields("DB001093").Value
                myF2(94) = recF2.Fields("DB001094").Value

                ' The ranges and pairs up to slot 393 make up the G1 content of page 2.
                For I = 121 To 127
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                For I = 131 To 133
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next


                myF2(263) = recF2.Fields("DB001263").Value
                myF2(264) = recF2.Fields("DB001264").Value

                myF2(273) = recF2.Fields("DB001273").Value
                myF2(274) = recF2.Fields("DB001274").Value

                myF2(283) = recF2.Fields("DB001283").Value
                myF2(284) = recF2.Fields("DB001284").Value

                myF2(293) = recF2.Fields("DB001293").Value
                myF2(294) = recF2.Fields("DB001294").Value

                myF2(321) = recF2.Fields("DB001321").Value
                myF2(322) = recF2.Fields("DB001322").Value
                myF2(324) = recF2.Fields("DB001324").Value


                myF2(326) = recF2.Fields("DB001326").Value
                myF2(327) = recF2.Fields("DB001327").Value


                myF2(331) = recF2.Fields("DB001331").Value
                myF2(332) = recF2.Fields("DB001332").Value
                myF2(333) = recF2.Fields("DB001333").Value

                For I = 341 To 352
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                For I = 361 To 367
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                For I = 369 To 385
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                ' Together these two loops cover slots 390 to 393.
                For I = 391 To 393
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                For I = 390 To 392
                    myF2(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                ' Page 2 is labelled with this module's PROGRESSIVO and MODULO and with the
                ' recipient's code.
                Call CreaFoglio2(myF2, recF2.Fields("PROGRESSIVO").Value, recF2.Fields("MODULO").Value, rec.Fields("CF").Value)


                ' Page 3's slots are cleared from 411 to 632. The G1 part goes into 411 to 469,
                ' and the G2 part is added below.
                SvuotaCampi(myF3, 411, 632)

                For I = 411 To 413
                    myF3(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                For I = 415 To 423
                    myF3(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                For I = 431 To 437
                    myF3(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                myF3(440) = recF2.Fields("DB001440").Value
                myF3(441) = recF2.Fields("DB001441").Value
                myF3(442) = recF2.Fields("DB001442").Value
                myF3(444) = recF2.Fields("DB001444").Value

                For I = 455 To 457
                    myF3(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                For I = 462 To 465
                    myF3(I) = recF2.Fields("DB001" & Format(I, "000").ToString).Value
                Next

                myF3(469) = recF2.Fields("DB001469").Value

                'Modulo G 2
                recD = New ADODB.Recordset
                ' G2 and G3 are matched to this G1 row by ID, company, PROGRESSIVO and MODULO.
                ' Only the first row of each is read.
                recD.Open("SELECT * FROM G2 " & "WHERE ID=" & Idc & " And CodiceAz='" & CodiceAzienda & "' AND PROGRESSIVO=" & rec.Fields("PROGRESSIVO").Value & " AND MODULO=" & recF2.Fields("MODULO").Value & "", Base, 1, 1)

                'Modulo G3
                recF3 = New ADODB.Recordset
                recF3.Open("SELECT * FROM G3 " & "WHERE ID=" & Idc & " And CodiceAz='" & CodiceAzienda & "' AND PROGRESSIVO=" & rec.Fields("PROGRESSIVO").Value & " AND MODULO=" & recF2.Fields("MODULO").Value & "", Base, 1, 1)


                ' Pages 3, 4 and 5 are created only when the module has a G2 row. Without one,
                ' only pages 2 and 6 are produced for the module.
                If recD.EOF = False Then
                    For I = 470 To 473
                        myF3(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    myF3(474) = recD.Fields("DB001474").Value
                    myF3(475) = recD.Fields("DB001475").Value

                    myF3(477) = recD.Fields("DB001477").Value

                    myF3(481) = recD.Fields("DB001481").Value
                    myF3(482) = recD.Fields("DB001482").Value
                    myF3(483) = recD.Fields("DB001483").Value

                    ' As with G1, each slot reads the G2 column whose suffix equals the slot
                    ' number.
                    For I = 496 To 501
                        myF3(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    For I = 511 To 516
                        myF3(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    For I = 531 To 536
                        myF3(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    For I = 538 To 546
                        myF3(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    For I = 561 To 564
                        myF3(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    For I = 571 To 582
                        myF3(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    For I = 591 To 602
                        myF3(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    myF3(611) = recD.Fields("DB001611").Value
                    myF3(612) = recD.Fields("DB001612").Value

                    myF3(631) = recD.Fields("DB001631").Value
                    myF3(632) = recD.Fields("DB001632").Value

                    ' Page 3 combines the G1 values in slots 411 to 469 with the G2 values in 470
                    ' to 632.
                    Call CreaFoglio3(myF3, recF2.Fields("PROGRESSIVO").Value, recF2.Fields("MODULO").Value, rec.Fields("CF").Value)


                    ' Page 4's own slots, 633 to 775, are cleared, while the position data travels
                    ' separately in mydb001.
                    SvuotaCampi(myF4, 633, 775)
                    ' Boolean flags are copied only when True, so the slot gets the text True. A
                    ' False flag leaves the slot as cleared.
                    If recD.Fields("DB601001").Value = True Then
                        mydb001(1) = recD.Fields("DB601001").Value
                    End If
                    mydb001(2) = recD.Fields("DB601004").Value
                    mydb001(3) = recD.Fields("DB601005").Value

                    'posizione 1 quadro d
                    Select Case recD.Fields("DB602001").Value
                        Case "F"
                            ' Position 1 knows only codes F and D, ticking slot 4 or 5. Any other
                            ' code, including an empty one, ticks neither.
                            mydb001(4) = "X"

                        Case "D"
                            mydb001(5) = "X"

                    End Select

                    ' Each position's three values follow its tick slots. Position 1 uses slots 4
                    ' to 10, and position n from 2 to 8 uses 8n-5 to 8n+2. For example, position 3
                    ' uses 19 to 21 for F, A and D, 22 to 24 for values, 25 for the amount and 26
                    ' for the flag.
                    mydb001(6) = recD.Fields("DB602004").Value
                    mydb001(7) = recD.Fields("DB602005").Value
                    mydb001(8) = recD.Fields("DB602006").Value

                    ' The amount slot takes the B07 text when it is not empty, otherwise the A07
                    ' amount when that is above zero. For example, an empty B07 with A07 at 150
                    ' gives 150, while A07 at 0 leaves the slot cleared.
                    If Len(recD.Fields("DB602B07").Value) > 0 Then
                        mydb001(9) = recD.Fields("DB602B07").Value
                    ElseIf CDec(recD.Fields("DB602A07").Value) > 0 Then
                        mydb001(9) = recD.Fields("DB602A07").Value
                    End If

                    If recD.Fields("DB602008").Value = True Then
                        mydb001(10) = recD.Fields("DB602008").Value
                    End If

                    ' The G3 pairs for the eight positions go to slots 66+2n and 67+2n, when the
                    ' module has a G3 row. For example, position 1 uses 68 and 69, and position 8
                    ' uses 82 and 83.
                    If recF3.EOF = False Then mydb001(68) = recF3.Fields("DB602009").Value
                    If recF3.EOF = False Then mydb001(69) = recF3.Fields("DB602010").Value

                    'posizione 2 quadro d
                    Select Case recD.Fields("DB603001").Value
                        Case "F"
                            ' Positions 2 to 8 recognise F, A and D, each ticking one of three
                            ' consecutive slots. For position 2 these are slots 11, 12 and 13.
                            mydb001(11) = "X"

                        Case "A"
                            mydb001(12) = "X"
                        Case "D"
                            mydb001(13) = "X"
                    End Select

                    mydb001(14) = recD.Fields("DB603004").Value
                    mydb001(15) = recD.Fields("DB603005").Value
                    mydb001(16) = recD.Fields("DB603006").Value
                    If Len(recD.Fields("DB603B07").Value) > 0 Then
                        mydb001(17) = recD.Fields("DB603B07").Value
                    ElseIf CDec(recD.Fields("DB603A07").Value) > 0 Then
                        mydb001(17) = recD.Fields("DB603A07").Value
                    End If
                    If recD.Fields("DB603008").Value = True Then
                        mydb001(18) = recD.Fields("DB603008").Value
                    End If

                    ' Position 2's G3 pair goes to slots 70 and 71, following the 66+2n rule.
                    If recF3.EOF = False Then mydb001(70) = recF3.Fields("DB603009").Value
                    If recF3.EOF = False Then mydb001(71) = recF3.Fields("DB603010").Value
                    'posizione 3 quadro d
                    Select Case recD.Fields("DB604001").Value
                        Case "F"
                            mydb001(19) = "X"

                        Case "A"
                            mydb001(20) = "X"

                        Case "D"
                            mydb001(21) = "X"


                    End Select

                    mydb001(22) = recD.Fields("DB604004").Value
                    mydb001(23) = recD.Fields("DB604005").Value
                    mydb001(24) = recD.Fields("DB604006").Value
                    If Len(recD.Fields("DB604B07").Value) > 0 Then
                        mydb001(25) = recD.Fields("DB604B07").Value
                    ElseIf CDec(recD.Fields("DB604A07").Value) > 0 Then
                        mydb001(25) = recD.Fields("DB604A07").Value
                    End If
                    If recD.Fields("DB604008").Value = True Then
                        mydb001(26) = recD.Fields("DB604008").Value
                    End If

                    If recF3.EOF = False Then mydb001(72) = recF3.Fields("DB604009").Value
                    If recF3.EOF = False Then mydb001(73) = recF3.Fields("DB604010").Value
                    'posizione 4 quadro d
                    Select Case recD.Fields("DB605001").Value
                        Case "F"
                            mydb001(27) = "X"

                        Case "A"
                            mydb001(28) = "X"

                        Case "D"
                            mydb001(29) = "X"
                    End Select

                    mydb001(30) = recD.Fields("DB605004").Value
                    mydb001(31) = recD.Fields("DB605005").Value
                    mydb001(32) = recD.Fields("DB605006").Value


                    If Len(recD.Fields("DB605B07").Value) > 0 Then
                        mydb001(33) = recD.Fields("DB605B07").Value
                    ElseIf CDec(recD.Fields("DB605A07").Value) > 0 Then
                        mydb001(33) = recD.Fields("DB605A07").Value
                    End If
                    If recD.Fields("DB605008").Value = True Then
                        mydb001(34) = recD.Fields("DB605008").Value
                    End If


                    If recF3.EOF = False Then mydb001(74) = recF3.Fields("DB605009").Value
                    If recF3.EOF = False Then mydb001(75) = recF3.Fields("DB605010").Value
                    'posizione 5 quadro d
                    Select Case recD.Fields("DB606001").Value
                        Case "F"
                            mydb001(35) = "X"

                        Case "A"
                            mydb001(36) = "X"

                        Case "D"
                            mydb001(37) = "X"
                    End Select

                    mydb001(38) = recD.Fields("DB606004").Value
                    mydb001(39) = recD.Fields("DB606005").Value
                    mydb001(40) = recD.Fields("DB606006").Value
                    If Len(recD.Fields("DB606B07").Value) > 0 Then
                        mydb001(41) = recD.Fields("DB606B07").Value
                    ElseIf CDec(recD.Fields("DB606A07").Value) > 0 Then
                        mydb001(41) = recD.Fields("DB606A07").Value
                    End If

                    If recD.Fields("DB606008").Value = True Then
                        mydb001(42) = recD.Fields("DB606008").Value
                    End If


                    If recF3.EOF = False Then mydb001(76) = recF3.Fields("DB606009").Value
                    If recF3.EOF = False Then mydb001(77) = recF3.Fields("DB606010").Value
                    'posizione 6 quadro d
                    Select Case recD.Fields("DB607001").Value
                        Case "F"
                            mydb001(43) = "X"

                        Case "A"
                            mydb001(44) = "X"

                        Case "D"
                            mydb001(45) = "X"
                    End Select

                    mydb001(46) = recD.Fields("DB607004").Value
                    mydb001(47) = recD.Fields("DB607005").Value
                    mydb001(48) = recD.Fields("DB607006").Value
                    If Len(recD.Fields("DB607B07").Value) > 0 Then
                        mydb001(49) = recD.Fields("DB607B07").Value
                    ElseIf CDec(recD.Fields("DB607A07").Value) > 0 Then
                        mydb001(49) = recD.Fields("DB607A07").Value
                    End If

                    If recD.Fields("DB607008").Value = True Then
                        mydb001(50) = recD.Fields("DB607008").Value
                    End If
                    If recF3.EOF = False Then mydb001(78) = recF3.Fields("DB607009").Value
                    If recF3.EOF = False Then mydb001(79) = recF3.Fields("DB607010").Value
                    'posizione 7 quadro d
                    Select Case recD.Fields("DB608001").Value
                        Case "F"
                            mydb001(51) = "X"

                        Case "A"
                            mydb001(52) = "X"

                        Case "D"
                            mydb001(53) = "X"
                    End Select

                    mydb001(54) = recD.Fields("DB608004").Value
                    mydb001(55) = recD.Fields("DB608005").Value
                    mydb001(56) = recD.Fields("DB608006").Value
                    If Len(recD.Fields("DB608B07").Value) > 0 Then
                        mydb001(57) = recD.Fields("DB608B07").Value
                    ElseIf CDec(recD.Fields("DB608A07").Value) > 0 Then
                        mydb001(57) = recD.Fields("DB608A07").Value
                    End If

                    If recD.Fields("DB608008").Value = True Then
                        mydb001(58) = recD.Fields("DB608008").Value
                    End If
                    If recF3.EOF = False Then mydb001(80) = recF3.Fields("DB608009").Value
                    If recF3.EOF = False Then mydb001(81) = recF3.Fields("DB608010").Value
                    'posizione 8 quadro d
                    Select Case recD.Fields("DB609001").Value
                        Case "F"
                            mydb001(59) = "X"

                        Case "A"
                            mydb001(60) = "X"

                        Case "D"
                            mydb001(61) = "X"
                    End Select

                    mydb001(62) = recD.Fields("DB609004").Value
                    mydb001(63) = recD.Fields("DB609005").Value
                    mydb001(64) = recD.Fields("DB609006").Value
                    If Len(recD.Fields("DB609B07").Value) > 0 Then
                        mydb001(65) = recD.Fields("DB609B07").Value
                    ElseIf CDec(recD.Fields("DB609A07").Value) > 0 Then
                        mydb001(65) = recD.Fields("DB609A07").Value
                    End If
                    If recD.Fields("DB609008").Value = True Then
                        mydb001(66) = recD.Fields("DB609008").Value
                    End If

                    If recF3.EOF = False Then mydb001(82) = recF3.Fields("DB609009").Value
                    If recF3.EOF = False Then mydb001(83) = recF3.Fields("DB609010").Value
                    ' Slot 67 is set from DB610001 after all eight position blocks.
                    mydb001(67) = recD.Fields("DB610001").Value

                    ' Page 4's own slots read G2 columns in three ranges, 701 to 706, 761 to 766
                    ' and 771 to 775, with slot and suffix equal.
                    For I = 701 To 706
                        myF4(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next
                    For I = 761 To 766
                        myF4(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    For I = 771 To 775
                        myF4(I) = recD.Fields("DB001" & Format(I, "000").ToString).Value
                    Next

                    ' Page 4 receives both its own array and mydb001 with the eight positions and
                    ' G3 pairs.
                    Call CreaFoglio4(myF4, recF2.Fields("PROGRESSIVO").Value, recF2.Fields("MODULO").Value, rec.Fields("CF").Value, mydb001)

                    ' Page 5 slots 1 to 39 come from G2's DC001 columns. Slot 13 joins DC001A13
                    ' and DC001B13, so AB and 12 give AB12.
                    For I = 1 To 39
                        If I = 13 Then
                            myF5(I) = recD.Fields("DC001A13").Value & recD.Fields("DC001B13").Value
                        Else
                            myF5(I) = recD.Fields("DC001" & Format(I, "000").ToString).Value
                        End If
                    Next

                    ' G3 is read again with a new recordset for page 5. Slots 40 to 65, 71 to 76,
                    ' 801 to 813 and 920 stay cleared when the module has no G3 row.
                    recF3.Close()
                    recF3 = New ADODB.Recordset
                    recF3.Open("SELECT * FROM G3 " & "WHERE ID=" & Idc & " And CodiceAz='" & CodiceAzienda & "' AND PROGRESSIVO=" & rec.Fields("PROGRESSIVO").Value & " AND MODULO=" & recF2.Fields("MODULO").Value & "", Base, 1, 1)


                    If recF3.EOF = False Then

                        For I = 40 To 65
                            myF5(I) = recF3.Fields("DC001" & Format(I, "000").ToString).Value
                        Next

                        For I = 71 To 76
                            myF5(I) = recF3.Fields("DC001" & Format(I, "000").ToString).Value
                        Next

                        'Quadro G continuazione
                        For I = 801 To 813
                            ' Slots 801 to 813 and 920 read the DF001 columns, where the earlier
                            ' slots read DC001.
                            myF5(I) = recF3.Fields("DF001" & Format(I, "000").ToString).Value
                        Next

                        myF5(920) = recF3.Fields("DF001920").Value

                    End If

                    recF3.Close()
                    recF3 = Nothing

                    ' Each of the 12 characters becomes a check box: "0" gives blank, and anything
                    ' else gives "X". For example, "100000000001" ticks positions 1 and 12. A
                    ' value shorter than 12 characters leaves the missing positions blank, where Mid
                    ' returns an empty string past the end.
                    myF5(8) = Trim(myF5(8))

                    For I = 1 To 12
                        F5R008(I) = Mid(myF5(8), I, 1)

                        If F5R008(I) = "0" Or F5R008(I) = "" Then
                            F5R008(I) = ""
                        Else
                            F5R008(I) = "X"
                        End If
                    Next

                    ' Slots 8 and 38 come from G2, but slots 40, 44 and 50 were filled from G3
                    ' above. Without a G3 row, those three grids are therefore all blank.
                    myF5(38) = Trim(myF5(38))

                    For I = 1 To 12
                        F5R038(I) = Mid(myF5(38), I, 1)

                        If F5R038(I) = "0" Or F5R038(I) = "" Then
                            F5R038(I) = ""
                        Else
                            F5R038(I) = "X"
                        End If
                    Next

                    myF5(40) = Trim(myF5(40))

                    For I = 1 To 12
                        F5R040(I) = Mid(myF5(40), I, 1)

                        If F5R040(I) = "0" Or F5R040(I) = "" Then
                            F5R040(I) = ""
                        Else
                            F5R040(I) = "X"
                        End If
                    Next

                    myF5(44) = Trim(myF5(44))

                    For I = 1 To 12
                        F5R044(I) = Mid(myF5(44), I, 1)

                        If F5R044(I) = "0" Or F5R044(I) = "" Then
                            F5R044(I) = ""
                        Else
                            F5R044(I) = "X"
                        End If
                    Next

                    myF5(50) = Trim(myF5(50))

                    For I = 1 To 12
                        F5R050(I) = Mid(myF5(50), I, 1)

                        If F5R050(I) = "0" Or F5R050(I) = "" Then
                            F5R050(I) = ""
                        Else
                            F5R050(I) = "X"
                        End If
                    Next

                    ' Page 5 receives its array and the five twelve-box grids.
                    Call CreaFoglio5(myF5, recF2.Fields("PROGRESSIVO").Value, recF2.Fields("MODULO").Value, rec.Fields("CF").Value, F5R008, F5R038, F5R040, F5R044, F5R050)

                Else
                    ' Without a G2 row, the G3 recordset is closed without being read.
                    recF3.Close()
                End If
                recD.Close()
                recD = Nothing

                'Annotazioni
                recD = New ADODB.Recordset
                ' G3 is read once more, for the annotation text. A missing row or a null
                ' ANNOTAZIONI gives empty text, and page 6 is still created.
                recD.Open("SELECT * FROM G3 " & "WHERE ID=" & Idc & " And CodiceAz='" & CodiceAzienda & "' AND PROGRESSIVO=" & rec.Fields("PROGRESSIVO").Value & " AND MODULO=" & recF2.Fields("MODULO").Value & "", Base, 1, 1)
                Dim TestoAnnotazioni As String
                TestoAnnotazioni = ""
                If recD.EOF = False Then
                    If IsDBNull(recD.Fields("ANNOTAZIONI").Value) = False Then
                        TestoAnnotazioni = recD.Fields("ANNOTAZIONI").Value
                    Else
                        TestoAnnotazioni = ""
                    End If
                End If

                recD.Close()
                recD = Nothing

                ' Page 6 ends each module, so a module yields pages 2, 3, 4, 5 and 6, or only 2
                ' and 6.
                Call CreaFoglio6(TestoAnnotazioni, recF2.Fields("PROGRESSIVO").Value, recF2.Fields("MODULO").Value, rec.Fields("CF").Value)
                recF2.MoveNext()

            End While
            ' recF2 is released after the G1 loop and reused for the H query below.
            recF2.Close()
            recF2 = Nothing
            ' HaRigheH is reset for each recipient and set by the first H row. It decides whether
            ' pages 9 and 10 are needed.
            HaRigheH = False
            'Modulo H  Firme
            recF2 = New ADODB.Recordset
            ' This recipient's H rows are read in module order, and each one produces a page 7.
            recF2.Open("SELECT * FROM H WHERE ID=" & Idc & " AND CodiceAz='" & CodiceAzienda & "' AND PROGRESSIVO=" & rec.Fields("PROGRESSIVO").Value & " ORDER BY MODULO", Base, 1, 1)

            While Not recF2.EOF

                HaRigheH = True

                ' Slots 1 to 138 are cleared first, so the columns the assignments skip print
                ' empty.
                SvuotaCampi(myF7, 1, myF7.Length - 1)

                ' j tracks the slot and equals the suffix of the column read at each step. Its
                ' jumps to 29, 32, 41, 52, 71, 101 and 131 skip the columns in between. The
                ' initializer resets j to 1 for each H row.
                Dim j As Integer = 1

                myF7(j) = recF2.Fields("AU001001").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001002").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001003").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001004").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001005").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001006").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001007").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001008").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001009").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001010").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001011").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001012").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001013").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001014").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001015").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001016").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001017").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001018").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001019").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001020").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001021").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001022").Value
                j = j + 1

                'SALTO AU001023-AU001028
                j = 29
                myF7(j) = recF2.Fields("AU001029").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001030").Value
                j = j + 1

                'SALTO AU001031

                j = 32

                myF7(j) = recF2.Fields("AU001032").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001033").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001034").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001035").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001036").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001037").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001038").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001039").Value
                j = j + 1

                'SALTO AU001040

                j = 41
                myF7(j) = recF2.Fields("AU001041").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001042").Value
                j = j + 1

                'SALTO AU001043-AU001051
                j = 52
                myF7(j) = recF2.Fields("AU001052").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001053").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001054").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001055").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001056").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001057").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001058").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001059").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001060").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001061").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001062").Value
                j = j + 1

                ' Columns 63 to 70 are not read, and their slots stay cleared.
                j = 71
                myF7(j) = recF2.Fields("AU001071").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001072").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001073").Value
                j = j + 1

                ' Columns 74 to 100 are skipped the same way.
                j = 101
                myF7(j) = recF2.Fields("AU001101").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001102").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001103").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001104").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001105").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001106").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001107").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001108").Value
                j = j + 1
                ' Columns 109 to 130 are not read either.
                j = 131
                myF7(j) = recF2.Fields("AU001131").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001132").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001133").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001134").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001135").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001136").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001137").Value
                j = j + 1
                myF7(j) = recF2.Fields("AU001138").Value
                j = j + 1
                ' Page 7 is labelled with the H row's PROGRESSIVO and MODULO and with the
                ' recipient's code.
                Call CreaFoglio7(myF7, recF2.Fields("PROGRESSIVO").Value, recF2.Fields("MODULO").Value, rec.Fields("CF").Value)
                recF2.MoveNext()

            End While

            recF2.Close()
            recF2 = Nothing

            If HaRigheH = False Then

                ' Page 9 reuses this recipient's page 1 array, and page 10 uses the split code.
                ' Both still hold this recipient's values.
                Call CreaFoglio9(myF1)
                Call CreaFoglio10(CFSPEZZATO)
            End If


            recD = New ADODB.Recordset
            ' L rows produce one page 8 each, in module order, after this recipient's H pages or
            ' pages 9 and 10.
            recD.Open("SELECT * FROM L WHERE ID=" & Idc & " AND CodiceAz='" & CodiceAzienda & "' AND PROGRESSIVO=" & rec.Fields("PROGRESSIVO").Value & " ORDER BY MODULO", Base, 1, 1)

            While Not recD.EOF
                ' myF8 is cleared before each L row, so slots a block skips print empty.
                SvuotaCampi(myF8, 1, myF8.Length)
                ' Five blocks of 21 columns start at 1, 101, 201, 301 and 401. In each block the
                ' 14th to 18th columns are not read, so the block at 200 reads 201 to 213 and 219
                ' to 221.
                For I = 1 To 21
                    If I < 14 Or I > 18 Then
                        myF8(I) = recD.Fields("LB001" & Format(I, "000").ToString).Value
                    End If
                Next

                For I = 101 To 121
                    If I < 114 Or I > 118 Then
                        myF8(I) = recD.Fields("LB001" & Format(I, "000").ToString).Value
                    End If
                Next

                For I = 201 To 221
                    If I < 214 Or I > 218 Then
                        myF8(I) = recD.Fields("LB001" & Format(I, "000").ToString).Value
                    End If
                Next

                For I = 301 To 321
                    If I < 314 Or I > 318 Then
                        myF8(I) = recD.Fields("LB001" & Format(I, "000").ToString).Value
                    End If
                Next

                For I = 401 To 421
                    If I < 414 Or I > 418 Then
                        myF8(I) = recD.Fields("LB001" & Format(I, "000").ToString).Value
                    End If
                Next

                ' Page 8 takes PROGRESSIVO and MODULO from the L row, and the code from the
                ' recipient row.
                Call CreaFoglio8(myF8, recD.Fields("PROGRESSIVO").Value, recD.Fields("MODULO").Value, rec.Fields("CF").Value)

                recD.MoveNext()
            End While
            recD.Close()
            recD = Nothing

            ' The recipient moves on only after all of its pages, 1 through 8, have been created.
            rec.MoveNext()
        End While

        rec.Close()
        rec = Nothing


        ' On the normal path Base is closed and released and the cursor is reset, and the function
        ' returns True.
        Base.Close()
        Base = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Exit Function
ErrStampa:
        ' Unless GestioneERRORE answers "N", execution resumes after the failing statement. On "N"
        ' the wait form closes, the cursor is reset and the function returns False.
        If GestioneERRORE(Err.Number, Err.Description, "DLLStampaModello - InizioStampa", False) <> "N" Then
            ' Resume Next continues with the statement after the one that failed. A failing field
            ' read therefore leaves its slot unchanged and the print goes on.
            Resume Next
        End If
        IniziaStampa = False
        frmProg.Close()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Function

End Class
