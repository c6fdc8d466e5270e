' Holds per-instance state for a partial class built on the DevExpress PDF and reporting
' libraries, and checks that a template folder contains the numbered PDF files 1 through 14. The
' check stops at the first file that is missing.
Imports System.Data.OleDb
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrintingLinks
Imports System.Drawing.Text
Imports DllStampaModelloDev
Imports System.Drawing.Printing
Imports DevExpress.Pdf

Partial Public Class clsStampaModelloOrdinario

    ''' <summary>
    ''' DevExpress PDF processor, created once for each instance of the class.
    ''' </summary>
    Private PDFPrincipale As New PdfDocumentProcessor

    Private IDs As String = ""
    ''' <summary>
    ''' Read once, when the instance is created, from the TEMP environment variable. It is Nothing
    ''' if that variable is not set.
    ''' </summary>
    Private StrTmp As String = System.Environment.GetEnvironmentVariable("TEMP")
    Private PathModelli As String = ""


    ''' <summary>
    ''' VB array bounds give the upper index, so each of these arrays holds 17 elements, indexes 0
    ''' through 16.
    ''' </summary>
    Private CFAZ(16) As String
    Private CFSPEZZATO(16) As String

    Private CFAZINTERO As String
    Private DENOMINAZIONEAZ As String
    Private NOMEAZ As String
    Private TELAZ As String
    Private EMAILAZ As String
    Private CFINTERMEDIARIO As String

    Private FiltroSingoloprogessivo As String
    Private Pagine As Long
    Private frmProg As New frmProgresso
    Private FIRMA As String
    Private FIRMAINT As String


    ''' <summary>
    ''' Returns True only when all fourteen files, 1.pdf to 14.pdf, exist directly under Pathm. The
    ''' result starts as False and each missing file exits early. Pathm is joined with a backslash,
    ''' so folder X is checked for X\1.pdf.
    ''' </summary>
    Private Function ControllaEsistenzaModelli(Pathm As String) As Boolean
        ControllaEsistenzaModelli = False
        If System.IO.File.Exists(Pathm & "\1.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\2.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\3.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\4.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\5.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\6.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\7.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\8.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\9.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\10.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\11.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\12.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\13.pdf") = False Then Exit Function
        If System.IO.File.Exists(Pathm & "\14.pdf") = False Then Exit Function
        ControllaEsistenzaModelli = True
    End Function


End Class
