' Shared helpers for the print library: one module-wide ADO connection opened from a connection
' string, plus the text formatting and coordinate conversion used when values are drawn onto PDF
' form pages.
Imports ADODB
Imports DevExpress.Pdf
Module BasCostanti
    Public AnnoModelloStampa As String = 2022
    Public Base As New ADODB.Connection
    Public Sub ApriDataBase(ByVal Connessione As String)
        ' A registry value decides the cursor: "SQL", the default, selects a client-side cursor,
        ' and anything else selects a server-side one.
        Dim TipoServer As String = GetSetting("CU2023", "Costanti", "TipoServer", "SQL")
        Base = New ADODB.Connection
        Base.ConnectionString = Connessione
        ' Zero means ADO waits without limit for both connecting and commands.
        Base.ConnectionTimeout = 0
        Base.CommandTimeout = 0
        If TipoServer = "SQL" Then
            Base.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        Else
            Base.CursorLocation = ADODB.CursorLocationEnum.adUseServer
        End If
        Base.Open("", "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)
    End Sub

    Public Function FormattaADestra(ByVal SS As String, ByVal L As Short, Optional ByVal Ndec As Integer = 2) As String
        Try
            ' Numeric text is reformatted with Ndec decimals, then left-padded with spaces to
            ' width L; longer text is never cut. With Ndec 2, a zero value comes back empty: "0"
            ' becomes "0.00", is padded, and then becomes "". On an error the text is returned as
            ' far as it was processed.
            If Len(SS) > 0 Then
                If IsNumeric(SS) Then
                    SS = FormatNumber(SS, Ndec)
                End If
            End If
            If L > 0 Then
                If Len(SS) <> L Then
                    Dim l1 As Short = L - Len(SS)
                    If l1 > 0 Then
                        SS = Space(L - Len(SS)) & SS
                    End If
                End If
            End If
            If Ndec = 2 And IsNumeric(SS) Then
                If CDec(SS) = 0 Then
                    SS = ""
                End If
            End If
            FormattaADestra = SS
        Catch ex As Exception
            FormattaADestra = SS
        End Try
    End Function

    Public Function DaBooleanAX(ByVal Valore As String) As String
        'Conversion de Valore dialog box-check-radio bouton vers mon analyse
        DaBooleanAX = ""
        Select Case Valore
            Case "0"
                DaBooleanAX = ""
            Case "1", "True", "Vero"
                DaBooleanAX = "X"
            Case Else
                DaBooleanAX = ""
        End Select
    End Function

    Public Function ConvertCoordinates(ByVal src As PointF, ByVal page As PdfPage, Optional ByVal dpiX As Single = 96.0F, Optional ByVal dpiY As Single = 96.0F) As PointF
        Dim cropBox As PdfRectangle = page.CropBox

        ' Points (72 per inch) measured from the crop box become pixels at dpi. For example, with
        ' the crop box at the origin, (128, 27) becomes (170.67, 36). Negative results are
        ' mirrored to positive.
        Dim x As Single = (src.X - CSng(cropBox.Left)) / 72.0F * dpiX
        Dim y As Single = (CSng(cropBox.Bottom) - src.Y) / 72.0F * dpiY

        If (x < 0.0F) Then
            x *= -1
        End If
        If (y < 0.0F) Then
            y *= -1
        End If

        Return New PointF(x, y)
    End Function
End Module
