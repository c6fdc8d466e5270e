''' <summary>
''' Brings the application's database up to date at startup and then stamps it with the running
''' application's version. Conversioni reads the stored version from _RELEASE, runs a one-time
''' import of company records from the previous year's database, then applies schema and data fixes
''' through Conversione. Finally it writes the current Major, Minor and Revision back into _RELEASE.
''' All work goes through the shared connection Base, and the column and table probes at the end of
''' the module let each schema change be skipped once it has been applied.
''' </summary>
Module basConversioni


    Private VersioneCheConverte As String
    Private VersioneDatabase As String

#If sviluppo = 0 Then
    Private Fase As String = ""
#Else
    Private Fase As String = ""
#End If


    Public Function Conversioni() As Boolean
        On Error GoTo errh
        Dim rs As New ADODB.Recordset

        ' Each version part is padded to three digits so that the parts join into a fixed
        ' nine-character string; version 2.5.13 gives "002005013".
        VersioneCheConverte = Format(My.Application.Info.Version.Major, "000") & Format(My.Application.Info.Version.Minor, "000") & Format(My.Application.Info.Version.Revision, "000")
        ' Default used when _RELEASE has no row or any of its three parts is null or non-numeric;
        ' it stays in effect unless all three checks below pass.
        VersioneDatabase = "001000000"
        rs.Open("SELECT * FROM _RELEASE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            If IsDBNull(rs.Fields("Major").Value) = False Then
                If IsNumeric(rs.Fields("Major").Value) Then
                    If IsDBNull(rs.Fields("Minor").Value) = False Then
                        If IsNumeric(rs.Fields("Minor").Value) Then
                            If IsDBNull(rs.Fields("Revision").Value) = False Then
                                If IsNumeric(rs.Fields("Revision").Value) Then
                                    ' With Major 1, Minor 2 and Revision 3 stored, this yields
                                    ' "001002003", the same layout as the application's version
                                    ' string.
                                    VersioneDatabase = Format(CInt(rs.Fields("Major").Value), "000") & Format(CInt(rs.Fields("Minor").Value), "000") & Format(CInt(rs.Fields("Revision").Value), "000")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        rs.Close()

        ' The import runs before the schema fixes in Conversione, so imported rows exist when the
        ' G1 and G3 null backfills run.
        ConvertiDaCU2022()


        Call Conversione()



        Conversioni = True

        If Conversioni = True Then
            ' The first row of _RELEASE holds the version; a row is created only when the table is
            ' empty, so repeated runs overwrite that single row rather than adding new ones.
            rs.Open("SELECT * FROM _RELEASE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF Then
                rs.AddNew()
            End If
            ' The three-digit formatted strings are stored, not the raw integers, so the read path
            ' above must accept them through IsNumeric and CInt.
            rs.Fields("Major").Value = Format(My.Application.Info.Version.Major, "000")
            rs.Fields("Minor").Value = Format(My.Application.Info.Version.Minor, "000")
            rs.Fields("Revision").Value = Format(My.Application.Info.Version.Revision, "000")
            rs.Update()
            rs.Close()
        End If


        Exit Function
errh:
        ' With Resume Next, execution continues at the statement after the one that failed, so a
        ' failed step does not stop the remaining conversions; any other answer falls through to
        ' End, which terminates the whole program.
        If GestioneERRORE(Err.Number, Err.Description, "Conversioni", False) <> "N" Then
            Resume Next
        End If
        End
    End Function

    ''' <summary>
    ''' Copies company records from the previous year's database into AB_AZIENDE, at most once per
    ''' user, and only when the current table is still empty.
    ''' </summary>
    Private Sub ConvertiDaCU2022()
        Dim DBFROM As New ADODB.Connection
        Dim RSTAnag As New ADODB.Recordset
        Dim RSFROMAnag As New ADODB.Recordset
        Dim ConvertPrima As String

        ' The registry flag defaults to "No", so the import is attempted on the first run and
        ' skipped on every later run once the flag reads "Si".
        ConvertPrima = GetSetting("CU2023", "Costanti", "Conversione2022", "No")
        If ConvertPrima = "No" Then


            RSTAnag.Open("SELECT * FROM AB_AZIENDE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' The copy happens only when the current AB_AZIENDE has no rows, which keeps existing
            ' company data from being duplicated or mixed with the old data.
            If RSTAnag.EOF = True Then
                Dim BasePathFROM As String
                ' The path comes from the previous application's own saved connection setting; an
                ' empty or missing value, or a path to a file that does not exist, skips the copy
                ' without raising an error.
                BasePathFROM = GetSetting("CU2022", "Costanti", "Connessione", "")
                If Trim(BasePathFROM) <> "" Then
                    If System.IO.File.Exists(BasePathFROM) Then
                        Dim BaseStr As String
                        BaseStr = ""
                        BaseStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & BasePathFROM & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=PASSWORD_PLACEHOLDER;"
                        DBFROM.ConnectionString = BaseStr
                        DBFROM.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                        DBFROM.Open()

                        ' The source is opened read-only, and every source row becomes a new
                        ' target row; field values are copied one by one, so both tables must have
                        ' all of the listed columns.
                        RSFROMAnag.Open("SELECT * FROM AB_AZIENDE", DBFROM, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                        Do While RSFROMAnag.EOF = False
                            RSTAnag.AddNew()
                            RSTAnag.Fields("CodiceAz").Value = RSFROMAnag.Fields("CodiceAz").Value
                            RSTAnag.Fields("CF").Value = RSFROMAnag.Fields("CF").Value
                            RSTAnag.Fields("PERSONA").Value = RSFROMAnag.Fields("PERSONA").Value
                            RSTAnag.Fields("COGNOME").Value = RSFROMAnag.Fields("COGNOME").Value
                            RSTAnag.Fields("NOME").Value = RSFROMAnag.Fields("NOME").Value
                            RSTAnag.Fields("RS").Value = RSFROMAnag.Fields("RS").Value
                            RSTAnag.Fields("COMUNE").Value = RSFROMAnag.Fields("COMUNE").Value
                            RSTAnag.Fields("PR").Value = RSFROMAnag.Fields("PR").Value
                            RSTAnag.Fields("CAP").Value = RSFROMAnag.Fields("CAP").Value
                            RSTAnag.Fields("INDIRIZZO").Value = RSFROMAnag.Fields("INDIRIZZO").Value
                            RSTAnag.Fields("TEL_FAX").Value = RSFROMAnag.Fields("TEL_FAX").Value
                            RSTAnag.Fields("EMAIL").Value = RSFROMAnag.Fields("EMAIL").Value
                            RSTAnag.Fields("CODICEATTIVITA").Value = RSFROMAnag.Fields("CODICEATTIVITA").Value
                            RSTAnag.Fields("CODICESEDE").Value = RSFROMAnag.Fields("CODICESEDE").Value
                            RSTAnag.Fields("RCF").Value = RSFROMAnag.Fields("RCF").Value
                            RSTAnag.Fields("RCODICECARICA").Value = RSFROMAnag.Fields("RCODICECARICA").Value
                            RSTAnag.Fields("RCOGNOME").Value = RSFROMAnag.Fields("RCOGNOME").Value
                            RSTAnag.Fields("RNOME").Value = RSFROMAnag.Fields("RNOME").Value
                            RSTAnag.Fields("RCFRS").Value = RSFROMAnag.Fields("RCFRS").Value
                            RSTAnag.Fields("INTCF").Value = RSFROMAnag.Fields("INTCF").Value
                            ' This flag is not taken from the source but is always reset to False
                            ' on imported rows.
                            RSTAnag.Fields("RCASIPARTICOLARI").Value = False
                            RSTAnag.Fields("ABACO").Value = RSFROMAnag.Fields("ABACO").Value
                            RSTAnag.Update()

                            RSFROMAnag.MoveNext()
                        Loop
                        RSFROMAnag.Close()
                        DBFROM.Close()

                    End If
                End If
            End If
            RSTAnag.Close()

            ' The flag is saved even when nothing was copied (target not empty, no path, or no
            ' file), so the import is never retried on later runs.
            SaveSetting("CU2023", "Costanti", "Conversione2022", "Si")
        End If
    End Sub

    ''' <summary>
    ''' Applies the schema and data fixes; each step is written so it can run again safely on a
    ''' database that already has the change.
    ''' </summary>
    Private Sub Conversione()

        ' Replaces nulls with zero in these G1 columns on every run; rows that already hold a
        ' value are not changed.
        Base.Execute("UPDATE G1 SET DB001390=0 WHERE DB001390 IS NULL")
        Base.Execute("UPDATE G1 SET DB001397=0 WHERE DB001397 IS NULL")
        Base.Execute("UPDATE G1 SET DB001004=0 WHERE DB001004 IS NULL")
        ' A single probe covering all sixteen columns fails if any one of them is absent, so the
        ' whole block is skipped once every column exists.
        If VerifiEsistenzaCampo("G3", "DB602009", "DB603009", "DB604009", "DB605009", "DB606009", "DB607009", "DB608009", "DB609009", "DB602010", "DB603010", "DB604010", "DB605010", "DB606010", "DB607010", "DB608010", "DB609010") = False Then

            ' Each column is checked again on its own, so a database that has only some of the
            ' columns gets just the missing ones added.
            If VerifiEsistenzaCampo("G3", "DB602009") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB602009 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB603009") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB603009 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB604009") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB604009 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB605009") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB605009 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB606009") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB606009 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB607009") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB607009 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB608009") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB608009 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB609009") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB609009 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB602010") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB602010 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB603010") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB603010 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB604010") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB604010 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB605010") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB605010 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB606010") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB606010 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB607010") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB607010 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB608010") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB608010 INTEGER NULL")
            End If
            If VerifiEsistenzaCampo("G3", "DB609010") = False Then
                Base.Execute("ALTER TABLE G3 ADD COLUMN DB609010 INTEGER NULL")
            End If


            ' The shared connection is closed and reopened after the schema changes, before the
            ' backfill statements that use the new columns run.
            Base.Close()
            Base.Open()

            ' The new columns start out null on existing rows; this backfill runs only in the same
            ' pass that added the columns, because later runs skip the enclosing block.
            Base.Execute("UPDATE G3 SET DB602009=0 WHERE DB602009 IS NULL")
            Base.Execute("UPDATE G3 SET DB603009=0 WHERE DB603009 IS NULL")
            Base.Execute("UPDATE G3 SET DB604009=0 WHERE DB604009 IS NULL")
            Base.Execute("UPDATE G3 SET DB605009=0 WHERE DB605009 IS NULL")
            Base.Execute("UPDATE G3 SET DB606009=0 WHERE DB606009 IS NULL")
            Base.Execute("UPDATE G3 SET DB607009=0 WHERE DB607009 IS NULL")
            Base.Execute("UPDATE G3 SET DB608009=0 WHERE DB608009 IS NULL")
            Base.Execute("UPDATE G3 SET DB609009=0 WHERE DB609009 IS NULL")
            Base.Execute("UPDATE G3 SET DB602010=0 WHERE DB602010 IS NULL")
            Base.Execute("UPDATE G3 SET DB603010=0 WHERE DB603010 IS NULL")
            Base.Execute("UPDATE G3 SET DB604010=0 WHERE DB604010 IS NULL")
            Base.Execute("UPDATE G3 SET DB605010=0 WHERE DB605010 IS NULL")
            Base.Execute("UPDATE G3 SET DB606010=0 WHERE DB606010 IS NULL")
            Base.Execute("UPDATE G3 SET DB607010=0 WHERE DB607010 IS NULL")
            Base.Execute("UPDATE G3 SET DB608010=0 WHERE DB608010 IS NULL")
            Base.Execute("UPDATE G3 SET DB609010=0 WHERE DB609010 IS NULL")

            Base.Close()
            Base.Open()
        End If


    End Sub


#Region "Verifica esistenza tabella"
    ' ''
    ' '' controlla se un campo in una tabella esiste
    ' '' con il controllo della dimensione
    ' ''
    Private Function VerificaDimensioneCampo(ByVal Tabella As String, ByVal NOME As String, ByVal Dimensione As Integer) As Boolean
        Dim TestDelta As Boolean
        Dim RSVF As New ADODB.Recordset
        Dim Campo As ADODB.Field


        ' The result is True only when a column with a matching name (ignoring case) is found and
        ' its defined size equals Dimensione; a missing column also gives False.
        VerificaDimensioneCampo = False
        TestDelta = False


        ' Opening the bracketed table name returns the table's full field list, which the loop
        ' scans by name.
        RSVF.Open("[" & Tabella & "]", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        For Each Campo In RSVF.Fields
            If UCase(Campo.Name) = UCase(NOME) Then
                If Campo.DefinedSize = Dimensione Then
                    TestDelta = True
                    Exit For
                Else
                    TestDelta = False
                    Exit For
                End If
            End If
        Next
        RSVF.Close()
        RSVF = Nothing

        VerificaDimensioneCampo = TestDelta
    End Function

    ' ''
    ' '' controlla se una tabella esiste
    ' ''
    Public Function VerificaEsistenzaTabella(ByVal NOME As String) As Boolean
        Dim TestDelta As Boolean
        Dim RSVF As New ADODB.Recordset

        ' The probe starts as True and turns False only if the query throws an exception.
        TestDelta = True

        Try
            ' The name is joined into the SQL without brackets; a missing table, a bad name or any
            ' other failure of the query all land in the Catch and give False.
            RSVF.Open("SELECT TOP 1 * FROM " & NOME & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            RSVF.Close()

        Catch RSVF_Exception As Exception
            TestDelta = False
        End Try

        RSVF = Nothing
        Return TestDelta
    End Function

    ''' <summary>
    ''' Reports whether every listed column exists in the table by trying to select all of them at
    ''' once.
    ''' </summary>
    Public Function VerifiEsistenzaCampo(ByVal Tabella As String, ParamArray Campo() As Object) As Boolean

        ' An error from the Open below does not throw; instead it is left in Err, which is checked
        ' afterwards to decide the result.
        On Error Resume Next

        Dim TestDelta As Boolean
        Dim RSVF As New ADODB.Recordset
        Dim stringaSQL As String
        Dim i As Integer, St As String = ""

        ' Builds a comma-separated column list; for ("G3", "A", "B") the query becomes "SELECT TOP
        ' 1 A, B FROM [G3]".
        For i = LBound(Campo) To UBound(Campo)
            If i = LBound(Campo) Then
                St = Campo(i)
            Else
                St = St & ", " & Campo(i)
            End If
        Next i

        ' With no column names passed, the list is empty and the query has no select list, so it
        ' fails and the function returns False.
        stringaSQL = "SELECT TOP 1 " + St + " FROM [" + Tabella + "]"
        RSVF.Open(stringaSQL, Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

        ' A failed Open means at least one column or the table itself was not found; the recordset
        ' is closed only when it actually opened.
        If Err.Number <> 0 Then
            TestDelta = False
        Else
            RSVF.Close()
            TestDelta = True
        End If

        Return TestDelta
    End Function
#End Region
End Module
