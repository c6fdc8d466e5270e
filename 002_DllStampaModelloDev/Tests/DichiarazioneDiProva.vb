Imports System.IO

''' <summary>
''' A declaration of company AZ1 (ID 1) with two recipients, each with G1, G2 and G3 modules;
''' the first, VERDI, also has an H row and an L row. Values carry their recipient's progressivo.
''' </summary>
Public Class DichiarazioneDiProva
    Public Const CF1 As String = "VRDLGU70B02F205X"
    Public Const CF2 As String = "BNCGNN75C03L219Y"
    Public ReadOnly Db As New DatabaseDiProva()
    Public ReadOnly Cartella As String = Path.GetDirectoryName(Db.Percorso)

    Public Sub New()
        ' The start adds these G3 columns to every database (basConversioni).
        For n As Integer = 2 To 9
            Db.Esegui("ALTER TABLE G3 ADD COLUMN DB60" & n & "009 INTEGER NULL")
            Db.Esegui("ALTER TABLE G3 ADD COLUMN DB60" & n & "010 INTEGER NULL")
        Next
        Db.Riga("AB_AZIENDE", "CodiceAz", "AZ1", "CF", "RSSMRA80A01H501U", "RS", "ACME SRL", "COMUNE", "ROMA")
        Db.Riga("AB_FRONTESPIZIO", "ID", 1, "CodiceAz", "AZ1", "NG", 4, "NH", 1, "NL", 1, "CT", 1, "DATAFIRMA", "2023-03-15")
        Db.Riga("CT", "ID", 1, "CodiceAz", "AZ1", "EMAIL", "ct@acme.it")
        For Each R In {(1, CF1, "VERDI"), (2, CF2, "BIANCHI")}
            Dim P As Integer = R.Item1
            Db.Riga("D", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", P, "CF", R.Item2, "COGNOME", R.Item3, "TIPOINVIO", "2", "DATANASCITA", "1970-02-02")
            Db.Riga("G1", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", P, "MODULO", 1, "DB001001", 11110 + P, "DB001261", 2610 + P, "DB001403", 4030 + P, "DB001411", 4110 + P)
            Db.Riga("G2", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", P, "MODULO", 1, "DB001470", 4700 + P, "DB001531", 5310 + P, "DB001701", 7010 + P,
                    "DC001001", "DC-" & P, "DC001008", "000000000000", "DC001038", "000000000000")
            Db.Riga("G3", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", P, "MODULO", 1, "DF001801", 8010 + P, "DF001894", 8940 + P, "DN001001", "DN-" & P, "DC001062", 6200 + P, "DC001063", 6300 + P,
                    "DC001040", "000000000000", "DC001044", "000000000000", "DC001050", "000000000000", "ANNOTAZIONI", "NOTA-" & P)
        Next
        Db.Riga("H", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", 1, "MODULO", 1, "AU001001", "AUTONOMO-1")
        Db.Riga("L", "ID", 1, "CodiceAz", "AZ1", "PROGRESSIVO", 1, "MODULO", 1, "LB001001", "LB-1")
    End Sub

    Public ReadOnly Property Connessione As String
        Get
            Return "Data Source=" & Db.Percorso
        End Get
    End Property

    Public Shared Function Modelli(ByVal Tipo As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Modelli", Tipo)
    End Function

    ''' <summary>
    ''' Prints with Modello as the start does, into the declaration's folder under the name Nome,
    ''' and returns the path of the PDF that this adds.
    ''' </summary>
    Public Function Stampa(ByVal Modello As Object, ByVal Tipo As String, ByVal Progressivo As Long, ByVal Campo As String, ByVal DaStampare As String) As String
        Xunit.Assert.True(Modello.IniziaStampa(Modelli(Tipo), "1", Connessione, "AZ1", Progressivo, Campo, DaStampare))
        Dim Prima As String() = Directory.GetFiles(Cartella, "*.pdf")
        Modello.StampaDefinitivamente("Modello", Cartella, True)
        Return Directory.GetFiles(Cartella, "*.pdf").Except(Prima).Single()
    End Function

    ''' <summary>The text of each page of the PDF, as poppler's pdftotext reads it; it must read every page without an error.</summary>
    Public Shared Function Pagine(ByVal Pdf As String) As List(Of String)
        Dim Info As New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using P As Process = Process.Start(Info)
            Dim Testo As String = P.StandardOutput.ReadToEnd()
            Xunit.Assert.Equal("", P.StandardError.ReadToEnd())
            P.WaitForExit()
            Dim Lista As List(Of String) = Testo.Split(ChrW(12)).ToList()
            Lista.RemoveAt(Lista.Count - 1)
            Return Lista
        End Using
    End Function
End Class
