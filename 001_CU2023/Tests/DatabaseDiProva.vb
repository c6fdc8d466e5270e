Imports System.IO
Imports Mono.Data.Sqlite

''' <summary>
''' Makes a database from the program's schema script in a folder of its own, and answers the
''' message boxes that the code under test shows.
''' </summary>
Public Class DatabaseDiProva
    Public ReadOnly Percorso As String

    Public Sub New(Optional ByVal Nome As String = "cu.db")
        Dim Cartella As String = Path.Combine(Path.GetTempPath(), "cu2023-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Cartella)
        Percorso = Path.Combine(Cartella, Nome)
        Esegui(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CU2023.sql")))
    End Sub

    Public Sub Esegui(ByVal Sql As String, ParamArray Valori() As Object)
        Using Conn As New SqliteConnection("Data Source=" & Percorso & ";Version=3;")
            Conn.Open()
            Using Cmd As New SqliteCommand(Sql, Conn)
                For i As Integer = 0 To Valori.Length - 1
                    Cmd.Parameters.AddWithValue("@p" & i, Valori(i))
                Next
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Adds a row to Tabella with every column filled, "" for text and 0 for the rest, then sets
    ''' the given pairs of column and value.
    ''' </summary>
    Public Sub Riga(ByVal Tabella As String, ParamArray Coppie() As Object)
        Dim Valori As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Using Conn As New SqliteConnection("Data Source=" & Percorso & ";Version=3;")
            Conn.Open()
            Using Cmd As New SqliteCommand("SELECT name, type FROM pragma_table_info(@t)", Conn)
                Cmd.Parameters.AddWithValue("@t", Tabella)
                Using Rd As SqliteDataReader = Cmd.ExecuteReader()
                    While Rd.Read()
                        Valori(Rd.GetString(0)) = If(Rd.GetString(1) = "TEXT", CObj(""), CObj(0))
                    End While
                End Using
            End Using
            For i As Integer = 0 To Coppie.Length - 1 Step 2
                If Not Valori.ContainsKey(Coppie(i)) Then Throw New ArgumentException("Colonna assente: " & Coppie(i))
                Valori(Coppie(i)) = Coppie(i + 1)
            Next
            Dim Nomi As List(Of String) = Valori.Keys.ToList()
            Using Cmd As New SqliteCommand("INSERT INTO [" & Tabella & "] ([" & String.Join("], [", Nomi) & "]) VALUES (" &
                                           String.Join(", ", Nomi.Select(Function(n, i) "@p" & i)) & ")", Conn)
                For i As Integer = 0 To Nomi.Count - 1
                    Cmd.Parameters.AddWithValue("@p" & i, Valori(Nomi(i)))
                Next
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Leggi(ByVal Sql As String) As Object
        Using Conn As New SqliteConnection("Data Source=" & Percorso & ";Version=3;")
            Conn.Open()
            Using Cmd As New SqliteCommand(Sql, Conn)
                Return Cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Runs Azione while a timer clicks the button Pulsante (or one of "OK|Yes") of every message
    ''' box that opens, and returns the texts those boxes showed.
    ''' </summary>
    Public Shared Function RispondiAiMessaggi(ByVal Pulsante As String, ByVal Azione As Action) As List(Of String)
        Dim Testi As New List(Of String)
        Using T As New Timer With {.Interval = 100}
            AddHandler T.Tick, Sub()
                                   For Each F As Form In Application.OpenForms
                                       For Each B As Control In TuttiIControlli(F)
                                           If TypeOf B Is Button AndAlso Pulsante.Split("|"c).Contains(B.Text) Then
                                               Testi.Add(F.Text & ": " & TestoDelMessaggio(F))
                                               CType(B, Button).PerformClick()
                                               Exit Sub
                                           End If
                                       Next
                                   Next
                               End Sub
            T.Start()
            Azione()
        End Using
        Return Testi
    End Function

    ''' <summary>Mono's message box paints its text, which it keeps in a private field.</summary>
    Private Shared Function TestoDelMessaggio(ByVal F As Form) As String
        Return String.Join(" ", F.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                           Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) c.GetValue(F)))
    End Function

    Private Shared Function TuttiIControlli(ByVal C As Control) As List(Of Control)
        Dim Lista As New List(Of Control)
        For Each Figlio As Control In C.Controls
            Lista.Add(Figlio)
            Lista.AddRange(TuttiIControlli(Figlio))
        Next
        Return Lista
    End Function
End Class
