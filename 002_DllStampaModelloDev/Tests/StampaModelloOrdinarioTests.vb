Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StampaModelloOrdinarioTests
    ''' <summary>
    ''' Prints with the Ordinario templates and returns the path of the single new PDF in the
    ''' declaration's folder.
    ''' </summary>
    Private Shared Function Stampa(ByVal Dichiarazione As DichiarazioneDiProva, ByVal Progressivo As Long, ByVal Campo As String, ByVal DaStampare As String) As String
        Return Dichiarazione.Stampa(New clsStampaModelloOrdinario, "Ordinario", Progressivo, Campo, DaStampare)
    End Function

    <Fact>
    Public Sub StampaIlModelloOrdinarioDiUnaDichiarazione()
        ' Old PDFs in TEMP are removed first so that the count of 24 files below counts only this
        ' print's temporary pages.
        Dim Temp As String = Environment.GetEnvironmentVariable("TEMP")
        For Each Vecchio As String In Directory.GetFiles(Temp, "*.pdf")
            File.Delete(Vecchio)
        Next
        ' Progressivo 0 prints both recipients.
        Dim Pagine As List(Of String) = DichiarazioneDiProva.Pagine(Stampa(New DichiarazioneDiProva(), 0, "PROGRESSIVO", ""))

        ' Cover and CT once; per recipient D, G1 (4, 5), G2 (6-8), G3 (9-12); then H and L of VERDI.
        Assert.Equal(24, Pagine.Count)
        ' Each page is saved to a temporary file of its own, even within the same second.
        Assert.Equal(24, Directory.GetFiles(Temp, "*.pdf").Length)
        Assert.Contains("ACME SRL", Pagine(0))
        Assert.Contains("ct@acme.it", Pagine(1))
        ' Maps to pages 2 to 13, which are VERDI's D, G1, G2, G3, H and L. Each value is the seed
        ' plus progressivo 1, for example 11110 + 1 = 11111. "7011" is expected without decimals.
        Dim Attesi As String() = {"VERDI", FormatNumber(11111, 2), FormatNumber(2611, 2), FormatNumber(4701, 2), FormatNumber(5311, 2), "7011",
                                  "DC-1", FormatNumber(8011, 2), FormatNumber(8941, 2), "DN-1", "AUTONOMO-1", "LB-1"}
        For i As Integer = 0 To Attesi.Length - 1
            Assert.Contains(Attesi(i), Pagine(2 + i))
        Next
        For i As Integer = 3 To 13
            Assert.Contains(DichiarazioneDiProva.CF1, Pagine(i))
        Next
        Assert.Contains(FormatNumber(6201, 2), Pagine(8))
        Assert.Contains(FormatNumber(6301, 2), Pagine(8))
        Assert.Contains(FormatNumber(4031, 2), Pagine(4))
        ' VERDI takes pages 2 to 13, so BIANCHI's D page comes next at 14. BIANCHI's G3 pages are
        ' the last four, since BIANCHI has no H or L row.
        Assert.Contains("BIANCHI", Pagine(14))
        Assert.Contains(FormatNumber(8942, 2), Pagine(22))
        Assert.Contains("DN-2", Pagine(23))
    End Sub

    <Fact>
    Public Sub UnProgressivoStampaSoloQuelPercipiente()
        ' Progressivo 2 gives cover, CT and BIANCHI's ten pages: 2 + 1 + 2 + 3 + 4 = 12.
        Dim Pagine As List(Of String) = DichiarazioneDiProva.Pagine(Stampa(New DichiarazioneDiProva(), 2, "PROGRESSIVO", ""))

        Assert.Equal(12, Pagine.Count)
        Assert.Contains("BIANCHI", Pagine(2))
        Assert.DoesNotContain("VERDI", String.Join("", Pagine))
    End Sub

    <Fact>
    Public Sub IlCampoDOrdinamentoOrdinaEFiltraSenzaBadareAlleMaiuscole()
        Dim Dichiarazione As New DichiarazioneDiProva()
        ' The field name is accepted despite its spaces and lower case. Sorting by surname puts
        ' BIANCHI's D page at 2 and VERDI's at 12.
        Dim Ordinate As List(Of String) = DichiarazioneDiProva.Pagine(Stampa(Dichiarazione, 0, " cognome ", ""))
        Assert.Contains("BIANCHI", Ordinate(2))
        Assert.Contains("VERDI", Ordinate(12))

        ' Filtering on VERDI leaves the cover, CT and VERDI's twelve pages, 14 in all.
        Dim Filtrate As List(Of String) = DichiarazioneDiProva.Pagine(Stampa(Dichiarazione, 0, "COGNOME", "VERDI"))
        Assert.Equal(14, Filtrate.Count)
        Assert.DoesNotContain("BIANCHI", String.Join("", Filtrate))
    End Sub

    <Fact>
    Public Sub UnCampoDOrdinamentoCheNonEInDNonArrivaAllaQuery()
        Dim Dichiarazione As New DichiarazioneDiProva()
        Dim Modello As New clsStampaModelloOrdinario
        Dim Esito As Boolean = True
        ' The field name is checked against the columns of D. When it is not one of them, a
        ' message box appears, both D rows stay, ChiudiXErrore becomes SI and IniziaStampa returns
        ' False.
        Dim Messaggi As List(Of String) = DatabaseDiProva.RispondiAiMessaggi("No",
            Sub() Esito = Modello.IniziaStampa(DichiarazioneDiProva.Modelli("Ordinario"), "1", Dichiarazione.Connessione, "AZ1", 0, "PROGRESSIVO; DROP TABLE D", ""))

        Assert.Contains("Campo di ordinamento non presente nella tabella D", Messaggi.Single())
        Assert.Equal(2L, Dichiarazione.Db.Leggi("SELECT COUNT(*) FROM D"))
        Assert.Equal("SI", GetSetting("CU2023", "Run", "ChiudiXErrore", ""))
        ' The print stopped, so it is not reported as done.
        Assert.False(Esito)
    End Sub

    <Fact>
    Public Sub UnModuloSenzaG2OSenzaG3NonPrendeIDatiDelModuloPrima()
        Dim Dichiarazione As New DichiarazioneDiProva()
        ' VERDI's module 2 has G3 but no G2; BIANCHI's module 1 has G2 but no G3.
        Dichiarazione.Db.Riga("G1", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", 1, "MODULO", 2, "DB001001", 11121)
        Dichiarazione.Db.Riga("G3", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", 1, "MODULO", 2, "DN001001", "DN-12",
                              "DC001040", "000000000000", "DC001044", "000000000000", "DC001050", "000000000000")
        ' Removing BIANCHI's G3 rows takes away 4 pages. Module 2 adds a G1 page pair and four G3
        ' pages but no G2, so 24 - 4 + 6 = 26.
        Dichiarazione.Db.Esegui("DELETE FROM G3 WHERE PROGRESSIVO = 2")
        Dim Pagine As List(Of String) = Nothing

        Dim Messaggi As List(Of String) = DatabaseDiProva.RispondiAiMessaggi("Yes", Sub() Pagine = DichiarazioneDiProva.Pagine(Stampa(Dichiarazione, 0, "PROGRESSIVO", "")))

        Assert.Empty(Messaggi)
        Assert.Equal(26, Pagine.Count)
        ' Module 2's G3 page (9) holds none of module 1's G2 slots.
        Assert.Contains(FormatNumber(11121, 2), Pagine(12))
        Assert.DoesNotContain("DC-1", Pagine(14))
    End Sub

    <Fact>
    Public Sub UnNomeGiaUsatoDiventaCopia()
        Dim Dichiarazione As New DichiarazioneDiProva()
        ' Each print into the same folder takes the next free name; note that there is no space
        ' before "- Copia(n)".
        Assert.Equal("Modello" & ".pdf", Path.GetFileName(Stampa(Dichiarazione, 2, "PROGRESSIVO", "")))
        Assert.Equal("Modello" & "- Copia(1).pdf", Path.GetFileName(Stampa(Dichiarazione, 2, "PROGRESSIVO", "")))
        Assert.Equal("Modello" & "- Copia(2).pdf", Path.GetFileName(Stampa(Dichiarazione, 2, "PROGRESSIVO", "")))
    End Sub
End Class
