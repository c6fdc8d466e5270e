Imports System.IO

Partial Public Class clsStampaModelloSintetico
    'inseriamo l'oggetto globale che ci serve per gestire il pdf, in realtà questo
    'è solo il modello, che sfrutteremo per salvare i nostri pdf, poi lo verde in clone per fare le stampe
    Private PDFPrincipale As DevExpress.Pdf.PdfDocumentProcessor = New DevExpress.Pdf.PdfDocumentProcessor
    Private IDs As String = "" 'VARIABILE CHE CI SERVE PER LA VERIFICA DELL'ID SE PIù DI UNO O MENO DI 1
    ''' <summary>
    ''' Holds Nothing if TEMP is not defined in the process environment.
    ''' </summary>
    Private StrTmp As String = System.Environment.GetEnvironmentVariable("TEMP")
    Private PathModelli As String = ""
    ''' <summary>
    ''' New String(16) gives 17 slots, indices 0 to 16.
    ''' </summary>
    Private CFAZ() As String = New String(16) {}
    Private CFSPEZZATO() As String = New String(16) {}
    Private CFAZINTERO As String
    Private DENOMINAZIONEAZ As String
    Private NOMEAZ As String
    Private TELAZ As String
    Private EMAILAZ As String
    Private CFINTERMEDIARIO As String
    Private FiltroSingoloprogessivo As String
    Private Pagine As Long
    Private frmProg As New frmProgresso()
    Private FIRMA As String
    Private FIRMAINT As String
    ''' <summary>
    ''' Checks that all ten templates, 1.pdf to 10.pdf, sit directly in Pathm, and returns False at
    ''' the first one missing. A backslash is added before each name.
    ''' </summary>
    Private Function ControllaEsistenzaModelli(ByVal Pathm As String) As Boolean
        If Not IO.File.Exists(Pathm & "\1.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\2.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\3.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\4.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\5.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\6.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\7.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\8.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\9.pdf") Then Return False
        If Not IO.File.Exists(Pathm & "\10.pdf") Then Return False
        Return True
    End Function
End Class
