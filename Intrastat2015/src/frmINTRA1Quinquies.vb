' Dialog that edits one row of data held in the shared Dato array, indexed 1 to 14, and hands it
' back to the caller. The caller is expected to call Rigo before the form shows: Rigo copies Dato
' into the controls, and the Load handler then sets the default year only when no edit is in
' progress. The lookup buttons open frmRicerca and read its choice from RisultatoRicerca. On
' confirm, ControllaDati checks the fields against the database tables SEZIONI_DOGANALI,
' CODICE_SERVIZIO and PAESI_INTERNAZIONALI, and Salva writes the controls back into Dato. Dato(1)
' is "1" after a save and empty after a discard.
Imports Janus.Windows.GridEX
Imports ADODB
Imports clsControlloVAT2015

Public Class frmINTRA1Quinquies

    ''' <summary>
    ''' True while the form shows an existing row. Rigo may reset it to False, and the Load handler
    ''' reads it to decide whether to put the default year into cmbDato3.
    ''' </summary>
    Dim Modifica As Boolean = False

    ''' <summary>
    ''' bModifica chooses whether Dato is loaded at all. CliFor limits loading to the state and VAT
    ''' code in Dato(6) and Dato(7). Ft also loads the number and date in Dato(9) and Dato(10). Both
    ''' flags clear Modifica, so Load still applies the default year.
    ''' </summary>
    Public Sub Rigo(ByVal bModifica As Boolean, ByVal CliFor As Boolean, ByVal Ft As Boolean)

        Modifica = bModifica
        ' Both amounts start at 0, so a new row, or a row with a non-numeric Dato(8), reports 0 as
        ' the old amount.
        DatoImportoVecchio = 0
        DatoImportoNuovo = 0
        If Modifica = True Then
            txtDato6.Text = Dato(6)
            txtDato7.Text = Dato(7)
            If CliFor = False Then
                txtDato2.Text = Dato(2)
                cmbDato3.Text = Dato(3)
                txtDato4.Value = Dato(4)
                txtDato5.Value = Dato(5)
                txtDato8.Value = Dato(8)
                If IsNumeric(Dato(8)) Then DatoImportoVecchio = Dato(8)
                txtDato9.Text = Dato(9)
                If IsDate(Dato(10)) Then
                    dtpDato10.Value = Dato(10)
                Else
                    dtpDato10.Value = "01/01/2015" 'Data valida di default
                End If
                txtDato11.Text = Dato(11)
                cmbDato12.Text = Dato(12)
                cmbDato13.Text = Dato(13)
                txtDato14.Text = Dato(14)
            Else
                Modifica = False
            End If
            If Ft = True Then
                txtDato9.Text = Dato(9)
                If IsDate(Dato(10)) Then
                    dtpDato10.Value = Dato(10)
                Else
                    dtpDato10.Value = "01/01/2015" 'Data valida di default
                End If
                Modifica = False
            End If
            ' Fills txtDenominazione from the state and VAT code just loaded, and warns if the
            ' code is formally invalid.
            Denominazione_CLIFOR()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' A failed check leaves the dialog open with focus on the failing field, and Dato is not
        ' touched.
        If ControllaDati() = False Then Exit Sub
        Salva()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Select Case MsgBox("Salvare prima di uscire?", vbQuestion + vbYesNoCancel, Text)
            Case vbNo
                ' An empty Dato(1) marks the row as not saved. Salva sets it to "1".
                Dato(1) = ""
                Me.Close()
                Me.Dispose()
                DialogResult = Windows.Forms.DialogResult.Cancel
            Case vbYes
                If ControllaDati() = False Then Exit Sub
                Salva()
                Me.Close()
                Me.Dispose()
            ' Cancel keeps the form open and leaves Dato(1) unchanged.
            Case Else
                DialogResult = Windows.Forms.DialogResult.None
        End Select
    End Sub

    Private Sub Salva()

        ' Dato(1) = "1" marks the row as saved. The cancel path clears it to "".
        Dato(1) = "1"

        Dato(2) = txtDato2.Text
        Dato(3) = cmbDato3.Text
        Dato(4) = txtDato4.Value
        Dato(5) = txtDato5.Value
        Dato(6) = txtDato6.Text
        Dato(7) = txtDato7.Text
        Dato(8) = txtDato8.Value
        ' DatoImportoNuovo changes only when the amount is numeric. Otherwise it keeps the 0 set
        ' in Rigo.
        If IsNumeric(Dato(8)) Then DatoImportoNuovo = Dato(8)

        Dato(9) = txtDato9.Text
        ' The date is stored only when both state and VAT code are filled; otherwise Dato(10) is
        ' emptied. Example: 5 March 2015 is stored as "05/03/15".
        If Trim(Dato(6)) <> "" And Trim(Dato(7)) <> "" Then
            Dato(10) = Format(dtpDato10.Value, "dd/MM/yy")
        Else
            Dato(10) = ""
        End If

        Dato(11) = txtDato11.Text
        Dato(12) = cmbDato12.Text
        Dato(13) = cmbDato13.Text
        Dato(14) = txtDato14.Text

        ' Passes the state code, the VAT code and the name shown on screen to SalvaCliFor.
        SalvaCliFor(Dato(6), Dato(7), txtDenominazione.Text)

        ' Setting DialogResult to OK is how the caller learns that Dato holds confirmed values.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' One handler serves five help buttons and picks the case by the sender's Name. Each case
    ''' opens frmRicerca on one table. A non-empty result fills the field and moves focus on to the
    ''' next field. An empty result returns focus to the field.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp2.Click, cmdHelp6.Click, cmdHelp7.Click, cmdHelp11.Click, cmdHelp14.Click

        Dim Obj As Button = sender

        Select Case Obj.Name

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
                'Stati
                frmRicerca.CortruisciRicerca("STATO", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato6.Text = RisultatoRicerca
                    txtDato7.Focus()
                Else
                    txtDato6.Focus()
                End If

            Case "cmdHelp7"
                ' The customer and supplier lookup returns two values: the state code in
                ' RisultatoRicerca and the VAT code in RisultatoRicerca1. The name is then
                ' refreshed from both.
                frmRicerca.CortruisciRicerca("ANA_CLI_FOR", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato6.Text = RisultatoRicerca
                    txtDato7.Text = RisultatoRicerca1
                    Denominazione_CLIFOR()
                    txtDato8.Focus()
                Else
                    txtDato7.Focus()
                End If

            Case "cmdHelp11"
                'codice servizio
                frmRicerca.CortruisciRicerca("CODICE_SERVIZIO", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato11.Text = RisultatoRicerca
                    cmbDato12.Focus()
                Else
                    txtDato11.Focus()
                End If

            Case "cmdHelp14"
                frmRicerca.CortruisciRicerca("PAESI_INTERNAZIONALI", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato14.Text = RisultatoRicerca
                    txtDato14.Focus()
                Else
                    txtDato14.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs the checks in screen order. The first failure shows a message, focuses its field and
    ''' returns False, so the user fixes one field at a time.
    ''' </summary>
    Private Function ControllaDati() As Boolean

        On Error GoTo Errore

        Dim RecSet As New ADODB.Recordset, bOK As Boolean

        ControllaDati = True

        bOK = False

        'Sezione doganale
        If Trim(txtDato2.Text) = "" Then
            MsgBox("Campo 'Sezione doganale' obbligatorio.", vbExclamation, "Controllo")
            txtDato2.Focus()
            ControllaDati = False
            Exit Function
        Else
            If Not IsNumeric(txtDato2.Text) Then
                MsgBox("Campo 'Sezione doganale' non valido.", vbExclamation, "Controllo")
                txtDato2.Focus()
                ControllaDati = False
                Exit Function
            Else
                ' The customs section must be numeric and is then padded to six digits for the
                ' lookup. For example, "123" is searched as "000123".
                RecSet.Open("SELECT CODICE FROM SEZIONI_DOGANALI WHERE CODICE='" & Format(CDbl(txtDato2.Text), "000000") & "'", Base)
                If RecSet.EOF Then
                    MsgBox("Campo 'Sezione doganale' inesistente in archivio.", vbExclamation, "Controllo")
                    RecSet.Close()
                    txtDato2.Focus()
                    ControllaDati = False
                    Exit Function
                Else
                    RecSet.Close()
                End If
            End If
        End If

        'anno
        bOK = False
        ' The year is accepted only as the exact strings "09" through "15".
        If cmbDato3.Text = "09" Then bOK = True
        If cmbDato3.Text = "10" Then bOK = True
        If cmbDato3.Text = "11" Then bOK = True
        If cmbDato3.Text = "12" Then bOK = True
        If cmbDato3.Text = "13" Then bOK = True
        If cmbDato3.Text = "14" Then bOK = True
        If cmbDato3.Text = "15" Then bOK = True
        If bOK = False Then
            MsgBox("Campo 'Anno' non valido.", vbExclamation, "Controllo")
            cmbDato3.Focus()
            ControllaDati = False
            Exit Function
        End If

        ' Every check from here to the end runs only when both state and VAT code are filled. A
        ' row without them is checked only for customs section and year.
        If Trim(txtDato6.Text) <> "" And Trim(txtDato7.Text) <> "" Then

            If Trim(txtDato7.Text) <> "" Then
                ' A failed VAT format check is only a warning. Answering Yes goes on with the
                ' remaining checks.
                If ControlloCodiceIVAEuropeo(txtDato6.Text, txtDato7.Text) = False Then
                    If MsgBox("Codice IVA formalmente errato. Continuare?", vbExclamation + vbDefaultButton2 + vbYesNo, "Controllo Partita IVA Europeo") = vbNo Then
                        txtDato7.Focus()
                        ControllaDati = False
                        Exit Function
                    End If
                End If
            End If

            ' The amount must be non-zero. Negative values pass this check.
            If CDbl(txtDato8.Value) = 0 Then
                MsgBox("Campo 'Ammontare delle operazioni in euro' obbligatorio.", vbExclamation, "Controllo")
                txtDato8.Focus()
                ControllaDati = False
                Exit Function
            End If

            If Trim(txtDato9.Text) = "" Then
                MsgBox("Campo 'Numero.' obbligatorio.", vbExclamation, "Controllo")
                txtDato9.Focus()
                ControllaDati = False
                Exit Function
            End If

            If Trim(txtDato11.Text) = "" Then
                MsgBox("Campo 'Codice servizio' obbligatorio.", vbExclamation, "Controllo")
                txtDato11.Focus()
                ControllaDati = False
                Exit Function
            Else
                If Trim(txtDato11.Text) <> "" Then
                    RecSet.Open("SELECT CODICE FROM CODICE_SERVIZIO WHERE CODICE='" & FmtSQLPar(txtDato11.Text) & "'", Base)
                    If RecSet.EOF Then
                        MsgBox("Campo 'Codice servizio' inesistente in archivio.", vbExclamation, "Controllo")
                        RecSet.Close()
                        txtDato11.Focus()
                        ControllaDati = False
                        Exit Function
                    Else
                        RecSet.Close()
                    End If
                End If
            End If

            bOK = False
            ' Only these two exact combo texts are accepted. Typed variants such as "I" alone
            ' fail.
            If cmbDato12.Text = "I - Istantanea" Then bOK = True
            If cmbDato12.Text = "R - A più riprese" Then bOK = True
            If bOK = False Then
                MsgBox("Campo 'Modalità di erogazione' non valido.", vbExclamation, "Controllo")
                cmbDato12.Focus()
                ControllaDati = False
                Exit Function
            End If

            bOK = False

            If cmbDato13.Text = "A - Accredito" Then bOK = True
            If cmbDato13.Text = "B - Bonifico" Then bOK = True
            If cmbDato13.Text = "X - Altro" Then bOK = True

            If bOK = False Then
                MsgBox("Campo 'Modalità di incasso' non valido.", vbExclamation, "Controllo")
                cmbDato13.Focus()
                ControllaDati = False
                Exit Function
            End If

            ' The payment country is optional, but a value that is given must exist in
            ' PAESI_INTERNAZIONALI.
            If Trim(txtDato14.Text) <> "" Then
                RecSet.Open("SELECT CODICE FROM PAESI_INTERNAZIONALI WHERE CODICE='" & FmtSQLPar(txtDato14.Text) & "'", Base)
                If RecSet.EOF Then
                    MsgBox("Campo 'Paese di pagamento' inesistente in archivio.", vbExclamation, "Controllo")
                    RecSet.Close()
                    txtDato14.Focus()
                    ControllaDati = False
                    Exit Function
                Else
                    RecSet.Close()
                End If
            End If
        End If


        Exit Function
' Resume Next continues at the statement after the failing one. A database error sets the result
' to False, and the checks carry on.
Errore:
        ' The error is reported with the form caption.
        GestioneERRORE(Me.Text)
        ControllaDati = False
        Resume Next

    End Function

    Private Sub txtDato_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDato2.KeyPress
        ' Applies to txtDato2 only. A period is turned into a comma, and a minus sign is replaced
        ' by the null character.
        If e.KeyChar = "." Then e.KeyChar = Chr(44)
        If e.KeyChar = "-" Then e.KeyChar = vbNullChar
    End Sub

    Private Sub frmINTRA1Quinquies_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A new row, or one opened with CliFor or Ft, starts with year "15".
        If Modifica = False Then cmbDato3.Text = "15"
    End Sub

    ''' <summary>
    ''' Runs when the state or VAT code field loses focus, and is also called from Rigo and from the
    ''' customer lookup. With either field blank it does nothing.
    ''' </summary>
    Private Sub Denominazione_CLIFOR() Handles txtDato6.LostFocus, txtDato7.LostFocus

        Dim RecSet As New ADODB.Recordset

        On Error GoTo Errore

        If Trim(txtDato6.Text) <> "" And Trim(txtDato7.Text) <> "" Then
            'Ricerca con Codice Iva
            RecSet.Open("SELECT DENOMINAZIONE FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & FmtSQLPar(txtDato6.Text) & "' AND CODICEIVA='" & FmtSQLPar(txtDato7.Text) & "'", Base)

            ' If no row matches or the name is null, txtDenominazione keeps its previous text.
            If Not RecSet.EOF Then
                If Not IsDBNull(RecSet.Fields("DENOMINAZIONE").Value) Then
                    txtDenominazione.Text = RecSet.Fields("DENOMINAZIONE").Value
                End If
            End If

            RecSet.Close()

            'Verifico validita codice IVA
            If ControlloCodiceIVAEuropeo(txtDato6.Text, txtDato7.Text) = False Then
                ' This warning only informs. ControllaDati asks the user again on confirm.
                MsgBox("Codice IVA formalmente errato.", vbExclamation, "Controllo Partita IVA Europeo")
            End If

        End If

        Exit Sub

Errore:

        ' Errors are reported, and Resume Next continues with the next statement, so the VAT check
        ' still runs after a failed query.
        GestioneERRORE(Me.Text)
        Resume Next

    End Sub

    ''' <summary>
    ''' Checks the VAT code with the ControlloVat class instead of ControlloCodiceIVAEuropeo. The
    ''' wait cursor stays on while the check runs.
    ''' </summary>
    Private Sub cmdControlloVAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlloVAT.Click
        Dim vat As New ControlloVat
        Me.Cursor = Cursors.WaitCursor
        If Trim(txtDato6.Text) <> "" And Trim(txtDato7.Text) <> "" Then
            If vat.ControlloPartitaIVA(txtDato6.Text, txtDato7.Text) = True Then
                MsgBox("Codice IVA Corretto.", vbInformation, "Controllo Partita IVA Europeo")
            Else
                ' An empty error text means the code itself was judged wrong. Any other text is
                ' shown as is, with a critical icon.
                If Len(vat.RestituisciErrorePIVA()) = 0 Then
                    MsgBox("Codice IVA errato.", vbExclamation, "Controllo Partita IVA Europeo")
                Else
                    ' The cursor is restored before the message box so the wait cursor is not
                    ' shown while the error text is displayed.
                    Me.Cursor = Cursors.Default
                    MsgBox(vat.RestituisciErrorePIVA(), vbCritical, "Controllo Partita IVA Europeo")
                End If
            End If
        Else
            MsgBox("Dati insufficienti per fare il controllo del codice iva.", vbExclamation, "Controllo Partita IVA Europeo")
            ' Focus goes to the empty field, and txtDato7 wins when both are empty.
            If Trim(txtDato6.Text) = "" Then txtDato6.Focus()
            If Trim(txtDato7.Text) = "" Then txtDato7.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
End Class
