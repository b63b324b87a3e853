' Edits one record held in the shared Dato array through a dialog: Rigo copies Dato entries into
' the controls before the form is used, and OK or Cancel runs ControllaDati and then Salva to
' write the controls back into Dato and set the dialog result. Lookup buttons open frmRicerca and
' read the user's pick from RisultatoRicerca and RisultatoRicerca1. Validation and the
' counterpart's name both come from read-only ADODB recordsets opened on the shared Base
' connection. DatoImportoVecchio and DatoImportoNuovo expose the amount before and after editing.
' When Modifica is False at Load, for example after Rigo cleared it, the year combo is set to
' "10".
Imports ADODB

Public Class frmINTRA2Quinquies

    ''' <summary>
    ''' Tells Load whether the controls already hold values loaded by Rigo. Rigo can turn it back to
    ''' False even in edit mode.
    ''' </summary>
    Private Modifica As Boolean = False

    ''' <summary>
    ''' bModifica asks for the record in Dato to be loaded. CliFor limits the load to fields 6 and
    ''' 7, and Ft also loads fields 10 and 11. Both options clear Modifica afterwards, so Load still
    ''' applies the default year.
    ''' </summary>
    Public Sub Rigo(ByVal bModifica As Boolean, ByVal CliFor As Boolean, ByVal Ft As Boolean)

        Modifica = bModifica

        ' Both amounts are reset first so that a non-numeric Dato(8) leaves 0 rather than a value
        ' from an earlier record.
        DatoImportoVecchio = 0
        DatoImportoNuovo = 0

        If Modifica = True Then

            txtDato6.Text = Dato(6)
            txtDato7.Text = Dato(7)

            If CliFor = False Then

                txtDato2.Text = Dato(2)
                cmbDato3.Text = Dato(3)
                txtDato4.Text = Dato(4)
                txtDato5.Text = Dato(5)

                txtDato8.Value = Dato(8)
                If IsNumeric(Dato(8)) = True Then
                    DatoImportoVecchio = CDbl(Dato(8))
                End If
                txtDato9.Value = Dato(9)
                txtDato10.Text = Dato(10)
                If IsDate(Dato(11)) = True Then
                    dtpDato11.Value = CDate(Dato(11))
                Else
                    ' The picker needs a real date, so a blank or invalid Dato(11) falls back to
                    ' this fixed value.
                    dtpDato11.Value = CDate("01/01/2015")
                End If
                txtDato12.Text = Dato(12)
                cmbDato13.Text = Dato(13)
                cmbDato14.Text = Dato(14)
                txtDato15.Text = Dato(15)

            Else

                Modifica = False

            End If

            If Ft = True Then

                txtDato10.Text = Dato(10)
                If IsDate(Dato(11)) = True Then
                    dtpDato11.Value = CDate(Dato(11))
                Else
                    dtpDato11.Value = CDate("01/01/2015")
                End If

                Modifica = False

            End If

            ' Fills txtDenominazione and warns about a malformed VAT code for the loaded state and
            ' VAT pair.
            Denominazione_CLIFOR()

        End If

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Nothing is saved and the form stays open while any check fails.
        If ControllaDati() = False Then Exit Sub
        Salva()
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Yes follows the same path as OK. No clears Dato(1) so the caller can see that nothing
        ' was saved.
        Select Case MsgBox("Salvare prima di uscire?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, Me.Text)

            Case MsgBoxResult.No
                Dato(1) = ""
                Me.Close()
                Me.Dispose()
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case MsgBoxResult.Yes
                If ControllaDati() = False Then Exit Sub
                Salva()
                Me.Close()
                Me.Dispose()

            ' Cancel on the prompt leaves Dato untouched and keeps the form open.
            Case Else
                Me.DialogResult = Windows.Forms.DialogResult.None

        End Select

    End Sub

    Private Sub Salva()

        ' Setting Dato(1) to "1" marks the record as saved. The Cancel path with No clears it
        ' instead.
        Dato(1) = "1"
        Dato(2) = txtDato2.Text
        Dato(3) = cmbDato3.Text
        Dato(4) = txtDato4.Text
        Dato(5) = txtDato5.Text
        Dato(6) = txtDato6.Text
        Dato(7) = txtDato7.Text
        Dato(8) = txtDato8.Value
        ' DatoImportoNuovo only changes when the amount is numeric. Otherwise it keeps 0 from
        ' Rigo.
        If IsNumeric(Dato(8)) = True Then
            DatoImportoNuovo = CDbl(Dato(8))
        End If
        Dato(9) = txtDato9.Value
        Dato(10) = txtDato10.Text
        ' The date is kept only when both state and VAT code are filled, as two-digit-year text.
        ' For example, 5 March 2015 becomes "05/03/15".
        If Trim(Dato(6)) <> "" And Trim(Dato(7)) <> "" Then
            Dato(11) = Format(dtpDato11.Value, "dd/MM/yy")
        Else
            Dato(11) = ""
        End If
        Dato(12) = txtDato12.Text
        Dato(13) = cmbDato13.Text
        Dato(14) = cmbDato14.Text
        Dato(15) = txtDato15.Text

        ' Passes the counterpart's codes and the name shown on screen to SalvaCliFor together with
        ' the row.
        SalvaCliFor(Dato(6), Dato(7), txtDenominazione.Text)

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp6.Click, cmdHelp7.Click, cmdHelp2.Click, cmdHelp15.Click, cmdHelp12.Click

        ' A single handler serves the five lookup buttons, and the button name selects which table
        ' frmRicerca searches. An empty RisultatoRicerca means nothing was picked, so focus goes
        ' back to the same field.
        Select Case CType(sender, Button).Name
            Case "cmdHelp2"
                frmRicerca.CortruisciRicerca("SEZIONI_DOGANALI", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato2.Text = RisultatoRicerca
                    cmbDato3.Focus()
                Else
                    txtDato2.Focus()
                End If
            Case "cmdHelp6"
                frmRicerca.CortruisciRicerca("STATO", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato6.Text = RisultatoRicerca
                    txtDato7.Focus()
                Else
                    txtDato6.Focus()
                End If
            Case "cmdHelp7"
                ' A counterpart pick returns two values, the state code and the VAT code, which
                ' fill txtDato6 and txtDato7 together before the name is looked up.
                frmRicerca.CortruisciRicerca("ANA_CLI_FOR", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato6.Text = RisultatoRicerca
                    txtDato7.Text = RisultatoRicerca1
                    Call Denominazione_CLIFOR()
                    txtDato8.Focus()
                Else
                    txtDato7.Focus()
                End If
            Case "cmdHelp12"
                frmRicerca.CortruisciRicerca("CODICE_SERVIZIO", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato12.Text = RisultatoRicerca
                    cmbDato13.Focus()
                Else
                    txtDato12.Focus()
                End If
            Case "cmdHelp15"
                frmRicerca.CortruisciRicerca("PAESI_INTERNAZIONALI", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato15.Text = RisultatoRicerca
                    txtDato15.Focus()
                Else
                    txtDato15.Focus()
                End If
        End Select

    End Sub

    Private Function ControllaDati() As Boolean

        ' Errors jump to the handler, which reports them and returns False, so a check whose
        ' query fails stops the validation.
        On Error GoTo ERR_ControllaDati

        Dim rsAnagrafica As New Recordset
        Dim ErrCorr As Boolean = False

        ' The result starts as True and becomes False only when a check below fails or an error
        ' occurs and leaves the function.
        ControllaDati = True

        If Trim(txtDato2.Text) = "" Then
            MsgBox("Campo 'Sezione doganale' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato2.Focus()
            ControllaDati = False
            Exit Function
        End If

        If IsNumeric(txtDato2.Text) = False Then
            MsgBox("Campo 'Sezione doganale' non valido.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato2.Focus()
            ControllaDati = False
            Exit Function
        End If

        ' The section is checked as a six-digit zero-padded code, so an entry of "123" is looked
        ' up as "000123".
        rsAnagrafica.Open("SELECT CODICE FROM SEZIONI_DOGANALI WHERE CODICE='" & Format(CDbl(txtDato2.Text), "000000") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        If rsAnagrafica.EOF = True Then
            MsgBox("Campo 'Sezione doganale' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
            rsAnagrafica.Close()
            txtDato2.Focus()
            ControllaDati = False
            Exit Function
        End If

        rsAnagrafica.Close()

        ' Only the years "09" through "15" are accepted, as exact combo text.
        ErrCorr = False
        If cmbDato3.Text = "09" Then ErrCorr = True
        If cmbDato3.Text = "10" Then ErrCorr = True
        If cmbDato3.Text = "11" Then ErrCorr = True
        If cmbDato3.Text = "12" Then ErrCorr = True
        If cmbDato3.Text = "13" Then ErrCorr = True
        If cmbDato3.Text = "14" Then ErrCorr = True
        If cmbDato3.Text = "15" Then ErrCorr = True

        If ErrCorr = False Then
            MsgBox("Campo 'Anno' non valido.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato3.Focus()
            ControllaDati = False
            Exit Function
        End If

        If Trim(txtDato4.Text) = "" Then
            MsgBox("Campo 'Protocolo dichiarazione' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato4.Focus()
            ControllaDati = False
            Exit Function
        End If

        If Trim(txtDato5.Text) = "" Then
            MsgBox("Campo 'Prog. sez. 3' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato5.Focus()
            ControllaDati = False
            Exit Function
        End If

        ' The remaining checks run only when both state and VAT code are filled. Leaving either
        ' one blank skips every check after this point.
        If Trim(txtDato6.Text) <> "" And Trim(txtDato7.Text) <> "" Then

            ' A malformed VAT code only blocks saving when the user answers No. The default button
            ' is No.
            If txtDato6.Enabled = True And txtDato7.Enabled = True Then
                If ControlloCodiceIVAEuropeo(txtDato6.Text, txtDato7.Text) = False Then
                    If MsgBox("Codice IVA formalmente errato. Continuare?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controllo Partita IVA Europeo") = MsgBoxResult.No Then
                        txtDato7.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                End If
            End If

            ' The foreign-currency amount is required only when its field is enabled, which
            ' depends on the state code, and the amount in txtDato8 is not zero.
            If txtDato9.Enabled = True Then
                If CDbl(txtDato8.Value) <> 0 Then

                    If CDbl(txtDato9.Value) = 0 Then
                        MsgBox("Campo 'Ammontare delle operazioni in valuta' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                        txtDato9.Focus()
                        ControllaDati = False
                        Exit Function
                    End If

                End If
            End If

            If Trim(txtDato10.Text) = "" Then
                MsgBox("Campo 'Numero.' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato10.Focus()
                ControllaDati = False
                Exit Function
            End If

            If Trim(txtDato12.Text) = "" Then
                MsgBox("Campo 'Codice servizio' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
                txtDato12.Focus()
                ControllaDati = False
                Exit Function
            End If

            ' Apostrophes are doubled so that typed text cannot end the SQL literal early.
            rsAnagrafica.Open("SELECT CODICE FROM CODICE_SERVIZIO WHERE CODICE='" & Replace(txtDato12.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

            If rsAnagrafica.EOF = True Then
                MsgBox("Campo 'Codice servizio' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                rsAnagrafica.Close()
                txtDato12.Focus()
                ControllaDati = False
                Exit Function
            End If

            rsAnagrafica.Close()

            ErrCorr = False
            ' Both delivery and payment modes must match one of the listed combo entries exactly,
            ' including the letter prefix.
            If cmbDato13.Text = "I - Istantanea" Then ErrCorr = True
            If cmbDato13.Text = "R - A più riprese" Then ErrCorr = True

            If ErrCorr = False Then
                MsgBox("Campo 'Modalità di erogazione' non valido.", MsgBoxStyle.Exclamation, "Controllo")
                cmbDato13.Focus()
                ControllaDati = False
                Exit Function
            End If

            ErrCorr = False
            If cmbDato14.Text = "A - Accredito" Then ErrCorr = True
            If cmbDato14.Text = "B - Bonifico" Then ErrCorr = True
            If cmbDato14.Text = "X - Altro" Then ErrCorr = True

            If ErrCorr = False Then
                MsgBox("Campo 'Modalità di incasso' non valido.", MsgBoxStyle.Exclamation, "Controllo")
                cmbDato14.Focus()
                ControllaDati = False
                Exit Function
            End If

            ' The payment country is optional. It is checked against the archive only when it is
            ' filled.
            If Trim(txtDato15.Text) <> "" Then
                rsAnagrafica.Open("SELECT CODICE FROM PAESI_INTERNAZIONALI WHERE CODICE='" & Replace(txtDato15.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
                If rsAnagrafica.EOF = True Then
                    MsgBox("Campo 'Paese di pagamento' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                    rsAnagrafica.Close()
                    txtDato15.Focus()
                    ControllaDati = False
                    Exit Function
                End If
                rsAnagrafica.Close()
            End If

        End If

        Exit Function

' Any runtime error, including a failed query, is reported through GestioneERRORE and counts as
' failed validation.
ERR_ControllaDati:

        Call GestioneERRORE(Me.Text)
        ControllaDati = False
        Exit Function

    End Function

    'Non ammette la digitazione "." e "-" inserisce ","
    Private Sub txtDato_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If e.KeyChar = "." Then e.KeyChar = ","
        If e.KeyChar = "-" Then e.KeyChar = ""

    End Sub

    Private Sub txtDato4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDato4.KeyPress

        ' Only backspace (8) and the digits 0 to 9 (48 to 57) get through. Any other key, for
        ' example "A" (65), becomes Chr(0) and is marked handled, so it is dropped.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii <> 8 Then
            If KeyAscii < 48 Or KeyAscii > 57 Then KeyAscii = 0
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    Private Sub frmINTRA2Quinquies_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Modifica = False Then
            cmbDato3.Text = "10"
        End If
    End Sub

    ''' <summary>
    ''' Runs when either code field loses focus, and is also called from Rigo and the counterpart
    ''' lookup. When no record or a null name is found, the name shown before stays on screen.
    ''' </summary>
    Private Sub Denominazione_CLIFOR() Handles txtDato6.LostFocus, txtDato7.LostFocus

        On Error GoTo ERR_Denominazione_CLIFOR

        Dim rsAnagrafica As New Recordset

        If Trim(txtDato6.Text) <> "" And Trim(txtDato7.Text) <> "" Then

            rsAnagrafica.Open("SELECT DENOMINAZIONE FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & FmtSQLPar(txtDato6.Text) & "' AND CODICEIVA='" & FmtSQLPar(txtDato7.Text) & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

            If Not (rsAnagrafica.EOF) Then
                ' A null DENOMINAZIONE is skipped because assigning DBNull to Text would raise an
                ' error.
                If Not (IsDBNull(rsAnagrafica.Fields("DENOMINAZIONE").Value)) Then
                    txtDenominazione.Text = rsAnagrafica.Fields("DENOMINAZIONE").Value
                End If
            End If

            rsAnagrafica.Close()

            ' This is only a warning shown again each time focus leaves one of the two fields.
            ' Saving is not blocked here.
            If ControlloCodiceIVAEuropeo(txtDato6.Text, txtDato7.Text) = False Then
                MsgBox("Codice IVA formalmente errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            End If

        End If

        Exit Sub

ERR_Denominazione_CLIFOR:

        Call GestioneERRORE(Me.Text)
        ' After the error is reported, execution continues at the statement after the one that
        ' failed, so the rest of the lookup still runs.
        Resume Next

    End Sub

    Private Sub cmdControlloVAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlloVAT.Click

        ' This check uses the external ControlloVat class, not ControlloCodiceIVAEuropeo, and
        ' shows the class's own error text when it returns any.
        Dim CtrlIVAEuro As New clsControlloVAT2015.ControlloVat

        Cursor = Cursors.WaitCursor

        If Trim(txtDato6.Text) <> "" And Trim(txtDato7.Text) <> "" Then

            If CtrlIVAEuro.ControlloPartitaIVA(txtDato6.Text, txtDato7.Text) = True Then
                MsgBox("Codice IVA Corretto.", MsgBoxStyle.Information, "Controllo Partita IVA Europeo")
            Else
                If Len(CtrlIVAEuro.RestituisciErrorePIVA()) = 0 Then
                    MsgBox("Codice IVA errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
                Else
                    ' The wait cursor is reset before the critical message. Every path still
                    ' resets it again at the end.
                    Cursor = Cursors.Default
                    MsgBox(CtrlIVAEuro.RestituisciErrorePIVA(), MsgBoxStyle.Critical, "Controllo Partita IVA Europeo")
                End If
            End If

        Else
            MsgBox("Dati insufficienti per fare il controllo del codice iva.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            ' When both fields are empty the second call runs last, so focus ends on txtDato7.
            If Trim(txtDato6.Text) = "" Then txtDato6.Focus()
            If Trim(txtDato7.Text) = "" Then txtDato7.Focus()
        End If

        Cursor = Cursors.Default

    End Sub

    Private Sub txtDato6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDato6.TextChanged
        ' Runs on every edit of the state code, so the foreign-currency amount field turns on or
        ' off as soon as the code matches or stops matching.
        txtDato9.Enabled = AbilitaCampoImportoInValuta(txtDato6.Text)
    End Sub

    ''' <summary>
    ''' Returns True only for the nine state codes listed. Any other value, including an empty
    ''' string, returns False and disables the field.
    ''' </summary>
    Private Function AbilitaCampoImportoInValuta(ByVal CodiceStatoA As String) As Boolean

        AbilitaCampoImportoInValuta = False

        Select Case CodiceStatoA
            Case "BG", "HR", "DK", "PL", "GB", "CZ", "RO", "SE", "HU"
                AbilitaCampoImportoInValuta = True
            Case Else
                AbilitaCampoImportoInValuta = False
        End Select

    End Function

End Class
