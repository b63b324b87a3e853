''' <summary>
''' Dialog for one INTRA-2 Bis row (goods purchases), held in the shared Dato array: Dato(1) is the
''' saved flag, Dato(2) to Dato(15) are the fields C02 to C15 and Dato(16) is the filing type.
''' </summary>
Public Class frmINTRA2Bis
    Dim Modifica As Boolean = False

    ''' <summary>
    ''' Must run before the form is shown. With bModifica the fields come from Dato; with CliFor only
    ''' the supplier's state and VAT code, and the row is then a new one.
    ''' </summary>
    Public Sub Rigo(ByVal bModifica As Boolean, ByVal CliFor As Boolean, ByVal Ft As Boolean)
        Modifica = bModifica
        DatoImportoVecchio = 0
        DatoImportoNuovo = 0

        If Modifica Then
            txtDato2.Text = Dato(2)
            txtDato3.Text = Dato(3)
            If Not CliFor Then
                txtDato4.Value = Dato(4)
                If IsNumeric(Dato(4)) Then DatoImportoVecchio = CDbl(Dato(4))
                txtDato5.Value = Dato(5)
                txtDato6.Text = Dato(6)
                txtDato7.Text = Dato(7)
                txtDato8.Value = Dato(8)
                txtDato9.Value = Dato(9)
                txtDato10.Value = Dato(10)
                txtDato11.Text = Dato(11)
                txtDato12.Value = Dato(12)
                txtDato13.Text = Dato(13)
                txtDato14.Text = Dato(14)
                txtDato15.Text = Dato(15)
            Else
                Modifica = False
            End If

            cmbTipoCompilazione.Items.AddRange(New Object() {"Nessun controllo", "Trimestrale", "Mensile per opzione", "Mensile minore 20 milioni di euro", "Mensile maggiore 20 milioni di euro", "Mensile solo dati statistici minore 20 milioni di euro", "Mensile solo dati statistici maggiore 20 milioni di euro"})
            If Dato(16) <> "" Then
                cmbTipoCompilazione.Text = Dato(16)
            Else
                cmbTipoCompilazione.Text = frmModello.cmbTipoCompilazione.Text
            End If

            Denominazione_CLIFOR()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If ControllaDati() Then
            Salva()
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Select Case MsgBox("Salvare prima di uscire?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Me.Text)
            Case MsgBoxResult.No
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
                Me.DialogResult = Windows.Forms.DialogResult.None
        End Select
    End Sub

    Private Sub Salva()
        Dato(1) = "1"
        Dato(2) = txtDato2.Text
        Dato(3) = txtDato3.Text
        Dato(4) = txtDato4.Value
        If IsNumeric(Dato(4)) Then DatoImportoNuovo = CDbl(Dato(4))
        Dato(5) = txtDato5.Value
        Dato(6) = txtDato6.Text
        Dato(7) = txtDato7.Text
        Dato(8) = txtDato8.Value
        Dato(9) = txtDato9.Value
        Dato(10) = txtDato10.Value
        Dato(11) = txtDato11.Text
        Dato(12) = txtDato12.Value
        Dato(13) = txtDato13.Text
        Dato(14) = txtDato14.Text
        Dato(15) = txtDato15.Text
        ' The row's fields end at C15, so the filing type travels in the last slot.
        Dato(16) = cmbTipoCompilazione.Text
        SalvaCliFor(Dato(2), Dato(3), txtDenominazione.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp2.Click, cmdHelp3.Click, cmdHelp6.Click, cmdHelp7.Click, cmdHelp11.Click, cmdHelp12.Click, cmdHelp13.Click, cmdHelp14.Click, cmdHelp15.Click
        Select Case CType(sender, Button).Name
            Case "cmdHelp2"
                Cerca("STATO", txtDato2, txtDato3)
            Case "cmdHelp3"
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
            Case "cmdHelp6"
                Cerca("NATURA_TRANS", txtDato6, txtDato7)
            Case "cmdHelp7"
                Cerca("NOMENCLATURA_COMBINATA", txtDato7, txtDato8)
            Case "cmdHelp11"
                Cerca("COND_CONS", txtDato11, txtDato12)
            Case "cmdHelp12"
                Cerca("MODO_TRASP", txtDato12, txtDato13)
            Case "cmdHelp13"
                Cerca("STATO", txtDato13, txtDato14)
            Case "cmdHelp14"
                Cerca("STATO", txtDato14, txtDato15)
            Case "cmdHelp15"
                Cerca("PROVINCE", txtDato15, txtDato15)
        End Select
    End Sub

    ''' <summary>
    ''' Looks a code up in frmRicerca. A choice fills Campo and moves on to Prossimo; none leaves the
    ''' focus on Campo.
    ''' </summary>
    Private Sub Cerca(ByVal Tabella As String, ByVal Campo As Control, ByVal Prossimo As Control)
        frmRicerca.CortruisciRicerca(Tabella, "")
        frmRicerca.ShowDialog()
        If RisultatoRicerca <> "" Then
            Campo.Text = RisultatoRicerca
            Prossimo.Focus()
        Else
            Campo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' True when every enabled field passes; the first failure is shown and gets the focus.
    ''' </summary>
    Private Function ControllaDati() As Boolean
        On Error GoTo Errore
        Dim Statistici As Boolean = cmbTipoCompilazione.Text Like "Mensile solo dati statistici*"
        Dim Maggiore As Boolean = cmbTipoCompilazione.Text = "Mensile solo dati statistici maggiore 20 milioni di euro"

        ControllaDati = False
        If txtDato2.Enabled Then
            If Manca(txtDato2, "Stato", True) OrElse Inesistente("STATO", "CODICE", txtDato2, "Stato") Then Exit Function
        End If
        If txtDato3.Enabled Then
            If Manca(txtDato3, "Codice IVA", True) Then Exit Function
        End If
        If txtDato2.Enabled And txtDato3.Enabled Then
            If Not ControlloCodiceIVAEuropeo(txtDato2.Text, txtDato3.Text) Then
                If MsgBox("Codice IVA formalmente errato. Continuare?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Controllo Partita IVA Europeo") = MsgBoxResult.No Then
                    txtDato3.Focus()
                    Exit Function
                End If
            End If
        End If
        If txtDato4.Enabled Then
            If Manca(txtDato4, "Ammontare delle operazioni in euro", txtDato4.Value = 0) Then Exit Function
        End If
        ' The currency amount is asked only for the states whose currency is not the euro.
        If txtDato5.Enabled Then
            If Manca(txtDato5, "Ammontare delle operazioni in valuta", txtDato4.Value <> 0 And txtDato5.Value = 0) Then Exit Function
        End If
        ' The statistical types need nature, goods code, countries and province; delivery terms and
        ' transport only above 20 million. Filled codes must exist in their tables.
        If txtDato6.Enabled Then
            If Manca(txtDato6, "Natura Trans.", Statistici) OrElse Inesistente("NATURA_TRANS", "CODICE", txtDato6, "Natura Trans.") Then Exit Function
        End If
        If txtDato7.Enabled Then
            If Manca(txtDato7, "Nomenclatura combinata", Statistici) OrElse Inesistente("NOMENCLATURA_COMBINATA", "CODICE", txtDato7, "Nomenclatura combinata") Then Exit Function
        End If
        If txtDato11.Enabled Then
            If Manca(txtDato11, "Cond. Cons.", Maggiore) OrElse Inesistente("COND_CONS", "CODICEA", txtDato11, "Cond. Cons.") Then Exit Function
        End If
        If txtDato12.Enabled Then
            If Manca(txtDato12, "Modo di trasporto", Maggiore And txtDato12.Value = 0) Then Exit Function
            If txtDato12.Value <> 0 AndAlso Inesistente("MODO_TRASP", "CODICE", txtDato12, "Modo Trasp.") Then Exit Function
        End If
        If txtDato13.Enabled Then
            If Manca(txtDato13, "Paese di provenienza", Statistici) OrElse Inesistente("STATO", "CODICE", txtDato13, "Paese di provenienza") Then Exit Function
        End If
        If txtDato14.Enabled Then
            If Manca(txtDato14, "Paese di origine", Statistici) OrElse Inesistente("STATO", "CODICE", txtDato14, "Paese di origine") Then Exit Function
        End If
        If txtDato15.Enabled Then
            If Manca(txtDato15, "Provincia di destinazione", Statistici) OrElse Inesistente("PROVINCE", "CODICE", txtDato15, "Provincia di destinazione") Then Exit Function
        End If
        ControllaDati = True
        Exit Function
Errore:
        GestioneERRORE(Me.Text)
        Exit Function
    End Function

    ''' <summary>
    ''' True (after the message) when a required field is empty; Obbligatorio tells whether it is
    ''' required and, for the numeric boxes, whether it is empty.
    ''' </summary>
    Private Function Manca(ByVal Campo As Control, ByVal Nome As String, ByVal Obbligatorio As Boolean) As Boolean
        If Obbligatorio And (Trim(Campo.Text) = "" Or TypeOf Campo Is Janus.Windows.GridEX.EditControls.NumericEditBox) Then
            MsgBox("Campo '" & Nome & "' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            Campo.Focus()
            Manca = True
        End If
    End Function

    ''' <summary>
    ''' True (after the message) when a filled code is not in the table. The table's codes are read
    ''' and compared here, so the typed text never goes into the SQL.
    ''' </summary>
    Private Function Inesistente(ByVal Tabella As String, ByVal Colonna As String, ByVal Campo As Control, ByVal Nome As String) As Boolean
        Dim rs As New ADODB.Recordset

        If Trim(Campo.Text) = "" Then Exit Function
        Inesistente = True
        rs.Open("SELECT " & Colonna & " FROM " & Tabella, Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Do While Not rs.EOF
            If StrComp(rs.Fields(0).Value & "", Trim(Campo.Text), CompareMethod.Text) = 0 Then Inesistente = False
            rs.MoveNext()
        Loop
        rs.Close()
        If Inesistente Then
            MsgBox("Campo '" & Nome & "' inesistente in archivio.", MsgBoxStyle.Exclamation, "Controllo")
            Campo.Focus()
        End If
    End Function

    ''' <summary>
    ''' With state and VAT code both filled, shows the supplier's name kept in ANA_CLI_FOR and warns
    ''' when the code fails the formal check.
    ''' </summary>
    Private Sub Denominazione_CLIFOR() Handles txtDato2.LostFocus, txtDato3.LostFocus
        On Error GoTo Errore
        Dim rs As New ADODB.Recordset
        If Trim(txtDato2.Text) <> "" And Trim(txtDato3.Text) <> "" Then
            rs.Open("SELECT CODICESTATO, CODICEIVA, DENOMINAZIONE FROM [ANA_CLI_FOR]", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Do While Not rs.EOF
                If StrComp(rs.Fields(0).Value & "", txtDato2.Text, CompareMethod.Text) = 0 And StrComp(rs.Fields(1).Value & "", txtDato3.Text, CompareMethod.Text) = 0 And Not IsDBNull(rs.Fields(2).Value) Then txtDenominazione.Text = rs.Fields(2).Value
                rs.MoveNext()
            Loop
            rs.Close()
            If Not ControlloCodiceIVAEuropeo(txtDato2.Text, txtDato3.Text) Then
                MsgBox("Codice IVA formalmente errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            End If
        End If
        Exit Sub
Errore:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    Private Sub cmdControlloVAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlloVAT.Click
        Dim ClsCtr As New clsControlloVAT2015.ControlloVat, esito As Boolean
        Me.Cursor = Cursors.WaitCursor
        If Trim(txtDato2.Text) <> "" And Trim(txtDato3.Text) <> "" Then
            esito = ClsCtr.ControlloPartitaIVA(txtDato2.Text, txtDato3.Text)
            If esito Then
                MsgBox("Codice IVA Corretto.", MsgBoxStyle.Information, "Controllo Partita IVA Europeo")
            Else
                If Len(ClsCtr.RestituisciErrorePIVA) = 0 Then
                    MsgBox("Codice IVA errato.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
                Else
                    Me.Cursor = Cursors.Default
                    MsgBox(ClsCtr.RestituisciErrorePIVA, MsgBoxStyle.Critical, "Controllo Partita IVA Europeo")
                End If
            End If
        Else
            MsgBox("Dati insufficienti per fare il controllo del codice iva.", MsgBoxStyle.Exclamation, "Controllo Partita IVA Europeo")
            If Trim(txtDato2.Text) = "" Then txtDato2.Focus()
            If Trim(txtDato3.Text) = "" Then txtDato3.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmINTRA2Bis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If cmbTipoCompilazione.Items.Count = 0 Then
            cmbTipoCompilazione.Items.AddRange(New Object() {"Nessun controllo", "Trimestrale", "Mensile per opzione", "Mensile minore 20 milioni di euro", "Mensile maggiore 20 milioni di euro", "Mensile solo dati statistici minore 20 milioni di euro", "Mensile solo dati statistici maggiore 20 milioni di euro"})
            cmbTipoCompilazione.Text = frmModello.cmbTipoCompilazione.Text
        End If
    End Sub

    ''' <summary>
    ''' Enables the fields of the filing type: the fiscal data (state, VAT code, amounts) for all but
    ''' the statistical-only types, the statistical data for those and "Nessun controllo", delivery
    ''' terms and transport only above 20 million or with "Nessun controllo".
    ''' </summary>
    Private Sub AbilitaCampi()
        Dim Tipo As String = cmbTipoCompilazione.Text
        Dim Fiscali As Boolean = Not Tipo Like "Mensile solo dati statistici*"
        Dim Statistici As Boolean = Tipo = "Nessun controllo" Or Not Fiscali
        Dim Maggiore As Boolean = Tipo = "Nessun controllo" Or Tipo = "Mensile solo dati statistici maggiore 20 milioni di euro"

        txtDato2.Enabled = Fiscali : cmdHelp2.Enabled = Fiscali
        txtDato3.Enabled = Fiscali : cmdHelp3.Enabled = Fiscali
        txtDenominazione.Enabled = Tipo <> "Mensile solo dati statistici maggiore 20 milioni di euro"
        txtDato4.Enabled = Fiscali
        txtDato5.Enabled = Fiscali And AbilitaCampoImportoInValuta(txtDato2.Text)
        txtDato8.Enabled = Statistici
        txtDato9.Enabled = Statistici
        txtDato10.Enabled = Statistici
        txtDato11.Enabled = Maggiore : cmdHelp11.Enabled = Maggiore
        txtDato12.Enabled = Maggiore : cmdHelp12.Enabled = Maggiore
        txtDato13.Enabled = Statistici : cmdHelp13.Enabled = Statistici
        txtDato14.Enabled = Statistici : cmdHelp14.Enabled = Statistici
        txtDato15.Enabled = Statistici : cmdHelp15.Enabled = Statistici
    End Sub

    Private Sub cmbTipoCompilazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTipoCompilazione.SelectedIndexChanged
        AbilitaCampi()
    End Sub

    Private Sub txtDato2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDato2.TextChanged
        txtDato5.Enabled = txtDato4.Enabled And AbilitaCampoImportoInValuta(txtDato2.Text)
    End Sub

    ' Stati non euro e non inclusi nell'euro dall'elenco ufficiale della commissione europea.
    Private Function AbilitaCampoImportoInValuta(ByVal CodiceStatoA As String) As Boolean
        Select Case CodiceStatoA
            Case "BG", "HR", "DK", "PL", "GB", "CZ", "RO", "SE", "HU"
                AbilitaCampoImportoInValuta = True
        End Select
    End Function
End Class
