' Edits one row of data held in the shared basModulo.Dato array: Rigo loads an existing row into
' the controls, ControllaDati checks them against lookup tables and against the period of the
' declaration shown on frmModello, and Salva writes them back. Rigo must run before the form
' loads, because the Load handler fills default period values only when Modifica is False. Dato(1)
' serves as the outcome flag, set to "1" after a save and emptied after a discard.
' DatoImportoVecchio and DatoImportoNuovo carry the row's signed amount before and after editing.
' Lookup buttons open frmRicerca and read the shared RisultatoRicerca values, and the
' counterpart's name is fetched from ANA_CLI_FOR whenever the state or VAT code field loses focus.
Imports ADODB
Imports Intrastat2015.basModulo

Public Class frmINTRA1Ter

    ''' <summary>
    ''' True while an existing row is being edited; the Load handler reads it to decide whether to
    ''' fill in the default period.
    ''' </summary>
    Private Modifica As Boolean = False

    ''' <summary>
    ''' Loads Dato into the controls when bModifica is True. With CliFor True, only the state and
    ''' VAT code are loaded and Modifica is reset to False, so the period fields still receive their
    ''' defaults on Load. The Ft parameter is not read here.
    ''' </summary>
    Public Sub Rigo(ByVal bModifica As Boolean, ByVal CliFor As Boolean, ByVal Ft As Boolean)

        Modifica = bModifica

        ' Both amounts are reset so that one left over from a previous row is never reused; each
        ' stays 0 if its amount text is not numeric.
        basModulo.DatoImportoVecchio = 0
        basModulo.DatoImportoNuovo = 0

        If Modifica Then

            txtDato5.Text = Dato(5)
            txtDato6.Text = Dato(6)

            If CliFor = False Then

                ' A numeric month is padded to two digits, so "3" becomes "03" and matches the
                ' combo entries "00" to "12"; any other value falls back to "00", meaning no
                ' month.
                If IsNumeric(Dato(2)) = True Then
                    cmbDato2.Text = Format(CInt(Dato(2)), "00")
                Else
                    cmbDato2.Text = "00"
                End If

                cmbDato3.Text = Dato(3)
                cmbDato4.Text = Dato(4)

                cmbDato7.Text = Dato(7)

                txtDato8.Value = Dato(8)

                ' The stored amount is unsigned, and the sign lives in Dato(7). For example,
                ' Dato(7) = "-" and Dato(8) = "150" give DatoImportoVecchio = -150.
                If Dato(7) = "-" Then
                    If IsNumeric(Dato(8)) = True Then
                        DatoImportoVecchio = CDbl(Dato(8)) * (-1)
                    End If
                Else
                    If IsNumeric(Dato(8)) = True Then
                        DatoImportoVecchio = CDbl(Dato(8))
                    End If
                End If

                txtDato9.Text = Dato(9)
                txtDato10.Text = Dato(10)
                txtDato11.Value = Dato(11)

            Else
                Modifica = False
            End If

            ' Fills in the counterpart's name for the loaded state and VAT code, and warns if the
            ' code fails the formal check.
            Denominazione_CLIFOR()

        End If


    End Sub

    ''' <summary>
    ''' The dialog closes only after validation passes; on failure it stays open with focus on the
    ''' offending field.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If ControllaDati() = True Then

            Salva()

            Me.Close()
            Me.Dispose()
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Select Case MsgBox("Salvare prima di uscire?", vbQuestion + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, Me.Text)

            ' The row is discarded by emptying Dato(1), while the other Dato entries keep their
            ' previous values.
            Case vbNo

                Dato(1) = ""

                Me.Close()
                Me.Dispose()

                Me.DialogResult = DialogResult.Cancel

            ' Validates and saves as the OK button does; if validation fails, the form stays open.
            Case vbYes

                If ControllaDati() = True Then
                    Salva()

                    Me.Close()
                    Me.Dispose()
                End If

            ' Any other answer keeps the form open, because DialogResult None does not close a
            ' modal dialog.
            Case Else

                Me.DialogResult = DialogResult.None

        End Select


    End Sub

    ''' <summary>
    ''' Writes each control back into the same Dato index that Rigo reads from, so a row can be
    ''' loaded again and round-trip unchanged.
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

        ' Applies the same sign rule as Rigo, so the caller can compare the old and new signed
        ' amounts, for example -150 before and +200 after.
        If Dato(7) = "-" Then
            If IsNumeric(Dato(8)) = True Then
                DatoImportoNuovo = CDbl(Dato(8)) * (-1)
            End If
        Else
            If IsNumeric(Dato(8)) = True Then
                DatoImportoNuovo = CDbl(Dato(8))
            End If
        End If

        Dato(9) = txtDato9.Text
        Dato(10) = txtDato10.Text
        Dato(11) = txtDato11.Value

        ' Stores the state, VAT code and displayed name through basModulo before the dialog
        ' returns OK.
        basModulo.SalvaCliFor(Dato(5), Dato(6), txtDenominazione.Text)


        Me.DialogResult = DialogResult.OK

    End Sub
    ''' <summary>
    ''' Shared handler for the four lookup buttons, dispatched by button name. Each opens frmRicerca
    ''' modally on one table. A non-empty RisultatoRicerca fills the field and moves focus to the
    ''' next one; an empty result returns focus to the same field.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp9.Click, cmdHelp6.Click, cmdHelp5.Click, cmdHelp10.Click

        Select Case CType(sender, Button).Name


            Case "cmdHelp5" 'Serch Paese

                frmRicerca.CortruisciRicerca("STATO", "")
                frmRicerca.ShowDialog()

                If Not RisultatoRicerca = "" Then
                    txtDato5.Text = RisultatoRicerca
                    txtDato6.Focus()
                Else
                    txtDato5.Focus()
                End If

            ' The counterpart lookup returns two values, the state code in RisultatoRicerca and
            ' the VAT code in RisultatoRicerca1; the name is refreshed right after.
            Case "cmdHelp6" 'Serch Clifor

                frmRicerca.CortruisciRicerca("ANA_CLI_FOR", "")
                frmRicerca.ShowDialog()

                If Not RisultatoRicerca = "" Then
                    txtDato5.Text = RisultatoRicerca
                    txtDato6.Text = RisultatoRicerca1

                    Denominazione_CLIFOR()

                    cmbDato7.Focus()
                Else
                    txtDato6.Focus()
                End If

            Case "cmdHelp9" 'Serch Natura Trans

                frmRicerca.CortruisciRicerca("NATURA_TRANS", "")
                frmRicerca.ShowDialog()

                If Not RisultatoRicerca = "" Then
                    txtDato9.Text = RisultatoRicerca
                    txtDato10.Focus()
                Else
                    txtDato9.Focus()
                End If

            Case "cmdHelp10" 'Serch Nomenclatura Combinata

                frmRicerca.CortruisciRicerca("NOMENCLATURA_COMBINATA", "")
                frmRicerca.ShowDialog()


                If Not RisultatoRicerca = "" Then
                    txtDato10.Text = RisultatoRicerca
                    Me.txtDato11.Focus()
                Else
                    txtDato10.Focus()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Returns True only if every check passes. Each failing check shows a message, focuses the
    ''' offending control and returns at once, so the checks run in the order the fields appear.
    ''' </summary>
    Private Function ControllaDati() As Boolean

        ' Errore is False after any runtime error, and every exit returns Errore, so an error
        ' makes validation fail even though execution resumes.
        On Error GoTo errGestione

        Dim RS1 As New ADODB.Recordset
        Dim Errore As Boolean = True
        Dim i As Integer

        ' A blank month is treated as "00", meaning no month, before the range check.
        If Trim(cmbDato2.Text) = "" Then
            cmbDato2.Text = "00"
        End If

        Dim Ok As Boolean = False

        ' Only the exact two-digit strings "00" to "12" are accepted, so "3" is rejected while
        ' "03" passes.
        For i = 0 To 12
            If cmbDato2.Text = Format(i, "00") Then
                Ok = True
            End If
        Next

        If Ok = False Then
            MsgBox("Campo 'Mese' non valido.", vbExclamation, "Controllo")
            cmbDato2.Focus()
            Errore = False
            Return Errore
        End If

        If Trim(cmbDato3.Text) = "" Then
            cmbDato3.Text = "0"
        End If

        Ok = False

        For i = 0 To 4
            If cmbDato3.Text = CStr(i) Then
                Ok = True
            End If
        Next

        If Ok = False Then
            MsgBox("Campo 'Trimestre' non valido.", vbExclamation, "Controllo")
            cmbDato3.Focus()
            Errore = False
            Return Errore
        End If

        ' Exactly one of month and quarter must be filled in: "00" with "0" fails here, and a
        ' month together with a quarter fails below.
        If Trim(cmbDato2.Text) = "00" And cmbDato3.Text = "0" Then
            MsgBox("Compilare il campo 'Mese' o il campo 'Trimestre'.", vbExclamation, "Controllo")
            cmbDato3.Focus()
            Errore = False
            Return Errore
        End If

        If Trim(cmbDato2.Text) <> "00" And cmbDato3.Text <> "0" Then
            MsgBox("Compilare il campo 'Mese' o il campo 'Trimestre'.", vbExclamation, "Controllo")
            cmbDato3.Focus()
            Errore = False
            Return Errore
        End If


        If Trim(cmbDato4.Text) = "" Then
            MsgBox("Campo 'Anno' obbligatorio.", vbExclamation, "Controllo")
            cmbDato4.Focus()
            Errore = False
            Return Errore
        End If

        Ok = False

        ' The year is entered as two digits and only "09" to "15" are accepted; "20" is prefixed
        ' to it below for the comparison with the declaration year.
        If cmbDato4.Text = "09" Then Ok = True
        If cmbDato4.Text = "10" Then Ok = True
        If cmbDato4.Text = "11" Then Ok = True
        If cmbDato4.Text = "12" Then Ok = True
        If cmbDato4.Text = "13" Then Ok = True
        If cmbDato4.Text = "14" Then Ok = True
        If cmbDato4.Text = "15" Then Ok = True

        If Ok = False Then
            MsgBox("Campo 'Anno' non valido.", vbExclamation, "Controllo")
            cmbDato4.Focus()
            Errore = False
            Return Errore
        End If

        ' Within the declaration's own year, the referenced period must come before the
        ' declaration's period.
        If CInt("20" & cmbDato4.Text) = CInt(frmModello.lblAnno1.Text) Then

            Dim RifMeseDatoDichiarazione As Integer = 1
            Dim RifTrimestreDatoDichiarazione As Integer = 1

            ' In monthly mode the quarter is derived from the month. For example, udMese 5 gives
            ' quarter 2, so month 05 is rejected but 04 passes, and quarter 2 is rejected but 1
            ' passes.
            If frmModello.optPeriodo1.Checked = True Then
                RifMeseDatoDichiarazione = CInt(frmModello.udMese.Text)
                If Not RifMeseDatoDichiarazione > 3 Then
                    RifTrimestreDatoDichiarazione = 1
                Else
                    If Not RifMeseDatoDichiarazione > 6 Then
                        RifTrimestreDatoDichiarazione = 2
                    Else
                        If Not RifMeseDatoDichiarazione > 9 Then
                            RifTrimestreDatoDichiarazione = 3
                        Else
                            RifTrimestreDatoDichiarazione = 4
                        End If
                    End If
                End If
            Else
                ' In quarterly mode the limit month is the quarter's last month. For example,
                ' quarter 3 gives month 9, so month 08 passes and 09 fails. Any other text keeps
                ' the defaults of 1, which rejects every non-zero month or quarter.
                Select Case frmModello.udTrimestre.Text
                    Case "1"
                        RifMeseDatoDichiarazione = 3
                        RifTrimestreDatoDichiarazione = 1
                    Case "2"
                        RifMeseDatoDichiarazione = 6
                        RifTrimestreDatoDichiarazione = 2
                    Case "3"
                        RifMeseDatoDichiarazione = 9
                        RifTrimestreDatoDichiarazione = 3
                    Case "4"
                        RifMeseDatoDichiarazione = 12
                        RifTrimestreDatoDichiarazione = 4
                End Select
            End If

            If Trim(cmbDato2.Text) <> "00" Then
                If CInt(cmbDato2.Text) >= RifMeseDatoDichiarazione Then
                    MsgBox("Il campo 'Mese' non può essere superiore o uguale al periodo del modello.", vbExclamation, "Controllo")
                    cmbDato2.Focus()
                    Errore = False
                    Return Errore
                End If
            End If

            If Trim(cmbDato3.Text) <> "0" Then
                If CInt(cmbDato3.Text) >= RifTrimestreDatoDichiarazione Then
                    MsgBox("Il campo 'Trimestre' non può essere superiore o uguale al periodo del modello.", vbExclamation, "Controllo")
                    cmbDato3.Focus()
                    Errore = False
                    Return Errore
                End If
            End If
        End If

        If Trim(txtDato5.Text) = "" Then
            MsgBox("Campo 'Stato' obbligatorio.", vbExclamation, "Controllo")
            txtDato5.Focus()
            Errore = False
            Return Errore
        End If

        ' Single quotes in the code are doubled so they stay inside the SQL literal; the state
        ' must exist in STATO.
        RS1.Open("SELECT CODICE FROM STATO WHERE CODICE='" & Replace(txtDato5.Text, "'", "''") & "'", basModulo.Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        If RS1.EOF = True Then
            MsgBox("Campo 'Stato' inesistente in archivio.", vbExclamation, "Controllo")
            RS1.Close()
            txtDato5.Focus()
            Errore = False
            Return Errore
        End If
        RS1.Close()

        If Trim(txtDato6.Text) = "" Then
            MsgBox("Campo 'Codice IVA' obbligatorio.", vbExclamation, "Controllo")
            txtDato6.Focus()
            Errore = False
            Return Errore
        End If

        ' A formally wrong VAT code is only a warning. The default button is No, so pressing Enter
        ' cancels the save.
        If basModulo.ControlloCodiceIVAEuropeo(txtDato5.Text, txtDato6.Text) = False Then
            If MsgBox("Codice IVA formalmente errato. Continuare?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controllo Partita IVA Europeo") = MsgBoxResult.No Then
                txtDato6.Focus()
                Errore = False
                Return Errore
            End If
        End If

        If Trim(cmbDato7.Text) = "" Then
            MsgBox("Campo 'Segno' obbligatorio.", vbExclamation, "Controllo")
            cmbDato7.Focus()
            Errore = False
            Return Errore
        End If

        Ok = False

        If cmbDato7.Text = "+" Then Ok = True
        If cmbDato7.Text = "-" Then Ok = True

        If Ok = False Then
            MsgBox("Campo 'Segno' non valido.", vbExclamation, "Controllo")
            cmbDato7.Focus()
            Errore = False
            Return Errore
        End If


        ' A zero amount is refused; the sign is carried separately by cmbDato7.
        If CDbl(txtDato8.Value) = 0 Then
            MsgBox("Campo 'Ammontare delle operazioni in euro' obbligatorio.", vbExclamation, "Controllo")
            txtDato8.Focus()
            Errore = False
            Return Errore
        End If

        ' Transaction nature and combined nomenclature are optional, but when filled in they must
        ' exist in their tables.
        If Trim(txtDato9.Text) <> "" Then
            RS1.Open("SELECT CODICE FROM NATURA_TRANS WHERE CODICE='" & Replace(txtDato9.Text, "'", "''") & "'", basModulo.Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If RS1.EOF = True Then
                MsgBox("Campo 'Natura Trans.' inesistente in archivio.", vbExclamation, "Controllo")
                RS1.Close()
                txtDato9.Focus()
                Errore = False
                Return Errore
            End If
            RS1.Close()
        End If

        If Trim(txtDato10.Text) <> "" Then
            RS1.Open("SELECT CODICE FROM NOMENCLATURA_COMBINATA WHERE CODICE='" & Replace(txtDato10.Text, "'", "''") & "'", basModulo.Base, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            If RS1.EOF = True Then
                MsgBox("Campo 'Nomenclatura combinata' inesistente in archivio.", vbExclamation, "Controllo")
                RS1.Close()
                txtDato10.Focus()
                Errore = False
                Return Errore
            End If
            RS1.Close()
        End If


        Return Errore

' Resume Next continues with the statement after the one that failed, so the remaining checks
' still run.
errGestione:

        GestioneERRORE(Me.Text)
        Errore = False
        Resume Next

    End Function

    ''' <summary>
    ''' A new row starts with no month, no quarter and year "15".
    ''' </summary>
    Private Sub frmINTRA1Ter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If Modifica = False Then

            cmbDato2.Text = "00"
            cmbDato3.Text = "0"
            cmbDato4.Text = "15"

        End If

    End Sub

    ''' <summary>
    ''' Runs when either field loses focus, and is also called from Rigo and from the counterpart
    ''' lookup. It queries only when both fields are non-blank.
    ''' </summary>
    Private Sub Denominazione_CLIFOR() Handles txtDato6.LostFocus, txtDato5.LostFocus

        On Error GoTo errGestione

        Dim rsCLiFor As New ADODB.Recordset

        If Trim(txtDato5.Text) <> "" And Trim(txtDato6.Text) <> "" Then


            rsCLiFor.Open("SELECT DENOMINAZIONE FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & _
             basModulo.FmtSQLPar(txtDato5.Text) & "' AND CODICEIVA='" & _
             basModulo.FmtSQLPar(txtDato6.Text) & "'", basModulo.Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

            ' If no row matches or the name is null, txtDenominazione keeps whatever text it
            ' already had.
            If Not rsCLiFor.EOF Then

                If IsDBNull(rsCLiFor.Fields("DENOMINAZIONE").Value) = False Then
                    txtDenominazione.Text = rsCLiFor.Fields("DENOMINAZIONE").Value
                End If

            End If

            rsCLiFor.Close()

            ' The formal check only warns here; the field keeps its value.
            If basModulo.ControlloCodiceIVAEuropeo(txtDato5.Text, txtDato6.Text) = False Then

                MsgBox("Codice IVA formalmente errato.", vbExclamation, "Controllo Partita IVA Europeo")

            End If

        End If

        Exit Sub

errGestione:

        GestioneERRORE(Me.Text)
        Resume Next

    End Sub

    Private Sub txtDato_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If CStr(e.KeyChar) = "." Then e.KeyChar = ","
        If CStr(e.KeyChar) = "-" Then e.KeyChar = ""

    End Sub

    ''' <summary>
    ''' Runs an online VAT check through clsControlloVAT2015, separate from the formal check in
    ''' basModulo. An empty error text means the code was simply rejected; otherwise the error text
    ''' is shown.
    ''' </summary>
    Private Sub cmdControlloVAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlloVAT.Click


        Dim VatService As New clsControlloVAT2015.ControlloVat

        Me.Cursor = Cursors.WaitCursor

        If Trim(txtDato5.Text) <> "" And Trim(txtDato6.Text) <> "" Then

            If VatService.ControlloPartitaIVA(txtDato5.Text, txtDato6.Text) = True Then
                MsgBox("Codice IVA Corretto.", MsgBoxStyle.Information, "Controllo Partita IVA Europeo")
            Else
                'errore generico
                If Len(VatService.RestituisciErrorePIVA) = 0 Then
                    MsgBox("Codice IVA errato.", vbExclamation, "Controllo Partita IVA Europeo")
                Else
                    'errore specifico

                    Me.Cursor = Cursors.Default

                    ' One specific error text from the service is replaced by a shorter
                    ' service-unavailable message.
                    If VatService.RestituisciErrorePIVA = "Server occupato, riprovare più tardi" Then
                        MsgBox("Servizio momentaneamente non disponibile", MsgBoxStyle.Critical, "Controllo Partita IVA Europeo")
                    Else
                        MsgBox(VatService.RestituisciErrorePIVA, MsgBoxStyle.Critical, "Controllo Partita IVA Europeo")
                    End If

                End If
            End If

        Else
            ' Focus goes to the empty field; when both are empty, the VAT code field receives it,
            ' because it is focused last.
            MsgBox("Dati insufficienti per fare il controllo del codice iva.", vbExclamation, "Controllo Partita IVA Europeo")

            If Trim(txtDato5.Text) = "" Then
                txtDato5.Focus()
            End If

            If Trim(txtDato6.Text) = "" Then
                txtDato6.Focus()
            End If

        End If

        Me.Cursor = Cursors.Default

    End Sub

End Class
