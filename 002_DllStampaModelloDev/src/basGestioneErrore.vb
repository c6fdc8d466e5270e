Module basGestioneErrore
    ''' <summary>
    ''' Returns "Y" or "N" according to the user's choice. "N" is also stored in the registry as
    ''' Run/ChiudiXErrore = SI, except for the server-offline code, which only shows a message. If
    ''' reporting itself fails, "N" is returned and nothing is stored. SenzaMessaggio leaves out
    ''' those two messages; the report still asks.
    ''' </summary>
    Public Function GestioneERRORE(ByVal Numero As Integer, ByVal Descrizione As String, ByVal Dadove As String, Optional ByVal SenzaMessaggio As Boolean = False) As String
        Dim StrLog As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZallaFen\CU2023\"
        Dim Risposta As String = "N"
        Try
            If Numero = -2147467259 Then
                If SenzaMessaggio = False Then MsgBox("Attenzione il server dati non è più in linea. Il programma verrà chiuso. (" & Dadove & " " & Descrizione & ").", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Errore di rete o disco")
                Risposta = "N"
            Else

                Dim objErrore As New ZallaFenGestioneErrore.clsZallaFenGestioneErrore
                Dim VersProgramma As String
                Dim MSG As String
                VersProgramma = GetSetting("CU2023", "Costanti", "Rel", "1.0.0")
                MSG = "Programma: CU2023 " & vbCr & _
                "Rel.: " & VersProgramma & vbCr & _
                "GestioneErrore: " & Dadove & vbCr & _
                "Errore: " & Numero & ", " & Descrizione & ""
                Risposta = objErrore.GestioneErroreRest_Y_N(MSG)
                If Risposta = "N" Then
                    SaveSetting("CU2023", "Run", "ChiudiXErrore", "SI")
                Else
                    Risposta = "Y"
                End If
            End If

        Catch ex As System.Exception
            If SenzaMessaggio = False Then MsgBox("Errore imprevisto.", MsgBoxStyle.Critical, "Controllo:")
        End Try
        GestioneERRORE = Risposta
    End Function

End Module
