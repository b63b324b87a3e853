' Implements a dialog that edits one row of services data held in the shared Dato array. Rigo
' preloads the controls from Dato and records the old amount. OK or a "Yes" on cancel runs
' ControllaDati and then Salva, which writes the controls back into Dato and saves the partner
' name. Lookup buttons fill fields from frmRicerca through RisultatoRicerca. Leaving the state or
' VAT field refreshes the partner name via Denominazione_CLIFOR.
Imports ADODB

Public Class frmINTRA1Quater
    ''' <summary>
    ''' Starts from bModifica in Rigo, but Rigo clears it again when CliFor or Ft is set, so the
    ''' form is then not treated as an edit of an existing row.
    ''' </summary>
    Dim Modifica As Boolean = False
    Public Sub Rigo(ByVal bModifica As Boolean, ByVal CliFor As Boolean, ByVal Ft As Boolean)
        Modifica = bModifica

        ' Both amounts are reset on each call, so a caller comparing old and new amounts gets 0
        ' for a field that was never numeric.
        DatoImportoVecchio = 0
        DatoImportoNuovo = 0

        If Modifica = True Then

            txtDato2.Text = Dato(2)
            txtDato3.Text = Dato(3)
            ' With CliFor set, only state and VAT code come from Dato. Amount, service, modes and
            ' country keep whatever the controls hold.
            If CliFor = False Then

                '------------------------- dati entrata uscita
                txtDato4.Value = Dato(4)
                If IsNumeric(Dato(4)) = True Then
                    DatoImportoVecchio = CDbl(Dato(4))
                End If
                txtDato5.Text = Dato(5)
                ' CDate throws if Dato(6) is not a parseable date, and this method has no error
                ' handler.
                dtpDato6.Value = CDate(Dato(6))
                txtDato7.Text = Dato(7)
                cmbDato8.Text = Dato(8)
                cmbDato9.Text = Dato(9)
                txtDato10.Text = Dato(10)
            Else
                Modifica = False
            End If
            ' Ft adds the number and date on top of the CliFor or full load. For example,
            ' CliFor=True and Ft=True fills fields 2, 3, 5 and 6 only.
            If Ft = True Then
                txtDato5.Text = Dato(5)
                dtpDato6.Value = CDate(Dato(6))
                Modifica = False
            End If

            ' Called directly because setting Text programmatically does not raise the LostFocus
            ' events it normally handles.
            Denominazione_CLIFOR()
        End If

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Saving and closing happen only after every validation passes. Otherwise the form stays
        ' open with focus on the offending field.
        If ControllaDati() = True Then
            Salva()
            Me.Close()
            Me.Dispose()
        End If
    End Sub
    
    Private Sub Salva()

        ' Dato(1) = "1" marks the row as confirmed. The No branch of cmdCancel_Click sets it to ""
        ' instead, so callers can tell a save from a discard.
        Dato(1) = "1"
        Dato(2) = txtDato2.Text
        Dato(3) = txtDato3.Text
        Dato(4) = txtDato4.Value
        If IsNumeric(Dato(4)) = True Then
            DatoImportoNuovo = CDbl(Dato(4))
        End If
        Dato(5) = txtDato5.Text
        ' The date goes back as a two-digit-year string, the same text Rigo later turns back into
        ' a date with CDate.
        Dato(6) = Format(dtpDato6.Value, "dd/MM/yy")
        Dato(7) = txtDato7.Text
        Dato(8) = cmbDato8.Text
        Dato(9) = cmbDato9.Text
        Dato(10) = txtDato10.Text

        ' Stores the name shown in txtDenominazione under the state/VAT pair, so the next
        ' Denominazione_CLIFOR lookup for that pair can find it.
        basModulo.SalvaCliFor(Dato(2), Dato(3), txtDenominazione.Text)


        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp2.Click, cmdHelp3.Click, cmdHelp7.Click, cmdHelp10.Click

        ' One handler serves four buttons and dispatches on the control name, so renaming a button
        ' silently disables its case.
        Dim NomeBottone As String = DirectCast(sender, Button).Name

        Select Case NomeBottone
            Case "cmdHelp2"
                frmRicerca.CortruisciRicerca("STATO", "")
                frmRicerca.ShowDialog()

                ' An empty RisultatoRicerca means the search was abandoned. Focus then returns to
                ' the field instead of moving on.
                If RisultatoRicerca <> "" Then
                    txtDato2.Text = RisultatoRicerca
                    txtDato3.Focus()
                Else
                    txtDato2.Focus()
                End If
            Case "cmdHelp3"
                frmRicerca.CortruisciRicerca("ANA_CLI_FOR", "")
                frmRicerca.ShowDialog()

                If RisultatoRicerca <> "" Then
                    ' The partner search returns two values: RisultatoRicerca fills the state and
                    ' RisultatoRicerca1 fills the VAT code.
                    txtDato2.Text = RisultatoRicerca
                    txtDato3.Text = RisultatoRicerca1
                    Denominazione_CLIFOR()
                    txtDato4.Focus()
                    
                Else
                    txtDato3.Focus()
                End If
            Case "cmdHelp7"
                frmRicerca.CortruisciRicerca("CODICE_SERVIZIO", "")
                frmRicerca.ShowDialog()

                If RisultatoRicerca <> "" Then
                    txtDato7.Text = RisultatoRicerca
                    cmbDato8.Focus()
                Else
                    txtDato7.Focus()
                End If
            Case "cmdHelp10"
                frmRicerca.CortruisciRicerca("PAESI_INTERNAZIONALI", "")
                frmRicerca.ShowDialog()

                If RisultatoRicerca <> "" Then
                    txtDato10.Text = RisultatoRicerca
                    txtDato10.Focus()
                Else
                    txtDato10.Focus()
                End If
        End Select


    End Sub

    Private Function ControllaDati() As Boolean

        ' Any runtime error jumps to Errore, which sets the result to False and resumes at the
        ' following statement. The remaining checks still run, but the function can no longer
        ' return True.
        On Error GoTo Errore

        Dim VecchioRs As New ADODB.Recordset
        Dim flgTrovato As Boolean = False


        'Stato
        ControllaDati = True
        If Trim(txtDato2.Text) = "" Then
            MsgBox("Campo 'Stato' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato2.Focus()
            ControllaDati = False
            Exit Function
        End If
        ' Single quotes are doubled so a code like O'X becomes O''X and stays inside the SQL
        ' literal.
        VecchioRs.Open("SELECT CODICE FROM STATO WHERE CODICE='" & Replace(txtDato2.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If VecchioRs.EOF Then
            MsgBox("Campo 'Stato' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
            VecchioRs.Close()
            txtDato2.Focus()
            ControllaDati = False
            Exit Function
        End If
        VecchioRs.Close()
        
        'Codice IVA
        If Trim(txtDato3.Text) = "" Then
            MsgBox("Campo 'Codice IVA' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato3.Focus()
            ControllaDati = False
            Exit Function
        End If
        ' A VAT code that fails the format check is only a warning. Answering Yes accepts it, and
        ' No (the default button) blocks saving.
        If ControlloCodiceIVAEuropeo(txtDato2.Text, txtDato3.Text) = False Then
            If MsgBox("Codice IVA formalmente errato. Continuare?", MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Controllo Partita IVA Europeo") = MsgBoxResult.No Then
                txtDato3.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If

        'Ammontare
        If CDbl(txtDato4.Value) = 0 Then
            MsgBox("Campo 'Ammontare delle operazioni in euro' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato4.Focus()
            ControllaDati = False
            Exit Function
        End If

        'Numero
        If Trim(txtDato5.Text) = "" Then
            MsgBox("Campo 'Numero.' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato5.Focus()
            ControllaDati = False
            Exit Function
        End If

        'Codice servizio
        If Trim(txtDato7.Text) = "" Then
            MsgBox("Campo 'Codice servizio' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato7.Focus()
            ControllaDati = False
            Exit Function
        End If
        VecchioRs.Open("SELECT CODICE FROM CODICE_SERVIZIO WHERE CODICE='" & Replace(txtDato7.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If VecchioRs.EOF Then
            MsgBox("Campo 'Codice servizio' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
            VecchioRs.Close()
            txtDato7.Focus()
            ControllaDati = False
            Exit Function
        End If
        VecchioRs.Close()

        'Modalità di erogazione
        flgTrovato = False
        ' The combo text must equal one of these literal strings exactly. A typed "I" or different
        ' spacing fails validation.
        If cmbDato8.Text = "I - Istantanea" Then
            flgTrovato = True
        End If
        If cmbDato8.Text = "R - A più riprese" Then
            flgTrovato = True
        End If
        If flgTrovato = False Then
            MsgBox("Campo 'Modalità di erogazione' non valido.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato8.Focus()
            ControllaDati = False
            Exit Function
        End If

        'Modalità di incasso
        flgTrovato = False
        If cmbDato9.Text = "A - Accredito" Then
            flgTrovato = True
        End If
        If cmbDato9.Text = "B - Bonifico" Then
            flgTrovato = True
        End If
        If cmbDato9.Text = "X - Altro" Then
            flgTrovato = True
        End If
        If flgTrovato = False Then
            MsgBox("Campo 'Modalità di incasso' non valido.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato9.Focus()
            ControllaDati = False
            Exit Function
        End If

        'Paese di pagamento
        If Trim(txtDato10.Text) <> "" Then
            VecchioRs.Open("SELECT CODICE FROM PAESI_INTERNAZIONALI WHERE CODICE='" & Replace(txtDato10.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If VecchioRs.EOF Then
                MsgBox("Campo 'Paese di pagamento' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                VecchioRs.Close()
                txtDato10.Focus()
                ControllaDati = False
                Exit Function
            End If
            VecchioRs.Close()
        End If

        Exit Function

Errore:
        GestioneERRORE(Me.Text)
        ControllaDati = False
        Resume Next

    End Function

    Private Sub txtDato_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Turns a typed dot into a comma, matching a comma decimal separator, and replaces the
        ' minus key with a null character so no minus sign is entered.
        If e.KeyChar = "." Then
            e.KeyChar = ","
        End If
        If e.KeyChar = "-" Then
            e.KeyChar = Chr(0)
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Yes validates and saves as OK does. No discards and clears Dato(1). Cancel sets
        ' DialogResult None so the form stays open.
        Dim risposta As MsgBoxResult = MsgBox("Salvare prima di uscire?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Me.Text)
        Select Case risposta

            Case MsgBoxResult.No
                Dato(1) = ""
                Me.Close()
                Me.Dispose()
                DialogResult = Windows.Forms.DialogResult.Cancel
            Case MsgBoxResult.Yes
                ' If validation fails here, the form stays open on the failing field and nothing
                ' is saved.
                If ControllaDati() = True Then
                    Call Salva()
                    Me.Close()
                    Me.Dispose()
                End If

        Case Else
                DialogResult = Windows.Forms.DialogResult.None
        End Select


    End Sub

    Private Sub Denominazione_CLIFOR() Handles txtDato2.LostFocus, txtDato3.LostFocus

        On Error GoTo Errore

        Dim VecchioRs As New ADODB.Recordset

        ' The lookup needs both parts of the key. With either field blank, nothing is queried and
        ' no warning appears.
        If Trim(Me.txtDato2.Text) <> "" And _
                Trim(Me.txtDato3.Text) <> "" Then

            VecchioRs.Open("SELECT DENOMINAZIONE FROM [ANA_CLI_FOR]" & _
                       " WHERE CODICESTATO='" & FmtSQLPar(txtDato2.Text) & "' AND " & _
                       "CODICEIVA='" & FmtSQLPar(txtDato3.Text) & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

            If Not VecchioRs.EOF Then
                ' The name is overwritten only when a row exists with a non-null name. With no
                ' match, the previous name remains in txtDenominazione.
                If Not IsDBNull(VecchioRs.Fields("DENOMINAZIONE").Value) Then
                    txtDenominazione.Text = VecchioRs.Fields("DENOMINAZIONE").Value
                End If
            End If
            VecchioRs.Close()

            ' The format warning is repeated on each focus loss while the pair is invalid. It is
            ' informational only and blocks nothing.
            If ControlloCodiceIVAEuropeo(txtDato2.Text, txtDato3.Text) = False Then
                MsgBox("Codice IVA formalmente errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            End If

        End If

        Exit Sub

Errore:
        GestioneERRORE(Me.Text)
        Resume Next

    End Sub

    
    ''' <summary>
    ''' Runs the check in the ControlloVat component, which can also supply its own error text
    ''' through RestituisciErrorePIVA.
    ''' </summary>
    Private Sub cmdControlloVAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlloVAT.Click
        Dim bRet As Boolean
        Dim objVAT As clsControlloVAT2015.ControlloVat
        objVAT = New clsControlloVAT2015.ControlloVat

        Me.Cursor = Cursors.WaitCursor
        If Trim(Me.txtDato2.Text) <> "" And _
                Trim(Me.txtDato3.Text) <> "" Then
            bRet = objVAT.ControlloPartitaIVA(Me.txtDato2.Text, Me.txtDato3.Text)
            If bRet = True Then
                MsgBox("Codice IVA Corretto.", MsgBoxStyle.Information, "Controllo Partita IVA Europeo")
            Else
                ' An empty error text means the code was judged invalid. Non-empty text means the
                ' check itself reported a problem, shown as critical.
                If Len(objVAT.RestituisciErrorePIVA) = 0 Then
                    MsgBox("Codice IVA errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
                Else
                ' The wait cursor is reset before the critical message so the box is not shown
                ' under a busy cursor.
                Me.Cursor = Cursors.Default
                MsgBox(objVAT.RestituisciErrorePIVA, MsgBoxStyle.Critical, "Controllo Partita IVA Europeo")
                End If
            End If
        Else
            MsgBox("Dati insufficienti per fare il controllo del codice iva.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
          ' When both fields are blank, the second Focus call wins and the caret ends in the VAT
          ' field.
          If Trim(Me.txtDato2.Text) = "" Then
            Me.txtDato2.Focus()
          End If
          If Trim(Me.txtDato3.Text) = "" Then
            Me.txtDato3.Focus()
          End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

End Class
