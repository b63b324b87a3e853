' Edits one row of data held in the shared Dato array. Rigo copies the array into the controls,
' the user types or looks up values, and Salva copies them back. Saving happens only after
' ControllaDati accepts the fields, either through OK or through the Yes answer on Cancel. Dato(1)
' is set to "1" on save and cleared on No. Lookups go through frmRicerca, whose pick comes back in
' RisultatoRicerca, and the state code decides whether the foreign-currency amount field is
' enabled.
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum

Public Class frmINTRA2Quater

    ''' <summary>
    ''' Set from Rigo's argument and cleared again when only the state and VAT code are preloaded
    ''' (CliFor) or the number and date are added (Ft).
    ''' </summary>
    Private Modifica As Boolean = False

    ''' <summary>
    ''' Fills the controls from Dato only when bModifica is True; otherwise the controls keep what
    ''' they hold. With CliFor True only fields 2 and 3 are copied, and Ft then adds number and
    ''' date; either flag resets Modifica to False.
    ''' </summary>
    Public Sub Rigo(ByVal bModifica As Boolean, ByVal CliFor As Boolean, ByVal Ft As Boolean)
        Modifica = bModifica
        ' Both amounts restart at zero on every call, so after a cancel DatoImportoNuovo stays 0
        ' while DatoImportoVecchio holds the loaded amount.
        DatoImportoVecchio = 0
        DatoImportoNuovo = 0
        If Modifica Then
            txtDato2.Text = Dato(2)
            txtDato3.Text = Dato(3)
            If Not CliFor Then
                txtDato4.Value = Dato(4)
                ' The old amount is kept only when field 4 parses as a number, so a blank or text
                ' slot leaves it at 0.
                If IsNumeric(Dato(4)) Then DatoImportoVecchio = Dato(4)
                txtDato5.Value = Dato(5)
                txtDato6.Text = Dato(6)
                dtpDato7.Value = Dato(7)
                txtDato8.Text = Dato(8)
                cmbDato9.Text = Dato(9)
                cmbDato10.Text = Dato(10)
                txtDato11.Text = Dato(11)
            Else
                Modifica = False
            End If
            ' Matters only in the CliFor case, because the full branch above has already copied
            ' fields 6 and 7.
            If Ft Then
                txtDato6.Text = Dato(6)
                dtpDato7.Value = Dato(7)
                Modifica = False
            End If
            ' Looks up the name for the loaded state and VAT code and warns if the code fails the
            ' format check.
            Denominazione_CLIFOR()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The form closes only when every check passes; on failure the focus has already moved to
        ' the bad field.
        If ControllaDati() Then
            Salva()
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' No discards the edit and clears Dato(1) so the row reads as not saved. Yes validates and
        ' saves like OK. Cancel sets DialogResult to None so the form stays open.
        Select Case MsgBox("Salvare prima di uscire?", vbQuestion + vbYesNoCancel, Me.Text)
            Case Is = vbNo
                Dato(1) = ""
                Me.Close()
                Me.Dispose()
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Is = vbYes
                If ControllaDati() Then
                    Salva()
                    Me.Close()
                    Me.Dispose()
                End If
            Case Else
                Me.DialogResult = Windows.Forms.DialogResult.None
        End Select
    End Sub

    Private Sub Salva()
        ' Marks the row as saved; the No path in cmdCancel sets it back to empty.
        Dato(1) = "1"
        Dato(2) = txtDato2.Text
        Dato(3) = txtDato3.Text
        Dato(4) = txtDato4.Value
        If IsNumeric(Dato(4)) Then DatoImportoNuovo = Dato(4)
        Dato(5) = txtDato5.Value
        Dato(6) = txtDato6.Text
        ' Stored as text with day, month and two-digit year separated by slashes, not as a Date
        ' value.
        Dato(7) = Strings.Format(dtpDato7.Value, "dd/MM/yy")
        Dato(8) = txtDato8.Text
        Dato(9) = cmbDato9.Text
        Dato(10) = cmbDato10.Text
        Dato(11) = txtDato11.Text
        ' Passes the state, VAT code and displayed name on together so they stay matched.
        SalvaCliFor(Dato(2), Dato(3), txtDenominazione.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp8.Click, cmdHelp2.Click, cmdHelp11.Click, cmdHelp3.Click
        ' One handler serves all four lookup buttons, which it tells apart by the button's Name.
        Select Case CType(sender, System.Windows.Forms.Button).Name
            Case Is = "cmdHelp2"
                frmRicerca.CortruisciRicerca("STATO", "")
                frmRicerca.ShowDialog()
                ' An empty RisultatoRicerca means nothing was picked, so focus returns to the
                ' field being looked up.
                If RisultatoRicerca <> "" Then
                    txtDato2.Text = RisultatoRicerca
                    txtDato3.Focus()
                Else
                    txtDato2.Focus()
                End If
            Case Is = "cmdHelp3"
                frmRicerca.CortruisciRicerca("ANA_CLI_FOR", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    ' This lookup sets two fields at once: the state from RisultatoRicerca and the
                    ' VAT code from RisultatoRicerca1.
                    txtDato2.Text = RisultatoRicerca
                    txtDato3.Text = RisultatoRicerca1
                    Denominazione_CLIFOR()
                    txtDato4.Focus()
                Else
                    txtDato3.Focus()
                End If
            Case Is = "cmdHelp8"
                frmRicerca.CortruisciRicerca("CODICE_SERVIZIO", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato8.Text = RisultatoRicerca
                    cmbDato9.Focus()
                Else
                    txtDato8.Focus()
                End If
            Case Is = "cmdHelp11"
                frmRicerca.CortruisciRicerca("PAESI_INTERNAZIONALI", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato11.Text = RisultatoRicerca
                    txtDato11.Focus()
                Else
                    txtDato11.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Checks fields in screen order and stops at the first failure, showing a message and focusing
    ''' that control. Fields 2 and 8 must exist in their archives, and field 11 only when filled. A
    ''' VAT code that fails the format check is still accepted if the user answers Yes.
    ''' </summary>
    Private Function ControllaDati() As Boolean
        On Error GoTo Errore
        Dim RS As New ADODB.Recordset
        Dim Flag As Boolean = False
        ControllaDati = True
        If Trim(txtDato2.Text) = "" Then
            MsgBox("Campo 'Stato' obbligatorio.", vbExclamation, "Controllo")
            txtDato2.Focus()
            ControllaDati = False
            Exit Function
        Else
            ' Single quotes are doubled so a code that contains one stays inside the SQL literal,
            ' e.g. O'X is sent as 'O''X'.
            RS.Open("SELECT CODICE FROM STATO WHERE CODICE='" & Replace(txtDato2.Text, "'", "''") & "'", Base, adOpenStatic, adLockOptimistic)
            If RS.EOF Then
                MsgBox("Campo 'Stato' inesistente in archivio.", vbExclamation, "Controllo")
                RS.Close()
                txtDato2.Focus()
                ControllaDati = False
                Exit Function
            End If
            RS.Close()
        End If
        If Trim(txtDato3.Text) = "" Then
            MsgBox("Campo 'Codice IVA' obbligatorio.", vbExclamation, "Controllo")
            txtDato3.Focus()
            ControllaDati = False
            Exit Function
        Else
            If Not ControlloCodiceIVAEuropeo(txtDato2.Text, txtDato3.Text) Then
                If MsgBox("Codice IVA formalmente errato. Continuare?", vbCritical + vbQuestion + vbYesNo + vbDefaultButton2, "Controllo Partita IVA Europeo") = vbNo Then
                    txtDato3.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
        End If
        ' Zero counts as missing, so a row must carry a non-zero amount in euros.
        If txtDato4.Value = 0 Then
            MsgBox("Campo 'Ammontare delle operazioni in euro' obbligatorio.", vbExclamation, "Controllo")
            txtDato4.Focus()
            ControllaDati = False
            Exit Function
        End If
        ' The currency amount is required only while txtDato5 is enabled, which depends on the
        ' state code through AbilitaCampoImportoInValuta.
        If txtDato5.Enabled Then
            If txtDato4.Value <> 0 And txtDato5.Value = 0 Then
                MsgBox("Campo 'Ammontare delle operazioni in valuta' obbligatorio.", vbExclamation, "Controllo")
                txtDato5.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If
        If Trim(txtDato6.Text) = "" Then
            MsgBox("Campo 'Numero.' obbligatorio.", vbExclamation, "Controllo")
            txtDato6.Focus()
            ControllaDati = False
            Exit Function
        End If
        If Trim(txtDato8.Text) = "" Then
            MsgBox("Campo 'Codice servizio' obbligatorio.", vbExclamation, "Controllo")
            txtDato8.Focus()
            ControllaDati = False
            Exit Function
        Else
            RS.Open("SELECT CODICE FROM CODICE_SERVIZIO WHERE CODICE='" & Replace(txtDato8.Text, "'", "''") & "'", Base, adOpenStatic, adLockOptimistic)
            If RS.EOF Then
                MsgBox("Campo 'Codice servizio' inesistente in archivio.", vbExclamation, "Controllo")
                RS.Close()
                txtDato8.Focus()
                ControllaDati = False
                Exit Function
            End If
            RS.Close()
        End If
        ' The combo text must equal one of the listed entries exactly; typed or shortened text is
        ' rejected.
        Flag = False
        If cmbDato9.Text = "I - Istantanea" Then Flag = True
        If cmbDato9.Text = "R - A più riprese" Then Flag = True
        If Not Flag Then
            MsgBox("Campo 'Modalità di erogazione' non valido.", vbExclamation, "Controllo")
            cmbDato9.Focus()
            ControllaDati = False
            Exit Function
        End If
        Flag = False
        If cmbDato10.Text = "A - Accredito" Then Flag = True
        If cmbDato10.Text = "B - Bonifico" Then Flag = True
        If cmbDato10.Text = "X - Altro" Then Flag = True
        If Not Flag Then
            MsgBox("Campo 'Modalità di incasso' non valido.", vbExclamation, "Controllo")
            cmbDato10.Focus()
            ControllaDati = False
            Exit Function
        End If
        ' The payment country is optional and is checked against the archive only when something
        ' is entered.
        If Trim(txtDato11.Text) <> "" Then
            RS.Open("SELECT CODICE FROM PAESI_INTERNAZIONALI WHERE CODICE='" & Replace(txtDato11.Text, "'", "''") & "'", Base, adOpenStatic, adLockOptimistic)
            If RS.EOF Then
                MsgBox("Campo 'Paese di pagamento' inesistente in archivio.", vbExclamation, "Controllo")
                RS.Close()
                txtDato11.Focus()
                ControllaDati = False
                Exit Function
            End If
            RS.Close()
        End If
        Exit Function
' Resume Next goes on after the failing statement, so an archive error does not stop the checks.
' The result is then False.
Errore:
        Call GestioneERRORE(Me.Text)
        ControllaDati = False
        Resume Next
    End Function

    Private Sub txtDato_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Turns a typed period into a comma and replaces a typed minus.
        If e.KeyChar = "." Then e.KeyChar = ","
        If e.KeyChar = "-" Then e.KeyChar = ""
    End Sub

    ''' <summary>
    ''' Runs when either code field loses focus, and is also called directly after loading or a
    ''' lookup. It needs both codes; if no archive row or a null name is found, txtDenominazione
    ''' keeps its previous text.
    ''' </summary>
    Private Sub Denominazione_CLIFOR() Handles txtDato3.LostFocus, txtDato2.LostFocus
        On Error GoTo Errore
        Dim rs As New ADODB.Recordset
        If Trim(txtDato2.Text) <> "" And Trim(txtDato3.Text) <> "" Then
            rs.Open("SELECT DENOMINAZIONE FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & FmtSQLPar(txtDato2.Text) & "' AND CODICEIVA='" & FmtSQLPar(txtDato3.Text) & "'", Base, adOpenStatic, adLockOptimistic)
            If Not rs.EOF Then
                If Not IsDBNull(rs.Fields("DENOMINAZIONE").Value) Then txtDenominazione.Text = rs.Fields("DENOMINAZIONE").Value
            End If
            rs.Close()
            ' Only warns here; unlike ControllaDati, this never blocks.
            If Not ControlloCodiceIVAEuropeo(txtDato2.Text, txtDato3.Text) Then
                MsgBox("Codice IVA formalmente errato.", vbExclamation, "Controllo Partita IVA Europeo")
            End If
        End If
        Exit Sub
Errore:
        Call GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    Private Sub cmdControlloVAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlloVAT.Click
        ' Unlike the local format check in ControllaDati, this asks the ControlloVat object, which
        ' can also return an error text.
        Dim Controllo As New clsControlloVAT2015.ControlloVat

        Cursor = Cursors.WaitCursor
        If Trim(txtDato2.Text) <> "" And Trim(txtDato3.Text) <> "" Then
            If Controllo.ControlloPartitaIVA(txtDato2.Text, txtDato3.Text) Then
                MsgBox("Codice IVA Corretto.", vbInformation, "Controllo Partita IVA Europeo")
            Else
                ' An empty error text means the check ran and judged the code wrong; a non-empty
                ' text is shown as it is.
                If Len(Controllo.RestituisciErrorePIVA) = 0 Then
                    MsgBox("Codice IVA errato.", vbExclamation, "Controllo Partita IVA Europeo")
                Else
                    Cursor = Cursors.Default
                    MsgBox(Controllo.RestituisciErrorePIVA, vbCritical, "Controllo Partita IVA Europeo")
                End If
            End If
        Else
            MsgBox("Dati insufficienti per fare il controllo del codice iva.", vbExclamation, "Controllo Partita IVA Europeo")
            If Trim(txtDato2.Text) = "" Then txtDato2.Focus()
            If Trim(txtDato3.Text) = "" Then txtDato3.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub txtDato2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDato2.TextChanged
        ' Re-evaluated on every text change, so the currency field switches on or off as the state
        ' code is typed.
        txtDato5.Enabled = AbilitaCampoImportoInValuta(txtDato2.Text)
    End Sub

    Private Function AbilitaCampoImportoInValuta(ByVal CodiceStatoA As String) As Boolean
        Dim flag As Boolean = False
        Select Case CodiceStatoA 'Stati non euro e non inclusi nell'euro dall'elenco ufficiale della commisioni euorpea
            ' Example: "PL" returns True and enables the field, while "FR" or an empty code falls
            ' through to the default False.
            Case Is = "BG", "HR", "DK", "PL", _
            "GB", "CZ", "RO", "SE", _
            "HU"
                flag = True
        End Select
        Return flag
    End Function

End Class
