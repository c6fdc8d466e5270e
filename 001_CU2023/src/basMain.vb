Module basMain

    ''' <summary>
    ''' The program's start: opens the database whose path the CU2023/Costanti/Connessione
    ''' setting holds and brings it up to this release. Given
    ''' ORDINARIO|SINTETICO ID CodiceAz Progressivo CampoDOrdinamento [CampoOrdinamentoDaStampare],
    ''' it then prints that modello of the declaration as PDF with the templates shipped in Modelli.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        On Error GoTo errh
        Dim BasePath As String = GetSetting("CU2023", "Costanti", "Connessione", "")
        ApriDataBase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & BasePath & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=PASSWORD_PLACEHOLDER;")
        Conversioni()

        If args.Length < 5 Then Exit Sub
        Dim Stampa As Object
        Select Case UCase(args(0))
            Case "ORDINARIO"
                Stampa = New DllStampaModelloDev.clsStampaModelloOrdinario
            Case "SINTETICO"
                Stampa = New DllStampaModelloDev.clsStampaModelloSintetico
            Case Else
                Exit Sub
        End Select
        Dim PathModelli As String = My.Application.Info.DirectoryPath & "\Modelli\" & StrConv(args(0), VbStrConv.ProperCase)
        If Stampa.IniziaStampa(PathModelli, args(1), Base.ConnectionString, args(2), args(3), args(4), If(args.Length > 5, args(5), "")) Then
            Stampa.StampaDefinitivamente()
        Else
            MsgBox("Stampa non eseguita: manca almeno uno dei modelli PDF in " & PathModelli & ", o un errore l'ha fermata.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Stampa modello")
        End If
        Exit Sub
errh:
        If GestioneERRORE(Err.Number, Err.Description, "Main", False) <> "N" Then
            Resume Next
        End If
    End Sub

End Module
