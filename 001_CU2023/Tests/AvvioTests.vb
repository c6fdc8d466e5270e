Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start of CU2023: it opens the database named by the settings and brings it up to date.
''' Run with HOME pointing at a folder of the test run's own, where Mono keeps the settings.
''' </summary>
Public Class AvvioTests

    ''' <summary>
    ''' Gives each test a new database and rewrites the three settings it depends on. The settings
    ''' outlive a test, so without this reset one test's Conversione2022 "Si" or CU2022 path would
    ''' carry into the next. Tests that want last year's companies set the CU2022 path again after
    ''' this call.
    ''' </summary>
    Private Shared Function Prepara() As DatabaseDiProva
        Dim Db As New DatabaseDiProva()
        SaveSetting("CU2023", "Costanti", "Connessione", Db.Percorso)
        SaveSetting("CU2023", "Costanti", "Conversione2022", "No")
        SaveSetting("CU2022", "Costanti", "Connessione", "")
        Return Db
    End Function

    Private Shared Function Cu2022ConDueAziende() As DatabaseDiProva
        Dim Vecchio As New DatabaseDiProva("cu2022.db")
        For Each Codice As String In {"AZ1", "AZ2"}
            Vecchio.Esegui("INSERT INTO AB_AZIENDE (CodiceAz, CF, PERSONA, COGNOME, NOME, RS, COMUNE, PR, CAP, INDIRIZZO, TEL_FAX, EMAIL, CODICEATTIVITA, CODICESEDE, RCF, RCODICECARICA, RCOGNOME, RNOME, RCFRS, INTCF, RCASIPARTICOLARI, ABACO) " &
                           "VALUES (@p0, 'CF' || @p0, 0, '', '', 'Ditta ' || @p0, 'Roma', 'RM', '00100', 'Via Roma 1', '06 1', 'a@b.it', '1', '0', 'RCF', '1', 'Rossi', 'Mario', '', '', 1, 'X')", Codice)
        Next
        Return Vecchio
    End Function

    <Fact>
    Public Sub LAvvioAggiornaIlDatabaseECopiaLeAziendeDelloScorsoAnno()
        Dim Db As DatabaseDiProva = Prepara()
        ' A stored release older than the assembly's, so the start has to bring the database up to
        ' date.
        Db.Esegui("INSERT INTO _RELEASE (Major, Minor, Revision) VALUES ('000', '009', '000')")
        ' These G1 and G3 rows exist before the start runs, so the counts below show what the
        ' conversion leaves in the new columns of existing rows.
        Db.Esegui("INSERT INTO G1 (ID, CodiceAz, PROGRESSIVO, MODULO) VALUES (1, 'AZ1', 1, 1)")
        Db.Esegui("INSERT INTO G3 (ID, CodiceAz, PROGRESSIVO, MODULO) VALUES (1, 'AZ1', 1, 1)")
        SaveSetting("CU2022", "Costanti", "Connessione", Cu2022ConDueAziende().Percorso)

        basMain.Main({})

        ' For version 1.2.3 the expected text is "001002003", which is compared with the three
        ' release columns joined together.
        Dim Versione As Version = GetType(basMain).Assembly.GetName().Version
        Assert.Equal(Format(Versione.Major, "000") & Format(Versione.Minor, "000") & Format(Versione.Revision, "000"),
                     Db.Leggi("SELECT Major || Minor || Revision FROM _RELEASE"))
        Assert.Equal(1L, Db.Leggi("SELECT COUNT(*) FROM _RELEASE"))
        Assert.Equal(1L, Db.Leggi("SELECT COUNT(*) FROM G1 WHERE DB001390 = 0 AND DB001397 = 0 AND DB001004 = 0"))
        Assert.Equal(1L, Db.Leggi("SELECT COUNT(*) FROM G3 WHERE DB602009 = 0 AND DB605009 = 0 AND DB609009 = 0 AND DB602010 = 0 AND DB609010 = 0"))
        ' For n from 2 to 9 the GLOB accepts DB60n000, DB60n009, DB60n010 and DB60n019, and NOT
        ' GLOB drops names ending in 000 to 008. The result of 16 means DB60n009 and DB60n010 each
        ' exist for all eight values of n, and that no DB60n019 column exists.
        Assert.Equal(16L, Db.Leggi("SELECT COUNT(*) FROM pragma_table_info('G3') WHERE name GLOB 'DB60[2-9]0[01][09]' AND name NOT GLOB '*00[0-8]'"))
        ' The subquery orders by code, so the joined text shows that both companies were copied,
        ' AZ1 first.
        Assert.Equal("Ditta AZ1,Ditta AZ2", Db.Leggi("SELECT group_concat(RS) FROM (SELECT RS FROM AB_AZIENDE ORDER BY CodiceAz)"))
        ' The source rows had RCASIPARTICOLARI 1, so a count of 0 means the copy set that column
        ' to 0 and kept ABACO as 'X'.
        Assert.Equal(0L, Db.Leggi("SELECT COUNT(*) FROM AB_AZIENDE WHERE RCASIPARTICOLARI <> 0 OR ABACO <> 'X'"))
        Assert.Equal("Si", GetSetting("CU2023", "Costanti", "Conversione2022", ""))
    End Sub

    <Fact>
    Public Sub UnSecondoAvvioNonCopiaDiNuovo()
        Dim Db As DatabaseDiProva = Prepara()
        SaveSetting("CU2022", "Costanti", "Connessione", Cu2022ConDueAziende().Percorso)
        basMain.Main({})
        ' Empties the table so that any row appearing after the second start could only come from
        ' a second copy.
        Db.Esegui("DELETE FROM AB_AZIENDE")

        basMain.Main({})

        Assert.Equal(0L, Db.Leggi("SELECT COUNT(*) FROM AB_AZIENDE"))
        Assert.Equal(1L, Db.Leggi("SELECT COUNT(*) FROM _RELEASE"))
    End Sub

    <Fact>
    Public Sub ConAziendeGiaPresentiNonCopiaMaSegnaLaConversione()
        Dim Db As DatabaseDiProva = Prepara()
        ' A company of this year's own already exists, which is enough to stop the copy. The
        ' conversion flag is still set to "Si".
        Db.Esegui("INSERT INTO AB_AZIENDE (CodiceAz, RS) VALUES ('MIA', 'Mia')")
        SaveSetting("CU2022", "Costanti", "Connessione", Cu2022ConDueAziende().Percorso)

        basMain.Main({})

        Assert.Equal("MIA", Db.Leggi("SELECT group_concat(CodiceAz) FROM AB_AZIENDE"))
        Assert.Equal("Si", GetSetting("CU2023", "Costanti", "Conversione2022", ""))
    End Sub

    <Fact>
    Public Sub VerifiEsistenzaCampoVuoleTuttiICampiELaTabella()
        Prepara()
        basMain.Main({})

        ' True only when the table exists and has every named field. Naming no field at all gives
        ' False.
        Assert.True(VerifiEsistenzaCampo("G3", "DB602009", "DB609010"))
        Assert.False(VerifiEsistenzaCampo("G3", "DB602009", "NONCE"))
        Assert.False(VerifiEsistenzaCampo("NONCE", "ID"))
        Assert.False(VerifiEsistenzaCampo("G3"))
    End Sub

    <Fact>
    Public Sub UnErroreArrivaAGestioneErroreEConSiIlProgrammaVaAvanti()
        Dim Db As DatabaseDiProva = Prepara()
        ' Without _RELEASE the conversion raises an error. Answering Yes to the message box lets
        ' the run continue, and the G1 and G3 checks below show the later steps still ran.
        Db.Esegui("DROP TABLE _RELEASE")
        Db.Esegui("INSERT INTO G1 (ID, CodiceAz, PROGRESSIVO, MODULO) VALUES (1, 'AZ1', 1, 1)")

        Dim Messaggi As List(Of String) = DatabaseDiProva.RispondiAiMessaggi("Yes", Sub() basMain.Main({}))

        Assert.NotEmpty(Messaggi)
        Assert.Contains("Conversioni", String.Join(" ", Messaggi))
        Assert.Equal(1L, Db.Leggi("SELECT COUNT(*) FROM G1 WHERE DB001390 = 0"))
        Assert.True(VerifiEsistenzaCampo("G3", "DB602009"))
    End Sub

    <Fact>
    Public Sub SeIlFileDelDatabaseMancaDiceSoloErroreDiReteODiscoEFinisce()
        Prepara()
        ' The folder does not exist. Single() fails if a second box appears, so the start must
        ' stop after the one network or disk message.
        SaveSetting("CU2023", "Costanti", "Connessione", Path.Combine(Path.GetTempPath(), "manca", "cu.db"))

        Dim Messaggi As List(Of String) = DatabaseDiProva.RispondiAiMessaggi("OK|Yes", Sub() basMain.Main({}))

        Assert.StartsWith("Errore di rete o disco: ", Messaggi.Single())
    End Sub

    <Theory>
    <InlineData("ORDINARIO", "7.pdf")>
    <InlineData("SINTETICO", "10.pdf")>
    Public Sub ConUnModelloMancanteNonStampaELoDiceInUnMessaggio(ByVal Tipo As String, ByVal Modello As String)
        Prepara()
        ' ProperCase turns "ORDINARIO" into "Ordinario", the same folder name that Main builds
        ' from args(0).
        Dim Pdf As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Modelli", StrConv(Tipo, VbStrConv.ProperCase), Modello)
        ' The template is renamed, not deleted, and the Finally block restores it even if an
        ' assertion fails, so later tests still find it.
        File.Move(Pdf, Pdf & ".via")
        Try
            Dim Messaggi As List(Of String) = DatabaseDiProva.RispondiAiMessaggi("OK", Sub() basMain.Main({Tipo, "1", "AZ1", "0", "PROGRESSIVO"}))

            Assert.Contains("manca almeno uno dei modelli PDF", Messaggi.Single())
            ' No PDF may appear anywhere under the Personal folder, so the failed print saved
            ' nothing.
            Assert.Empty(Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "*.pdf", SearchOption.AllDirectories))
        Finally
            File.Move(Pdf & ".via", Pdf)
        End Try
    End Sub
End Class
