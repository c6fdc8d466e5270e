' Builds a printed return as a sequence of PDF pages, one CreaFoglio call per page, from tables
' read through the class connection Base. IniziaStampa first loads company data from AB_AZIENDE
' and AB_FRONTESPIZIO for the front page, then builds the CT page. It then walks each recipient
' row that the D query returns, printing a D page and, for each module, pages fed by G1, G2 and
' G3, followed by pages from tables H and L. Every page takes a string array whose slot numbers
' match column suffixes, and each array is reset before it is refilled. ColonnaDellaTabellaD
' checks the requested sort field against D's real columns before that name is written into the
' recipient query.
Imports System.IO
Imports System.Windows.Forms

Imports DevExpress.Pdf

Partial Public Class clsStampaModelloOrdinario
    ''' <summary>
    ''' Returns True when the model files are found and no error makes GestioneERRORE answer "N".
    ''' Returns False when ControllaEsistenzaModelli fails or that handler stops the run. A non-zero
    ''' Progressivo limits the run to one recipient. CampoDOrdinamento names the D column that
    ''' orders the recipients. CampoOrdinamentoDaStampare, when not empty, keeps only the rows whose
    ''' sort column equals it. Idc is always read through Val, so "12a" is taken as 12.
    ''' </summary>
    Public Function IniziaStampa(ByVal Path As String, ByVal Idc As String, ByVal iStringaConnessioneDB As String, ByVal CodiceAzienda As String, ByVal Progressivo As Long, ByVal CampoDOrdinamento As String, ByVal CampoOrdinamentoDaStampare As String) As Boolean
        Dim res As Boolean = True
        ' From here on, any runtime error jumps to errori. There GestioneERRORE decides whether to
        ' resume at the next statement or end the print with False.
        On Error GoTo errori

        ' Each upper bound equals the highest slot that page reads, so slot numbers can match
        ' column suffixes directly. Dim x(24) gives 25 slots, 0 to 24. For example,
        ' ElaboraCampiG3_2 needs bound 920 only because DF001920 goes into slot 920.
        Dim ElaboraCampiFrontespizio(24) As String
        Dim ElaboraCampiCT(9) As String
        Dim ElaboraCampiD(42) As String
        Dim ElaboraCampiG1(166) As String
        Dim ElaboraCampiG2(427) As String
        Dim ElaboraCampiSSE(550) As String
        Dim ElaboraCampiQ2(83) As String
        Dim ElaboraCampiG2_2(713) As String
        Dim ElaboraCampiG2_3(775) As String
        Dim ElaboraCampiG3(76) As String
        Dim ElaboraCampiG3_1(893) As String
        Dim ElaboraCampiG3_2(920) As String
        Dim ElaboraCampiH(55) As String
        Dim ElaboraCampiL(421) As String
        Dim ElaboraCampiAU(138) As String

        ' Twelve-box tick arrays for the CreaFoglio9 page, filled at positions 1 to 12 from a
        ' string of flags; slot 0 is never filled.
        Dim R_Barrato(12) As String
        Dim F_Barrato(12) As String
        Dim V_Barrato(12) As String
        Dim L_Barrato(12) As String
        Dim H_Barrato(12) As String

        ' TDatiAnagraficiCF takes the characters of the AB_AZIENDE field RCFRS, one per slot from
        ' slot 1. TCFAzCoInt is the blank character array handed to the CT page when CT has no
        ' row.
        Dim TDatiAnagraficiCF(16) As String
        Dim TCFAzCoInt(16) As String
        ' Company and representative values are read once from AB_AZIENDE. They start as empty
        ' strings, so the pages still receive strings when the company row is missing.
        Dim RCF As String = ""
        Dim RCodiceCarica As String = ""
        Dim RCognome As String = ""
        Dim RNome As String = ""
        Dim COMUNEAZ As String = ""
        Dim PrAz As String = ""
        Dim CAPAz As String = ""
        Dim IndirizzoAZ As String = ""
        Dim CodiceAttivita As String = ""
        Dim CodiceSede As String = ""
        Dim DataFirma As String = ""

        ' The recordsets nest by level. rsLocale walks the recipients of D, and rsLocale1 walks
        ' each recipient's modules in G1, H and L. rsLocale2 holds a module's G2 or G3 row, and
        ' rsLocale3 holds the G3 row while the G2 row is still open. Before the recipient loop,
        ' rsLocale is also reused for AB_AZIENDE, AB_FRONTESPIZIO and CT.
        Dim rsLocale As New ADODB.Recordset
        Dim rsLocale1 As New ADODB.Recordset
        Dim rsLocale2 As New ADODB.Recordset
        Dim rsLocale3 As New ADODB.Recordset
        Dim RCasiParticolari As String = ""
        Dim STATOP As String = ""

        PDFPrincipale = New PdfDocumentProcessor
        'Ad ogni richiesta di stampa creo il documento PDF Principale che conterrà le pagine di ogni elaborazione

        PathModelli = Path
        ' PathModelli and IDs are class fields. They are set here, so they already hold this run's
        ' values when the CreaFoglio methods are called.
        IDs = Idc

        ' The connection string goes to ApriDataBase before any recordset is opened on Base, and
        ' the model folder is checked next. When ControllaEsistenzaModelli returns False, all page
        ' building is skipped and False is returned after Base is closed.
        ApriDataBase(iStringaConnessioneDB)
        res = ControllaEsistenzaModelli(Path)
        If res = True Then
            Dim EsisteSoluzione As Boolean
            Dim FiltroCampoOrdinamento As String

            ' Blanks all 17 slots, 0 to 16, of the fallback code array before the CT step can use
            ' it.
            For I As Integer = 0 To 16
                TCFAzCoInt(I) = ""
            Next
            ' Builds a clause that is appended to the D query. For example, Progressivo 5 gives "
            ' AND PROGRESSIVO=5 ", so only that recipient's pages are printed.
            If Progressivo <> 0 Then
                FiltroSingoloprogessivo = " AND PROGRESSIVO=" & Progressivo & " "
            End If

            ' The wait cursor and the progress form are shown before the first page is built.
            Cursor.Current = Cursors.WaitCursor
            frmProg = New frmProgresso
            frmProg.Show()

            ' The test print is offered only when a fixed solution file exists on the machine. No
            ' is the default button, so pressing Enter goes on with the real print.
            EsisteSoluzione = File.Exists("C:\Lavori\ZallaFen\CU2023\CU2023.sln")
            If EsisteSoluzione = True Then
                If MsgBox("Stampa di prova?", vbInformation + vbYesNo + vbDefaultButton2, "") = vbYes Then

                    ' Each slot gets its own index as text, "0" to "16", so the CT test page shows
                    ' a distinct value in every box.
                    For I As Integer = 0 To 16
                        TCFAzCoInt(I) = I
                    Next
                    ' Placeholder company and representative values. No database table is read in
                    ' this branch.
                    CFAZINTERO = "XXX"
                    CFAZ(0) = "X"
                    DENOMINAZIONEAZ = "X"
                    NOMEAZ = "X"
                    TELAZ = "X"
                    EMAILAZ = "X"
                    TDatiAnagraficiCF(0) = "X"

                    RCF = "X"
                    RCodiceCarica = "X"
                    RCognome = "X"
                    RNome = "X"
                    CFINTERMEDIARIO = "X"
                    COMUNEAZ = "X"
                    PrAz = "X"
                    CAPAz = "X"
                    IndirizzoAZ = "X"
                    CodiceAttivita = "X"
                    CodiceSede = "X"
                    RCasiParticolari = "X"

                    ' Each array goes through SvuotaCampiTest right before its page is built, in
                    ' the same page order as the real run. Every module page receives literal
                    ' values in place of progressivo, modulo and recipient code.
                    SvuotaCampiTest(ElaboraCampiFrontespizio, 0, ElaboraCampiFrontespizio.Length)
                    SvuotaCampiTest(CFAZ, 0, CFAZ.Length)
                    SvuotaCampiTest(TDatiAnagraficiCF, 0, TDatiAnagraficiCF.Length)
                    CreaFoglio1(ElaboraCampiFrontespizio, CFAZ, TDatiAnagraficiCF)

                    SvuotaCampiTest(ElaboraCampiCT, 0, ElaboraCampiCT.Length)
                    CreaFoglio2(ElaboraCampiCT, CFAZ)

                    SvuotaCampiTest(ElaboraCampiD, 0, ElaboraCampiD.Length)
                    CreaFoglio3(ElaboraCampiD)

                    SvuotaCampiTest(ElaboraCampiG1, 0, ElaboraCampiG1.Length)
                    ' The CreaFoglio4 test page gets "X" as its module argument, where the other
                    ' module pages get "1".
                    CreaFoglio4(ElaboraCampiG1, "1", "X", "XXX")

                    SvuotaCampiTest(ElaboraCampiG2, 0, ElaboraCampiG2.Length)
                    CreaFoglio5(ElaboraCampiG2, "1", "1", "XXX")

                    SvuotaCampiTest(ElaboraCampiSSE, 0, ElaboraCampiSSE.Length)
                    CreaFoglio6(ElaboraCampiSSE, "1", "1", "XXX")

                    SvuotaCampiTest(ElaboraCampiG2_2, 0, ElaboraCampiG2_2.Length)
                    SvuotaCampiTest(ElaboraCampiQ2, 0, ElaboraCampiQ2.Length)
                    ' CreaFoglio7 takes two arrays, the G2 block and the Q2 block, as it does in
                    ' the real run.
                    CreaFoglio7(ElaboraCampiG2_2, "1", "1", "XXX", ElaboraCampiQ2)

                    SvuotaCampiTest(ElaboraCampiG2_3, 0, ElaboraCampiG2_3.Length)
                    CreaFoglio8(ElaboraCampiG2_3, "1", "1", "XXX")

                    SvuotaCampiTest(ElaboraCampiG3, 0, ElaboraCampiG3.Length)

                    SvuotaCampiTest(R_Barrato, 0, R_Barrato.Length)
                    SvuotaCampiTest(F_Barrato, 0, F_Barrato.Length)
                    SvuotaCampiTest(V_Barrato, 0, V_Barrato.Length)
                    SvuotaCampiTest(L_Barrato, 0, L_Barrato.Length)
                    SvuotaCampiTest(H_Barrato, 0, H_Barrato.Length)
                    ' CreaFoglio9 also takes the five tick arrays, and each one goes through
                    ' SvuotaCampiTest first.
                    CreaFoglio9(ElaboraCampiG3, "1", "1", "XXX", R_Barrato, F_Barrato, V_Barrato, L_Barrato, H_Barrato)

                    SvuotaCampiTest(ElaboraCampiG3_1, 0, ElaboraCampiG3_1.Length)
                    CreaFoglio10(ElaboraCampiG3_1, "1", "1", "XXX")

                    SvuotaCampiTest(ElaboraCampiG3_2, 0, ElaboraCampiG3_2.Length)
                    CreaFoglio11(ElaboraCampiG3_2, "1", "1", "XXX")

                    ' As in the real run, the H, AU and L arrays are prepared from slot 1 rather
                    ' than slot 0.
                    SvuotaCampiTest(ElaboraCampiH, 1, ElaboraCampiH.Length)
                    CreaFoglio12(ElaboraCampiH, "1", "1", "XXX")

                    SvuotaCampiTest(ElaboraCampiAU, 1, ElaboraCampiAU.Length)
                    CreaFoglio13(ElaboraCampiAU, "1", "1", "XXX")

                    SvuotaCampiTest(ElaboraCampiL, 1, ElaboraCampiL.Length)
                    CreaFoglio14(ElaboraCampiL, "1", "1", "XXX")

                    ' The test branch closes Base, restores the cursor and returns res, which is
                    ' True here. The recipient loop below never runs.
                    Base.Close()
                    Base = Nothing
                    Cursor.Current = Cursors.Default
                    Return res
                End If
            End If


            rsLocale = New ADODB.Recordset
            ' Single quotes are doubled, so a code such as O'X becomes O''X and stays inside the
            ' SQL literal. The same escaping is used in every query below.
            rsLocale.Open("SELECT * FROM AB_AZIENDE WHERE CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If rsLocale.EOF = False Then
                ' The whole code is kept for front-page slot 4 and D-page slot 1. Its characters
                ' also go one per slot into CFAZ from slot 1: "AB1" gives CFAZ(1)="A", CFAZ(2)="B"
                ' and CFAZ(3)="1".
                CFAZINTERO = rsLocale.Fields("CF").Value
                If Len(rsLocale.Fields("CF").Value) > 0 Then
                    For C As Integer = 1 To Len(rsLocale.Fields("CF").Value)
                        CFAZ(C) = Mid(rsLocale.Fields("CF").Value, C, 1)
                    Next
                End If
                ' When PERSONA is True, the surname and first name are used. Otherwise RS becomes
                ' the name and the first name is blank.
                If rsLocale.Fields("PERSONA").Value = True Then
                    DENOMINAZIONEAZ = rsLocale.Fields("COGNOME").Value
                    NOMEAZ = rsLocale.Fields("NOME").Value
                Else
                    DENOMINAZIONEAZ = rsLocale.Fields("RS").Value
                    NOMEAZ = ""
                End If
                TELAZ = rsLocale.Fields("TEL_FAX").Value
                EMAILAZ = rsLocale.Fields("EMAIL").Value

                ' RCFRS is split the same way into TDatiAnagraficiCF, from slot 1 onward.
                If Len(rsLocale.Fields("RCFRS").Value) > 0 Then
                    For C As Integer = 1 To Len(rsLocale.Fields("RCFRS").Value)
                        TDatiAnagraficiCF(C) = Mid(rsLocale.Fields("RCFRS").Value, C, 1)
                    Next
                End If
                RCF = rsLocale.Fields("RCF").Value
                RCodiceCarica = rsLocale.Fields("RCODICECARICA").Value

                RCognome = rsLocale.Fields("RCOGNOME").Value
                RNome = rsLocale.Fields("RNOME").Value
                ' CFINTERMEDIARIO is a class field. Front-page slot 17 and the TIPO_IMPEGNO choice
                ' below both depend on it.
                CFINTERMEDIARIO = rsLocale.Fields("INTCF").Value

                COMUNEAZ = rsLocale.Fields("COMUNE").Value
                PrAz = rsLocale.Fields("PR").Value
                CAPAz = rsLocale.Fields("CAP").Value
                IndirizzoAZ = rsLocale.Fields("INDIRIZZO").Value
                CodiceAttivita = rsLocale.Fields("CODICEATTIVITA").Value
                CodiceSede = rsLocale.Fields("CODICESEDE").Value

                ' Only these two columns are tested for null, and a null leaves the empty default.
                ' STATOP is later copied into D-page slot 12 for each recipient.
                If IsDBNull(rsLocale.Fields("RCASIPARTICOLARI").Value) = False Then
                    RCasiParticolari = rsLocale.Fields("RCASIPARTICOLARI").Value
                End If
                If IsDBNull(rsLocale.Fields("CFSOSTSUBENTR").Value) = False Then
                    STATOP = rsLocale.Fields("CFSOSTSUBENTR").Value
                End If

            End If
            rsLocale.Close()
            rsLocale = Nothing

            'apro la tabella frontespizio
            rsLocale = New ADODB.Recordset
            ' Val turns Idc into a number: "12" gives 12, and text with no leading digits gives 0.
            ' So the ID is always written into the SQL as a number.
            rsLocale.Open("SELECT * FROM AB_FRONTESPIZIO WHERE ID=" & Val(Idc) & "  AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If rsLocale.EOF = False Then
                ' After the reset, slots 1 and 2 are cleared explicitly, because only a matching
                ' TIPOINVIO value sets them below.
                SvuotaCampi(ElaboraCampiFrontespizio, 0, ElaboraCampiFrontespizio.Length)
                ElaboraCampiFrontespizio(1) = ""
                ElaboraCampiFrontespizio(2) = ""
                Dim rsTipoInvio As New ADODB.Recordset
                ' GROUP BY returns one row per distinct TIPOINVIO for this ID in D. If D holds
                ' both "1" and "2", both boxes are ticked.
                rsTipoInvio.Open("SELECT TIPOINVIO FROM D WHERE ID=" & Val(Idc) & "  AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "' GROUP BY TIPOINVIO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                While rsTipoInvio.EOF = False
                    If rsTipoInvio.Fields("TIPOINVIO").Value = "1" Then ElaboraCampiFrontespizio(2) = "X" ' Correttiva è 1
                    If rsTipoInvio.Fields("TIPOINVIO").Value = "2" Then ElaboraCampiFrontespizio(1) = "X" ' Ordinario è 2
                    rsTipoInvio.MoveNext()
                End While
                rsTipoInvio.Close()
                ' A zero leaves slot 3 as reset; any other number is printed.
                If rsLocale.Fields("EVENTIECCEZIONALI").Value <> 0 Then ElaboraCampiFrontespizio(3) = rsLocale.Fields("EVENTIECCEZIONALI").Value

                ' Slots 4 to 13 copy the company and representative values read above, and slot 11
                ' is always blank.
                ElaboraCampiFrontespizio(4) = CFAZINTERO
                ElaboraCampiFrontespizio(5) = DENOMINAZIONEAZ
                ElaboraCampiFrontespizio(6) = NOMEAZ
                ElaboraCampiFrontespizio(7) = TELAZ
                ElaboraCampiFrontespizio(8) = EMAILAZ

                ElaboraCampiFrontespizio(9) = RCF
                ElaboraCampiFrontespizio(10) = RCodiceCarica
                ElaboraCampiFrontespizio(11) = ""

                ElaboraCampiFrontespizio(12) = RCognome
                ElaboraCampiFrontespizio(13) = RNome

                ' Slot 14 is the sum of NG, NH and NL; for example, 3, 1 and 0 give "4". CInt
                ' rounds each value before the addition.
                ElaboraCampiFrontespizio(14) = CInt(rsLocale.Fields("NG").Value) + CInt(rsLocale.Fields("NH").Value) + CInt(rsLocale.Fields("NL").Value)

                ' CT goes to slot 15, and slot 16 stays blank.
                ElaboraCampiFrontespizio(15) = rsLocale.Fields("CT").Value
                ElaboraCampiFrontespizio(16) = ""

                ElaboraCampiFrontespizio(17) = CFINTERMEDIARIO
                ElaboraCampiFrontespizio(18) = ""
                ' TIPO_IMPEGNO is printed only when an intermediary code is present. Trim makes a
                ' code made only of spaces count as absent.
                If Trim(CFINTERMEDIARIO) <> "" Then ElaboraCampiFrontespizio(18) = rsLocale.Fields("TIPO_IMPEGNO").Value

                ElaboraCampiFrontespizio(19) = "" : ElaboraCampiFrontespizio(20) = ""
                ElaboraCampiFrontespizio(21) = ""
                ' The date is split into a two-digit day, a two-digit month and the year; for
                ' example, day 5 becomes "05". An empty or unparseable value leaves slots 19 to 21
                ' blank.
                If Len(rsLocale.Fields("DATAIMPEGNO").Value) > 0 Then
                    If IsDate(rsLocale.Fields("DATAIMPEGNO").Value) Then
                        ElaboraCampiFrontespizio(19) = Format(CDate(rsLocale.Fields("DATAIMPEGNO").Value).Day, "00")
                        ElaboraCampiFrontespizio(20) = Format(CDate(rsLocale.Fields("DATAIMPEGNO").Value).Month, "00")
                        ElaboraCampiFrontespizio(21) = CDate(rsLocale.Fields("DATAIMPEGNO").Value).Year
                    End If
                End If

                ' Kept for the signature date printed on every D page below. FIRMAINT and FIRMA
                ' are class fields that become empty strings when their column is null.
                DataFirma = rsLocale.Fields("DATAFIRMA").Value

                If IsDBNull(rsLocale.Fields("FIRMASTINT").Value) = False Then
                    FIRMAINT = rsLocale.Fields("FIRMASTINT").Value
                Else
                    FIRMAINT = ""
                End If
                If IsDBNull(rsLocale.Fields("FIRMAST").Value) = False Then
                    FIRMA = rsLocale.Fields("FIRMAST").Value
                Else
                    FIRMA = ""
                End If

                ' Slot 22 carries RCasiParticolari, which stays empty when the company row had
                ' null or was missing.
                ElaboraCampiFrontespizio(22) = RCasiParticolari
            End If
            ' If no frontespizio row exists, the array keeps only what the Dim gave it, yet
            ' CreaFoglio1 is still called next.
            rsLocale.Close()
            rsLocale = Nothing


            ' SUBITO DOPO IL FRONTESPIZIO SERVE LA PAGINA CT     *******************************************************
            CreaFoglio1(ElaboraCampiFrontespizio, CFAZ, TDatiAnagraficiCF)

            Cursor.Current = Cursors.WaitCursor

            rsLocale = New ADODB.Recordset
            rsLocale.Open("SELECT * FROM CT WHERE ID=" & Val(Idc) & "  AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            ' When CT has a row, the page gets the company code characters in CFAZ. When it has
            ' none, the page gets the blank TCFAzCoInt and an array that was never filled.
            If rsLocale.EOF = False Then
                SvuotaCampi(ElaboraCampiCT, 0, ElaboraCampiCT.Length)
                ElaboraCampiCT(1) = rsLocale.Fields("CELLULARE").Value
                ElaboraCampiCT(2) = rsLocale.Fields("EMAIL").Value

                ElaboraCampiCT(3) = ""
                ' FISCONLINE True ticks slot 3; any other value leaves it blank.
                If rsLocale.Fields("FISCONLINE").Value = True Then ElaboraCampiCT(3) = "X"
                ElaboraCampiCT(4) = rsLocale.Fields("CODSEDEENTRATEL").Value

                ' Slots 5 to 8 carry the intermediary values from the CT row.
                ElaboraCampiCT(5) = rsLocale.Fields("INTCF").Value
                ElaboraCampiCT(6) = rsLocale.Fields("INTCODSEDEENTRATEL").Value
                ElaboraCampiCT(7) = rsLocale.Fields("INTCELLULARE").Value
                ElaboraCampiCT(8) = rsLocale.Fields("INTEMAIL").Value

                CreaFoglio2(ElaboraCampiCT, CFAZ)

            Else
                CreaFoglio2(ElaboraCampiCT, TCFAzCoInt)
            End If
            rsLocale.Close()
            rsLocale = Nothing

            ' Cleared before the recipient loop and again for each recipient, so a shorter code
            ' leaves no characters of the one before.
            For I As Integer = 1 To 16
                CFSPEZZATO(I) = ""
            Next
            ' STAMPO I CF ISCRITTI NELLA APPOSITA TABELLA     *******************************************************
            Cursor.Current = Cursors.WaitCursor
            rsLocale = New ADODB.Recordset
            FiltroCampoOrdinamento = ""
            ' ColonnaDellaTabellaD either returns the column name exactly as D spells it or
            ' throws, and the throw lands in errori. So only a real column name reaches the WHERE
            ' and ORDER BY text.
            Dim ColonnaOrdinamento As String = ColonnaDellaTabellaD(CampoDOrdinamento)
            ' With a value given, only rows whose sort column equals it are kept. For example,
            ' sorting by COGNOME with value X adds " AND COGNOME='X'".
            If CampoOrdinamentoDaStampare <> "" Then FiltroCampoOrdinamento = " AND " & ColonnaOrdinamento & "='" & Replace(CampoOrdinamentoDaStampare, "'", "''") & "'"
            ' Recipients come back in sort-column order. Both optional filters follow the ID and
            ' company conditions.
            rsLocale.Open("SELECT * FROM D WHERE ID=" & Val(Idc) & "  AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "'" & FiltroSingoloprogessivo & FiltroCampoOrdinamento & " ORDER BY " & ColonnaOrdinamento, Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            ' Pages for each recipient are built in this order: CreaFoglio3, then for each G1
            ' module CreaFoglio4 to 8 and, with a G3 row, CreaFoglio9 to 12. After that comes one
            ' CreaFoglio13 page per H module and one CreaFoglio14 page per L module.
            Do While rsLocale.EOF = False
                ' Both arrays are reset for each recipient, so slots that this row does not set
                ' print blank.
                SvuotaCampi(ElaboraCampiD, 0, ElaboraCampiD.Length)
                SvuotaCampi(CFSPEZZATO, 1, 16)

                ' Slot 0 gets a fixed literal, and slots 1 to 12 repeat the company data on each D
                ' page.
                ElaboraCampiD(0) = "2022"
                ElaboraCampiD(1) = CFAZINTERO
                ElaboraCampiD(2) = DENOMINAZIONEAZ
                ElaboraCampiD(3) = NOMEAZ
                ElaboraCampiD(4) = COMUNEAZ
                ElaboraCampiD(5) = PrAz
                ElaboraCampiD(6) = CAPAz
                ElaboraCampiD(7) = IndirizzoAZ
                ElaboraCampiD(8) = TELAZ
                ElaboraCampiD(9) = EMAILAZ
                ElaboraCampiD(10) = CodiceAttivita
                ElaboraCampiD(11) = CodiceSede
                ElaboraCampiD(12) = STATOP
                ' The full recipient code goes to slot 13, and its characters go into CFSPEZZATO
                ' from position 1.
                ElaboraCampiD(13) = rsLocale.Fields("CF").Value
                If Len(rsLocale.Fields("CF").Value) > 0 Then
                    For I As Integer = 1 To Len(rsLocale.Fields("CF").Value)
                        CFSPEZZATO(I) = Mid(rsLocale.Fields("CF").Value, I, 1)
                    Next
                End If
                ElaboraCampiD(14) = rsLocale.Fields("COGNOME").Value
                ElaboraCampiD(15) = rsLocale.Fields("NOME").Value
                ElaboraCampiD(16) = rsLocale.Fields("SESSO").Value
                ElaboraCampiD(17) = ""
                ElaboraCampiD(18) = ""
                ElaboraCampiD(19) = ""
                ' The birth date is split like the front-page date; empty or invalid leaves slots
                ' 17 to 19 blank.
                If Len(rsLocale.Fields("DATANASCITA").Value) > 0 Then
                    If IsDate(rsLocale.Fields("DATANASCITA").Value) Then
                        ElaboraCampiD(17) = Format(CDate(rsLocale.Fields("DATANASCITA").Value).Day, "00")
                        ElaboraCampiD(18) = Format(CDate(rsLocale.Fields("DATANASCITA").Value).Month, "00")
                        ElaboraCampiD(19) = CDate(rsLocale.Fields("DATANASCITA").Value).Year
                    End If
                End If


                ElaboraCampiD(20) = rsLocale.Fields("COMUNENASCITA").Value
                ElaboraCampiD(21) = rsLocale.Fields("PRNASCITA").Value

                ElaboraCampiD(22) = rsLocale.Fields("CATECORIEPARTICOLARI").Value
                ElaboraCampiD(23) = rsLocale.Fields("EVENTIECCEZ").Value
                ElaboraCampiD(24) = rsLocale.Fields("CASIDIESCLUSIONE").Value

                ElaboraCampiD(25) = rsLocale.Fields("STATOESTERO").Value

                ElaboraCampiD(26) = rsLocale.Fields("COMUNE2022").Value
                ElaboraCampiD(27) = rsLocale.Fields("PR2022").Value
                ElaboraCampiD(28) = rsLocale.Fields("CODICECOMUNE2022").Value
                ' The FUSIONE columns are tested for null, and a null leaves the slot blank from
                ' the reset.
                If IsDBNull(rsLocale.Fields("FUSIONECOMUNI2022").Value) = False Then ElaboraCampiD(29) = rsLocale.Fields("FUSIONECOMUNI2022").Value
                ElaboraCampiD(30) = rsLocale.Fields("COMUNE2023").Value
                ElaboraCampiD(31) = rsLocale.Fields("PR2023").Value
                ElaboraCampiD(32) = rsLocale.Fields("CODICECOMUNE2023").Value
                If IsDBNull(rsLocale.Fields("FUSIONECOMUNI2023").Value) = False Then ElaboraCampiD(33) = rsLocale.Fields("FUSIONECOMUNI2023").Value
                ElaboraCampiD(34) = rsLocale.Fields("RCF").Value
                ElaboraCampiD(35) = rsLocale.Fields("ECF").Value
                ElaboraCampiD(36) = rsLocale.Fields("ELOCALITA").Value
                ElaboraCampiD(37) = rsLocale.Fields("EINDIRIZZO").Value
                ElaboraCampiD(38) = rsLocale.Fields("ENORESSHUMAKER").Value
                ElaboraCampiD(39) = rsLocale.Fields("ECODICESTATO").Value

                ElaboraCampiD(40) = ""
                ElaboraCampiD(41) = ""
                ElaboraCampiD(42) = ""
                ' DataFirma comes from the frontespizio row, so every D page in one run carries
                ' the same signature date. An empty value leaves slots 40 to 42 blank.
                If Len(DataFirma) > 0 Then
                    If IsDate(DataFirma) Then
                        ElaboraCampiD(40) = Format(CDate(DataFirma).Day, "00")
                        ElaboraCampiD(41) = Format(CDate(DataFirma).Month, "00")
                        ElaboraCampiD(42) = CDate(DataFirma).Year
                    End If
                End If

                ' The D page is emitted before any module page of the same recipient.
                CreaFoglio3(ElaboraCampiD)

                ' faccio il loop per G1
                rsLocale1 = New ADODB.Recordset
                ' Modules are matched on the D row's PROGRESSIVO and read in MODULO order. A
                ' recipient with no G1 rows gets only its D page plus any H and L pages.
                rsLocale1.Open("SELECT * FROM G1 WHERE ID=" & Val(Idc) & " AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "' AND PROGRESSIVO=" & rsLocale.Fields("PROGRESSIVO").Value & " ORDER BY MODULO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While rsLocale1.EOF = False
                    ' The array is reset per module, so the gaps between the ranges below stay
                    ' blank.
                    SvuotaCampi(ElaboraCampiG1, 0, ElaboraCampiG1.Length)

                    ' dal DB001001 al DB001012
                    For I As Integer = 1 To 12
                        ' Field names are built from the slot number: I=7 formats as "007" and
                        ' reads DB001007. So the slot and the column suffix always agree.
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001021 al DB001036
                    For I As Integer = 21 To 36
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' 051 052
                    ElaboraCampiG1(51) = rsLocale1.Fields("DB001051").Value
                    ElaboraCampiG1(52) = rsLocale1.Fields("DB001052").Value

                    ' 054 055
                    ElaboraCampiG1(54) = rsLocale1.Fields("DB001054").Value
                    ElaboraCampiG1(55) = rsLocale1.Fields("DB001055").Value

                    ' dal DB001061 al DB001064
                    For I As Integer = 61 To 64
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001071 al DB001075
                    For I As Integer = 71 To 75
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I


                    ' dal DB001081 al DB001085
                    For I As Integer = 81 To 85
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001091 al DB001094
                    For I As Integer = 91 To 94
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I
                    ElaboraCampiG1(101) = rsLocale1.Fields("DB001101").Value
                    ElaboraCampiG1(102) = rsLocale1.Fields("DB001102").Value
                    ElaboraCampiG1(111) = rsLocale1.Fields("DB001111").Value
                    ElaboraCampiG1(112) = rsLocale1.Fields("DB001112").Value

                    ' dal DB001121 al DB001128
                    For I As Integer = 121 To 128
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I


                    ' dal DB001131 al DB001133
                    For I As Integer = 131 To 133
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ElaboraCampiG1(141) = rsLocale1.Fields("DB001141").Value
                    ElaboraCampiG1(142) = rsLocale1.Fields("DB001142").Value
                    ElaboraCampiG1(143) = rsLocale1.Fields("DB001143").Value

                    ElaboraCampiG1(151) = rsLocale1.Fields("DB001151").Value
                    ElaboraCampiG1(152) = rsLocale1.Fields("DB001152").Value
                    ElaboraCampiG1(153) = rsLocale1.Fields("DB001153").Value

                    ' dal DB001161 al DB001166
                    For I As Integer = 161 To 166
                        ElaboraCampiG1(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' The page receives PROGRESSIVO and MODULO from the G1 row and the recipient
                    ' code from the D row.
                    CreaFoglio4(ElaboraCampiG1, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)
                    ' The CreaFoglio5 array is filled from the same G1 row, in slots 261 to 403.
                    SvuotaCampi(ElaboraCampiG2, 0, ElaboraCampiG2.Length)

                    For I As Integer = 261 To 264
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    For I As Integer = 271 To 275
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I
                    ' dal DB001281 al 285
                    For I As Integer = 281 To 285
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001291 al 294
                    For I As Integer = 291 To 294
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ElaboraCampiG2(301) = rsLocale1.Fields("DB001301").Value
                    ElaboraCampiG2(302) = rsLocale1.Fields("DB001302").Value

                    ' dal DB001311 al 312
                    For I As Integer = 311 To 312
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I
                    ' dal DB001321 al 328
                    For I As Integer = 321 To 328
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001331 al 333
                    For I As Integer = 331 To 333
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001341 al 352
                    For I As Integer = 341 To 352
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001361 al 367
                    For I As Integer = 361 To 367
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001369 al 385
                    For I As Integer = 369 To 385
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001390 al 395
                    For I As Integer = 390 To 395
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001397 al 400
                    For I As Integer = 397 To 400
                        ElaboraCampiG2(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I
                    ElaboraCampiG2(403) = rsLocale1.Fields("DB001403").Value

                    CreaFoglio5(ElaboraCampiG2, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)


                    ' The SSE array mixes two sources. Slots 411 to 469 come from the G1 row, and
                    ' slots 470 to 550 come from the G2 row when one exists.
                    SvuotaCampi(ElaboraCampiSSE, 0, ElaboraCampiSSE.Length)

                    ' dal DB001411 al 413
                    For I As Integer = 411 To 413
                        ElaboraCampiSSE(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001415 al 427
                    For I As Integer = 415 To 427
                        ElaboraCampiSSE(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001431 al 444
                    For I As Integer = 431 To 444
                        ElaboraCampiSSE(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I


                    ' dal DB001455 al 0459
                    For I As Integer = 455 To 459
                        ElaboraCampiSSE(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' dal DB001461 al DB001469
                    For I As Integer = 461 To 469
                        ElaboraCampiSSE(I) = rsLocale1.Fields("DB001" & Format(I, "000").ToString).Value
                    Next I

                    ' execuzione di G2 SUB
                    rsLocale2 = New ADODB.Recordset
                    ' Opens this module's G2 row, matched on PROGRESSIVO and MODULO. This opening
                    ' serves only the SSE page, and it is closed before the same row is opened
                    ' again below.
                    rsLocale2.Open("SELECT * FROM G2 WHERE ID=" & Val(Idc) & " AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "' AND PROGRESSIVO=" & rsLocale.Fields("PROGRESSIVO").Value & " AND MODULO=" & rsLocale1.Fields("MODULO").Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                    ' Without a G2 row, no CreaFoglio6 page is built for this module, and the G1
                    ' values already placed in the SSE array go unused.
                    If rsLocale2.EOF = False Then
                        ' dal DB001470 al DB001477
                        For I As Integer = 470 To 477
                            ElaboraCampiSSE(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I
                        ' dal DB001481 al DB001488
                        For I As Integer = 481 To 488
                            ElaboraCampiSSE(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' Two columns joined with a dash fill one slot; for example, "10" and "20"
                        ' print as "10-20".
                        ElaboraCampiSSE(489) = rsLocale2.Fields("DB001A89").Value & "-" & rsLocale2.Fields("DB001B89").Value

                        ' dal DB001490 al DB001501
                        For I As Integer = 490 To 501
                            ElaboraCampiSSE(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' dal DB001511 al DB001516
                        For I As Integer = 511 To 516
                            ElaboraCampiSSE(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' dal DB001519 al DB001526
                        For I As Integer = 519 To 526
                            ElaboraCampiSSE(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' dal DB001531 al DB001550
                        For I As Integer = 531 To 550
                            ' Columns 531 to 550 also feed ElaboraCampiG2_2 below, so the same G2
                            ' values appear on two pages.
                            ElaboraCampiSSE(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        CreaFoglio6(ElaboraCampiSSE, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)
                    End If
                    rsLocale2.Close()
                    rsLocale2 = Nothing

                    ' These arrays are cleared before the G2 query, so a module with no G2 row
                    ' starts clean and prints nothing of the module before.
                    SvuotaCampi(ElaboraCampiG2_2, 0, ElaboraCampiG2_2.Length)
                    SvuotaCampi(ElaboraCampiQ2, 0, ElaboraCampiQ2.Length)
                    SvuotaCampi(ElaboraCampiG3, 0, ElaboraCampiG3.Length)
                    SvuotaCampi(R_Barrato, 0, R_Barrato.Length)
                    SvuotaCampi(F_Barrato, 0, F_Barrato.Length)
                    SvuotaCampi(V_Barrato, 0, V_Barrato.Length)
                    SvuotaCampi(L_Barrato, 0, L_Barrato.Length)
                    SvuotaCampi(H_Barrato, 0, H_Barrato.Length)
                    'ELABORAZIONE DI G2  **********************************************
                    rsLocale2 = New ADODB.Recordset
                    ' The G2 and G3 rows of the module are open at the same time. G2 fills the
                    ' G2_2, Q2 and G2_3 arrays and G3 slots 1 to 39, while G3 supplies the paired
                    ' Q2 values.
                    rsLocale2.Open("SELECT * FROM G2 WHERE ID=" & Val(Idc) & " AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "' AND PROGRESSIVO=" & rsLocale.Fields("PROGRESSIVO").Value & " AND MODULO=" & rsLocale1.Fields("MODULO").Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                    rsLocale3 = New ADODB.Recordset
                    rsLocale3.Open("SELECT * FROM G3 WHERE ID=" & Val(Idc) & " AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "' AND PROGRESSIVO=" & rsLocale.Fields("PROGRESSIVO").Value & " AND MODULO=" & rsLocale1.Fields("MODULO").Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                    ' Everything through CreaFoglio8, plus G3 slots 1 to 39, needs a G2 row.
                    ' Without one, those arrays stay as reset.
                    If rsLocale2.EOF = False Then
                        ' dal DB001531 al DB001554
                        For I As Integer = 531 To 554
                            ElaboraCampiG2_2(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' dal DB001561 al DB001566
                        For I As Integer = 561 To 566
                            ElaboraCampiG2_2(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' dal DB001571 al DB001582
                        For I As Integer = 571 To 582
                            ElaboraCampiG2_2(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' dal DB001591 al DB001602
                        For I As Integer = 591 To 602
                            ElaboraCampiG2_2(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I
                        ' dal DB001611 al DB001620
                        For I As Integer = 611 To 620
                            ElaboraCampiG2_2(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' dal DB001631 al DB001632
                        For I As Integer = 631 To 632
                            ElaboraCampiG2_2(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' dal DB001641 al 643
                        For I As Integer = 641 To 643
                            ElaboraCampiG2_2(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' faccio il loop per Q2
                        If rsLocale2.Fields("DB601001").Value = True Then ElaboraCampiQ2(1) = rsLocale2.Fields("DB601001").Value
                        ElaboraCampiQ2(2) = rsLocale2.Fields("DB601004").Value
                        ElaboraCampiQ2(3) = rsLocale2.Fields("DB601005").Value

                        ' Each letter ticks one box, and any other value ticks none. This first
                        ' block has boxes only for F and D, in slots 4 and 5, with its values in
                        ' slots 6 to 10. The DB603 to DB609 blocks below each take eight slots
                        ' with boxes for F, A and D: DB603 uses 11 to 18, and DB609 uses 59 to 66.
                        Select Case rsLocale2.Fields("DB602001").Value
                            Case "F"
                                ElaboraCampiQ2(4) = "X"
                            Case "D"
                                ElaboraCampiQ2(5) = "X"
                        End Select

                        ElaboraCampiQ2(6) = rsLocale2.Fields("DB602004").Value
                        ElaboraCampiQ2(7) = rsLocale2.Fields("DB602005").Value
                        ElaboraCampiQ2(8) = rsLocale2.Fields("DB602006").Value
                        ' The B07 text wins when it is not empty. Otherwise the A07 amount prints
                        ' only when it is above zero: 0 leaves slot 9 blank, while 12.50 prints.
                        If Len(rsLocale2.Fields("DB602B07").Value) > 0 Then
                            ElaboraCampiQ2(9) = rsLocale2.Fields("DB602B07").Value
                        Else
                            If CDec(rsLocale2.Fields("DB602A07").Value) > 0 Then
                                ElaboraCampiQ2(9) = rsLocale2.Fields("DB602A07").Value
                            End If
                        End If

                        ' The same True-only rule as slot 1 applies: the flag prints as "True" or
                        ' stays blank.
                        If rsLocale2.Fields("DB602008").Value = True Then
                            ElaboraCampiQ2(10) = rsLocale2.Fields("DB602008").Value
                        End If

                        ' The G3 pairs, when the module has a G3 row, fill slots 68..83 two per
                        ' row: DB602 goes to 68 and 69, DB603 to 70 and 71, and so on up to DB609
                        ' at 82 and 83.
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(68) = rsLocale3.Fields("DB602009").Value
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(69) = rsLocale3.Fields("DB602010").Value

                        ' The DB603 block fills slots 11 to 18, with the same box, B07/A07 and
                        ' flag rules.
                        Select Case rsLocale2.Fields("DB603001").Value
                            Case "F"
                                ElaboraCampiQ2(11) = "X"
                            Case "A"
                                ElaboraCampiQ2(12) = "X"
                            Case "D"
                                ElaboraCampiQ2(13) = "X"
                        End Select

                        ElaboraCampiQ2(14) = rsLocale2.Fields("DB603004").Value
                        ElaboraCampiQ2(15) = rsLocale2.Fields("DB603005").Value
                        ElaboraCampiQ2(16) = rsLocale2.Fields("DB603006").Value
                        If Len(rsLocale2.Fields("DB603B07").Value) > 0 Then
                            ElaboraCampiQ2(17) = rsLocale2.Fields("DB603B07").Value
                        Else
                            If CDec(rsLocale2.Fields("DB603A07").Value) > 0 Then
                                ElaboraCampiQ2(17) = rsLocale2.Fields("DB603A07").Value
                            End If
                        End If

                        If rsLocale2.Fields("DB603008").Value = True Then
                            ElaboraCampiQ2(18) = rsLocale2.Fields("DB603008").Value
                        End If

                        If rsLocale3.EOF = False Then ElaboraCampiQ2(70) = rsLocale3.Fields("DB603009").Value
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(71) = rsLocale3.Fields("DB603010").Value

                        ' The DB604 block fills slots 19 to 26 in the same pattern.
                        Select Case rsLocale2.Fields("DB604001").Value
                            Case "F"
                                ElaboraCampiQ2(19) = "X"
                            Case "A"
                                ElaboraCampiQ2(20) = "X"
                            Case "D"
                                ElaboraCampiQ2(21) = "X"
                        End Select

                        ElaboraCampiQ2(22) = rsLocale2.Fields("DB604004").Value
                        ElaboraCampiQ2(23) = rsLocale2.Fields("DB604005").Value
                        ElaboraCampiQ2(24) = rsLocale2.Fields("DB604006").Value
                        If Len(rsLocale2.Fields("DB604B07").Value) > 0 Then
                            ElaboraCampiQ2(25) = rsLocale2.Fields("DB604B07").Value
                        Else
                            If CDec(rsLocale2.Fields("DB604A07").Value) > 0 Then
                                ElaboraCampiQ2(25) = rsLocale2.Fields("DB604A07").Value
                            End If
                        End If

                        If rsLocale2.Fields("DB604008").Value = True Then
                            ElaboraCampiQ2(26) = rsLocale2.Fields("DB604008").Value
                        End If

                        If rsLocale3.EOF = False Then ElaboraCampiQ2(72) = rsLocale3.Fields("DB604009").Value
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(73) = rsLocale3.Fields("DB604010").Value

                        Select Case rsLocale2.Fields("DB605001").Value
                            Case "F"
                                ElaboraCampiQ2(27) = "X"
                            Case "A"
                                ElaboraCampiQ2(28) = "X"
                            Case "D"
                                ElaboraCampiQ2(29) = "X"
                        End Select

                        ElaboraCampiQ2(30) = rsLocale2.Fields("DB605004").Value
                        ElaboraCampiQ2(31) = rsLocale2.Fields("DB605005").Value
                        ElaboraCampiQ2(32) = rsLocale2.Fields("DB605006").Value
                        If Len(rsLocale2.Fields("DB605B07").Value) > 0 Then
                            ElaboraCampiQ2(33) = rsLocale2.Fields("DB605B07").Value
                        Else
                            If CDec(rsLocale2.Fields("DB605A07").Value) > 0 Then
                                ElaboraCampiQ2(33) = rsLocale2.Fields("DB605A07").Value
                            End If
                        End If

                        If rsLocale2.Fields("DB605008").Value = True Then
                            ElaboraCampiQ2(34) = rsLocale2.Fields("DB605008").Value
                        End If

                        If rsLocale3.EOF = False Then ElaboraCampiQ2(74) = rsLocale3.Fields("DB605009").Value
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(75) = rsLocale3.Fields("DB605010").Value

                        ' The DB606 block fills slots 35 to 42 in the same pattern.
                        Select Case rsLocale2.Fields("DB606001").Value
                            Case "F"
                                ElaboraCampiQ2(35) = "X"
                            Case "A"
                                ElaboraCampiQ2(36) = "X"
                            Case "D"
                                ElaboraCampiQ2(37) = "X"
                        End Select
                        ElaboraCampiQ2(38) = rsLocale2.Fields("DB606004").Value
                        ElaboraCampiQ2(39) = rsLocale2.Fields("DB606005").Value
                        ElaboraCampiQ2(40) = rsLocale2.Fields("DB606006").Value
                        If Len(rsLocale2.Fields("DB606B07").Value) > 0 Then
                            ElaboraCampiQ2(41) = rsLocale2.Fields("DB606B07").Value
                        Else
                            If CDec(rsLocale2.Fields("DB606A07").Value) > 0 Then
                                ElaboraCampiQ2(41) = rsLocale2.Fields("DB606A07").Value
                            End If
                        End If

                        If rsLocale2.Fields("DB606008").Value = True Then
                            ElaboraCampiQ2(42) = rsLocale2.Fields("DB606008").Value
                        End If

                        If rsLocale3.EOF = False Then ElaboraCampiQ2(76) = rsLocale3.Fields("DB606009").Value
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(77) = rsLocale3.Fields("DB606010").Value

                        Select Case rsLocale2.Fields("DB607001").Value
                            Case "F"
                                ElaboraCampiQ2(43) = "X"
                            Case "A"
                                ElaboraCampiQ2(44) = "X"
                            Case "D"
                                ElaboraCampiQ2(45) = "X"
                        End Select
                        ElaboraCampiQ2(46) = rsLocale2.Fields("DB607004").Value
                        ElaboraCampiQ2(47) = rsLocale2.Fields("DB607005").Value
                        ElaboraCampiQ2(48) = rsLocale2.Fields("DB607006").Value
                        If Len(rsLocale2.Fields("DB607B07").Value) > 0 Then
                            ElaboraCampiQ2(49) = rsLocale2.Fields("DB607B07").Value
                        Else
                            If CDec(rsLocale2.Fields("DB607A07").Value) > 0 Then
                                ElaboraCampiQ2(49) = rsLocale2.Fields("DB607A07").Value
                            End If
                        End If

                        If rsLocale2.Fields("DB607008").Value = True Then
                            ElaboraCampiQ2(50) = rsLocale2.Fields("DB607008").Value
                        End If

                        If rsLocale3.EOF = False Then ElaboraCampiQ2(78) = rsLocale3.Fields("DB607009").Value
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(79) = rsLocale3.Fields("DB607010").Value

                        Select Case rsLocale2.Fields("DB608001").Value
                            Case "F"
                                ElaboraCampiQ2(51) = "X"
                            Case "A"
                                ElaboraCampiQ2(52) = "X"
                            Case "D"
                                ElaboraCampiQ2(53) = "X"
                        End Select
                        ElaboraCampiQ2(54) = rsLocale2.Fields("DB608004").Value
                        ElaboraCampiQ2(55) = rsLocale2.Fields("DB608005").Value
                        ElaboraCampiQ2(56) = rsLocale2.Fields("DB608006").Value
                        If Len(rsLocale2.Fields("DB608B07").Value) > 0 Then
                            ElaboraCampiQ2(57) = rsLocale2.Fields("DB608B07").Value
                        Else
                            If CDec(rsLocale2.Fields("DB608A07").Value) > 0 Then
                                ElaboraCampiQ2(57) = rsLocale2.Fields("DB608A07").Value
                            End If
                        End If

                        If rsLocale2.Fields("DB608008").Value = True Then
                            ElaboraCampiQ2(58) = rsLocale2.Fields("DB608008").Value
                        End If

                        If rsLocale3.EOF = False Then ElaboraCampiQ2(80) = rsLocale3.Fields("DB608009").Value
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(81) = rsLocale3.Fields("DB608010").Value

                        ' The last block, DB609, fills slots 59 to 66.
                        Select Case rsLocale2.Fields("DB609001").Value
                            Case "F"
                                ElaboraCampiQ2(59) = "X"
                            Case "A"
                                ElaboraCampiQ2(60) = "X"
                            Case "D"
                                ElaboraCampiQ2(61) = "X"
                        End Select
                        ElaboraCampiQ2(62) = rsLocale2.Fields("DB609004").Value
                        ElaboraCampiQ2(63) = rsLocale2.Fields("DB609005").Value
                        ElaboraCampiQ2(64) = rsLocale2.Fields("DB609006").Value
                        If Len(rsLocale2.Fields("DB609B07").Value) > 0 Then
                            ElaboraCampiQ2(65) = rsLocale2.Fields("DB609B07").Value
                        Else
                            If CDec(rsLocale2.Fields("DB609A07").Value) > 0 Then
                                ElaboraCampiQ2(65) = rsLocale2.Fields("DB609A07").Value
                            End If
                        End If

                        If rsLocale2.Fields("DB609008").Value = True Then
                            ElaboraCampiQ2(66) = rsLocale2.Fields("DB609008").Value
                        End If

                        If rsLocale3.EOF = False Then ElaboraCampiQ2(82) = rsLocale3.Fields("DB609009").Value
                        If rsLocale3.EOF = False Then ElaboraCampiQ2(83) = rsLocale3.Fields("DB609010").Value
                        ' Slot 67 takes DB610001 as it is, after the eight blocks.
                        ElaboraCampiQ2(67) = rsLocale2.Fields("DB610001").Value

                        ' G2_2 slots 701 to 713 also come from the G2 row. Slots 701 to 712 are
                        ' read again into G2_3 for CreaFoglio8.
                        For I As Integer = 701 To 713
                            ElaboraCampiG2_2(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        ' CreaFoglio7 gets the G2_2 and Q2 arrays together, for the same module
                        ' and recipient.
                        CreaFoglio7(ElaboraCampiG2_2, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value, ElaboraCampiQ2)

                        SvuotaCampi(ElaboraCampiG2_3, 0, ElaboraCampiG2_3.Length)

                        ' dal DB001701 al DB001712
                        For I As Integer = 701 To 712
                            ElaboraCampiG2_3(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        For I As Integer = 741 To 746
                            ElaboraCampiG2_3(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        For I As Integer = 761 To 766
                            ElaboraCampiG2_3(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        For I As Integer = 771 To 775
                            ElaboraCampiG2_3(I) = rsLocale2.Fields("DB001" & Format(I, "000").ToString).Value
                        Next I

                        CreaFoglio8(ElaboraCampiG2_3, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)

                        'ELABORAZIONE DI G3  **********************************************

                        For ic As Integer = 1 To 39
                            If ic = 13 Then
                                ElaboraCampiG3(ic) = rsLocale2.Fields("DC001A13").Value & rsLocale2.Fields("DC001B13").Value
                            Else
                                ElaboraCampiG3(ic) = rsLocale2.Fields("DC001" & Format(ic, "000").ToString).Value
                            End If
                        Next

                    End If
                    ' Both the G3 and G2 recordsets are closed for each module, whether or not
                    ' rows were found.
                    rsLocale3.Close()
                    rsLocale3 = Nothing
                    rsLocale2.Close()
                    rsLocale2 = Nothing

                    rsLocale2 = New ADODB.Recordset
                    ' **********************
                    rsLocale2.Open("SELECT * FROM G3 WHERE ID=" & Val(Idc) & " AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "' AND PROGRESSIVO=" & rsLocale.Fields("PROGRESSIVO").Value & " AND MODULO=" & rsLocale1.Fields("MODULO").Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                    If rsLocale2.EOF = False Then
                        Dim I As Integer
                        ' Slots 40 to 65 and 71 to 76 come from the G3 row, while 66 to 70 stay
                        ' blank.
                        For ic As Integer = 40 To 65
                            ElaboraCampiG3(ic) = rsLocale2.Fields("DC001" & Format(ic, "000").ToString).Value
                        Next

                        ' dal DC001071 al 076
                        For ic As Integer = 71 To 76
                            ElaboraCampiG3(ic) = rsLocale2.Fields("DC001" & Format(ic, "000").ToString).Value
                        Next

                        'anteprima DC001008
                        ElaboraCampiG3(8) = Trim(ElaboraCampiG3(8))
                        ' Trimmed first so leading spaces do not shift positions. Each character
                        ' maps to one box: "0", or no character past the end of a short value,
                        ' leaves it blank and any other character ticks it,
                        ' e.g. "100000000001" ticks boxes 1 and 12. Slots 8 and 38 were read from
                        ' the G2 row; 40, 44 and 50 from this G3 row.
                        For ic As Integer = 1 To 12
                            R_Barrato(ic) = Mid(ElaboraCampiG3(8), ic, 1)
                            If R_Barrato(ic) = "0" Or R_Barrato(ic) = "" Then
                                R_Barrato(ic) = ""
                            Else
                                R_Barrato(ic) = "X"
                            End If
                        Next


                        ' The F boxes follow the same rule. Mid reads only positions 1 to 12, so
                        ' characters past the twelfth never print; a 14-character value loses its
                        ' last two.
                        ElaboraCampiG3(38) = Trim(ElaboraCampiG3(38))
                        For ic As Integer = 1 To 12
                            F_Barrato(ic) = Mid(ElaboraCampiG3(38), ic, 1)
                            If F_Barrato(ic) = "0" Or F_Barrato(ic) = "" Then
                                F_Barrato(ic) = ""
                            Else
                                F_Barrato(ic) = "X"
                            End If
                        Next

                        ElaboraCampiG3(40) = Trim(ElaboraCampiG3(40))
                        For ic As Integer = 1 To 12
                            V_Barrato(ic) = Mid(ElaboraCampiG3(40), ic, 1)
                            If V_Barrato(ic) = "0" Or V_Barrato(ic) = "" Then
                                V_Barrato(ic) = ""
                            Else
                                V_Barrato(ic) = "X"
                            End If
                        Next

                        ElaboraCampiG3(44) = Trim(ElaboraCampiG3(44))
                        For ic As Integer = 1 To 12
                            L_Barrato(ic) = Mid(ElaboraCampiG3(44), ic, 1)
                            If L_Barrato(ic) = "0" Or L_Barrato(ic) = "" Then
                                L_Barrato(ic) = ""
                            Else
                                L_Barrato(ic) = "X"
                            End If
                        Next

                        ElaboraCampiG3(50) = Trim(ElaboraCampiG3(50))
                        For ic As Integer = 1 To 12
                            H_Barrato(ic) = Mid(ElaboraCampiG3(50), ic, 1)
                            If H_Barrato(ic) = "0" Or H_Barrato(ic) = "" Then
                                H_Barrato(ic) = ""
                            Else
                                H_Barrato(ic) = "X"
                            End If
                        Next


                        ' CreaFoglio9 receives the G3 array together with all five tick arrays.
                        CreaFoglio9(ElaboraCampiG3, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value, R_Barrato, F_Barrato, V_Barrato, L_Barrato, H_Barrato)

                        ' Slots 801 to 893 take the DF001 column with the same suffix. The A and B
                        ' pairs are joined with a dash in slots 820 to 822, 835 to 837, 857 to
                        ' 859, 875 and 883.
                        SvuotaCampi(ElaboraCampiG3_1, 0, ElaboraCampiG3_1.Length)

                        ' dal DF001801 al 0819
                        For IC As Integer = 801 To 819
                            ElaboraCampiG3_1(IC) = rsLocale2.Fields("DF001" & Format(IC, "000").ToString).Value
                        Next IC

                        ElaboraCampiG3_1(820) = rsLocale2.Fields("DF001A20").Value & "-" & rsLocale2.Fields("DF001B20").Value
                        ElaboraCampiG3_1(821) = rsLocale2.Fields("DF001A21").Value & "-" & rsLocale2.Fields("DF001B21").Value
                        ElaboraCampiG3_1(822) = rsLocale2.Fields("DF001A22").Value & "-" & rsLocale2.Fields("DF001B22").Value

                        ' dal DF001823 al 0834
                        For IC As Integer = 823 To 834
                            ElaboraCampiG3_1(IC) = rsLocale2.Fields("DF001" & Format(IC, "000").ToString).Value
                        Next IC
                        ElaboraCampiG3_1(835) = rsLocale2.Fields("DF001A35").Value & "-" & rsLocale2.Fields("DF001B35").Value
                        ElaboraCampiG3_1(836) = rsLocale2.Fields("DF001A36").Value & "-" & rsLocale2.Fields("DF001B36").Value
                        ElaboraCampiG3_1(837) = rsLocale2.Fields("DF001A37").Value & "-" & rsLocale2.Fields("DF001B37").Value
                        For IC As Integer = 838 To 853
                            ElaboraCampiG3_1(IC) = rsLocale2.Fields("DF001" & Format(IC, "000").ToString).Value
                        Next IC

                        ElaboraCampiG3_1(854) = rsLocale2.Fields("DF001854").Value
                        ElaboraCampiG3_1(855) = rsLocale2.Fields("DF001855").Value
                        ElaboraCampiG3_1(856) = rsLocale2.Fields("DF001856").Value
                        ElaboraCampiG3_1(857) = rsLocale2.Fields("DF001A57").Value & "-" & rsLocale2.Fields("DF001B57").Value
                        ElaboraCampiG3_1(858) = rsLocale2.Fields("DF001A58").Value & "-" & rsLocale2.Fields("DF001B58").Value
                        ElaboraCampiG3_1(859) = rsLocale2.Fields("DF001A59").Value & "-" & rsLocale2.Fields("DF001B59").Value

                        ' dal DF001860 al 0874
                        For IC As Integer = 860 To 874
                            ElaboraCampiG3_1(IC) = rsLocale2.Fields("DF001" & Format(IC, "000").ToString).Value
                        Next IC
                        ElaboraCampiG3_1(875) = rsLocale2.Fields("DF001A75").Value & "-" & rsLocale2.Fields("DF001B75").Value

                        ' dal DF001876 al 0882
                        For IC As Integer = 876 To 882
                            ElaboraCampiG3_1(IC) = rsLocale2.Fields("DF001" & Format(IC, "000").ToString).Value
                        Next IC
                        ElaboraCampiG3_1(883) = rsLocale2.Fields("DF001A83").Value & "-" & rsLocale2.Fields("DF001B83").Value

                        ' dal DF001884 al 0893
                        For IC As Integer = 884 To 893
                            ElaboraCampiG3_1(IC) = rsLocale2.Fields("DF001" & Format(IC, "000").ToString).Value
                        Next IC

                        CreaFoglio10(ElaboraCampiG3_1, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)

                        SvuotaCampi(ElaboraCampiG3_2, 0, ElaboraCampiG3_2.Length)
                        I = 894
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001894").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001895").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001A96").Value & "-" & rsLocale2.Fields("DF001B96").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001A97").Value & "-" & rsLocale2.Fields("DF001B97").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001898").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001899").Value : I += 1

                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001900").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001901").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001902").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001903").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001904").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001905").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001906").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001907").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001908").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001909").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001910").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001911").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001912").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001913").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001914").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001915").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001916").Value : I += 1
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001917").Value : I += 1
                        I = 920
                        ElaboraCampiG3_2(I) = rsLocale2.Fields("DF001920").Value : I += 1

                        CreaFoglio11(ElaboraCampiG3_2, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)

                        'ELABORAZIONE DI H  **********************************************
                        SvuotaCampi(ElaboraCampiH, 1, ElaboraCampiH.Length)
                        I = 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001001").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001002").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001003").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001004").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001005").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001006").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001007").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001008").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001009").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001010").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001011").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001012").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001013").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001014").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001015").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001016").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001017").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001018").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001019").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001020").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001021").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001022").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001023").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001024").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001025").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001026").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001027").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001028").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001029").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001030").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001031").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001032").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001033").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001034").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001035").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001036").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001037").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001038").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001039").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001040").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001041").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001042").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001043").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001044").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001045").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001046").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001047").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001048").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001049").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001050").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001051").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001052").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001053").Value : I += 1
                        ElaboraCampiH(I) = rsLocale2.Fields("DN001054").Value : I += 1
                        ' The CreaFoglio12 page exists only for modules that have a G3 row.
                        CreaFoglio12(ElaboraCampiH, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)
                    End If
                    rsLocale2.Close()
                    rsLocale2 = Nothing

                    ' Moves to the next G1 module; the inner recordsets for this module are
                    ' already closed.
                    rsLocale1.MoveNext()
                Loop
                rsLocale1.Close()
                rsLocale1 = Nothing


                ' faccio il loop per AU
                rsLocale1 = New ADODB.Recordset
                ' Table H supplies the CreaFoglio13 pages, one per module of this recipient, in
                ' MODULO order.
                rsLocale1.Open("SELECT * FROM H WHERE ID=" & Val(Idc) & " AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "' AND PROGRESSIVO=" & rsLocale.Fields("PROGRESSIVO").Value & " ORDER BY MODULO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                While rsLocale1.EOF = False
                    SvuotaCampi(ElaboraCampiAU, 1, ElaboraCampiAU.Length)
                    Dim I As Integer = 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001001").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001002").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001003").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001004").Value : I += 1

                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001005").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001006").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001007").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001008").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001009").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001010").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001011").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001012").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001013").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001014").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001015").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001016").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001017").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001018").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001019").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001020").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001021").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001022").Value : I += 1
                    I = 29
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001029").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001030").Value : I += 1
                    I = 32
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001032").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001033").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001034").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001035").Value : I += 1

                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001036").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001037").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001038").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001039").Value : I += 1
                    I = 41
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001041").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001042").Value : I += 1
                    I = 52
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001052").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001053").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001054").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001055").Value : I += 1

                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001056").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001057").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001058").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001059").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001060").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001061").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001062").Value : I += 1
                    I = 71
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001071").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001072").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001073").Value : I += 1
                    I = 101
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001101").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001102").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001103").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001104").Value : I += 1

                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001105").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001106").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001107").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001108").Value : I += 1
                    I = 131
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001131").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001132").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001133").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001134").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001135").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001136").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001137").Value : I += 1
                    ElaboraCampiAU(I) = rsLocale1.Fields("AU001138").Value : I += 1
                    ' The page takes PROGRESSIVO and MODULO from the H row and the recipient code
                    ' from the D row.
                    CreaFoglio13(ElaboraCampiAU, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)

                    rsLocale1.MoveNext()
                End While
                rsLocale1.Close()
                rsLocale1 = Nothing

                'ELABORAZIONE DI L  **********************************************
                rsLocale1 = New ADODB.Recordset
                ' Table L gives one CreaFoglio14 page per module, in MODULO order.
                rsLocale1.Open("SELECT * FROM L WHERE ID=" & Val(Idc) & " AND CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "' AND PROGRESSIVO=" & rsLocale.Fields("PROGRESSIVO").Value & " ORDER BY MODULO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                While rsLocale1.EOF = False
                    SvuotaCampi(ElaboraCampiL, 1, ElaboraCampiL.Length)

                    ' 21 caselle
                    ' dal 001 a 021
                    For I As Integer = 1 To 21
                        ' There are five runs of 21 slots: 1 to 21, 101 to 121, 201 to 221, 301 to
                        ' 321 and 401 to 421. The field name is "LB001" plus the three-digit slot;
                        ' for example, slot 205 reads LB001205.
                        ElaboraCampiL(I) = rsLocale1.Fields("LB001" & Format(I, "000").ToString).Value
                    Next I

                    ' 21 caselle
                    ' dal 101 a 121
                    For I As Integer = 101 To 121
                        ElaboraCampiL(I) = rsLocale1.Fields("LB001" & Format(I, "000").ToString).Value
                    Next I

                    ' 21 caselle
                    ' dal 201 a 221
                    For I As Integer = 201 To 221
                        ElaboraCampiL(I) = rsLocale1.Fields("LB001" & Format(I, "000").ToString).Value
                    Next I

                    ' 21 caselle
                    ' dal 301 a 321
                    For I As Integer = 301 To 321
                        ElaboraCampiL(I) = rsLocale1.Fields("LB001" & Format(I, "000").ToString).Value
                    Next I

                    ' 21 caselle
                    ' dal 401 a 421
                    For I As Integer = 401 To 421
                        ElaboraCampiL(I) = rsLocale1.Fields("LB001" & Format(I, "000").ToString).Value
                    Next I
                    CreaFoglio14(ElaboraCampiL, rsLocale1.Fields("PROGRESSIVO").Value, rsLocale1.Fields("MODULO").Value, rsLocale.Fields("CF").Value)

                    rsLocale1.MoveNext()
                End While
                rsLocale1.Close()
                rsLocale1 = Nothing

                ' Moves to the next recipient, after all of this recipient's D, module, H and L
                ' pages are built.
                rsLocale.MoveNext()
            Loop
            rsLocale.Close()
            rsLocale = Nothing
        End If

        ' On a normal end, Base is closed, the cursor restored and res returned. res is True
        ' unless the model check failed.
        Base.Close()
        Base = Nothing
        Cursor.Current = Cursors.Default
        Return res
' Any runtime error above arrives here with Err set, including the ArgumentException from
' ColonnaDellaTabellaD.
errori:
        ' When the answer is "N", processing stops, the wait form closes and False is returned,
        ' so the caller does not treat the incomplete print as done.
        If GestioneERRORE(Err.Number, Err.Description, "DLLStampaModello - Compare", False) <> "N" Then
            ' Resume Next continues at the statement after the one that failed. So a failed field
            ' read leaves that slot unchanged, and its page is still built.
            Resume Next
        End If
        res = False
        frmProg.Close()
        Cursor.Current = Cursors.Default
        Return res
    End Function

    ''' <summary>
    ''' Maps a sort field name to the exact spelling of a D column and throws when none matches.
    ''' This way, only an existing column name is placed in SQL text as an identifier.
    ''' </summary>
    Private Function ColonnaDellaTabellaD(ByVal NomeCampo As String) As String
        Dim rsCampi As New ADODB.Recordset
        Dim Trovato As String = Nothing
        ' WHERE 1=0 returns no rows, but the Fields collection still lists every column of D.
        rsCampi.Open("SELECT * FROM D WHERE 1=0", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        For Each Campo As ADODB.Field In rsCampi.Fields
            ' The match ignores case and the outer spaces of NomeCampo, so " cognome " matches
            ' COGNOME and the column's own spelling is returned.
            If String.Equals(Campo.Name, Trim(NomeCampo), StringComparison.OrdinalIgnoreCase) Then
                Trovato = Campo.Name
                Exit For
            End If
        Next
        rsCampi.Close()
        ' No match throws an exception naming the field. In IniziaStampa, errori catches it.
        If Trovato Is Nothing Then Throw New ArgumentException("Campo di ordinamento non presente nella tabella D: " & NomeCampo)
        Return Trovato
    End Function

End Class
