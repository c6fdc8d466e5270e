' Handles a reported error and returns "Y" or "N". One specific error number only shows an
' optional warning and returns "N". Any other number is passed, with the program name, stored
' release and source, to an external error handler; its "N" answer ends the program.
Option Explicit On

Imports DevExpress.XtraEditors

Module basGestioneErrore
    Friend Function GestioneERRORE(Numero As Integer, Descrizione As String, Dadove As String, Optional SenzaMessaggio As Boolean = False) As String
        Dim strAppoggio As String
        Dim FileNameLogerror As String
        strAppoggio = "N"

        FileNameLogerror = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZallaFen\CU2023\"

        Try
            ' For this number the external handler is never called, and "N" is returned.
            If Numero = -2147467259 Then
                'Unable to write data To the transport connection
                If SenzaMessaggio = False Then MsgBox("Attenzione il server dati non è più in linea. Il programma verrà chiuso. (" & Dadove & " " & Descrizione & ").", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Errore di rete o disco")

                strAppoggio = "N"
            Else
                Dim objErrore As New ZallaFenGestioneErrore.clsZallaFenGestioneErrore
                ' The release is read from the CU2023/Costanti settings and defaults to "1.0.0"
                ' when absent.
                strAppoggio = objErrore.GestioneErroreRest_Y_N("Programma: CU2023 " & vbCr &
                                                            "Rel.: " & GetSetting("CU2023", "Costanti", "Rel", "1.0.0") & vbCr &
                                                            "GestioneErrore: " & Dadove & vbCr &
                                                            "Errore: " & Numero & ", " & Descrizione & "")

                ' On an "N" answer, End stops the whole process, so the caller never receives a
                ' value.
                If strAppoggio = "N" Then
                    strAppoggio = "N"
                    End
                Else
                    strAppoggio = "Y"
                End If

            End If

        Catch
            ' If the handler throws, the initial "N" is returned.
            If SenzaMessaggio = False Then MsgBox("Errore imprevisto.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Controllo:")
        End Try
        Return strAppoggio
    End Function

End Module
