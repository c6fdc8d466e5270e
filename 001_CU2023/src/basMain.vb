Module basMain

    ''' <summary>
    ''' The program's start: opens the database whose path the CU2023/Costanti/Connessione
    ''' setting holds and brings it up to this release.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        On Error GoTo errh
        Dim BasePath As String = GetSetting("CU2023", "Costanti", "Connessione", "")
        ApriDataBase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & BasePath & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=PASSWORD_PLACEHOLDER;")
        Conversioni()
        Exit Sub
errh:
        If GestioneERRORE(Err.Number, Err.Description, "Main", False) <> "N" Then
            Resume Next
        End If
    End Sub

End Module
