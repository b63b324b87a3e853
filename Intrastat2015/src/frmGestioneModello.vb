' Lets the user review and complete the declarant data of the company whose code is in
' CodAnaAzienda, then opens an Intrastat model of type "C" or "A" for it. Load fills the boxes
' from one Anagrafiche row, and leaving the delegate VAT box refills the customs codes from
' earlier frontespizio rows and then from Anagrafiche. Before any save, ControllaDati must pass;
' SalvaAnagraficha then stores the data and frmSceltaModello, frmRicerca and frmModello take over.
' The shared field frmDaAprire is set just before Me.Close so that FormClosing knows whether to go
' back to frmInputAzienda or on to frmModello. The code "ZENT" and chkEntratel are kept in step:
' either one forces CodiceUA "ZENT" and ProgressivoSede "001" and locks both boxes.
Imports ADODB

Public Class frmGestioneModello
    ''' <summary>
    ''' Name of the form FormClosing shows next. It starts as frmInputAzienda, so any close not made
    ''' by cmdIntra_Click returns to company input; cmdIntra_Click sets it to frmModello right
    ''' before Me.Close.
    ''' </summary>
    Private frmDaAprire As String = "frmInputAzienda"

    ''' <summary>
    ''' Shows the form named by frmDaAprire and then disposes this instance; a value other than the
    ''' two names tested shows nothing.
    ''' </summary>
    Private Sub frmGestioneModello_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If frmDaAprire = "frmInputAzienda" Then
            frmInputAzienda.Show()
        Else
            If frmDaAprire = "frmModello" Then
                frmModello.Show()
            End If
        End If
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Reads at most one Anagrafiche row by CodiceAna into the boxes; with an empty CodAnaAzienda
    ''' no query runs and every box keeps its designer value. Quotes are doubled, so a code like
    ''' O'Neil is sent as O''Neil.
    ''' </summary>
    Private Sub frmGestioneModello_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rsc As New ADODB.Recordset

' Each error is passed to GestioneERRORE and execution resumes at the next statement, so one
' failing field read leaves only that box unfilled and loading carries on.
On Error GoTo ERRORE
        If CodAnaAzienda <> "" Then
            rsc.Open("SELECT RagioneSociale, Nome, PartitaIVASigla, PartitaIVA, Persona, DelegatoRagioneSociale, DelegatoPartitaIVASigla, DelegatoPartitaIVA, CodiceUA, SezioneDoganale, ProgressivoSede FROM Anagrafiche WHERE CodiceAna='" & Replace(CodAnaAzienda, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not rsc.EOF Then
                If Not IsDBNull(rsc.Fields("PartitaIVA").Value) Then
                    txtPartitaIVA.Text = rsc.Fields("PartitaIVA").Value
                End If
                ' A null Persona selects neither option, so the name boxes stay as designed and
                ' the update button stays hidden.
                If Not IsDBNull(rsc.Fields("Persona").Value) Then
                    If CBool(rsc.Fields("Persona").Value) = True Then
                        optPersona1.Checked = True
                        If Not IsDBNull(rsc.Fields("RagioneSociale").Value) Then
                            txtCognome.Text = rsc.Fields("RagioneSociale").Value
                        End If
                        If Not IsDBNull(rsc.Fields("Nome").Value) Then
                            txtNome.Text = rsc.Fields("Nome").Value
                        End If
                        ' A person with an empty surname shows cmdAggiornaDatiAna, the only way to
                        ' push completed data back onto older frontespizio rows.
                        If Trim(txtCognome.Text) = "" Then
                            cmdAggiornaDatiAna.Visible = True
                        End If
                    Else
                        optPersona2.Checked = True
                        If Not IsDBNull(rsc.Fields("RagioneSociale").Value) Then
                            txtRagioneSociale.Text = rsc.Fields("RagioneSociale").Value
                        End If
                        If Trim(txtRagioneSociale.Text) = "" Then
                            cmdAggiornaDatiAna.Visible = True
                        End If
                    End If
                End If
                If Not IsDBNull(rsc.Fields("DelegatoRagioneSociale").Value) Then
                    txtDelegatoRagioneSociale.Text = rsc.Fields("DelegatoRagioneSociale").Value
                End If
                If Not IsDBNull(rsc.Fields("DelegatoPartitaIVA").Value) Then
                    txtDelegatoPartitaIVA.Text = rsc.Fields("DelegatoPartitaIVA").Value
                End If
                If Not IsDBNull(rsc.Fields("CodiceUA").Value) Then
                    txtCodiceUA.Text = rsc.Fields("CodiceUA").Value
                End If
                If Not IsDBNull(rsc.Fields("SezioneDoganale").Value) Then
                    txtSezioneDoganale.Text = rsc.Fields("SezioneDoganale").Value
                End If
                If Not IsDBNull(rsc.Fields("ProgressivoSede").Value) Then
                    txtProgressivoSede.Text = rsc.Fields("ProgressivoSede").Value
                End If
                ' Setting chkEntratel.Checked raises chkEntratel_CheckedChanged, which applies the
                ' same ZENT/001 lock; the lines below set it again directly.
                If txtCodiceUA.Text = "ZENT" Then
                    chkEntratel.Checked = True
                    lblCodiceUA.Enabled = False
                    txtCodiceUA.Enabled = False
                    lblProgressivoSede.Enabled = False
                    txtProgressivoSede.Text = "001"
                    txtProgressivoSede.Enabled = False
                End If

            End If
            rsc.Close()
        End If

        Exit Sub
ERRORE:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    ''' <summary>
    ''' Both option buttons share this handler, so person fields and the company name box are never
    ''' editable at the same time.
    ''' </summary>
    Private Sub optPersona_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPersona1.CheckedChanged, optPersona2.CheckedChanged
        txtCognome.Enabled = optPersona1.Checked
        txtNome.Enabled = optPersona1.Checked
        txtRagioneSociale.Enabled = optPersona2.Checked
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, showing a message, focusing
    ''' the offending box and returning False; True means every check passed. As side effects it
    ''' clears the name boxes of the unselected kind, so SalvaAnagraficha receives only one set of
    ''' names.
    ''' </summary>
    Private Function ControllaDati() As Boolean
        Dim rsc As New ADODB.Recordset
        ControllaDati = True
        ' Length is tested before content: "ABC" fails here, while four spaces pass here and are
        ' caught later by the Trim test on the same box.
        If Len(txtCodiceUA.Text) <> 4 Then
            MsgBox("Il campo 'codice identificativo dell'utente abilitato' deve essere di 4 caratteri." & vbCr & vbCr & "N.B.: Se non si presenta il file direttamente all'agenzia delle dogane, nei campi: Codice utente abilitato, Codice sezione doganale e Progressivo sede, riempire i campi con degli zero(0). In tal caso si potrà generare solo il file scambi.cee", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
            txtCodiceUA.Focus()
            ControllaDati = False
            Exit Function
        End If
        If Trim(txtPartitaIVA.Text) = "" Then
            MsgBox("Campo partita iva obbligatorio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
            txtPartitaIVA.Focus()
            ControllaDati = False
            Exit Function
        End If
        If optPersona1.Checked = True Then
            If Trim(txtCognome.Text) = "" Then
                MsgBox("Campo cognome obbligatorio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
                txtCognome.Focus()
                ControllaDati = False
                Exit Function
            End If
            If Trim(txtNome.Text) = "" Then
                MsgBox("Campo nome obbligatorio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
                txtNome.Focus()
                ControllaDati = False
                Exit Function
            End If
            ' A person keeps no company name; the company branch below likewise empties surname
            ' and first name.
            txtRagioneSociale.Text = ""
        Else
            If Trim(txtRagioneSociale.Text) = "" Then
                MsgBox("Campo Denominazione/Ragione Sociale obbligatorio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
                txtRagioneSociale.Focus()
                ControllaDati = False
                Exit Function
            End If
            txtCognome.Text = ""
            txtNome.Text = ""
        End If

        If Trim(txtCodiceUA.Text) = "" Then
            MsgBox("Campo 'codice identificativo dell'utente abilitato' obbligatorio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
            txtCodiceUA.Focus()
            ControllaDati = False
            Exit Function
        End If

        If Trim(txtSezioneDoganale.Text) = "" Then
            MsgBox("Campo 'codice sezione doganale' obbligatorio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
            txtSezioneDoganale.Focus()
            ControllaDati = False
            Exit Function
        End If

        If Trim(txtProgressivoSede.Text) = "" Then
            MsgBox("Campo 'progressivo sede' obbligatorio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
            txtProgressivoSede.Focus()
            ControllaDati = False
            Exit Function
        End If

        ' Only runs once the box is known to be non-blank, so the message always refers to a value
        ' that was typed.
        If Not (IsNumeric((txtProgressivoSede.Text))) Then
            MsgBox("Il campo 'progressivo sede' deve essere un numero.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
            txtProgressivoSede.Focus()
            ControllaDati = False
            Exit Function
        End If

        ' With Entratel the customs section must exist in SEZIONI_DOGANALI. Without it the lookup
        ' is skipped when CodiceUA is "0000" or ProgressivoSede is "000" or "000000", matching the
        ' all-zero case the first message describes; for example CodiceUA "1234" with
        ' ProgressivoSede "002" is looked up.
        If chkEntratel.Checked = True Then
            rsc.Open("SELECT * FROM [SEZIONI_DOGANALI] WHERE CODICE='" & FmtSQLPar(txtSezioneDoganale.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If rsc.EOF Then
                MsgBox("Il campo 'Sezione doganale' inesistente in archivio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
                txtSezioneDoganale.Focus()
                ' No Exit Function here, but this is the last check, so the result is still False.
                ControllaDati = False
            End If
            rsc.Close()
        Else
            If Not (txtCodiceUA.Text = "0000") Then
                If Not (txtProgressivoSede.Text = "000") Then
                    If Not (txtProgressivoSede.Text = "000000") Then
                        rsc.Open("SELECT * FROM [SEZIONI_DOGANALI] WHERE CODICE='" & FmtSQLPar(txtSezioneDoganale.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                        If rsc.EOF Then
                            MsgBox("Il campo 'Sezione doganale' inesistente in archivio.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Controllo")
                            txtSezioneDoganale.Focus()
                            ControllaDati = False
                        End If
                        rsc.Close()
                    End If

                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Handles both model buttons: it validates, saves the company data, then picks the model type
    ''' by sender name, "C" for cmdIntra1 and "A" for cmdIntra2. The data is saved before the choice
    ''' dialog, so cancelling it still leaves the saved record. A new model is opened with number 0;
    ''' otherwise the model chosen in frmRicerca is loaded, or, when nothing is chosen and
    ''' InserisciNuovo is True, a new one. frmDaAprire is set before Me.Close because FormClosing
    ''' reads it to show frmModello.
    ''' </summary>
    Private Sub cmdIntra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIntra2.Click, cmdIntra1.Click
        Dim ragsoc As String = ""
        If ControllaDati() = False Then
            Exit Sub
        End If
        If optPersona1.Checked = True Then
            ragsoc = txtCognome.Text
        Else
            ragsoc = txtRagioneSociale.Text
        End If
        SalvaAnagraficha(ragsoc, txtNome.Text, "IT", txtPartitaIVA.Text, optPersona1.Checked, txtDelegatoRagioneSociale.Text, "IT", txtDelegatoPartitaIVA.Text, txtCodiceUA.Text, txtSezioneDoganale.Text, txtProgressivoSede.Text)
        ' The sender is cast to the Janus UIButton type, so this handler only works for buttons of
        ' that type.
        Select Case DirectCast(sender, Janus.Windows.EditControls.UIButton).Name
            Case "cmdIntra1"

                frmSceltaModello.SceltaModelloPassaTipo("C")
                ' Cancel leaves this form open with the data already saved.
                If frmSceltaModello.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                If ModelloNuovo = True Then
                    frmModello.CostruisciModello("C")
                    frmModello.RichiamaModelloEsistente(0, "C")
                    frmDaAprire = "frmModello"
                    Me.Close()
                    Me.Dispose()
                Else
                    frmRicerca.CortruisciRicerca("Modelli", "C")
                    frmRicerca.ShowDialog()
                    ' An empty RisultatoRicerca means nothing was picked in the search;
                    ' InserisciNuovo then decides whether a blank model is opened or the form
                    ' simply stays open.
                    If RisultatoRicerca <> "" Then
                        frmModello.CostruisciModello(RisultatoRicerca1)
                        frmModello.RichiamaModelloEsistente(RisultatoRicerca, "C")
                        frmDaAprire = "frmModello"
                        Me.Close()
                        Me.Dispose()
                    Else
                        If InserisciNuovo = True Then
                            frmModello.CostruisciModello("C")
                            frmModello.RichiamaModelloEsistente(0, "C")
                            frmDaAprire = "frmModello"
                            Me.Close()
                            Me.Dispose()
                        End If
                    End If
                End If

            Case "cmdIntra2"

                frmSceltaModello.SceltaModelloPassaTipo("A")
                If frmSceltaModello.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                If ModelloNuovo = True Then
                    frmModello.CostruisciModello("A")
                    frmModello.RichiamaModelloEsistente(0, "A")
                    frmDaAprire = "frmModello"
                    Me.Close()
                    Me.Dispose()
                Else
                    frmRicerca.CortruisciRicerca("Modelli", "A")
                    frmRicerca.ShowDialog()
                    If RisultatoRicerca <> "" Then
                        frmModello.CostruisciModello(RisultatoRicerca1)
                        frmModello.RichiamaModelloEsistente(RisultatoRicerca, "A")
                        frmDaAprire = "frmModello"
                        Me.Close()
                        Me.Dispose()
                    Else
                        If InserisciNuovo = True Then
                            frmModello.CostruisciModello("A")
                            frmModello.RichiamaModelloEsistente(0, "A")
                            frmDaAprire = "frmModello"
                            Me.Close()
                            Me.Dispose()
                        End If
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' frmDaAprire still holds its starting value at this point, so FormClosing reopens
    ''' frmInputAzienda.
    ''' </summary>
    Private Sub cmdCambioAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCambioAzienda.Click
        Me.Close()
    End Sub

    Private Sub cmdCercaModello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Refills CodiceUA, SezioneDoganale and ProgressivoSede, which are emptied first so stale
    ''' values never survive. The first source is the newest frontespizio row (highest NRIFERIMENTO)
    ''' for the delegate VAT, or, with no delegate, for the company VAT with an empty delegate. Each
    ''' box still empty is then filled on its own from the first matching Anagrafiche row. For
    ''' example, a frontespizio row with CodiceUA "ABCD" but null SezioneDoganale keeps "ABCD" and
    ''' takes the section from Anagrafiche.
    ''' </summary>
    Private Sub txtDelegatoPartitaIVA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelegatoPartitaIVA.LostFocus
        Dim rsc As New ADODB.Recordset
On Error GoTo ERRORE
        If Trim(txtDelegatoPartitaIVA.Text) = "" Then
            txtCodiceUA.Text = ""
            txtSezioneDoganale.Text = ""
            txtProgressivoSede.Text = ""
            'se non inserito il delegato cerca se presente in un precedente modello la p.iva del cliente senza delegato
            rsc.Open("SELECT CodiceUA, SezioneDoganale, ProgressivoSede FROM M_INTRA_FRONTESPIZIO WHERE DelegatoPartitaIVA='' AND PartitaIVA='" & Replace(txtPartitaIVA.Text, "'", "''") & "' ORDER BY NRIFERIMENTO DESC", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            ' Only the first row is read, which the ORDER BY makes the most recent model.
            If Not rsc.EOF Then
                If Not IsDBNull(rsc.Fields("CodiceUA").Value) Then
                    txtCodiceUA.Text = rsc.Fields("CodiceUA").Value
                End If
                If Not IsDBNull(rsc.Fields("SezioneDoganale").Value) Then
                    txtSezioneDoganale.Text = rsc.Fields("SezioneDoganale").Value
                End If
                If Not IsDBNull(rsc.Fields("ProgressivoSede").Value) Then
                    txtProgressivoSede.Text = rsc.Fields("ProgressivoSede").Value
                End If
            End If
            rsc.Close()

            If txtCodiceUA.Text = "" Then
                rsc.Open("SELECT CodiceUA FROM Anagrafiche WHERE DelegatoPartitaIVA='' AND PartitaIVA='" & Replace(txtPartitaIVA.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Not rsc.EOF Then
                    If Not IsDBNull(rsc.Fields("CodiceUA").Value) Then
                        txtCodiceUA.Text = rsc.Fields("CodiceUA").Value
                    End If
                End If
                rsc.Close()
            End If

            If txtSezioneDoganale.Text = "" Then
                rsc.Open("SELECT  SezioneDoganale FROM Anagrafiche WHERE DelegatoPartitaIVA='' AND PartitaIVA='" & Replace(txtPartitaIVA.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Not rsc.EOF Then

                    If Not IsDBNull(rsc.Fields("SezioneDoganale").Value) Then
                        txtSezioneDoganale.Text = rsc.Fields("SezioneDoganale").Value
                    End If
                End If
                rsc.Close()
            End If

            If txtProgressivoSede.Text = "" Then

                rsc.Open("SELECT ProgressivoSede FROM Anagrafiche WHERE DelegatoPartitaIVA='' AND PartitaIVA='" & Replace(txtPartitaIVA.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Not rsc.EOF Then
                    If Not IsDBNull(rsc.Fields("ProgressivoSede").Value) Then
                        txtProgressivoSede.Text = rsc.Fields("ProgressivoSede").Value
                    End If
                End If
                rsc.Close()
            End If

            ' A recovered "ZENT" code turns Entratel on and locks the two boxes, as in Load.
            If txtCodiceUA.Text = "ZENT" Then
                chkEntratel.Checked = True
                lblCodiceUA.Enabled = False
                txtCodiceUA.Enabled = False
                lblProgressivoSede.Enabled = False
                txtProgressivoSede.Text = "001"
                txtProgressivoSede.Enabled = False
            End If

        Else
            txtCodiceUA.Text = ""
            txtSezioneDoganale.Text = ""
            txtProgressivoSede.Text = ""

            ' Here the company VAT plays no part: any earlier model with this delegate supplies
            ' the codes.
            rsc.Open("SELECT CodiceUA, SezioneDoganale, ProgressivoSede FROM M_INTRA_FRONTESPIZIO WHERE DelegatoPartitaIVA='" & Replace(txtDelegatoPartitaIVA.Text, "'", "''") & "' ORDER BY NRIFERIMENTO DESC", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
            If Not rsc.EOF Then
                If Not IsDBNull(rsc.Fields("CodiceUA").Value) Then
                    txtCodiceUA.Text = rsc.Fields("CodiceUA").Value
                End If
                If Not IsDBNull(rsc.Fields("SezioneDoganale").Value) Then
                    txtSezioneDoganale.Text = rsc.Fields("SezioneDoganale").Value
                End If
                If Not IsDBNull(rsc.Fields("ProgressivoSede").Value) Then
                    txtProgressivoSede.Text = rsc.Fields("ProgressivoSede").Value
                End If
            End If
            rsc.Close()

            If txtCodiceUA.Text = "" Then
                rsc.Open("SELECT CodiceUA FROM Anagrafiche WHERE DelegatoPartitaIVA='" & Replace(txtDelegatoPartitaIVA.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Not rsc.EOF Then
                    If Not IsDBNull(rsc.Fields("CodiceUA").Value) Then
                        txtCodiceUA.Text = rsc.Fields("CodiceUA").Value
                    End If
                End If
                rsc.Close()
            End If

            If txtSezioneDoganale.Text = "" Then
                rsc.Open("SELECT  SezioneDoganale FROM Anagrafiche WHERE DelegatoPartitaIVA='" & Replace(txtDelegatoPartitaIVA.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Not rsc.EOF Then

                    If Not IsDBNull(rsc.Fields("SezioneDoganale").Value) Then
                        txtSezioneDoganale.Text = rsc.Fields("SezioneDoganale").Value
                    End If
                End If
                rsc.Close()
            End If

            If txtProgressivoSede.Text = "" Then
                rsc.Open("SELECT ProgressivoSede FROM Anagrafiche WHERE DelegatoPartitaIVA='" & Replace(txtDelegatoPartitaIVA.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                If Not rsc.EOF Then
                    If Not IsDBNull(rsc.Fields("ProgressivoSede").Value) Then
                        txtProgressivoSede.Text = rsc.Fields("ProgressivoSede").Value
                    End If
                End If
                rsc.Close()
            End If

            ' The delegate name is only filled when the box is empty, using the first Anagrafiche
            ' row whose name is not blank, so rows holding only spaces are skipped.
            If txtDelegatoRagioneSociale.Text = "" Then
                rsc.Open("SELECT DelegatoRagioneSociale FROM Anagrafiche WHERE DelegatoPartitaIVA='" & Replace(txtDelegatoPartitaIVA.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
                Do While Not rsc.EOF
                    If Not IsDBNull(rsc.Fields("DelegatoRagioneSociale").Value) Then
                        If Trim(rsc.Fields("DelegatoRagioneSociale").Value) <> "" Then
                            txtDelegatoRagioneSociale.Text = rsc.Fields("DelegatoRagioneSociale").Value
                            Exit Do
                        End If
                    End If
                    rsc.MoveNext()
                Loop
                rsc.Close()
            End If

            ' Unlike the no-delegate branch, this one also enables chkEntratel before checking it.
            If txtCodiceUA.Text = "ZENT" Then
                chkEntratel.Enabled = True
                chkEntratel.Checked = True
                lblCodiceUA.Enabled = False
                txtCodiceUA.Enabled = False
                lblProgressivoSede.Enabled = False
                txtProgressivoSede.Text = "001"
                txtProgressivoSede.Enabled = False
            End If

        End If

        Exit Sub
ERRORE:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    ''' <summary>
    ''' Search buttons for the delegate and the customs section; this handler casts the sender to a
    ''' standard Windows Forms Button, unlike cmdIntra_Click.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp1.Click, cmdHelp2.Click
        Dim tempcmd As String
        tempcmd = DirectCast(sender, System.Windows.Forms.Button).Name
        Select Case tempcmd
            Case "cmdHelp1"
                frmRicerca.CortruisciRicerca("Delegato", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDelegatoPartitaIVA.Text = RisultatoRicerca
                    ' Setting Text in code does not raise LostFocus, so the handler is called
                    ' directly to load the customs codes for the chosen delegate.
                    txtDelegatoPartitaIVA_LostFocus(txtDelegatoPartitaIVA, System.EventArgs.Empty)
                    txtDelegatoRagioneSociale.Focus()
                Else
                    txtDelegatoPartitaIVA.Focus()
                End If
            Case "cmdHelp2"
                frmRicerca.CortruisciRicerca("SEZIONI_DOGANALI", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtSezioneDoganale.Text = RisultatoRicerca
                    txtProgressivoSede.Focus()
                Else
                    txtSezioneDoganale.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Validates and saves like cmdIntra_Click, then copies the form values onto every frontespizio
    ''' row of this company VAT whose CodiceUA is empty, one Update per row. Rows that already carry
    ''' a CodiceUA are left untouched.
    ''' </summary>
    Private Sub cmdAggiornaDatiAna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAggiornaDatiAna.Click
        Dim ragsoc As String
On Error GoTo ERRORE
        ragsoc = ""
        If ControllaDati() = False Then
            Exit Sub
        End If
        If optPersona1.Checked = True Then
            ragsoc = txtCognome.Text
        Else
            ragsoc = txtRagioneSociale.Text
        End If
        SalvaAnagraficha(ragsoc, txtNome.Text, "IT", txtPartitaIVA.Text, optPersona1.Checked, txtDelegatoRagioneSociale.Text, "IT", txtDelegatoPartitaIVA.Text, txtCodiceUA.Text, txtSezioneDoganale.Text, txtProgressivoSede.Text)
        Dim rsm As New ADODB.Recordset
        ' A keyset cursor with optimistic locking is what allows each row to be edited and updated
        ' inside the loop.
        rsm.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE PartitaIVA ='" & Replace(txtPartitaIVA.Text, "'", "''") & "' AND CodiceUA=''", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        Do While Not rsm.EOF
            rsm.Fields("RagioneSociale").Value = ragsoc
            rsm.Fields("Nome").Value = txtNome.Text
            rsm.Fields("PartitaIVASigla").Value = "IT"
            rsm.Fields("Persona").Value = optPersona1.Checked
            rsm.Fields("DelegatoRagioneSociale").Value = txtDelegatoRagioneSociale.Text
            rsm.Fields("DelegatoPartitaIVASigla").Value = "IT"
            rsm.Fields("DelegatoPartitaIVA").Value = txtDelegatoPartitaIVA.Text
            rsm.Fields("CodiceUA").Value = txtCodiceUA.Text
            rsm.Fields("SezioneDoganale").Value = txtSezioneDoganale.Text
            rsm.Fields("ProgressivoSede").Value = txtProgressivoSede.Text
            rsm.Update()
            rsm.MoveNext()
        Loop
        rsm.Close()
        MsgBox("Dati anagrafici aggiornati.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Dati anagrafici")
        Exit Sub

' With Resume Next a failed row update is reported and the loop goes on, so the closing message
' appears even after errors.
ERRORE:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub


    ''' <summary>
    ''' Also fires when Load or the delegate lookup sets Checked in code. Checking forces CodiceUA
    ''' "ZENT" and ProgressivoSede "001" and locks both boxes. Unchecking empties and unlocks them,
    ''' so the user must retype them; SezioneDoganale is never changed here.
    ''' </summary>
    Private Sub chkEntratel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEntratel.CheckedChanged
        If chkEntratel.Checked = True Then
            lblCodiceUA.Enabled = False
            txtCodiceUA.Text = "ZENT"
            txtCodiceUA.Enabled = False
            lblProgressivoSede.Enabled = False
            txtProgressivoSede.Text = "001"
            txtProgressivoSede.Enabled = False
        Else
            lblCodiceUA.Enabled = True
            txtCodiceUA.Text = ""
            txtCodiceUA.Enabled = True
            lblProgressivoSede.Enabled = True
            txtProgressivoSede.Text = ""
            txtProgressivoSede.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens a new, non-modal summary window owned by this form, passing the current company code
    ''' before it is shown.
    ''' </summary>
    Private Sub cmdRiepilogoTrimetri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRiepilogoTrimetri.Click
        Dim frmaperto As New frmRiepilogoTrimestri
        frmaperto.CodAnaAziendaDaCercare = CodAnaAzienda
        frmaperto.Show(Me)
    End Sub
End Class
