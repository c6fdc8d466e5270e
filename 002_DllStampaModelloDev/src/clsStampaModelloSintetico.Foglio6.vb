' Fills page 6 of the printed model: it loads the 6.pdf template from the PathModelli folder and
' draws onto the template's last page the fiscal code, the module number and up to 73 fixed-width
' lines of annotation text, then passes the processor to SalvaFile. Every position is written as a
' point in the template's layout and goes through ConvertCoordinates, with the same page and the
' same 96, 96 arguments, before DrawString uses it. All text is collected on one PdfGraphics
' object and becomes part of the page only when AddToPageForeground runs, so that call has to come
' before SalvaFile. Option Strict Off is what lets the stock Brushes.Black be assigned to a
' SolidBrush variable without an explicit cast. Runtime errors jump to a handler that lets
' GestioneERRORE decide whether to resume.
Option Strict Off
Option Explicit On

Imports DevExpress.Pdf
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class clsStampaModelloSintetico

    ''' <summary>
    ''' Draws CF as given, MODULO as one or two separate characters, and datoANNOTAZIONI cut into
    ''' 89-character slices. It depends on the class's PathModelli folder and its SalvaFile method
    ''' for input and output.
    ''' </summary>
    Public Sub CreaFoglio6(ByVal datoANNOTAZIONI As String, PROGRESSIVO As String, MODULO As String, CF As String)

        ' Routes any runtime error in the rest of the method to the handler at the end, including
        ' a missing template file or a failure while drawing or saving.
        On Error GoTo erroreCreaFoglio

        ' These hold the single characters of MODULO. They are drawn only inside the length checks
        ' below, so with any other length they stay empty and are never used.
        Dim PrimoModulo As String = ""
        Dim SecondoModulo As String = ""

        'apro documento PdfDocumentProcessor.
        Dim MyPdfDocument As New PdfDocumentProcessor
        ' \6.pdf is appended directly to PathModelli, so that field must hold the folder path
        ' itself.
        MyPdfDocument.LoadDocument(PathModelli + "\6.pdf")

        'creo grafica.
        Dim MyGraphicsFile6 As PdfGraphics = MyPdfDocument.CreateGraphics()

        'ricerco ultima pagina.
        Dim MyPages6 As IList(Of PdfPage) = MyPdfDocument.Document.Pages
        ' Count - 1 selects the template's last page, and every field below is drawn on that same
        ' page.
        Dim MyPdfPage6 As PdfPage = MyPages6(MyPages6.Count - 1)

        ''carico font.
        Dim MyFont As New Font("Lucida Console", 8, FontStyle.Regular)

        ''creo pennello.
        Dim MyBrush As SolidBrush = Brushes.Black

        ''punto di stampa modulo e timbro.
        Dim MyPointF, MyNewPointF As New PointF
        ' (128, 27) is the fiscal code's spot in the template's layout. The y value 27 is shared
        ' with the module boxes, so CF and MODULO print on the same row.
        MyPointF = New PointF(128, 27)
        ' Every later position passes this same page and the same 96, 96 pair, which keeps all
        ' fields aligned to one another. Changing the pair in one place only would move that field
        ' alone.
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate

        ''Scrivo Codice Fiscale del Paziente
        MyGraphicsFile6.DrawString(CF, MyFont, MyBrush, MyNewPointF)

        'inserisco numero modulo
        If Len(MODULO) = 2 Then
            ' Mid$ is 1-based. For MODULO = "12", PrimoModulo becomes "1" and SecondoModulo
            ' becomes "2".
            PrimoModulo = Mid$(MODULO, 1, 1)
            SecondoModulo = Mid$(MODULO, 2, 1)

            ' The first character goes in the left box at x 544, and the second goes 16 units
            ' further right at x 560.
            MyPointF = New PointF(544, 27)
            MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
            ' Draws into the shared graphics only. Nothing reaches the page until
            ' AddToPageForeground.
            MyGraphicsFile6.DrawString(PrimoModulo, MyFont, MyBrush, MyNewPointF)

            MyPointF = New PointF(560, 27)
            MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
            MyGraphicsFile6.DrawString(SecondoModulo, MyFont, MyBrush, MyNewPointF)

        ElseIf Len(MODULO) = 1 Then
            ' A single character, for example "7", is placed at x 560, the box used for the second
            ' character of a two-digit value. This lines it up with the units position of a
            ' two-digit number. An empty MODULO, or one of three or more characters, matches
            ' neither branch, so no module number is printed.
            PrimoModulo = Mid$(MODULO, 1, 1)

            MyPointF = New PointF(560, 27)
            MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
            MyGraphicsFile6.DrawString(PrimoModulo, MyFont, MyBrush, MyNewPointF)
        End If

        'ANNOTAZIONI
        Dim a As Integer = 1
        ' Each printed annotation line takes exactly this many characters. Lucida Console is a
        ' monospaced font, so every full slice has the same printed width.
        Dim Lunghezza As Integer = 89
        ' The first annotation line sits at y 66, and each following line is 10 units lower.
        Dim rigaY As Integer = 66

        'tolgo gli a capo e li sostituisco con uno spazio
        datoANNOTAZIONI = Replace(datoANNOTAZIONI, Environment.NewLine, " ")

        ' The annotation area is 73 identical blocks of the same shape: place the point at x 130
        ' and the current rigaY, convert it, draw the slice starting at a, then advance a by 89
        ' and rigaY by 10. Block k, counting from 0, prints characters 1 + 89k through 89 + 89k at
        ' y 66 + 10k, for a total capacity of 73 × 89 = 6497 characters.
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        ' Mid returns only the characters that exist. If the text is shorter than the slice, the
        ' rest of the line is simply not drawn.
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        ' Here a moves from 1 to 90, so the next line begins with the 90th character. The slices
        ' are cut purely by count, so a word can be split across two lines.
        a = a + Lunghezza
        ' The second line is drawn at y 76.
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        ' Second slice: characters 90 to 178. With a 100-character text this line gets only
        ' characters 90 to 100, which is 11 characters.
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        ' Third slice, at a = 179 and y 86. For a 200-character text it receives characters 179 to
        ' 200 (22 characters). Every later Mid starts past the end and returns an empty string, so
        ' the remaining lines draw nothing.
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        ' Eleventh line: a = 891 and y = 166. Because a line break earlier became a single space,
        ' text that contained one CRLF is one character shorter here than it was before the
        ' replacement.
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        ' Twenty-first line: a = 1781 and y = 266. With an empty annotation every block, this one
        ' included, draws an empty string at its position, and the page shows no annotation text.
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        ' Thirty-first line: a = 2671 and y = 366. Every block writes to the same x, so all lines
        ' stay left-aligned with the first one.
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        ' Forty-first line: a = 3561 and y = 466. To give the area more or fewer lines, add or
        ' remove whole blocks. The capacity changes by 89 characters for each block.
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        ' Fifty-first line: a = 4451 and y = 566. Changing Lunghezza alters both the slice width
        ' and the step of a, so the slices stay contiguous with no gaps or overlap.
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        ' Sixty-first line: a = 5341 and y = 666. Changing the 10-unit step in one block only
        ' would shift every line after it, because rigaY is cumulative.
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10
        ' The last line covers characters 6409 to 6497 at y 786. Any annotation text past
        ' character 6497 is not printed anywhere.
        MyPointF = New PointF(130, rigaY)
        MyNewPointF = ConvertCoordinates(MyPointF, MyPdfPage6, 96, 96) 'Converto coordinate
        MyGraphicsFile6.DrawString(Mid(datoANNOTAZIONI, a, Lunghezza), MyFont, MyBrush, MyNewPointF)
        a = a + Lunghezza
        rigaY = rigaY + 10

        'aggiungo il tutto al foreGround.
        MyGraphicsFile6.AddToPageForeground(MyPdfPage6)

        ' SalvaFile receives the processor while it is still open, so the Dispose calls must stay
        ' after it.
        SalvaFile(MyPdfDocument)
        ' Only the graphics, the font and the processor are released here. The brush comes from
        ' the stock Brushes set and is not disposed.
        MyGraphicsFile6.Dispose()
        MyFont.Dispose()
        MyPdfDocument.Dispose()

        ' Keeps a successful run from falling into the error handler below.
        Exit Sub

erroreCreaFoglio:
        ' GestioneERRORE receives the error number, the description, a context label and False.
        ' Any return value other than "N" resumes at the statement after the one that failed, so
        ' the method carries on with the remaining fields and steps.
        If (GestioneERRORE(Err.Number, Err.Description, "DLLStampaModello - CreaFoglio5 Sintetico", False)) <> "N" Then
            ' Resume Next continues from the statement after the failing one. A failed DrawString
            ' therefore leaves that single field blank while the rest is still drawn and saved.
            Resume Next
        End If
        ' This is reached only when GestioneERRORE returns "N". The cursor is reset and the method
        ' ends without running the steps after the failing one, so if the error came before
        ' SalvaFile, nothing is saved.
        Cursor.Current = System.Windows.Forms.Cursors.Default


    End Sub

End Class
