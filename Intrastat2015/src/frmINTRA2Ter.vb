' Edits one data row held in the shared Dato array through a modal form. Rigo copies an existing
' row from Dato into the controls when editing. OK, or Yes on Cancel, runs ControllaDati and then
' Salva, which writes the controls back into Dato, stores the signed amount in DatoImportoNuovo
' and sets DialogResult to OK. The lookup buttons fill fields from frmRicerca through
' RisultatoRicerca, and Denominazione_CLIFOR fills the name from ANA_CLI_FOR whenever both the
' state and VAT code are present. Load applies default period values only when Modifica is False,
' so that flag must be set through Rigo.
Imports ADODB

Public Class frmINTRA2Ter

    ''' <summary>
    ''' True only while an existing supplier row is loaded. Rigo sets it back to False for a client
    ''' row, so Load then applies the new-row defaults.
    ''' </summary>
    Private Modifica As Boolean = False

    ''' <summary>
    ''' Fills the controls from Dato only when bModifica is True and CliFor is False. For a client
    ''' row it just clears Modifica. In either edit case the name lookup runs at the end.
    ''' </summary>
    Public Sub Rigo(ByVal bModifica As Boolean, _
           ByVal CliFor As Boolean,
           ByVal Ft As Boolean)

        'Indica se sono in modifica
        Modifica = bModifica

        'Azzera DatoImportoVecchio e DatoImportoNuovo
        DatoImportoVecchio = 0
        ' DatoImportoVecchio keeps the row's signed starting amount and DatoImportoNuovo the saved
        ' one. Both start at zero, so a missing or non-numeric amount counts as zero.
        DatoImportoNuovo = 0

        If Modifica Then

            txtDato5.Text = Dato(5)
            txtDato6.Text = Dato(6)

            If CliFor = False Then
                'Se sono in modifica di un rigo sul fornitore
                If IsNumeric(Dato(2)) Then
                    ' The month is padded to two digits, so "3" becomes "03", the form
                    ' ControllaDati accepts. Non-numeric text becomes "00", meaning no month.
                    cmbDato2.Text = Format(CInt(Dato(2)), "00")
                Else
                    cmbDato2.Text = "00"
                End If
                cmbDato3.Text = Dato(3)
                cmbDato4.Text = Dato(4)
                cmbDato7.Text = Dato(7)
                txtDato8.Value = Dato(8)
                ' The sign is kept apart from the amount. Sign "-" with amount "150" gives a
                ' starting amount of -150; "+" with "150" gives 150.
                If Dato(7) = "-" Then
                    'if negativo memorizza l'importo in valore assoluto
                    If IsNumeric(Dato(8)) Then
                        DatoImportoVecchio = CDbl(Dato(8)) * -1
                    End If
                Else
                    'Memorizza l'importo di partenza del rigo
                    If IsNumeric(Dato(8)) Then
                        DatoImportoVecchio = CDbl(Dato(8))
                    End If
                End If
                txtDato9.Value = Dato(9)
                txtDato10.Text = Dato(10)
                txtDato11.Text = Dato(11)
                txtDato12.Value = Dato(12)
            Else
                'Se sono in modifica di un rigo sul cliente 
                Modifica = False
            End If
            ' Runs for both supplier and client edits, filling txtDenominazione from the state and
            ' VAT code just loaded.
            Call Denominazione_CLIFOR()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Salva runs only after every check passes. A failed check leaves the form open with focus
        ' on the bad field.
        If ControllaDati() Then
            Salva()
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' No leaves Dato(1) empty instead of the "1" that Salva writes. Yes takes the same path as
        ' OK. Cancel keeps the form open.
        Select Case MsgBox("Salvare prima di uscire?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Text)
            Case MsgBoxResult.No
                'Azzera Dato(1)
                Dato(1) = ""
                Me.Close()
                Me.Dispose()
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            Case MsgBoxResult.Yes
                'Controlla i dati prima di uscire
                If ControllaDati() Then
                    'Salva tutto !
                    Salva()
                    Me.Close()
                    Me.Dispose()
                Else
                    'rimani in finestra per correggere i dati errati.
                End If
                Exit Sub
            Case MsgBoxResult.Cancel
                'rimani in finestra
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Writes the controls back into Dato in the same index order Rigo reads them. Dato(1) = "1"
    ''' marks the row as saved.
    ''' </summary>
    Private Sub Salva()

        Dato(1) = "1"
        Dato(2) = cmbDato2.Text
        Dato(3) = cmbDato3.Text
        Dato(4) = cmbDato4.Text
        Dato(5) = txtDato5.Text
        Dato(6) = txtDato6.Text
        Dato(7) = cmbDato7.Text
        Dato(8) = txtDato8.Value
        ' Same sign rule as in Rigo: sign "-" with amount 80 stores -80 in DatoImportoNuovo.
        If Dato(7) = "-" Then
            'if negativo memorizza l'importo in valore assoluto
            If IsNumeric(Dato(8)) Then
                DatoImportoNuovo = CDbl(Dato(8)) * -1
            End If
        Else
            'Memorizza l'importo di partenza del rigo
            If IsNumeric(Dato(8)) Then
                DatoImportoNuovo = CDbl(Dato(8))
            End If
        End If

        Dato(9) = txtDato9.Value
        Dato(10) = txtDato10.Text
        Dato(11) = txtDato11.Text
        Dato(12) = txtDato12.Value
        ' Passes the state, VAT code and looked-up name to SalvaCliFor together.
        SalvaCliFor(Dato(5), Dato(6), txtDenominazione.Text)

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' One handler serves four lookup buttons, chosen by the button's Name. Each opens frmRicerca
    ''' modally for a table. An empty RisultatoRicerca returns focus to the same field; otherwise
    ''' the value is copied and focus moves on.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp5.Click, cmdHelp6.Click, cmdHelp10.Click, cmdHelp11.Click
        Dim NomeCampoRes As String
        NomeCampoRes = DirectCast(sender, Button).Name
        Select Case NomeCampoRes
            Case "cmdHelp5"
                'STATO
                frmRicerca.CortruisciRicerca("STATO", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato5.Text = RisultatoRicerca
                    txtDato6.Focus()
                Else
                    txtDato5.Focus()
                End If
            Case "cmdHelp6"
                'ANA_CLI_FOR
                frmRicerca.CortruisciRicerca("ANA_CLI_FOR", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato5.Text = RisultatoRicerca
                    txtDato6.Text = RisultatoRicerca1
                    Call Denominazione_CLIFOR()
                    cmbDato7.Focus()
                Else
                    txtDato6.Focus()
                End If
            Case "cmdHelp10"
                frmRicerca.CortruisciRicerca("NATURA_TRANS", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato10.Text = RisultatoRicerca
                    txtDato11.Focus()
                Else
                    txtDato10.Focus()
                End If
            Case "cmdHelp11"
                frmRicerca.CortruisciRicerca("NOMENCLATURA_COMBINATA", "")
                frmRicerca.ShowDialog()
                If RisultatoRicerca <> "" Then
                    txtDato11.Text = RisultatoRicerca
                    txtDato12.Focus()
                Else
                    txtDato11.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Checks run in order. The first one that fails shows a message, moves focus to the field and
    ''' returns False. On a runtime error, GestioneERRORE reports it, the result becomes False and
    ''' Resume Next continues from the next statement.
    ''' </summary>
    Private Function ControllaDati() As Boolean
        On Error GoTo Errore

        Dim Rs As New Recordset, i As Integer
        ControllaDati = True

        '--------------------------------------------------------------------------------
        'CONTROLLO IL MESE
        If Trim(cmbDato2.Text) = "" Then cmbDato2.Text = "00"

        Dim Esisti As Boolean = False

        ' Accepts only the exact two-digit texts "00" to "12". For example, "3" fails here, while
        ' "03" passes.
        For i = 0 To 12
            If cmbDato2.Text = Format(i, "00") Then Esisti = True
        Next
        If Not Esisti Then
            MsgBox("Campo 'Mese' non valido.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato2.Focus()
            ControllaDati = False
            Exit Function
        End If

        '--------------------------------------------------------------------------------
        'CONTROLLO DEL TRIMESTRE
        If Trim(cmbDato3.Text) = "" Then cmbDato3.Text = "0"

        Esisti = False
        ' Accepts quarter values 0 to 4, with 0 meaning no quarter. A blank field was already set
        ' to "0" above.
        For i = 0 To 4
            If cmbDato3.Text = i Then Esisti = True
        Next
        If Esisti = False Then
            MsgBox("Campo 'Trimestre' non valido.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato3.Focus()
            ControllaDati = False
            Exit Function
        End If
        '--------------------------------------------------------------------------------
        'CONTROLLO MESE E TRIMESTRE

        If Trim(cmbDato2.Text) = "00" And cmbDato3.Text = "0" Then
            MsgBox("Compilare il campo 'Mese' o il campo 'Trimestre'.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato3.Focus()
            ControllaDati = False
            Exit Function
        End If

        ' Together with the check before it, this makes exactly one of month and quarter set. "00"
        ' with "0" fails above, and "05" with "2" fails here.
        If Trim(cmbDato2.Text) <> "00" And cmbDato3.Text <> "0" Then
            MsgBox("Compilare il campo 'Mese' o il campo 'Trimestre'.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato3.Focus()
            ControllaDati = False
            Exit Function
        End If

        '--------------------------------------------------------------------------------
        'CONTROLLO ANNO
        If Trim(cmbDato4.Text) = "" Then
            MsgBox("Campo 'Anno' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato4.Focus()
            ControllaDati = False
            Exit Function
        End If

        Esisti = False
        ' Only two-digit years "09" to "15" pass. Below, "20" is prefixed, so "15" is compared as
        ' 2015.
        If cmbDato4.Text = "09" Then Esisti = True
        If cmbDato4.Text = "10" Then Esisti = True
        If cmbDato4.Text = "11" Then Esisti = True
        If cmbDato4.Text = "12" Then Esisti = True
        If cmbDato4.Text = "13" Then Esisti = True
        If cmbDato4.Text = "14" Then Esisti = True
        If cmbDato4.Text = "15" Then Esisti = True
        If Esisti = False Then
            MsgBox("Campo 'Anno' non valido.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato4.Focus()
            ControllaDati = False
            Exit Function
        End If

        'CONFRONTA ANNO-MESE e/o ANNO-TRIMESTRE CON QUELLO SULLE MASCHERE
        If CInt("20" & cmbDato4.Text) = CInt(frmModello.lblAnno1.Text) Then

            ' These checks apply only when the row's year equals the year on frmModello. MM and TT
            ' start at 1 and become the model's month and its quarter. For example, monthly period
            ' 5 gives TT = 2, and quarterly period 3 gives MM = 9.
            Dim MM As Integer = 1
            Dim TT As Integer = 1
            If frmModello.optPeriodo1.Checked Then
                MM = frmModello.udMese.Text
                If MM <= 3 Then
                    TT = 1
                Else
                    If MM <= 6 Then
                        TT = 2
                    Else
                        If MM <= 9 Then
                            TT = 3
                        Else
                            TT = 4
                        End If
                    End If
                End If
            Else 'trimestrale
                Select Case frmModello.udTrimestre.Text
                    Case "1"
                        MM = 3 : TT = 1
                    Case "2"
                        MM = 6 : TT = 2
                    Case "3"
                        MM = 9 : TT = 3
                    Case "4"
                        MM = 12 : TT = 4
                End Select
            End If

            If Trim(cmbDato2.Text) <> "00" Then
                ' The row's period must come strictly before the model's. With model month 5, "05"
                ' is rejected and "04" accepted. With model quarter 2, only quarter 1 passes.
                If CInt(cmbDato2.Text) >= MM Then
                    MsgBox("Il campo 'Mese' non può essere superiore o uguale al periodo del modello.", MsgBoxStyle.Exclamation, "Controllo")
                    cmbDato2.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If

            If Trim(cmbDato3.Text) <> "0" Then
                If CInt(cmbDato3.Text) >= TT Then
                    MsgBox("Il campo 'Trimestre' non può essere superiore o uguale al periodo del modello.", MsgBoxStyle.Exclamation, "Controllo")
                    cmbDato3.Focus()
                    ControllaDati = False
                    Exit Function
                End If
            End If
        End If

        '--------------------------------------------------------------------------------
        'CONTROLLO CAMPO 7  - STATO
        If Trim(txtDato5.Text) = "" Then
            MsgBox("Campo 'Stato' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato5.Focus()
            ControllaDati = False
            Exit Function
        End If

        'Cerca nella tabella STATO
        Rs.Open("SELECT CODICE FROM STATO WHERE CODICE='" & Replace(txtDato5.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If Rs.EOF Then
            MsgBox("Campo 'Stato' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
            Rs.Close()
            txtDato5.Focus()
            ControllaDati = False
            Exit Function
        End If
        Rs.Close()

        '--------------------------------------------------------------------------------
        'CONTROLLO CAMPO 8 - PARTITA IVA
        If Trim(txtDato6.Text) = "" Then
            'Il campo Partita IVA non puo essere vuoto
            MsgBox("Campo 'Codice IVA' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            txtDato6.Focus()
            ControllaDati = False
            Exit Function
        End If

        'CONTROLLO PARTITA IVA con STATO
        If ControlloCodiceIVAEuropeo(txtDato5.Text, txtDato6.Text) = False Then
            ' The VAT format check does not block on its own. Answering Yes continues, and
            ' DefaultButton2 makes No the default.
            Dim risposta As Integer
            risposta = MsgBox("Codice IVA formalmente errato. Continuare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, "Controllo Partita IVA Europeo")
            If risposta = MsgBoxResult.No Then
                txtDato6.Focus()
                ControllaDati = False
                Exit Function
            End If
        End If

        '--------------------------------------------------------------------------------
        'CONTROLLO CAMPO 9
        If Trim(cmbDato7.Text) = "" Then
            MsgBox("Campo 'Segno' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato7.Focus()
            ControllaDati = False
            Exit Function
        End If

        Esisti = False

        ' A zero amount forces the sign to "+". That lets a zero row pass whatever sign was
        ' chosen.
        If CDbl(txtDato8.Value) = 0 Then
            cmbDato7.Text = "+"
        End If
        If cmbDato7.Text = "+" Then Esisti = True
        If cmbDato7.Text = "-" Then Esisti = True
        If Esisti = False Then
            MsgBox("Campo 'Segno' non valido.", MsgBoxStyle.Exclamation, "Controllo")
            cmbDato7.Focus()
            ControllaDati = False
            Exit Function
        End If

        ' txtDato9 is enabled only for the states listed in AbilitaCampoImportoInValuta. For
        ' those, a nonzero amount also needs a nonzero currency amount.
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

        '--------------------------------------------------------------------------------
        'CONTROLLO CAMPO 11
        If Trim(txtDato10.Text) <> "" Then
            'cerca sulla tabella
            Rs.Open("SELECT CODICE FROM NATURA_TRANS WHERE CODICE='" & Replace(txtDato10.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Rs.EOF Then
                MsgBox("Campo 'Natura Trans.' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                Rs.Close()
                txtDato10.Focus()
                ControllaDati = False
                Exit Function
            End If
            Rs.Close()
        End If


        '--------------------------------------------------------------------------------
        'CONTROLLO CAMPO 12
        If Trim(txtDato11.Text) <> "" Then
            'cerca sulla tabella
            Rs.Open("SELECT CODICE FROM NOMENCLATURA_COMBINATA WHERE CODICE='" & Replace(txtDato11.Text, "'", "''") & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Rs.EOF Then
                MsgBox("Campo 'Nomenclatura combinata' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
                Rs.Close()
                txtDato11.Focus()
                ControllaDati = False
                Exit Function
            End If
            Rs.Close()
        End If

        ' Keeps the normal path from falling into the Errore handler, which would turn the result
        ' to False.
        Exit Function

Errore:
        GestioneERRORE(Text)
        ControllaDati = False
        Resume Next
    End Function

    Private Sub txtDato_KeyPress(ByVal sender As System.Object, _
                                  ByVal e As System.Windows.Forms.KeyPressEventArgs)

        'Sostituisce il PUNTO con la VIRGOLA
        If CStr(e.KeyChar) = "." Then
            ' A typed dot is turned into a comma before it reaches the field.
            e.KeyChar = ","
        End If

        If CStr(e.KeyChar) = "-" Then
            e.KeyChar = ""
        End If
    End Sub

    Private Sub frmINTRA2Ter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A new row starts with no month ("00"), no quarter ("0") and year "15".
        If Modifica = False Then
            cmbDato2.Text = "00"
            cmbDato3.Text = "0"
            cmbDato4.Text = "15"
        End If
    End Sub

    ''' <summary>
    ''' Also runs when either the state or VAT field loses focus. It does nothing unless both are
    ''' filled. When no row matches or the name is null, txtDenominazione keeps its previous text.
    ''' </summary>
    Private Sub Denominazione_CLIFOR() Handles txtDato5.LostFocus, txtDato6.LostFocus
        On Error GoTo Errore

        Dim Rs As New Recordset
        If Trim(txtDato5.Text) <> "" And Trim(txtDato6.Text) <> "" Then
            ' FmtSQLPar is applied to both values before they go into the query.
            Rs.Open("SELECT DENOMINAZIONE FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & FmtSQLPar(txtDato5.Text) & "' AND CODICEIVA='" & FmtSQLPar(txtDato6.Text) & "'", Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If Not Rs.EOF Then
                If Not IsDBNull(Rs.Fields("DENOMINAZIONE").Value) Then
                    txtDenominazione.Text = Rs.Fields("DENOMINAZIONE").Value
                End If
            End If
            Rs.Close()

            'CONTROLLO PARTITA IVA con STATO
            If ControlloCodiceIVAEuropeo(txtDato5.Text, txtDato6.Text) = False Then
                ' This is a warning only: it does not clear or refocus the field.
                MsgBox("Codice IVA formalmente errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            End If
        End If

        Exit Sub

Errore:
        GestioneERRORE(Text)
        Resume Next
    End Sub

    Private Sub cmdControlloVAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlloVAT.Click
        Dim bOk As Boolean
        Dim Controllo As New clsControlloVAT2015.ControlloVat
        Cursor = Cursors.WaitCursor
        If Trim(txtDato5.Text) <> "" And Trim(txtDato6.Text) <> "" Then

            ' When the check fails, an empty RestituisciErrorePIVA gives the generic message.
            ' Otherwise its own text is shown as a critical message, after restoring the cursor.
            bOk = Controllo.ControlloPartitaIVA(txtDato5.Text, txtDato6.Text)
            If bOk Then
                MsgBox("Codice IVA Corretto.", MsgBoxStyle.Information, "Controllo Partita IVA Europeo")
            Else
                If Len(Controllo.RestituisciErrorePIVA()) = 0 Then
                    MsgBox("Codice IVA errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
                Else
                    Cursor = Cursors.Default
                    MsgBox(Controllo.RestituisciErrorePIVA(), MsgBoxStyle.Critical, "Controllo Partita IVA Europeo")
                End If
            End If
        Else
            MsgBox("Dati insufficienti per fare il controllo del codice iva.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            If Trim(txtDato5.Text) = "" Then txtDato5.Focus()
            ' When both fields are empty, the second Focus call runs last, so the VAT field ends
            ' up focused.
            If Trim(txtDato6.Text) = "" Then txtDato6.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub txtDato5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDato5.TextChanged
        'Abilita il campo importo in valuta solo per gli stati compresi nella funzione
        txtDato9.Enabled = AbilitaCampoImportoInValuta(txtDato5.Text)
    End Sub


    'Gestione degli stati in cui può essere abilitata il campo Ammontare delle operazioni in valuta
    Private Function AbilitaCampoImportoInValuta(ByVal CodiceStatoA As String) As Boolean
        ' An exact match against the nine listed codes returns True. Any other text, including
        ' empty, returns False and disables txtDato9.
        AbilitaCampoImportoInValuta = False
        Select Case CodiceStatoA
            Case "BG", "HR", "DK", "PL", "GB", "CZ", "RO", "SE", "HU"
                AbilitaCampoImportoInValuta = True
            Case Else
                AbilitaCampoImportoInValuta = False
        End Select
    End Function
End Class
