' Module-level helpers shared across the program. It holds global state: the shared ADODB
' connection Base, the current company code, and search results and flags. Its database routines
' work on Base through ADODB recordsets. A keyset, optimistic recordset on a key lets a routine
' update a row or insert it when missing, and failures go through GestioneERRORE before execution
' resumes at the next statement. Other helpers format amounts, check EU VAT numbers against
' per-country patterns and build #-delimited date literals. Two routines write program name and
' version into per-user registry settings before ApriLink starts an external executable. Base must
' already be open before any routine that queries it is called.
Imports System.IO
Imports System.Data.SqlClient
Imports Janus.Windows.UI.Dock
Imports Janus.Windows.UI.CommandBars
Module basModulo
    ''' <summary>
    ''' All three are String. CodAnaAzienda is the key of the company record being edited; when it
    ''' is empty, SalvaAnagraficha generates one and stores it back here.
    ''' </summary>
    Public CodAnaAzienda, RisultatoRicerca, RisultatoRicerca1 As String
    Public RisultatoRicerca2, RisultatoRicerca3 As String
    ''' <summary>
    ''' Single connection shared by every query in this module; nothing here opens or closes it.
    ''' </summary>
    Public Base As New ADODB.Connection
    ''' <summary>
    ''' Ends with a backslash, so a file name can be appended directly.
    ''' </summary>
    Public strAppPath As String = My.Application.Info.DirectoryPath & "\"
    Public TipoFileTelematico As Boolean = True
    Public ModelloNuovo As Boolean = True
    Public CartellaDtb As String
    ''' <summary>
    ''' Declared with upper bound 16, so it holds 17 slots, indices 0 through 16.
    ''' </summary>
    Public Dato(16) As Object
    Public DatoImportoVecchio, DatoImportoNuovo As Double
    Public InserisciNuovo As Boolean = False
    Public InsRigoDaImportazione As Boolean = False
    Public ConnessioneVista As String
    ''' <summary>
    ''' Display labels for the model types; code selects them by constant name, so changing the text
    ''' changes only what is shown or stored.
    ''' </summary>
    Public Const TipoModedello1 = "Nessun controllo"
    Public Const TipoModedello2 = "Trimestrale"
    Public Const TipoModedello3 = "Mensile per opzione"
    Public Const TipoModedello4 = "Mensile minore 20 milioni di euro"
    Public Const TipoModedello5 = "Mensile maggiore 20 milioni di euro"
    Public Const TipoModedello6 = "Mensile solo dati statistici minore 20 milioni di euro"
    Public Const TipoModedello7 = "Mensile solo dati statistici maggiore 20 milioni di euro"
    Public Const TipoModedello8 = "Triangolazioni"
    Public Const TipoModedello9 = ""
    Public Const TipoModedello10 = ""
    Public Const TipoModedello11 = ""

    ''' <summary>
    ''' Saves the company header record, inserting it if no row has the current code. Birth, fiscal
    ''' and place fields are always overwritten with blanks, and DataNascita with the current time.
    ''' </summary>
    Public Sub SalvaAnagraficha(ByVal RagioneSociale As String, ByVal Nome As String, ByVal PartitaIVASigla As String, _
                                ByVal PartitaIVA As String, ByVal Persona As Boolean, ByVal DelegatoRagioneSociale As String, _
                                ByVal DelegatoPartitaIVASigla As String, ByVal DelegatoPartitaIVA As String, _
                                ByVal CodiceUA As String, ByVal SezioneDoganale As String, ByVal ProgressivoSede As String)
        On Error GoTo Errore

        Dim Appoggio As New ADODB.Recordset

        ' Generating the code here also sets the global, so later saves in the session reuse the
        ' same record instead of creating another.
        If CodAnaAzienda = "" Then
            CodAnaAzienda = CreaCodiceAzienda()
        End If
        ' Embedded quotes are doubled so a code containing an apostrophe still forms valid SQL;
        ' EOF right after opening means no row matched.
        Appoggio.Open("SELECT * FROM Anagrafiche WHERE CodiceAna= '" & Replace(CodAnaAzienda, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If Appoggio.EOF Then
            Appoggio.AddNew()
        End If
        Appoggio.Fields("CodiceAna").Value = CodAnaAzienda
        Appoggio.Fields("RagioneSociale").Value = RagioneSociale
        Appoggio.Fields("Nome").Value = Nome
        Appoggio.Fields("CodiceFiscale").Value = ""
        Appoggio.Fields("PartitaIVASigla").Value = PartitaIVASigla
        Appoggio.Fields("PartitaIVA").Value = PartitaIVA
        Appoggio.Fields("Persona").Value = Persona
        Appoggio.Fields("Comune").Value = ""
        Appoggio.Fields("Provincia").Value = ""
        Appoggio.Fields("Sesso").Value = ""
        Appoggio.Fields("ComuneNascita").Value = ""
        Appoggio.Fields("ProvinciaNascita").Value = ""
        Appoggio.Fields("DataNascita").Value = Now
        Appoggio.Fields("DelegatoRagioneSociale").Value = DelegatoRagioneSociale
        Appoggio.Fields("DelegatoPartitaIVASigla").Value = DelegatoPartitaIVASigla
        Appoggio.Fields("DelegatoPartitaIVA").Value = DelegatoPartitaIVA
        Appoggio.Fields("CodiceUA").Value = CodiceUA
        Appoggio.Fields("SezioneDoganale").Value = SezioneDoganale
        Appoggio.Fields("ProgressivoSede").Value = ProgressivoSede
        Appoggio.Update()
        Appoggio.Close()
        ' Every record sharing this CodiceUA receives the same SezioneDoganale and
        ' ProgressivoSede, keeping the customs data consistent across records. An empty CodiceUA
        ' skips this step.
        If CodiceUA <> "" Then
            Appoggio.Open("SELECT * FROM Anagrafiche WHERE CodiceUA= '" & Replace(CodiceUA, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Appoggio.EOF = False
                Appoggio.Fields("CodiceUA").Value = CodiceUA
                Appoggio.Fields("SezioneDoganale").Value = SezioneDoganale
                Appoggio.Fields("ProgressivoSede").Value = ProgressivoSede
                Appoggio.Update()

                Appoggio.MoveNext()
            Loop
            Appoggio.Close()
        End If
        Exit Sub
' After the user chooses to continue, Resume Next restarts at the statement after the one that
' failed. A failed Open can therefore lead into field writes on a closed recordset, each raising
' its own prompt.
Errore:
        Call GestioneERRORE("SalvaAnagrafica")
        Resume Next
    End Sub

    ''' <summary>
    ''' Upsert of a counterparty keyed by state code plus VAT code; the name is replaced on every
    ''' call.
    ''' </summary>
    Public Sub SalvaCliFor(ByVal sStato As String, ByVal sCodiceIVA As String, ByVal sDenominazione As String)
        On Error GoTo Errore

        Dim Appoggio As New ADODB.Recordset

        ' Both key parts are required; a blank in either returns without touching the table, since
        ' the pair identifies the row.
        If Trim(sStato) = "" Or Trim(sCodiceIVA) = "" Then Exit Sub
        Appoggio.Open("SELECT * FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & Replace(sStato, "'", "''") & "' AND CODICEIVA='" & Replace(sCodiceIVA, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        If Appoggio.EOF Then
            Appoggio.AddNew()
        End If
        Appoggio.Fields("CODICESTATO").Value = sStato
        Appoggio.Fields("CODICEIVA").Value = sCodiceIVA
        Appoggio.Fields("DENOMINAZIONE").Value = sDenominazione
        Appoggio.Update()
        Appoggio.Close()

        Exit Sub
Errore:
        Call GestioneERRORE("SalvaClFor")
        Resume Next
    End Sub

    ''' <summary>
    ''' Proposes a free CodiceAna by starting from the row count and stepping upward until no row
    ''' uses it. Example: 5 rows with code "5" taken tries "6", then "7", returning the first absent
    ''' one. The numeric count is converted to String by assignment.
    ''' </summary>
    Public Function CreaCodiceAzienda() As String
        On Error GoTo Errore

        Dim Appoggio1 As New ADODB.Recordset
        Dim Primo As Integer

        Primo = 1

        Appoggio1.Open("SELECT COUNT(*) FROM Anagrafiche", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        CreaCodiceAzienda = Appoggio1.Fields(0).Value
        Appoggio1.Close()
        Do
            Appoggio1.Open("SELECT * FROM Anagrafiche WHERE CodiceAna='" & CreaCodiceAzienda & "'", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If Appoggio1.EOF Then
                Appoggio1.Close()
                Exit Do
            Else
                Appoggio1.Close()
                ' Count is re-read each pass and offset by a growing Primo, so the candidate rises
                ' by one per iteration as long as the row count is unchanged.
                Appoggio1.Open("SELECT COUNT(*) FROM Anagrafiche", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                CreaCodiceAzienda = Appoggio1.Fields(0).Value + Primo
                Primo = Primo + 1
                Appoggio1.Close()
            End If
        Loop

        Exit Function
Errore:
        Call GestioneERRORE("CreaCodiceAzienda")
        Resume Next
    End Function

    ''' <summary>
    ''' Turns an amount string into a whole number text. Blank or non-numeric input becomes 0.
    ''' Values strictly between 0 and 1 become 1, so small positive amounts are never reported as
    ''' zero. Example: "0.4" gives 1, while "-0.4" stays negative and rounds to 0.
    ''' </summary>
    Public Function ArrotondaImporto(ByVal Importo As String) As String
        If Trim(Importo) = "" Then Importo = "0"
        If Not IsNumeric(Importo) Then Importo = "0"
        If CDbl(Importo) > 0 And CDbl(Importo) < 1 Then Importo = 1
        ' CLng uses banker's rounding, so "2.5" gives 2 and "3.5" gives 4. FormatNumber with 0
        ' decimals may add digit grouping depending on regional settings.
        ArrotondaImporto = FormatNumber(CLng(Importo), 0)
    End Function

    ''' <summary>
    ''' Left-pads an integer with zeros to at least Lung digits by building a "000..." format mask.
    ''' Example: "42" with Lung 5 gives "00042". Longer numbers are not cut, so 123456 with Lung 5
    ''' stays "123456". Non-numeric text makes CLng throw to the caller.
    ''' </summary>
    Public Function FormattaNumero(ByVal Stringa As String, ByVal Lung As Integer) As String

        Dim Formato As String
        Dim Appoggio1 As Integer

        If Trim(Stringa) = "" Then Stringa = "0"

        Formato = ""
        For Appoggio1 = 1 To Lung

            Formato = Formato & "0"
        Next Appoggio1

        FormattaNumero = Format(CLng(Stringa), Formato)
    End Function

    ''' <summary>
    ''' Opens a path, executable or URL with the shell so the associated application handles it.
    ''' </summary>
    Public Sub ApriLink(ByVal ILink As String)
        Dim pProcess As Process = New Process
        Dim MyDir As String = Environment.GetFolderPath(Environment.SpecialFolder.System)

        Try

            'Apre l'applicazione tramite l'indicazione del percorso
            pProcess.StartInfo.FileName = ILink

            'Nel caso in cui si desidera aprire un file, inserire il percorso all'interno dello StartInfo.Arguments
            pProcess.StartInfo.Arguments = ""

            ' Shell execution is what lets a document or URL open in its registered program rather
            ' than requiring an executable.
            pProcess.StartInfo.UseShellExecute = True
            pProcess.Start()

        Catch ex As Exception
            ' Fallback if the shell start fails: on Unix it hands the target to xdg-open;
            ' elsewhere it shows the Windows "Open with" dialog through rundll32. An exception in
            ' this second Start is not caught.
            pProcess.StartInfo.FileName = If(Environment.OSVersion.Platform = PlatformID.Unix, "xdg-open", "rundll32.exe")
            pProcess.StartInfo.Arguments = If(Environment.OSVersion.Platform = PlatformID.Unix, "", "shell32.dll,OpenAs_RunDLL ") & ILink
            pProcess.Start()

        End Try
    End Sub

    ''' <summary>
    ''' Returns the license object's flag after loading and checking the license. When the flag is
    ''' True it also opens the licence form on top of other windows without waiting for it.
    ''' </summary>
    Public Function VersioneDemo() As Boolean
        Dim oLicenza As New Licenza2015.Licenza2015

        oLicenza.RecuperaLicenza()
        oLicenza.ControlloLicenza()
        VersioneDemo = oLicenza.RestuisciM15GG
        If oLicenza.RestuisciM15GG = True Then
            Dim Rinnovo As New frmLicenza
            Rinnovo.Show()
            Rinnovo.TopMost = True
        End If
        oLicenza = Nothing
    End Function

    ''' <summary>
    ''' Unless the stored priority setting is "0", records program name, install path and version in
    ''' the registry and starts the access-log executable if it exists in that folder.
    ''' </summary>
    Public Sub LanciaLogDiAccesso()
        Dim CostPath, CostVersione As String

        ' GetSetting and SaveSetting use the per-user VB/VBA registry area; the default path is
        ' written back so later runs and the external tool read the same value.
        If GetSetting("ZallaFenLiveUpdate", "Intrastat2015", "Priorità", "") <> "0" Then
            CostPath = GetSetting("ZallaFenLiveUpdate", "Costanti", "PathLiveUpdate", Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\WelvaNor\ZallaFenLiveUpdate\")
            SaveSetting("ZallaFenLiveUpdate", "Costanti", "PathLiveUpdate", CostPath)
            SaveSetting("ZallaFenLiveUpdate", "InfoProgramma", "NomeProgramma", "Intrastat2015")
            ' Version text is Major followed by Minor and Revision each padded to three digits.
            ' Example: 2.5.12 gives "2005012", so larger versions compare larger as plain digit
            ' strings of equal length.
            CostVersione = My.Application.Info.Version.Major & Format(My.Application.Info.Version.Minor, "000") & Format(My.Application.Info.Version.Revision, "000")
            SaveSetting("ZallaFenLiveUpdate", "InfoProgramma", "RelProgramma", CostVersione)
            If System.IO.File.Exists(CostPath & "ZallaFenLogAccesso.exe") = True Then ApriLink(CostPath & "ZallaFenLogAccesso.exe")
        End If
    End Sub

    ''' <summary>
    ''' Starts the external updater. In automatic mode it runs at most once per calendar day,
    ''' tracked by the AGGIORNAMENTO row in COSTANTI whose description holds the last date as text.
    ''' A manual call always runs it. A priority setting of "0" forces manual behaviour.
    ''' </summary>
    Public Sub ControlloAggiornamentoSito(ByVal Automatico As Boolean)
        Dim Appoggio As New ADODB.Recordset
        Dim Aggiorna As Boolean = False
        Dim Priorita As String = GetSetting("ZallaFenLiveUpdate", "Intrastat2015", "Priorità", "")
        Dim CostPath, CostVersione As String

        Try
            If Priorita = "0" Then Automatico = False
            If Automatico = True Then
                Appoggio.Open("SELECT * FROM COSTANTI WHERE CODICE='AGGIORNAMENTO'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                ' First run: the tracking row is created with today's date and the update proceeds
                ' immediately.
                If Appoggio.EOF Then
                    Appoggio.AddNew()
                    Appoggio.Fields("Codice").Value = "AGGIORNAMENTO"
                    Appoggio.Fields("descrizione").Value = CStr(CDate(FormatDateTime(Now, DateFormat.ShortDate)))
                    Appoggio.Update()
                    Aggiorna = True
                Else
                    ' A stored value that is not a valid date leaves Aggiorna False, so automatic
                    ' updates stop until the row is corrected or a manual check rewrites it.
                    If IsDate(Appoggio.Fields("descrizione").Value) Then
                        ' Both sides are reduced to date only, so several starts on the same day
                        ' trigger the update just once.
                        If CDate(FormatDateTime(Now, DateFormat.ShortDate)) > CDate(FormatDateTime(CDate(Appoggio.Fields("descrizione").Value), DateFormat.ShortDate)) Then
                            Aggiorna = True
                        End If
                    End If
                End If
                Appoggio.Close()
            Else
                Aggiorna = True
            End If
            If Aggiorna = True Then
                CostPath = GetSetting("ZallaFenLiveUpdate", "Costanti", "PathLiveUpdate", Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\WelvaNor\ZallaFenLiveUpdate\")
                SaveSetting("ZallaFenLiveUpdate", "Costanti", "PathLiveUpdate", CostPath)
                SaveSetting("ZallaFenLiveUpdate", "InfoProgramma", "NomeProgramma", "Intrastat2015")
                CostVersione = My.Application.Info.Version.Major & Format(My.Application.Info.Version.Minor, "000") & Format(My.Application.Info.Version.Revision, "000")
                SaveSetting("ZallaFenLiveUpdate", "InfoProgramma", "RelProgramma", CostVersione)
                If System.IO.File.Exists(CostPath & "ZallaFenLiveUpdate.exe") = True Then ApriLink(CostPath & "ZallaFenLiveUpdate.exe")
                ' Re-reads the row after launching and stamps today, so the next automatic check
                ' that day is skipped. If the row does not exist, as in a manual run on a fresh
                ' database, nothing is written.
                Appoggio.Open("SELECT * FROM COSTANTI WHERE CODICE='AGGIORNAMENTO'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                If Not Appoggio.EOF Then
                    Appoggio.Fields("Codice").Value = "AGGIORNAMENTO"
                    Appoggio.Fields("descrizione").Value = CStr(CDate(FormatDateTime(Now, DateFormat.ShortDate)))
                    Appoggio.Update()
                End If
                Appoggio.Close()
            End If

        Catch myerror As Exception
            ' Any failure, database or process start, is shown to the user and the routine ends
            ' without rethrowing.
            MsgBox(myerror.Message, MsgBoxStyle.Information, "Controllo:")
        End Try


    End Sub

    ''' <summary>
    ''' Thread.Sleep reads the value as milliseconds and blocks the calling thread, including the UI
    ''' if called from it. CInt throws for values beyond the Integer range.
    ''' </summary>
    Public Sub Aspetta(ByVal Secondi As Long)
        System.Threading.Thread.Sleep(CInt(Secondi))
    End Sub

    ''' <summary>
    ''' With Minore True, returns True when version V is strictly older than N, comparing major,
    ''' then minor, then revision. Example: V 1.2.3 against N 1.3.0 gives True. With Minore False,
    ''' it tests whether N is lower than V.
    ''' </summary>
    Public Function ControlloVersione(ByVal MajV As Integer, ByVal MinV As Integer, ByVal RevV As Integer, _
                                      ByVal MajN As Integer, ByVal MinN As Integer, ByVal RevN As Integer, ByVal Minore As Boolean) As Boolean
        ControlloVersione = False
        If Minore = True Then
            If MajV < MajN Then
                ControlloVersione = True
            ElseIf MinV < MinN And MajV = MajN Then
                ControlloVersione = True
            ElseIf RevV < RevN And MajV = MajN And MinV = MinN Then
                ControlloVersione = True
            End If
        Else
            ' ElseIf order matters here. Example: N 1.2.9 against V 1.3.0 hits the minor branch
            ' and returns True. When MinN < MinV but MajN > MajV, the chain stops without looking
            ' at revisions and returns False.
            If MajN < MajV Then
                ControlloVersione = True
            ElseIf MinN < MinV Then
                If MajN <= MajV Then
                    ControlloVersione = True
                End If
            ElseIf RevN < RevV Then
                If MajN <= MajV Then
                    If MinN <= MinV Then
                        ControlloVersione = True
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Wraps a date in # delimiters for Jet/Access-style SQL literals, month first by default.
    ''' Example: day 5 of month 3 becomes "#03/05/" plus the four-digit year and a closing "#".
    ''' Format uses "MM" for the month, since "mm" would mean minutes.
    ''' </summary>
    Public Function DQ(ByVal DataVB As Date, Optional ByVal Formato As String = "MM/dd/yyyy") As String
        'Questa Funzione segnala al DB la data che si usa image dd/mm/yyyy nello standard "mm/gg/aaaa"
        ' ovvero racchiusa tra "#"
        DQ = "#" & Format(DataVB, Formato) & "#"
    End Function

    ''' <summary>
    ''' Listed state codes return False; any other value, including unknown codes, returns True.
    ''' </summary>
    Public Function StatoConValutaEuro(ByVal cStato As String) As Boolean
        Select Case cStato
            Case "BG", "CZ", "DK", "EE", "GB", "HU", "LV", "PL", "RO", "SE", "HR"
                StatoConValutaEuro = False
            Case Else
                StatoConValutaEuro = True
        End Select
    End Function

    ''' <summary>
    ''' Checks a VAT number's shape for a given EU state code without any checksum. It first rejects
    ''' any character that is neither A-Z nor a digit. It then matches a per-country Like pattern,
    ''' where # is a digit and ? is any character. States not listed are accepted unchecked.
    ''' </summary>
    Public Function ControlloCodiceIVAEuropeo(ByVal CodiceStato As String, ByVal CodiceIVA As String) As Boolean
        Dim Appoggio As Integer
        Dim TestoStato As String

        ControlloCodiceIVAEuropeo = False

        For Appoggio = 1 To Len(CodiceIVA)
            ' Lower-case letters, spaces and punctuation end the check with False here, so callers
            ' must pass trimmed, upper-cased text.
            If Mid(CodiceIVA, Appoggio, 1) Like "[!A-Z]" Then
                If Mid(CodiceIVA, Appoggio, 1) Like "#" Then
                Else
                    Exit Function
                End If
            End If
        Next Appoggio

        TestoStato = CodiceStato
        Select Case TestoStato
            Case "AT"
                If CodiceIVA Like "U########" Then ControlloCodiceIVAEuropeo = True
            Case "BE"
                If CodiceIVA Like "0#########" Then ControlloCodiceIVAEuropeo = True
            Case "BG"
                If CodiceIVA Like "#########" Then
                    ControlloCodiceIVAEuropeo = True
                ElseIf CodiceIVA Like "##########" Then
                    ControlloCodiceIVAEuropeo = True
                End If
            Case "CY"
                If CodiceIVA Like "########[A-Z]" Then ControlloCodiceIVAEuropeo = True
            Case "DK"
                If CodiceIVA Like "########" Then ControlloCodiceIVAEuropeo = True
            Case "EE"
                If CodiceIVA Like "#########" Then ControlloCodiceIVAEuropeo = True
            Case "FI"
                If CodiceIVA Like "########" Then ControlloCodiceIVAEuropeo = True
            Case "FR"
                ' Exactly 11 characters: two leading letters or digits, then nine digits.
                If Len(CodiceIVA) = 11 Then
                    If Mid(CodiceIVA, 3, 9) Like "#########" Then
                        If Mid(CodiceIVA, 1, 2) Like "??" Then
                            ControlloCodiceIVAEuropeo = True
                        ElseIf Mid(CodiceIVA, 1, 2) Like "##" Then
                            ControlloCodiceIVAEuropeo = True
                        End If
                    End If
                End If
            Case "DE"
                If CodiceIVA Like "#########" Then ControlloCodiceIVAEuropeo = True
            Case "GB"
                ' Subtracting 5 turns the length into a case key: 9 and 12 characters must be all
                ' digits, and 5 characters must be GD or HA followed by three digits.
                Select Case Len(CodiceIVA) - 5
                    Case 4
                        If CodiceIVA Like "#########" Then ControlloCodiceIVAEuropeo = True
                    Case 7
                        If CodiceIVA Like "############" Then ControlloCodiceIVAEuropeo = True
                    Case 0
                        If CodiceIVA Like "GD###" Then ControlloCodiceIVAEuropeo = True
                        If CodiceIVA Like "HA###" Then ControlloCodiceIVAEuropeo = True
                End Select
            Case "HR"
                If CodiceIVA Like "###########" Then ControlloCodiceIVAEuropeo = True
            Case "EL"
                If CodiceIVA Like "#########" Then ControlloCodiceIVAEuropeo = True
            Case "IE"
                ' 8 characters match digit, any character, five digits, letter; 9 characters must
                ' be seven digits and two letters.
                Select Case Len(CodiceIVA) - 8
                    Case 0
                        If CodiceIVA Like "#?#####[A-Z]" Then ControlloCodiceIVAEuropeo = True
                    Case 1
                        If CodiceIVA Like "#######[A-Z][A-Z]" Then ControlloCodiceIVAEuropeo = True
                End Select
            Case "IT"
                If CodiceIVA Like "###########" Then ControlloCodiceIVAEuropeo = True
            Case "LV"
                If CodiceIVA Like "###########" Then ControlloCodiceIVAEuropeo = True
            Case "LT"
                Select Case Len(CodiceIVA) - 9
                    Case 0
                        If CodiceIVA Like "#########" Then ControlloCodiceIVAEuropeo = True
                    Case 3
                        If CodiceIVA Like "############" Then ControlloCodiceIVAEuropeo = True
                End Select
            Case "LU"
                If CodiceIVA Like "########" Then ControlloCodiceIVAEuropeo = True
            Case "MT"
                If CodiceIVA Like "########" Then ControlloCodiceIVAEuropeo = True
            Case "NL"
                ' Nine digits, a literal B, then two digits, 12 characters in all.
                If CodiceIVA Like "#########B##" Then ControlloCodiceIVAEuropeo = True
            Case "PL"
                If CodiceIVA Like "##########" Then ControlloCodiceIVAEuropeo = True
            Case "PT"
                If CodiceIVA Like "#########" Then ControlloCodiceIVAEuropeo = True
            Case "CZ"
                Select Case Len(CodiceIVA) - 8
                    Case 0
                        If CodiceIVA Like "########" Then ControlloCodiceIVAEuropeo = True
                    Case 1
                        If CodiceIVA Like "#########" Then ControlloCodiceIVAEuropeo = True
                    Case 2
                        If CodiceIVA Like "##########" Then ControlloCodiceIVAEuropeo = True
                End Select
            Case "RO"
                ' Any all-digit value from 2 to 10 characters passes; each case key is the length
                ' minus 2, with one pattern per length.
                If Len(CodiceIVA) >= 2 And Len(CodiceIVA) <= 10 Then
                    Select Case Len(CodiceIVA) - 2
                        Case 0
                            If CodiceIVA Like "##" Then ControlloCodiceIVAEuropeo = True
                        Case 1
                            If CodiceIVA Like "###" Then ControlloCodiceIVAEuropeo = True
                        Case 2
                            If CodiceIVA Like "####" Then ControlloCodiceIVAEuropeo = True
                        Case 3
                            If CodiceIVA Like "#####" Then ControlloCodiceIVAEuropeo = True
                        Case 4
                            If CodiceIVA Like "######" Then ControlloCodiceIVAEuropeo = True
                        Case 5
                            If CodiceIVA Like "#######" Then ControlloCodiceIVAEuropeo = True
                        Case 6
                            If CodiceIVA Like "########" Then ControlloCodiceIVAEuropeo = True
                        Case 7
                            If CodiceIVA Like "#########" Then ControlloCodiceIVAEuropeo = True
                        Case 8
                            If CodiceIVA Like "##########" Then ControlloCodiceIVAEuropeo = True
                    End Select
                End If

            Case "SK"
                If CodiceIVA Like "##########" Then ControlloCodiceIVAEuropeo = True
            Case "SI"
                If CodiceIVA Like "########" Then ControlloCodiceIVAEuropeo = True
            ' Three accepted shapes: letter plus 8 digits, 8 digits plus letter, or letter, 7
            ' digits, letter.
            Case "ES"
                If CodiceIVA Like "[A-Z]########" Then ControlloCodiceIVAEuropeo = True
                If CodiceIVA Like "########[A-Z]" Then ControlloCodiceIVAEuropeo = True
                If CodiceIVA Like "[A-Z]#######[A-Z]" Then ControlloCodiceIVAEuropeo = True
            Case "SE"
                If CodiceIVA Like "############" Then ControlloCodiceIVAEuropeo = True
            Case "HU"
                If CodiceIVA Like "########" Then ControlloCodiceIVAEuropeo = True
            ' Unlisted or empty state codes skip validation entirely and return True.
            Case Else
                ControlloCodiceIVAEuropeo = True
        End Select
    End Function

    ''' <summary>
    ''' Doubles every apostrophe so the text can sit inside a quoted SQL literal. The loop bound is
    ''' fixed at the start as twice the original length, which covers the longer string. Example:
    ''' "a'b" becomes "a''b", with the index skipping past the inserted quote.
    ''' </summary>
    Public Function FmtSQLPar(ByVal Par As String) As String
        Dim Appoggio As Integer

        For Appoggio = 1 To Len(Par) * 2
            If Mid(Par, Appoggio, 1) = "'" Then
                Par = Left(Par, Appoggio) & "'" & Mid(Par, Appoggio + 1)
                Appoggio = Appoggio + 1
            End If
        Next Appoggio
        FmtSQLPar = Par
    End Function

    ''' <summary>
    ''' Shared error prompt. It shows the current Err number, description and source with the
    ''' caller's name, and No ends the whole application immediately. Callers then use Resume Next,
    ''' so Err must still hold the failure when this runs.
    ''' </summary>
    Public Sub GestioneERRORE(ByVal NomeForm As String)

        Dim ControlloSiNo As Integer
        ControlloSiNo = MsgBox("Errore N." & Err.Number & " Descrizione: " & Err.Description & " Continuare?", vbYesNo + vbCritical, "Errore: " & Err.Source & " " & NomeForm)
        If ControlloSiNo = vbNo Then
            End
        End If
        ' Only resets error handling inside this procedure; the caller's handler stays active
        ' after return.
        On Error GoTo 0
    End Sub


End Module
