''' <summary>
''' Maintains one code table at a time through the connection Base. RichiamaTabelle stores the table
''' name, field count and code length, and it must run before the form loads, because the Load
''' handler reads them. RiempiLista rebuilds the grid from the table. Double-clicking a row or
''' typing a code fills the text boxes, and TextChanged looks up the stored record. The enabled
''' state of cmdSalva acts as the unsaved-changes flag: key presses set it, AbilitaControlli(False)
''' clears it, and closing or cancelling asks to save while it is set. Salva updates the matching
''' row or adds one; ANA_CLI_FOR is keyed by state and VAT code instead of CODICE.
''' </summary>
Public Class frmTabelle

    ''' <summary>
    ''' Table name put straight into every SQL statement; the value "ANA_CLI_FOR" switches every
    ''' method to the two-part key and the Stato/Codice IVA/Denominazione layout.
    ''' </summary>
    Dim Tabella As String
    ''' <summary>
    ''' Only the value 3 matters: it shows txtDato2 and adds the CODICEA column to the grid, the
    ''' lookup and the save, while any other value means code and description only.
    ''' </summary>
    Dim NCampi As Integer
    ''' <summary>
    ''' Becomes txtDato0.MaxLength on load, except for ANA_CLI_FOR, where the length is fixed at 2.
    ''' </summary>
    Dim LunghezzaCodice As Integer

    Public Sub RichiamaTabelle(ByVal rtTabella As String, ByVal rtNCampi As Integer, ByVal rtLunghezzaCodice As Integer)
        Tabella = rtTabella
        NCampi = rtNCampi
        LunghezzaCodice = rtLunghezzaCodice
    End Sub

    Private Sub frmTabelle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Save being enabled means the boxes hold unsaved edits; with Save disabled the form
        ' closes without asking.
        If uiCommandManagerStandard.Commands("cmdSalva").IsEnabled Then
            Select Case MsgBox("Salvo le modifiche?", vbQuestion + vbYesNoCancel, Me.Text)
                Case vbYes
                    ' Yes also cancels the close, so after saving the form stays open and the user
                    ' must close it again. No leaves e.Cancel False and closes without saving.
                    e.Cancel = True
                    Call Salva()
                Case vbCancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub frmTabelle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        rptcListaTabella.BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.GroupByBoxInfo) = "Trascina qui la colonna per raggurppare"
        rptcListaTabella.BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.EmptyGridText) = "Nessun dato da visualizzare"
        ' Visibility follows the field count first, then ANA_CLI_FOR overrides it, because that
        ' table always uses the third box for the VAT code.
        If NCampi = 3 Then
            txtDato2.Visible = True
        Else
            txtDato2.Visible = False
        End If
        txtDato0.MaxLength = LunghezzaCodice

        If Tabella = "ANA_CLI_FOR" Then
            txtDato2.Visible = True
            txtDato0.MaxLength = 2
            txtDato2.MaxLength = 12
            txtDato1.MaxLength = 50
        End If

        ' Clearing the boxes fires TextChanged, and AbilitaControlli(False) then puts the form in
        ' browse mode with Save disabled.
        Call RiempiLista()
        Call SvuotaCampi()
        Call AbilitaControlli(False)

    End Sub

    Private Sub uiCommandManagerStandard_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandBarMenu.CommandClick, UiCommandBarBottoni.CommandClick
        Select Case e.Command.Key
            Case "cmdSalva"
                Call Salva()

            Case "cmdAnnulla"
                If uiCommandManagerStandard.Commands("cmdSalva").IsEnabled Then
                    ' Yes goes through Salva, which clears and resets only when validation and the
                    ' save succeed; on failure the boxes keep their text.
                    If MsgBox("Salvo le modifiche?", vbQuestion + vbYesNo + vbDefaultButton2, Me.Text) = vbYes Then
                        Call Salva()
                    Else
                        Call SvuotaCampi()
                        Call AbilitaControlli(False)
                    End If
                Else
                    Call SvuotaCampi()
                    Call AbilitaControlli(False)
                End If

            Case "cmdElimina"
                ' A blank or space-only code does nothing. For ANA_CLI_FOR the row is chosen by
                ' state and VAT code together, so both boxes must hold the record's key.
                If Trim(txtDato0.Text) <> "" Then
                    If MsgBox("Confermi eliminazione?", vbQuestion + vbYesNo + vbDefaultButton2, Me.Text) = vbYes Then
                        If Tabella = "ANA_CLI_FOR" Then
                            Base.Execute("DELETE * FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & TestoSql(txtDato0.Text) & "' AND CODICEIVA='" & TestoSql(txtDato2.Text) & "'")
                        Else
                            Base.Execute("DELETE * FROM [" & Tabella & "] WHERE CODICE='" & TestoSql(txtDato0.Text) & "'")
                        End If
                        Call RiempiLista()
                        Call SvuotaCampi()
                        Call AbilitaControlli(False)
                    End If
                End If

            Case "cmdStampa"
                printDocument.DocumentName = Me.Text
                printDocument.PageHeaderCenter = Me.Text
                ' The footer carries today's date in the system short date format.
                printDocument.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)
                Dim f As New frmPrintPreview
                f.Show(printDocument, Me, Me.Text)

            Case "cmdUscita"
                Me.Close()
        End Select
    End Sub

    Private Sub RiempiLista()
        On Error GoTo Errore

        Dim Lista As New ADODB.Recordset
        Dim Campi(2) As String

        ' The form is disabled and shows the wait cursor while rows load; both the normal exit and
        ' the error handler restore them.
        Me.Enabled = False
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Columns are rebuilt on every call because their number and titles depend on Tabella and
        ' NCampi.
        rptcListaTabella.RootTable.Columns.Clear()
        rptcListaTabella.RootTable.HeaderLines = 1

        'CREO LE COLONNE SULLA GRIGLIA PRINCIPALE
        If Tabella = "ANA_CLI_FOR" Then
            rptcListaTabella.RootTable.Columns.Add("Stato")
            rptcListaTabella.RootTable.Columns(0).Width = 30
            rptcListaTabella.RootTable.Columns.Add("Codice IVA")
            rptcListaTabella.RootTable.Columns(1).Width = 100
            rptcListaTabella.RootTable.Columns.Add("Denominazione")
            rptcListaTabella.RootTable.Columns(2).Width = 200
            ' Hidden column holding all visible values joined by spaces, e.g. "IT", "01234567890",
            ' "Rossi" give "IT 01234567890 Rossi".
            rptcListaTabella.RootTable.Columns.Add("fulltext")
            rptcListaTabella.RootTable.Columns("fulltext").Visible = False

            'AGGIUNGO LE RIGHE
            rptcListaTabella.ClearItems()

            Lista.Open("SELECT * FROM [ANA_CLI_FOR] ORDER BY CODICESTATO, CODICEIVA", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            Do While Not Lista.EOF
                ' Null database values become "" so the string slots and the joined text never
                ' hold DBNull; Campi is reused and overwritten for each row.
                If Not IsDBNull(Lista.Fields("CODICESTATO").Value) Then
                    Campi(0) = Lista.Fields("CODICESTATO").Value
                Else
                    Campi(0) = ""
                End If
                If Not IsDBNull(Lista.Fields("CODICEIVA").Value) Then
                    Campi(1) = Lista.Fields("CODICEIVA").Value
                Else
                    Campi(1) = ""
                End If
                If Not IsDBNull(Lista.Fields("DENOMINAZIONE").Value) Then
                    Campi(2) = Lista.Fields("DENOMINAZIONE").Value
                Else
                    Campi(2) = ""
                End If

                ' The item array must match the four columns created above, in the same order.
                rptcListaTabella.AddItem(New Object() {Campi(0), Campi(1), Campi(2), Campi(0) & " " & Campi(1) & " " & Campi(2)})
                Lista.MoveNext()
            Loop
            Lista.Close()
            Lista = Nothing

        Else
            rptcListaTabella.RootTable.Columns.Add("Codice")
            rptcListaTabella.RootTable.Columns(0).Width = 30
            rptcListaTabella.RootTable.Columns.Add("Descrizione")
            rptcListaTabella.RootTable.Columns(1).Width = 100
            If NCampi = 3 Then
                rptcListaTabella.RootTable.Columns.Add("Codide (A)")
                rptcListaTabella.RootTable.Columns(2).Width = 15
            End If
            rptcListaTabella.RootTable.Columns.Add("fulltext")
            rptcListaTabella.RootTable.Columns("fulltext").Visible = False

            'AGGIUNGO LE RIGHE
            rptcListaTabella.ClearItems()

            Lista.Open("SELECT * FROM [" & Tabella & "] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            Do While Not Lista.EOF
                If Not IsDBNull(Lista.Fields("CODICE").Value) Then
                    Campi(0) = Lista.Fields("CODICE").Value
                Else
                    Campi(0) = ""
                End If
                If Not IsDBNull(Lista.Fields("DESCRIZIONE").Value) Then
                    Campi(1) = Lista.Fields("DESCRIZIONE").Value
                Else
                    Campi(1) = ""
                End If
                ' Two-field tables get a three-value array (code, description, joined text) to
                ' match their three columns; Campi(2) stays unused.
                If NCampi = 3 Then
                    If Not IsDBNull(Lista.Fields("CODICEA").Value) Then
                        Campi(2) = Lista.Fields("CODICEA").Value
                    Else
                        Campi(2) = ""
                    End If
                    rptcListaTabella.AddItem(New Object() {Campi(0), Campi(1), Campi(2), Campi(0) & " " & Campi(1) & " " & Campi(2)})
                Else
                    rptcListaTabella.AddItem(New Object() {Campi(0), Campi(1), Campi(0) & " " & Campi(1)})
                End If

                Lista.MoveNext()
            Loop
            Lista.Close()
            Lista = Nothing

        End If

        ' Selects the first grid row after loading.
        rptcListaTabella.Row = 0
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Me.Enabled = True
        Exit Sub

Errore:
        ' After an error the cursor is restored and the form is re-enabled before leaving.
        GestioneERRORE(Me.Text)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Me.Enabled = True
        Exit Sub
    End Sub

    Private Sub Salva()
        On Error GoTo Errore

        Dim Rec As New ADODB.Recordset

        ' When validation fails, ControllaDati has already shown the message, so the edits stay in
        ' place and the form remains in edit mode.
        If ControllaDati() = True Then
            If Tabella = "ANA_CLI_FOR" Then
                ' Opens the row with that key, if any, with an updatable cursor. An empty result
                ' means a new row is added, otherwise the existing one is overwritten, so saving
                ' an existing key updates it.
                Rec.Open("SELECT * FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & TestoSql(txtDato0.Text) & "' AND CODICEIVA='" & TestoSql(txtDato2.Text) & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                If Rec.EOF Then
                    Rec.AddNew()
                End If
                ' Values are written untrimmed; the Trim in ControllaDati only decides whether a
                ' field counts as empty.
                Rec.Fields("CODICESTATO").Value = txtDato0.Text
                Rec.Fields("CODICEIVA").Value = txtDato2.Text
                Rec.Fields("DENOMINAZIONE").Value = txtDato1.Text
                Rec.Update()
                Rec.Close()
            Else
                Rec.Open("SELECT * FROM [" & Tabella & "] WHERE CODICE='" & TestoSql(txtDato0.Text) & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                If Rec.EOF Then
                    Rec.AddNew()
                End If
                Rec.Fields("CODICE").Value = txtDato0.Text
                Rec.Fields("DESCRIZIONE").Value = txtDato1.Text
                If NCampi = 3 Then
                    Rec.Fields("CODICEA").Value = txtDato2.Text
                End If
                Rec.Update()
                Rec.Close()
            End If

            ' The grid is reloaded, the boxes are cleared and the form returns to browse mode only
            ' after a successful write. An error skips these steps and keeps the edits.
            Call RiempiLista()
            Call SvuotaCampi()
            Call AbilitaControlli(False)
        Else
            Exit Sub
        End If
        Exit Sub

Errore:
        GestioneERRORE(Me.Text)
        Exit Sub
    End Sub

    Private Function ControllaDati() As Boolean
        ' Starts as True; the first failed check shows its message, moves focus to that box and
        ' returns False, so only one problem is reported per attempt.
        ControllaDati = True
        If Trim(txtDato0.Text) = "" Then
            MsgBox("Campo Codice obbligatorio.", vbExclamation + vbOKOnly, "Controllo")
            ControllaDati = False
            txtDato0.Focus()
            Exit Function
        End If
        If Tabella = "ANA_CLI_FOR" Then
            If Trim(txtDato2.Text) = "" Then
                MsgBox("Campo Codice IVA obbligatorio.", vbExclamation + vbOKOnly, "Controllo")
                ControllaDati = False
                txtDato2.Focus()
                Exit Function
            End If
        End If
    End Function

    Private Sub rptcLista_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcListaTabella.RowDoubleClick
        ' For ANA_CLI_FOR the grid order is Stato, Codice IVA, Denominazione, so cell 1 goes to
        ' txtDato2 and cell 2 to txtDato1. Setting the text fires TextChanged, which reads the
        ' record again, and the form stays in browse mode.
        If Tabella = "ANA_CLI_FOR" Then
            txtDato0.Text = e.Row.Cells(0).Value
            txtDato1.Text = e.Row.Cells(2).Value
            txtDato2.Text = e.Row.Cells(1).Value
        Else
            txtDato0.Text = e.Row.Cells(0).Value
            txtDato1.Text = e.Row.Cells(1).Value
            If NCampi = 3 Then
                txtDato2.Text = e.Row.Cells(2).Value
            End If
        End If
    End Sub

    Private Sub AbilitaControlli(ByVal Modifica As Boolean)
        ' Edit mode enables Save and disables Delete; browse mode does the opposite. Cancel and
        ' Exit stay enabled in both modes.
        If Modifica = True Then
            Me.uiCommandManagerStandard.Commands("cmdSalva").IsEnabled = True
            Me.uiCommandManagerStandard.Commands("cmdAnnulla").IsEnabled = True
            Me.uiCommandManagerStandard.Commands("cmdElimina").IsEnabled = False
            Me.uiCommandManagerStandard.Commands("cmdUscita").IsEnabled = True
        Else
            Me.uiCommandManagerStandard.Commands("cmdSalva").IsEnabled = False
            Me.uiCommandManagerStandard.Commands("cmdAnnulla").IsEnabled = True
            Me.uiCommandManagerStandard.Commands("cmdElimina").IsEnabled = True
            Me.uiCommandManagerStandard.Commands("cmdUscita").IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only keystrokes in txtDato0 and txtDato1 switch to edit mode; typing in txtDato2 alone
    ''' leaves Save disabled.
    ''' </summary>
    Private Sub txtDato_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDato0.KeyPress, txtDato1.KeyPress
        Call AbilitaControlli(True)
    End Sub

    Private Sub txtDato_TextChanged(sender As Object, e As EventArgs) Handles txtDato0.TextChanged, txtDato2.TextChanged
        On Error GoTo Errore

        Dim Rec As New ADODB.Recordset

        If Tabella = "ANA_CLI_FOR" Then
            ' Looks up only when both key parts are filled; a missing pair leaves the denomination
            ' box as it was.
            If txtDato0.Text <> "" And txtDato2.Text <> "" Then
                Rec.Open("SELECT * FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & TestoSql(txtDato0.Text) & "' AND CODICEIVA='" & TestoSql(txtDato2.Text) & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If Not Rec.EOF Then
                    If Not IsDBNull(Rec.Fields("DENOMINAZIONE").Value) Then
                        txtDato1.Text = Rec.Fields("DENOMINAZIONE").Value
                    Else
                        txtDato1.Text = ""
                    End If
                End If
                Rec.Close()
                Rec = Nothing
            End If
        Else
            ' Only changes to the code box trigger the lookup. Setting txtDato2 below raises this
            ' handler again with txtDato2 as sender, and this check ignores that call.
            If CType(sender, TextBox).Name = "txtDato0" Then
                Rec.Open("SELECT * FROM [" & Tabella & "] WHERE CODICE='" & TestoSql(txtDato0.Text) & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If Not Rec.EOF Then
                    If Not IsDBNull(Rec.Fields("DESCRIZIONE").Value) Then
                        txtDato1.Text = Rec.Fields("DESCRIZIONE").Value
                    Else
                        txtDato1.Text = ""
                    End If
                    If NCampi = 3 Then
                        If Not IsDBNull(Rec.Fields("CODICEA").Value) Then
                            txtDato2.Text = Rec.Fields("CODICEA").Value
                        Else
                            txtDato2.Text = ""
                        End If
                    End If
                End If
                Rec.Close()
                Rec = Nothing
            End If
        End If
        Exit Sub

Errore:
        GestioneERRORE(Me.Text)
        ' Resume Next continues with the statement after the one that failed, so the handler keeps
        ' going after an error rather than leaving.
        Resume Next
    End Sub

    Private Sub SvuotaCampi()
        txtDato0.Text = ""
        txtDato1.Text = ""
        txtDato2.Text = ""
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value stays inside the quoted SQL literal, e.g. D'Amico
    ''' becomes D''Amico.
    ''' </summary>
    Private Function TestoSql(ByVal Valore As String) As String
        Return Replace(Valore, "'", "''")
    End Function

End Class
