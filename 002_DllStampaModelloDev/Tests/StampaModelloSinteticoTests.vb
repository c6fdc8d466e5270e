Imports Xunit

Public Class StampaModelloSinteticoTests

    ''' <summary>
    ''' Returns the page texts rather than the path.
    ''' </summary>
    Private Shared Function Stampa(ByVal Dichiarazione As DichiarazioneDiProva, ByVal Progressivo As Long, ByVal Campo As String, ByVal DaStampare As String) As List(Of String)
        Return DichiarazioneDiProva.Pagine(Dichiarazione.Stampa(New clsStampaModelloSintetico, "Sintetico", Progressivo, Campo, DaStampare))
    End Function

    <Fact>
    Public Sub StampaIlModelloSinteticoDiUnaDichiarazione()
        Dim Pagine As List(Of String) = Stampa(New DichiarazioneDiProva(), 0, "PROGRESSIVO", "")

        ' VERDI: D, G1, G2 (3-5), annotations, H, L. BIANCHI: D, G1, G2 (3-5), annotations, then 9
        ' and 10 for want of an H row.
        Assert.Equal(16, Pagine.Count)
        Dim Attesi As String() = {"VERDI", FormatNumber(11111, 2), FormatNumber(5311, 2), "7011", FormatNumber(8011, 2), "NOTA-1", "AUTONOMO-1", "LB-1",
                                  "BIANCHI", FormatNumber(11112, 2), FormatNumber(5312, 2), "7012", "DC-2", "NOTA-2", "BIANCHI", "BNCGNN75C03L219Y"}
        For i As Integer = 0 To Attesi.Length - 1
            ' Page 10 puts each character of the recipient's code in a box of its own.
            Assert.Contains(Attesi(i), Pagine(i).Replace(" ", ""))
        Next
        ' Pages 1 to 7 are VERDI's, and each repeats VERDI's code in its header.
        For i As Integer = 1 To 7
            Assert.Contains(DichiarazioneDiProva.CF1, Pagine(i))
        Next
        Assert.Contains("RSSMRA80A01H501U", Pagine(14))
        ' G3's DB60n009/DB60n010 hold 0, and a zero box prints blank.
        Assert.DoesNotMatch("(^|\s)0(\s|$)", Pagine(3))
    End Sub

    <Fact>
    Public Sub UnPercipienteNonPrendeIDatiDiQuelloPrima()
        Dim Dichiarazione As New DichiarazioneDiProva()
        ' BIANCHI: a code of 11 characters after VERDI's 16, and G2 but no G3.
        Dichiarazione.Db.Esegui("UPDATE D SET CF = '01234567890' WHERE PROGRESSIVO = 2")
        Dichiarazione.Db.Esegui("DELETE FROM G3 WHERE PROGRESSIVO = 2")
        Dim Pagine As List(Of String) = Nothing

        Dim Messaggi As List(Of String) = DatabaseDiProva.RispondiAiMessaggi("Yes", Sub() Pagine = Stampa(Dichiarazione, 0, "PROGRESSIVO", ""))

        Assert.Empty(Messaggi)
        Assert.Equal(16, Pagine.Count)
        Assert.Contains("DC-2", Pagine(12))
        ' 8011 is VERDI's G3 amount, so it must not reach BIANCHI's page when BIANCHI has no G3
        ' row.
        Assert.DoesNotContain(FormatNumber(8011, 2), Pagine(12))
        ' Equality rather than Contains shows that nothing of VERDI's longer code is left in the
        ' boxes after the eleventh.
        Assert.Equal("01234567890", Pagine(15).Replace(" ", "").Trim())
    End Sub

    <Fact>
    Public Sub UnaRigaLSenzaLB001001NonFaPagina()
        Dim Dichiarazione As New DichiarazioneDiProva()
        ' An L row with LB001001 unset gives no L page, so BIANCHI keeps its eight pages and ends
        ' with pages 9 and 10.
        Dichiarazione.Db.Riga("L", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", 2, "MODULO", 1, "LB001002", 1002)

        Dim Pagine As List(Of String) = Stampa(Dichiarazione, 2, "PROGRESSIVO", "")

        Assert.Equal(8, Pagine.Count)
        Assert.Contains(DichiarazioneDiProva.CF2, Pagine(7).Replace(" ", ""))
    End Sub

    <Fact>
    Public Sub IlCampoDOrdinamentoTraParentesiOrdinaEFiltra()
        Dim Dichiarazione As New DichiarazioneDiProva()
        ' Sorting by surname puts BIANCHI first. Filtering on VERDI leaves only VERDI's eight
        ' pages.
        Assert.Contains("BIANCHI", Stampa(Dichiarazione, 0, "COGNOME", "")(0))

        Dim Filtrate As List(Of String) = Stampa(Dichiarazione, 0, "COGNOME", "VERDI")
        Assert.Equal(8, Filtrate.Count)
        Assert.DoesNotContain("BIANCHI", String.Join("", Filtrate))
    End Sub
End Class
