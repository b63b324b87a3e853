' Edits one data row through the shared Dato array, where index 1 marks whether the row was saved
' and indexes 2 to 14 hold the field values and the compilation mode. The caller calls Rigo first
' to preload an existing row; Load then fills the mode list for a new row, and every change of
' mode runs AbilitaCampi to enable only the fields that mode uses. On OK, or on Yes when leaving,
' ControllaDati checks each field against the lookup tables on the Base connection, and Salva
' writes the values back into Dato and stores the counterparty's name. The lookup buttons exchange
' values with frmRicerca through the shared RisultatoRicerca variables.
Imports clsControlloVAT2015
Imports ADODB

Public Class frmINTRA1Bis
    ''' <summary>
    ''' True only while an existing row is being edited. Load reads it to decide whether it must
    ''' fill the mode list itself.
    ''' </summary>
    Dim Modifica As Boolean = False
    ''' <summary>
    ''' Must run before the form is shown, because Load relies on Modifica and on the combo items
    ''' added here. When CliFor is True, only state and VAT code are copied from Dato and the row is
    ''' then handled as new.
    ''' </summary>
    Public Sub Rigo(ByVal bModifica As Boolean, ByVal CliFor As Boolean, ByVal Ft As Boolean)
        Modifica = bModifica
        ' Both amounts are reset on every call, so a value left from a previous row never
        ' survives. The old amount is taken from Dato(4) below, and Salva sets the new one.
        DatoImportoVecchio = 0
        DatoImportoNuovo = 0

        If Modifica Then
            txtDato2.Text = Dato(2)
            txtDato3.Text = Dato(3)
            ' Amount and statistical fields 4 to 13 are loaded only for a full row; a
            ' counterparty-only call leaves them at their design defaults.
            If Not CliFor Then
                txtDato4.Value = Dato(4)
                ' The IsNumeric guard keeps the old amount at 0 when Dato(4) is empty or not a
                ' number, instead of letting CDbl raise an error.
                If IsNumeric(Dato(4)) Then DatoImportoVecchio = CDbl(Dato(4))
                txtDato5.Text = Dato(5)
                txtDato6.Text = Dato(6)
                txtDato7.Value = Dato(7)
                txtDato8.Value = Dato(8)
                txtDato9.Value = Dato(9)
                txtDato10.Text = Dato(10)
                txtDato11.Value = Dato(11)
                txtDato12.Text = Dato(12)
                txtDato13.Text = Dato(13)
            Else
                ' Dropping Modifica here does not cause Load to refill the list, because the items
                ' are added just below and Load only fills an empty list.
                Modifica = False
            End If

            ' The seven mode strings must match the Case labels in AbilitaCampi and the literals
            ' tested in ControllaDati exactly. A renamed item would match no Case, so it would
            ' enable nothing and skip every mode-specific required check.
            cmbTipoCompilazione.Items.AddRange(New Object() {"Nessun controllo", "Trimestrale", "Mensile per opzione", "Mensile minore 20 milioni di euro", "Mensile maggiore 20 milioni di euro", "Mensile solo dati statistici minore 20 milioni di euro", "Mensile solo dati statistici maggiore 20 milioni di euro"})

            ' A row saved without a mode (empty Dato(14)) takes the mode currently chosen on
            ' frmModello. Setting Text to a listed item changes the selection, which raises
            ' SelectedIndexChanged and runs AbilitaCampi.
            If Dato(14) <> "" Then
                cmbTipoCompilazione.Text = Dato(14)
            Else
                cmbTipoCompilazione.Text = frmModello.cmbTipoCompilazione.Text
            End If

            ' Fills the name box from the state and VAT code just loaded. It also shows the VAT
            ' format warning at once if the stored code fails the check.
            Denominazione_CLIFOR()
        End If
    End Sub
    ''' <summary>
    ''' Salva and closing happen only when every check in ControllaDati passes. Otherwise the form
    ''' stays open with focus on the first failing field.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If ControllaDati() Then
            Salva()
            Me.Close()
            Me.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Yes behaves like OK, No discards the row, and Cancel keeps the form open.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Select Case MsgBox("Salvare prima di uscire?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Me.Text)
            Case MsgBoxResult.No
                ' An empty Dato(1) marks that this row was not saved. Salva sets it to "1" on the
                ' other paths.
                Dato(1) = ""
                Me.Close()
                Me.Dispose()
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case MsgBoxResult.Yes
                If ControllaDati() Then
                    Salva()
                    Me.Close()
                    Me.Dispose()
                End If
            Case Else
                ' Resetting DialogResult to None stops a modal form from closing after the user
                ' answers Cancel.
                Me.DialogResult = Windows.Forms.DialogResult.None
        End Select
    End Sub
    ''' <summary>
    ''' Runs only after ControllaDati has returned True. Fields that the current mode disabled are
    ''' still copied, so values they held before the mode changed are kept in Dato.
    ''' </summary>
    Private Sub Salva()
        Dato(1) = "1"
        Dato(2) = txtDato2.Text
        Dato(3) = txtDato3.Text
        Dato(4) = txtDato4.Value
        ' DatoImportoNuovo is set only when the amount is numeric. Otherwise it keeps the 0 that
        ' Rigo set, so comparing it with DatoImportoVecchio shows the change made in this edit.
        If IsNumeric(Dato(4)) Then DatoImportoNuovo = CDbl(Dato(4))
        Dato(5) = txtDato5.Text
        Dato(6) = txtDato6.Text
        Dato(7) = txtDato7.Value
        Dato(8) = txtDato8.Value
        Dato(9) = txtDato9.Value
        Dato(10) = txtDato10.Text
        Dato(11) = txtDato11.Value
        Dato(12) = txtDato12.Text
        Dato(13) = txtDato13.Text
        Dato(14) = cmbTipoCompilazione.Text
        ' Stores the counterparty name typed or looked up for this state and VAT code pair, using
        ' the values just written to Dato(2) and Dato(3).
        SalvaCliFor(Dato(2), Dato(3), txtDenominazione.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' One handler serves all eight lookup buttons and picks the table from the sender's name.
    ''' After each dialog, an empty RisultatoRicerca means nothing was chosen, and focus returns to
    ''' the same field instead of moving to the next one.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp2.Click, cmdHelp3.Click, cmdHelp5.Click, cmdHelp6.Click, cmdHelp10.Click, cmdHelp11.Click, cmdHelp12.Click, cmdHelp13.Click
        Select Case CType(sender, Button).Name
            Case "cmdHelp2"
                frmRicerca.CortruisciRicerca("STATO", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato2.Text = RisultatoRicerca
                    txtDato3.Focus()
                Else
                    txtDato2.Focus()
                End If
            Case "cmdHelp3"
                ' The counterparty lookup returns two values: the state in RisultatoRicerca and
                ' the VAT code in RisultatoRicerca1. It fills both fields and then refreshes the
                ' name from the archive.
                frmRicerca.CortruisciRicerca("ANA_CLI_FOR", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato2.Text = RisultatoRicerca
                    txtDato3.Text = RisultatoRicerca1
                    Denominazione_CLIFOR()
                    txtDato4.Focus()
                Else
                    txtDato3.Focus()
                End If
            Case "cmdHelp5"
                frmRicerca.CortruisciRicerca("NATURA_TRANS", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato5.Text = RisultatoRicerca
                    txtDato6.Focus()
                Else
                    txtDato5.Focus()
                End If
            Case "cmdHelp6"
                frmRicerca.CortruisciRicerca("NOMENCLATURA_COMBINATA", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato6.Text = RisultatoRicerca
                    txtDato7.Focus()
                Else
                    txtDato6.Focus()
                End If
            Case "cmdHelp10"
                frmRicerca.CortruisciRicerca("COND_CONS", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato10.Text = RisultatoRicerca
                    txtDato11.Focus()
                Else
                    txtDato10.Focus()
                End If
            Case "cmdHelp11"
                frmRicerca.CortruisciRicerca("MODO_TRASP", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato11.Text = RisultatoRicerca
                    txtDato12.Focus()
                Else
                    txtDato11.Focus()
                End If
            Case "cmdHelp12"
                frmRicerca.CortruisciRicerca("STATO", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato12.Text = RisultatoRicerca
                    txtDato13.Focus()
                Else
                    txtDato12.Focus()
                End If
            Case "cmdHelp13"
                frmRicerca.CortruisciRicerca("PROVINCE", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato13.Text = RisultatoRicerca
                End If
                ' Province is the last field, so focus stays on it whether or not a value was
                ' picked.
                txtDato13.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Checks the fields in screen order and stops at the first failure, showing a message and
    ''' focusing that field. Fields 2 to 11 are checked only while enabled, while 12 and 13 are
    ''' checked in every mode. An empty optional code is never looked up, and a filled one must
    ''' exist in its table.
    ''' </summary>
    Private Function ControllaDati() As Boolean
        ' Any runtime error, such as a failed query, is reported and execution resumes at the next
        ' statement. The result is then False, so the row is not saved.
        On Error GoTo Errore
        Dim rs As New ADODB.Recordset
        ControllaDati = True
        ' For example, in either "solo dati statistici" mode AbilitaCampi has disabled state, VAT
        ' code and amount, so these three checks are skipped entirely.
        If txtDato2.Enabled Then
            If Trim(txtDato2.Text) = "" Then
                MsgBox("Campo 'Stato' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato2.Focus()
                ControllaDati = False
                Exit Function
            Else
                rs.Open("SELECT CODICE FROM STATO WHERE CODICE='" & FmtSQLPar(txtDato2.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    MsgBox("Campo 'Stato' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                    rs.Close()
                    txtDato2.Focus()
                    ControllaDati = False
                    Exit Function
                Else
                    rs.Close()
                End If
            End If
        End If
        If txtDato3.Enabled Then
            If Trim(txtDato3.Text) = "" Then
                MsgBox("Campo 'Codice IVA' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato3.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If
        ' The VAT format warning can be overridden. DefaultButton2 makes No the default, so
        ' pressing Enter rejects the row rather than accepting a code that fails the format check.
        If txtDato2.Enabled And txtDato3.Enabled Then
            If Not ControlloCodiceIVAEuropeo(txtDato2.Text, txtDato3.Text) Then
                If MsgBox("Codice IVA formalmente errato. Continuare?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controllo Partita IVA Europeo") = MsgBoxResult.No Then
                    txtDato3.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
        End If
        ' A zero amount counts as missing, so the amount must be non-zero whenever the field is
        ' enabled.
        If txtDato4.Enabled Then
            If txtDato4.Value = 0 Then
                MsgBox("Campo 'Ammontare delle operazioni in euro' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato4.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If
        ' Natura Trans. is required only in the two "solo dati statistici" modes. In the other
        ' modes it may be empty, but a value that is entered is still looked up.
        If txtDato5.Enabled Then
            If cmbTipoCompilazione.Text = "Mensile solo dati statistici minore 20 milioni di euro" Then
                If Trim(txtDato5.Text) = "" Then
                    MsgBox("Campo 'Natura Trans.' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtDato5.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
            If cmbTipoCompilazione.Text = "Mensile solo dati statistici maggiore 20 milioni di euro" Then
                If Trim(txtDato5.Text) = "" Then
                    MsgBox("Campo 'Natura Trans.' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtDato5.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
            If Trim(txtDato5.Text) <> "" Then
                rs.Open("SELECT CODICE FROM NATURA_TRANS WHERE CODICE='" & FmtSQLPar(txtDato5.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    MsgBox("Campo 'Natura Trans.' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                    rs.Close()
                    txtDato5.Focus()
                    ControllaDati = False
                    Exit Function
                Else
                    rs.Close()
                End If
            End If
        End If
        If txtDato6.Enabled Then
            If cmbTipoCompilazione.Text = "Mensile solo dati statistici minore 20 milioni di euro" Then
                If Trim(txtDato6.Text) = "" Then
                    MsgBox("Campo 'Nomenclatura combinata' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtDato6.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
            If cmbTipoCompilazione.Text = "Mensile solo dati statistici maggiore 20 milioni di euro" Then
                If Trim(txtDato6.Text) = "" Then
                    MsgBox("Campo 'Nomenclatura combinata' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtDato6.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
            If Trim(txtDato6.Text) <> "" Then
                rs.Open("SELECT CODICE FROM NOMENCLATURA_COMBINATA WHERE CODICE='" & FmtSQLPar(txtDato6.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    MsgBox("Campo 'Nomenclatura combinata' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                    rs.Close()
                    txtDato6.Focus()
                    ControllaDati = False
                    Exit Function
                Else
                    rs.Close()
                End If
            End If
        End If
        ' Cond. Cons. is required only in the "maggiore" statistical mode. In the "minore" one
        ' AbilitaCampi disables the field, so the whole block is skipped.
        If txtDato10.Enabled Then
            If cmbTipoCompilazione.Text = "Mensile solo dati statistici maggiore 20 milioni di euro" Then
                If Trim(txtDato10.Text) = "" Then
                    MsgBox("Campo 'Cond. Cons.' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtDato10.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
            If Trim(txtDato10.Text) <> "" Then
                ' This code is matched on column CODICEA of COND_CONS, not on CODICE as in the
                ' other lookups.
                rs.Open("SELECT CODICE FROM COND_CONS WHERE CODICEA='" & FmtSQLPar(txtDato10.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    MsgBox("Campo 'Cond. Cons.' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                    rs.Close()
                    txtDato10.Focus()
                    ControllaDati = False
                    Exit Function
                Else
                    rs.Close()
                End If
            End If
        End If
        ' Transport mode is numeric, so 0 stands for empty. The lookup compares the control's Text
        ' with CODICE.
        If txtDato11.Enabled Then
            If cmbTipoCompilazione.Text = "Mensile solo dati statistici maggiore 20 milioni di euro" Then
                If txtDato11.Value = 0 Then
                    MsgBox("Campo 'Modo di trasporto' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                    txtDato11.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
            If txtDato11.Value <> 0 Then
                rs.Open("SELECT CODICE FROM MODO_TRASP WHERE CODICE='" & FmtSQLPar(txtDato11.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    MsgBox("Campo 'Modo Trasp.' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                    rs.Close()
                    txtDato11.Focus()
                    ControllaDati = False
                    Exit Function
                Else
                    rs.Close()
                End If
            End If
        End If

        ' Destination country is required in both statistical modes. For example, with mode
        ' "Mensile solo dati statistici minore 20 milioni di euro" and an empty txtDato12, the
        ' user sees the 'Paese di destinazione' message, focus moves there and the result is
        ' False.
        If cmbTipoCompilazione.Text = "Mensile solo dati statistici minore 20 milioni di euro" Then
            If Trim(txtDato12.Text) = "" Then
                MsgBox("Campo 'Paese di destinazione' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato12.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If

        If cmbTipoCompilazione.Text = "Mensile solo dati statistici maggiore 20 milioni di euro" Then
            If Trim(txtDato12.Text) = "" Then
                MsgBox("Campo 'Paese di destinazione' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato12.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If

        ' This check runs even when the field is disabled, so a leftover invalid country blocks
        ' saving in any mode.
        If Trim(txtDato12.Text) <> "" Then
            rs.Open("SELECT CODICE FROM STATO WHERE CODICE='" & FmtSQLPar(txtDato12.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            If rs.EOF Then
                MsgBox("Campo 'Paese di destinazione' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                rs.Close()
                txtDato12.Focus()
                ControllaDati = False
                Exit Function
            Else
                rs.Close()
            End If
        End If

        If cmbTipoCompilazione.Text = "Mensile solo dati statistici minore 20 milioni di euro" Then
            If Trim(txtDato13.Text) = "" Then
                MsgBox("Campo 'Provincia di origine' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato13.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If

        If cmbTipoCompilazione.Text = "Mensile solo dati statistici maggiore 20 milioni di euro" Then
            If Trim(txtDato13.Text) = "" Then
                MsgBox("Campo 'Provincia di origine' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato13.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If

        ' Like the country, the province code is looked up whatever the field's enabled state.
        If Trim(txtDato13.Text) <> "" Then
            rs.Open("SELECT CODICE FROM PROVINCE WHERE CODICE='" & FmtSQLPar(txtDato13.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            If rs.EOF Then
                MsgBox("Campo 'Provincia di origine' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                rs.Close()
                txtDato13.Focus()
                ControllaDati = False
                Exit Function
            Else
                rs.Close()
            End If
        End If
        ' Reaching this line means every check passed, so the True set at the start is returned.
        Exit Function
Errore:
        GestioneERRORE(Me.Text)
        ControllaDati = False
        Resume Next
    End Function
    ''' <summary>
    ''' Turns a typed period into a comma and replaces a minus sign with the null character. No
    ''' Handles clause connects it in this class.
    ''' </summary>
    Private Sub txtDato_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If CStr(e.KeyChar) = "." Then e.KeyChar = ","
        If CStr(e.KeyChar) = "-" Then e.KeyChar = Chr(0)
    End Sub
    ''' <summary>
    ''' Runs after Rigo, after the counterparty lookup, and when either state or VAT code loses
    ''' focus. It does nothing unless both are filled. An error is reported and execution resumes at
    ''' the next statement.
    ''' </summary>
    Private Sub Denominazione_CLIFOR() Handles txtDato2.LostFocus, txtDato3.LostFocus
        On Error GoTo Errore
        Dim rs As New ADODB.Recordset
        If Trim(txtDato2.Text) <> "" And Trim(txtDato3.Text) <> "" Then
            rs.Open("SELECT DENOMINAZIONE FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & FmtSQLPar(txtDato2.Text) & "' AND CODICEIVA='" & FmtSQLPar(txtDato3.Text) & "'", Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                ' The name box is overwritten only when the archive has a non-null name, so a name
                ' typed for a new pair is kept.
                If Not IsDBNull(rs.Fields("DENOMINAZIONE").Value) Then txtDenominazione.Text = rs.Fields("DENOMINAZIONE").Value
            End If
            rs.Close()
            ' This warning is shown on every focus loss while the pair fails the format check,
            ' separately from the Yes/No prompt in ControllaDati.
            If Not ControlloCodiceIVAEuropeo(txtDato2.Text, txtDato3.Text) Then
                MsgBox("Codice IVA formalmente errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            End If
        End If
        Exit Sub
Errore:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub
    ''' <summary>
    ''' Runs the ControlloVat check on demand. True reports a correct code. False with an empty
    ''' RestituisciErrorePIVA reports a plain wrong code, and False with a non-empty one shows that
    ''' text as a critical error.
    ''' </summary>
    Private Sub cmdControlloVAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlloVAT.Click
        Dim ClsCtr As New ControlloVat, esito As Boolean
        Me.Cursor = Cursors.WaitCursor
        If Trim(txtDato2.Text) <> "" And Trim(txtDato3.Text) <> "" Then
            esito = ClsCtr.ControlloPartitaIVA(txtDato2.Text, txtDato3.Text)
            If esito Then
                MsgBox("Codice IVA Corretto.", MsgBoxStyle.Information, "Controllo Partita IVA Europeo")
            Else
                If Len(ClsCtr.RestituisciErrorePIVA) = 0 Then
                    MsgBox("Codice IVA errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
                Else
                    ' The wait cursor is cleared before the critical box so it doesn't stay during
                    ' the message. The final reset below covers all the other paths.
                    Me.Cursor = Cursors.Default
                    MsgBox(ClsCtr.RestituisciErrorePIVA, MsgBoxStyle.Critical, "Controllo Partita IVA Europeo")
                End If
            End If
        Else
            MsgBox("Dati insufficienti per fare il controllo del codice iva.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            ' When both fields are empty, both Focus calls run and the VAT code field ends up
            ' focused.
            If Trim(txtDato2.Text) = "" Then
                txtDato2.Focus()
            End If
            If Trim(txtDato3.Text) = "" Then
                txtDato3.Focus()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub frmINTRA1Bis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills the mode list only for a new row that Rigo has not already prepared. The Count
        ' check stops a counterparty-only Rigo call, which clears Modifica after adding the items,
        ' from getting them added twice.
        If Not Modifica AndAlso cmbTipoCompilazione.Items.Count = 0 Then
            cmbTipoCompilazione.Items.AddRange(New Object() {"Nessun controllo", "Trimestrale", "Mensile per opzione", "Mensile minore 20 milioni di euro", "Mensile maggiore 20 milioni di euro", "Mensile solo dati statistici minore 20 milioni di euro", "Mensile solo dati statistici maggiore 20 milioni di euro"})
            cmbTipoCompilazione.Text = frmModello.cmbTipoCompilazione.Text
        End If
    End Sub
    ''' <summary>
    ''' Enables each field and its lookup button from the current mode. Disabling a field leaves its
    ''' value in place. Text that matches no Case leaves every control as it was.
    ''' </summary>
    Private Sub AbilitaCampi()
        ' The first five modes enable state, VAT code, name, amount, fields 5 and 6 and their
        ' buttons. "Nessun controllo" also enables 7 to 13, while the other four disable them.
        Select Case cmbTipoCompilazione.Text
            Case "Nessun controllo"
                txtDato2.Enabled = True
                cmdHelp2.Enabled = True
                txtDato3.Enabled = True
                cmdHelp3.Enabled = True
                txtDenominazione.Enabled = True
                txtDato4.Enabled = True
                txtDato5.Enabled = True
                cmdHelp5.Enabled = True
                txtDato6.Enabled = True
                cmdHelp6.Enabled = True
                txtDato7.Enabled = True
                txtDato8.Enabled = True
                txtDato9.Enabled = True
                txtDato10.Enabled = True
                cmdHelp10.Enabled = True
                txtDato11.Enabled = True
                cmdHelp11.Enabled = True
                txtDato12.Enabled = True
                cmdHelp12.Enabled = True
                txtDato13.Enabled = True
                cmdHelp13.Enabled = True
            Case "Trimestrale"
                txtDato2.Enabled = True
                cmdHelp2.Enabled = True
                txtDato3.Enabled = True
                cmdHelp3.Enabled = True
                txtDenominazione.Enabled = True
                txtDato4.Enabled = True
                txtDato5.Enabled = True
                cmdHelp5.Enabled = True
                txtDato6.Enabled = True
                cmdHelp6.Enabled = True
                txtDato7.Enabled = False
                txtDato8.Enabled = False
                txtDato9.Enabled = False
                txtDato10.Enabled = False
                cmdHelp10.Enabled = False
                txtDato11.Enabled = False
                cmdHelp11.Enabled = False
                txtDato12.Enabled = False
                cmdHelp12.Enabled = False
                txtDato13.Enabled = False
                cmdHelp13.Enabled = False
            Case "Mensile per opzione"
                txtDato2.Enabled = True
                cmdHelp2.Enabled = True
                txtDato3.Enabled = True
                cmdHelp3.Enabled = True
                txtDenominazione.Enabled = True
                txtDato4.Enabled = True
                txtDato5.Enabled = True
                cmdHelp5.Enabled = True
                txtDato6.Enabled = True
                cmdHelp6.Enabled = True
                txtDato7.Enabled = False
                txtDato8.Enabled = False
                txtDato9.Enabled = False
                txtDato10.Enabled = False
                cmdHelp10.Enabled = False
                txtDato11.Enabled = False
                cmdHelp11.Enabled = False
                txtDato12.Enabled = False
                cmdHelp12.Enabled = False
                txtDato13.Enabled = False
                cmdHelp13.Enabled = False
            Case "Mensile minore 20 milioni di euro"
                txtDato2.Enabled = True
                cmdHelp2.Enabled = True
                txtDato3.Enabled = True
                cmdHelp3.Enabled = True
                txtDenominazione.Enabled = True
                txtDato4.Enabled = True
                txtDato5.Enabled = True
                cmdHelp5.Enabled = True
                txtDato6.Enabled = True
                cmdHelp6.Enabled = True
                txtDato7.Enabled = False
                txtDato8.Enabled = False
                txtDato9.Enabled = False
                txtDato10.Enabled = False
                cmdHelp10.Enabled = False
                txtDato11.Enabled = False
                cmdHelp11.Enabled = False
                txtDato12.Enabled = False
                cmdHelp12.Enabled = False
                txtDato13.Enabled = False
                cmdHelp13.Enabled = False
            Case "Mensile maggiore 20 milioni di euro"
                txtDato2.Enabled = True
                cmdHelp2.Enabled = True
                txtDato3.Enabled = True
                cmdHelp3.Enabled = True
                txtDenominazione.Enabled = True
                txtDato4.Enabled = True
                txtDato5.Enabled = True
                cmdHelp5.Enabled = True
                txtDato6.Enabled = True
                cmdHelp6.Enabled = True
                txtDato7.Enabled = False
                txtDato8.Enabled = False
                txtDato9.Enabled = False
                txtDato10.Enabled = False
                cmdHelp10.Enabled = False
                txtDato11.Enabled = False
                cmdHelp11.Enabled = False
                txtDato12.Enabled = False
                cmdHelp12.Enabled = False
                txtDato13.Enabled = False
                cmdHelp13.Enabled = False
            ' The "minore" statistical mode disables state, VAT code, amount, 10 and 11, but
            ' leaves the name box enabled.
            Case "Mensile solo dati statistici minore 20 milioni di euro"
                txtDato2.Enabled = False
                cmdHelp2.Enabled = False
                txtDato3.Enabled = False
                cmdHelp3.Enabled = False
                txtDenominazione.Enabled = True
                txtDato4.Enabled = False
                txtDato5.Enabled = True
                cmdHelp5.Enabled = True
                txtDato6.Enabled = True
                cmdHelp6.Enabled = True
                txtDato7.Enabled = True
                txtDato8.Enabled = True
                txtDato9.Enabled = True
                txtDato10.Enabled = False
                cmdHelp10.Enabled = False
                txtDato11.Enabled = False
                cmdHelp11.Enabled = False
                txtDato12.Enabled = True
                cmdHelp12.Enabled = True
                txtDato13.Enabled = True
                cmdHelp13.Enabled = True
            ' The "maggiore" statistical mode disables state, VAT code, name and amount, and
            ' enables every field from 5 to 13. This matches the extra required checks on 10 and
            ' 11 in ControllaDati.
            Case "Mensile solo dati statistici maggiore 20 milioni di euro"
                txtDato2.Enabled = False
                cmdHelp2.Enabled = False
                txtDato3.Enabled = False
                cmdHelp3.Enabled = False
                txtDenominazione.Enabled = False
                txtDato4.Enabled = False
                txtDato5.Enabled = True
                cmdHelp5.Enabled = True
                txtDato6.Enabled = True
                cmdHelp6.Enabled = True
                txtDato7.Enabled = True
                txtDato8.Enabled = True
                txtDato9.Enabled = True
                txtDato10.Enabled = True
                cmdHelp10.Enabled = True
                txtDato11.Enabled = True
                cmdHelp11.Enabled = True
                txtDato12.Enabled = True
                cmdHelp12.Enabled = True
                txtDato13.Enabled = True
                cmdHelp13.Enabled = True
        End Select
    End Sub
    ''' <summary>
    ''' Fires on user choice and when Rigo or Load set Text to a listed item, so the enabled fields
    ''' always follow the shown mode.
    ''' </summary>
    Private Sub cmbTipoCompilazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTipoCompilazione.SelectedIndexChanged
        AbilitaCampi()
    End Sub
End Class
