''' <summary>
''' Runs the startup data migration and offers two helpers for text import and table checks.
''' Conversioni reads the version stored in the Release table and calls the one-time import from the
''' previous year's database. It then writes the running application version back to Release. The
''' import is guarded by a registry flag and copies rows only into an empty Anagrafiche table. The
''' shared connection Base must be open before any method here runs. The module fields hold the
''' version strings between those steps.
''' </summary>
Module basConversioni
    Private Fase As String = ""
    Private VersioneCheConverte As String
    Private VersioneDatabase As String

    Function Conversioni() As Boolean
        On Error GoTo Converti

        Dim Rs As New ADODB.Recordset

        ' Each part is padded to three digits, so version 1.2.34 becomes "001002034"; the fixed
        ' width keeps these strings comparable as text.
        VersioneCheConverte = Format(My.Application.Info.Version.Major, "000") & Format(My.Application.Info.Version.Minor, "000") & Format(My.Application.Info.Version.Revision, "000")
        ' This default, version 1.0.0, remains when Release has no row or any part of the stored
        ' version is unusable.
        VersioneDatabase = "001" & "000" & "000"
        ' The optimistic lock lets the recordset be updated in place.
        Rs.Open("SELECT * FROM Release", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' Only the first row is read, and a null or non-numeric Major, Minor or Revision leaves
        ' the default in place.
        If Not Rs.EOF Then
            If Not IsDBNull(Rs.Fields("Major").Value) Then
                If IsNumeric(Rs.Fields("Major").Value) Then
                    If Not IsDBNull(Rs.Fields("Minor").Value) Then
                        If IsNumeric(Rs.Fields("Minor").Value) Then
                            If Not IsDBNull(Rs.Fields("Revision").Value) Then
                                If IsNumeric(Rs.Fields("Revision").Value) Then
                                    VersioneDatabase = Format(Rs.Fields("Major").Value, "000") & Format(Rs.Fields("Minor").Value, "000") & Format(Rs.Fields("Revision").Value, "000")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Rs.Close()


        ' The import runs whatever version is stored; its own registry flag keeps it to a single
        ' run.
        ConvertiDaIntrastat2014()


        Conversioni = True
        ' Conversioni was just set, so this block always runs: Release's first row is overwritten,
        ' or created when the table is empty, so the next start reads the current version.
        If Conversioni = True Then
            Rs.Open("SELECT * FROM Release", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If Rs.EOF Then Rs.AddNew()
            Rs.Fields("Major").Value = Format(My.Application.Info.Version.Major, "000")
            Rs.Fields("Minor").Value = Format(My.Application.Info.Version.Minor, "000")
            Rs.Fields("Revision").Value = Format(My.Application.Info.Version.Revision, "000")
            Rs.Update()
            Rs.Close()
        End If
        Exit Function
' After the handler, Resume Next continues with the statement after the failing one, so a failed
' step does not stop the later ones.
Converti:
        GestioneERRORE("Conversioni")
        Resume Next
    End Function

    ''' <summary>
    ''' Imports Anagrafiche and ANA_CLI_FOR from the Intrastat2014 database named in that program's
    ''' registry settings.
    ''' </summary>
    Private Sub ConvertiDaIntrastat2014()
        Dim MDB As String
        Dim ConSTR As String

        MDB = ""


        Dim Valore As String

        Dim CnIntr2014 As New ADODB.Connection
        Dim RsConverter As New ADODB.Recordset
        Dim RsConverted As New ADODB.Recordset
        Dim RsCliFor As New ADODB.Recordset

        ' The default "No" means the import has not been attempted on this machine.
        Valore = GetSetting("Intrastat2015", "Costanti", "Conversione2014", "No")
        If Valore = "No" Then
            ' This recordset stays open because the copy loop below adds its rows through it.
            RsConverter.Open("SELECT * FROM Anagrafiche", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' Rows are imported only into an empty table, so existing data is never mixed with old
            ' rows.
            If RsConverter.EOF Then
                MDB = GetSetting("Intrastat2014", "Costanti", "Connessione", "")
                ' A blank path or a missing file skips the import, but the flag below is still set
                ' to "Si", so it is not tried again.
                If Trim(MDB) <> "" Then
                    If System.IO.File.Exists(MDB) Then

                        ConSTR = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MDB & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
                        CnIntr2014.ConnectionString = ConSTR
                        ' The value 2 is adUseServer, a server-side cursor.
                        CnIntr2014.CursorLocation = 2
                        CnIntr2014.Open("")

                        ' The previous year's tables are opened read-only.
                        RsConverted.Open("SELECT * FROM Anagrafiche", CnIntr2014, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                        Do While Not RsConverted.EOF

                            ' Columns are copied one by one by name, so both tables must have
                            ' every one of these fields.
                            RsConverter.AddNew()
                            RsConverter.Fields("CodiceAna").Value = RsConverted.Fields("CodiceAna").Value
                            RsConverter.Fields("RagioneSociale").Value = RsConverted.Fields("RagioneSociale").Value
                            RsConverter.Fields("Nome").Value = RsConverted.Fields("Nome").Value
                            RsConverter.Fields("CodiceFiscale").Value = RsConverted.Fields("CodiceFiscale").Value
                            RsConverter.Fields("PartitaIVASigla").Value = RsConverted.Fields("PartitaIVASigla").Value
                            RsConverter.Fields("PartitaIVA").Value = RsConverted.Fields("PartitaIVA").Value
                            RsConverter.Fields("Persona").Value = RsConverted.Fields("Persona").Value
                            RsConverter.Fields("Comune").Value = RsConverted.Fields("Comune").Value
                            RsConverter.Fields("Provincia").Value = RsConverted.Fields("Provincia").Value
                            RsConverter.Fields("Sesso").Value = RsConverted.Fields("Sesso").Value
                            RsConverter.Fields("ComuneNascita").Value = RsConverted.Fields("ComuneNascita").Value
                            RsConverter.Fields("ProvinciaNascita").Value = RsConverted.Fields("ProvinciaNascita").Value
                            RsConverter.Fields("DataNascita").Value = RsConverted.Fields("DataNascita").Value
                            RsConverter.Fields("DelegatoRagioneSociale").Value = RsConverted.Fields("DelegatoRagioneSociale").Value
                            RsConverter.Fields("DelegatoPartitaIVASigla").Value = RsConverted.Fields("DelegatoPartitaIVASigla").Value
                            RsConverter.Fields("DelegatoPartitaIVA").Value = RsConverted.Fields("DelegatoPartitaIVA").Value
                            RsConverter.Fields("CodiceUA").Value = RsConverted.Fields("CodiceUA").Value
                            RsConverter.Fields("SezioneDoganale").Value = RsConverted.Fields("SezioneDoganale").Value
                            RsConverter.Fields("ProgressivoSede").Value = RsConverted.Fields("ProgressivoSede").Value
                            RsConverter.Update()

                            RsConverted.MoveNext()
                        Loop
                        RsConverted.Close()


                        RsConverted.Open("SELECT * FROM ANA_CLI_FOR", CnIntr2014, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                        Do While Not RsConverted.EOF
                            ' Rows are matched on CODICESTATO and CODICEIVA; quotes are doubled
                            ' and null becomes an empty string through the & "" concatenation.
                            RsCliFor.Open("SELECT * FROM ANA_CLI_FOR WHERE CODICESTATO='" & Replace(RsConverted.Fields("CODICESTATO").Value & "", "'", "''") & "' AND CODICEIVA='" & Replace(RsConverted.Fields("CODICEIVA").Value & "", "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                            ' Only unmatched pairs are added, so a pair repeated in the old table
                            ' is imported once, from its first row, and existing rows are left
                            ' untouched.
                            If RsCliFor.EOF Then
                                RsCliFor.AddNew()
                                RsCliFor.Fields("CODICESTATO").Value = RsConverted.Fields("CODICESTATO").Value
                                RsCliFor.Fields("CODICEIVA").Value = RsConverted.Fields("CODICEIVA").Value
                                RsCliFor.Fields("DENOMINAZIONE").Value = RsConverted.Fields("DENOMINAZIONE").Value
                                RsCliFor.Update()
                            End If
                            RsCliFor.Close()
                            RsConverted.MoveNext()
                        Loop
                        CnIntr2014.Close()
                    End If
                End If
            End If
            RsConverter.Close()
            ' The flag is set whether or not any rows were copied.
            SaveSetting("Intrastat2015", "Costanti", "Conversione2014", "Si")
        End If

    End Sub

    ''' <summary>
    ''' Writes schema.ini into sPath, which is joined without a separator and so must end with one;
    ''' an existing schema.ini is overwritten. It describes sFileName as semicolon-delimited ANSI
    ''' text with no header row and iNCampi Text columns, so 3 gives Col1 to Col3. A count of zero
    ''' or less writes no column lines. The function returns True, and a write error propagates to
    ''' the caller.
    ''' </summary>
    Function CreateSchemaFile(ByVal sPath As String, ByVal sFileName As String, ByVal iNCampi As Integer) As Boolean
        Dim i As Integer
        Dim S As System.IO.StreamWriter = New System.IO.StreamWriter(sPath & "schema.ini")
        Using S
            S.WriteLine("[" & sFileName & "]")
            S.WriteLine("ColNameHeader = False")
            S.WriteLine("CharacterSet = ANSI")
            S.WriteLine("Format = Delimited(;)")
            S.WriteLine("MaxScanRows = 0")
            For i = 0 To iNCampi - 1
                S.WriteLine("Col" & Format(i + 1, "") & "=Col" & Format(i + 1, "") & "  Text")
            Next i
            CreateSchemaFile = True
            S.Close()
        End Using
    End Function

    ''' <summary>
    ''' Reports whether a table exists by trying to read one row from it.
    ''' </summary>
    Function VerificaEsistenzaTabella(NOME As String) As Boolean
        Dim Rs As New ADODB.Recordset
        VerificaEsistenzaTabella = True
        Try
            Rs.Open("SELECT TOP 1 * FROM " & NOME & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        Catch ex As Exception
            ' Any failure to open gives False, so a closed connection or bad name also reads as a
            ' missing table.
            VerificaEsistenzaTabella = False
        End Try
        ' The recordset is closed only if the open succeeded.
        If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then Rs.Close()
        Rs = Nothing
    End Function
End Module
