Imports DevExpress.Pdf
Imports Xunit

Public Class BasCostantiTests

    <Fact>
    Public Sub FormattaADestraAllineaGliImportiELasciaVuotoLoZero()
        ' Numeric text gets two decimals by default and is padded on the left to the width. "0"
        ' gives "" at any width. Other text is padded too, text longer than the width comes back
        ' whole, and "" gives that many spaces.
        Assert.Equal(Space(11 - Len(FormatNumber(1234.5, 2))) & FormatNumber(1234.5, 2), FormattaADestra("1234.5", 11))
        Assert.Equal(FormatNumber(7, 0).PadLeft(5), FormattaADestra("7", 5, 0))
        Assert.Equal("", FormattaADestra("0", 11))
        Assert.Equal("", FormattaADestra("0", 0))
        Assert.Equal("  ABC", FormattaADestra("ABC", 5))
        Assert.Equal("ABCDEF", FormattaADestra("ABCDEF", 3))
        Assert.Equal(Space(4), FormattaADestra("", 4))
    End Sub

    <Fact>
    Public Sub DaBooleanAXSegnaSoloIValoriVeri()
        For Each Vero As String In {"1", "True", "Vero"}
            Assert.Equal("X", DaBooleanAX(Vero))
        Next
        ' The match is case-sensitive: "true" and "X" give "", and only the three exact spellings
        ' above give "X".
        For Each Falso As String In {"0", "False", "true", "", "X"}
            Assert.Equal("", DaBooleanAX(Falso))
        Next
    End Sub

    <Fact>
    Public Sub ConvertCoordinatesPortaIPuntiDellaPaginaA96Dpi()
        Dim Processore As New PdfDocumentProcessor()
        Processore.LoadDocument(IO.Path.Combine(DichiarazioneDiProva.Modelli("Ordinario"), "1.pdf"))
        Dim Pagina As PdfPage = Processore.Document.Pages(0)

        ' With 96 dpi left as the default, x 72 becomes 96 and y 100 becomes 133.333. At 144 dpi,
        ' x 36 becomes 72 and y -50 comes out as 100. The comparisons are checked to three
        ' decimals.
        Dim Punto As PointF = ConvertCoordinates(New PointF(72, 100), Pagina)
        Assert.Equal(96.0F, Punto.X, 3)
        Assert.Equal(133.333F, Punto.Y, 3)
        Punto = ConvertCoordinates(New PointF(36, -50), Pagina, 144, 144)
        Assert.Equal(72.0F, Punto.X, 3)
        Assert.Equal(100.0F, Punto.Y, 3)
        Processore.CloseDocument()
    End Sub
End Class
