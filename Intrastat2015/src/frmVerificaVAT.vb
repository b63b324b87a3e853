' Checks the VAT numbers in one of the four partner grids on frmModello and lists every failing
' row in this form's own grid. The check reads cLista and TipoModello, which ControlloVAT sets; if
' ControlloVAT has not run, no list case matches, the Bis grid is scanned and no summary label is
' written. The first Activated event runs LanciaControlloVAT once, and cmdRicontrolla runs it
' again. For each row, LanciaControlloVAT tests the format with ControlloCodiceIVAEuropeo and then
' calls ControlloVat.ControlloPartitaIVA. Each failure goes through AggiungiRiga, and the totals
' go back to a label on frmModello.
Imports ADODB
Public Class frmVerificaVAT

    ''' <summary>
    ''' List selector "1" to "4", meaning Bis, Ter, Quater and Quinquies; it picks the heading
    ''' suffix, the source grid and which lblControlloPIVA1 to lblControlloPIVA4 label receives the
    ''' totals.
    ''' </summary>
    Private cLista As String
    ''' <summary>
    ''' Running count of failed rows; LanciaControlloVAT never zeroes it, so cmdRicontrolla_Click
    ''' clears it before a rerun to keep totals per run.
    ''' </summary>
    Private cPIVAErrate As Long = 0
    ''' <summary>
    ''' Set on first activation so the check does not restart each time the form regains focus.
    ''' </summary>
    Dim FrmGiàAttiva As Boolean = False
    ''' <summary>
    ''' "C" makes the Bis filter read column 13; any other value makes it read column 15.
    ''' </summary>
    Dim TipoModello As String


    ''' <summary>
    ''' Only builds the heading and stores the selectors; no checking happens here. Example: Lista
    ''' "2", Periodicità "P", Periodo "1" gives "&lt;RSAzienda&gt; &lt;Modello&gt; Ter P 1", which
    ''' cmdStampa also uses as the page header.
    ''' </summary>
    Public Sub ControlloVAT(ByVal Lista As String, ByVal Modello As String, ByVal Periodicità As String, ByVal Periodo As String, ByVal RSAzienda As String, ByVal vTipoModello As String)

        cLista = Lista
        grpModello.Text = RSAzienda & " " & Modello
        TipoModello = vTipoModello

        ' A Lista value outside "1" to "4" leaves the heading without a suffix.
        Select Case cLista
            Case "1"
                grpModello.Text = grpModello.Text & " " & "Bis " & Periodicità & " " & Periodo

            Case "2"
                grpModello.Text = grpModello.Text & " " & "Ter " & Periodicità & " " & Periodo

            Case "3"
                grpModello.Text = grpModello.Text & " " & "Quater " & Periodicità & " " & Periodo

            Case "4"
                grpModello.Text = grpModello.Text & " " & "Quinquies " & Periodicità & " " & Periodo

        End Select

    End Sub

    ''' <summary>
    ''' Scans every row of the chosen grid, adds failing rows to rptcListaCodiciIVAErrati, then
    ''' writes checked, wrong and correct counts to frmModello.
    ''' </summary>
    Private Sub LanciaControlloVAT()
        Dim Verifica1 As New clsControlloVAT2015.ControlloVat
        Dim IdProgressivo As Long
        Dim lStato As String = ""
        Dim lIVA As String = ""
        Dim lError As String = ""
        ' Becomes True once the service reports it is unavailable, timed out or busy; it then
        ' stays True for the rest of this run.
        Dim ViaUscita As Boolean = False
        Dim Controllati As Long = 0

        Dim rptcListaDITTEPARTNERControllo As Janus.Windows.GridEX.GridEX
        ' Default assignment so the variable refers to a grid even when cLista matches no case
        ' below.
        rptcListaDITTEPARTNERControllo = frmModello.rptcListaBis
        ' The form is disabled with a wait cursor for the whole scan; Finally restores both even
        ' if an exception escapes.
        Me.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Try
        Dim Continua As Boolean
        Select Case cLista
            Case "1"
                rptcListaDITTEPARTNERControllo = frmModello.rptcListaBis

            Case "2"
                rptcListaDITTEPARTNERControllo = frmModello.rptcListaTer

            Case "3"
                rptcListaDITTEPARTNERControllo = frmModello.rptcListaQuater

            Case "4"
                rptcListaDITTEPARTNERControllo = frmModello.rptcListaQuinquies

        End Select

        ' Controlla la P.IVA solo se il rowcount è maggiore di 0
        If rptcListaDITTEPARTNERControllo.RowCount > 0 Then
            UiStatusBar1.Panels.Item(0).Visible = True
            ' The maximum is one above the row count while the bar advances once per row, so with
            ' 10 rows it stops at 10 of 11.
            UiStatusBar1.Panels.Item(0).ProgressBarMaxValue = rptcListaDITTEPARTNERControllo.RowCount + 1
            UiStatusBar1.Panels.Item(0).ProgressBarMinValue = 0
            UiStatusBar1.Panels.Item(0).ProgressBarValue = 0

            Continua = True
            For i As Integer = 0 To rptcListaDITTEPARTNERControllo.RowCount - 1
                ' Per-row values are reset so a skipped or partly read row cannot reuse the
                ' previous row's data.
                Continua = True
                IdProgressivo = 0
                lStato = ""
                lIVA = ""
                lError = ""
                ' Setting Row makes that row the one read through SelectedItems(0) below.
                rptcListaDITTEPARTNERControllo.Row = i
                With rptcListaDITTEPARTNERControllo.SelectedItems(0).GetRow

                    ' Each grid keeps state and VAT code in different columns: Bis and Quater use
                    ' 1 and 2, Ter uses 4 and 5, Quinquies uses 5 and 6. Column 0 is always the
                    ' progressive id.
                    Select Case rptcListaDITTEPARTNERControllo.Name
                        Case "rptcListaBis"
                            IdProgressivo = .Cells(0).Value
                            lStato = .Cells(1).Value
                            lIVA = .Cells(2).Value
                            lError = ""
                            ' Bis rows marked as monthly statistical-data-only, either turnover
                            ' text, are skipped: they are neither checked nor counted.
                            If TipoModello = "C" Then
                                If .Cells(13).Value = "Mensile solo dati statistici minore 20 milioni di euro" Then Continua = False
                                If .Cells(13).Value = "Mensile solo dati statistici maggiore 20 milioni di euro" Then Continua = False
                            Else
                                If .Cells(15).Value = "Mensile solo dati statistici minore 20 milioni di euro" Then Continua = False
                                If .Cells(15).Value = "Mensile solo dati statistici maggiore 20 milioni di euro" Then Continua = False
                            End If
                        Case "rptcListaQuater"
                            IdProgressivo = .Cells(0).Value
                            lStato = .Cells(1).Value
                            lIVA = .Cells(2).Value
                            lError = ""

                        Case "rptcListaTer"
                            IdProgressivo = .Cells(0).Value
                            lStato = .Cells(4).Value
                            lIVA = .Cells(5).Value
                            lError = ""

                        Case "rptcListaQuinquies"
                            IdProgressivo = .Cells(0).Value
                            lStato = .Cells(5).Value
                            lIVA = .Cells(6).Value
                            lError = ""
                            ' Quinquies rows with both state and code blank are skipped rather
                            ' than reported as format errors.
                            If Trim(lStato & lIVA) = "" Then Continua = False

                    End Select

                End With
                ' Skipped rows still advance the progress bar but add nothing to Controllati.
                If Continua = True Then
                    Controllati = Controllati + 1
                    ' The format check runs first, so a malformed code never reaches the online
                    ' service.
                    If ControlloCodiceIVAEuropeo(lStato, lIVA) = False Then
                        lError = "Codice IVA formalmente errato."
                        cPIVAErrate = cPIVAErrate + 1
                        AggiungiRiga(IdProgressivo, lStato, lIVA, lError)
                    Else
                        ' After a service outage, the remaining rows are not sent; each is added
                        ' with the outage message and counted as wrong.
                        If ViaUscita = False Then
                            If Verifica1.ControlloPartitaIVA(lStato, lIVA) = False Then
                                ' An empty error text from the service falls back to a generic
                                ' message.
                                If Len(Verifica1.RestituisciErrorePIVA) = 0 Then
                                    lError = "Codice IVA errato."
                                Else
                                    lError = Verifica1.RestituisciErrorePIVA
                                    If lError = "Servizio non disponibile, riprovare più tardi" Then
                                        ViaUscita = True
                                    End If
                                    If lError = "Timeout scaduto, riprovare più tardi" Then
                                        ViaUscita = True
                                    End If
                                    If lError = "Server occupato, riprovare più tardi" Then
                                        ViaUscita = True
                                    End If
                                End If

                                ' Every service failure counts as wrong, including the outage that
                                ' switches ViaUscita on.
                                cPIVAErrate = cPIVAErrate + 1
                                AggiungiRiga(IdProgressivo, lStato, lIVA, lError)
                            End If
                        Else
                            lError = "Servizio non disponibile, riprovare più tardi"
                            cPIVAErrate = cPIVAErrate + 1
                            AggiungiRiga(IdProgressivo, lStato, lIVA, lError)
                        End If
                    End If
                End If

                UiStatusBar1.Panels.Item(0).ProgressBarValue = UiStatusBar1.Panels.Item(0).ProgressBarValue + 1
                ' Repaints the bar during the scan; the form stays disabled, so its buttons cannot
                ' be clicked meanwhile.
                System.Windows.Forms.Application.DoEvents()
            Next

            Select Case cLista
                Case "1"
                    ' Corretti is derived as Controllati minus cPIVAErrate; for example, 12
                    ' checked with 3 wrong shows "Corretti: 9". The label turns red when any row
                    ' failed.
                    frmModello.lblControlloPIVA1.Text = "Codici iva controllati: " & Controllati & " Errati: " & cPIVAErrate & " Corretti: " & Controllati - cPIVAErrate
                    If cPIVAErrate > 0 Then
                        frmModello.lblControlloPIVA1.BackColor = Color.Red
                    Else
                        frmModello.lblControlloPIVA1.BackColor = Color.Green
                    End If


                Case "2"

                    frmModello.lblControlloPIVA2.Text = "Codici iva controllati: " & Controllati & " Errati: " & cPIVAErrate & " Corretti: " & Controllati - cPIVAErrate
                    If cPIVAErrate > 0 Then
                        frmModello.lblControlloPIVA2.BackColor = Color.Red
                    Else
                        frmModello.lblControlloPIVA2.BackColor = Color.Green
                    End If

                Case "3"

                    frmModello.lblControlloPIVA3.Text = "Codici iva controllati: " & Controllati & " Errati: " & cPIVAErrate & " Corretti: " & Controllati - cPIVAErrate
                    If cPIVAErrate > 0 Then
                        frmModello.lblControlloPIVA3.BackColor = Color.Red
                    Else
                        frmModello.lblControlloPIVA3.BackColor = Color.Green
                    End If

                Case "4"

                    frmModello.lblControlloPIVA4.Text = "Codici iva controllati: " & Controllati & " Errati: " & cPIVAErrate & " Corretti: " & Controllati - cPIVAErrate
                    If cPIVAErrate > 0 Then
                        frmModello.lblControlloPIVA4.BackColor = Color.Red
                    Else
                        frmModello.lblControlloPIVA4.BackColor = Color.Green
                    End If

            End Select


            ' The bar is reset and hidden only when there were rows; with an empty grid, nothing
            ' is shown and no label is updated.
            UiStatusBar1.Panels.Item(0).ProgressBarValue = 0
            UiStatusBar1.Panels.Item(0).Visible = False

        End If
        Finally
        Me.Enabled = True
        Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The partner name is looked up in ANA_CLI_FOR only when both state and code are non-blank;
    ''' otherwise the name stays empty. Single quotes are doubled so they stay inside the SQL
    ''' literals. On any error, GestioneERRORE is called and Resume Next continues, so a failed
    ''' lookup still adds the row with a blank name.
    ''' </summary>
    Public Sub AggiungiRiga(ByVal ProgressivoErrato As Long, ByVal StatoErrato As String, ByVal CodiceIVAErrato As String, ByVal Motivazione As String)
        On Error GoTo L0
        Dim Denominazione As String
        Dim rs As New ADODB.Recordset

        Denominazione = ""

        If Trim(StatoErrato) <> "" And Trim(CodiceIVAErrato) <> "" Then
            rs.Open("SELECT DENOMINAZIONE FROM [ANA_CLI_FOR] WHERE CODICESTATO='" & Replace(StatoErrato, "'", "''") & "' AND CODICEIVA='" & Replace(CodiceIVAErrato, "'", "''") & "'", basModulo.Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' With no matching partner, or a null name, Denominazione stays empty.
            If rs.EOF = False Then
                If IsDBNull(rs("DENOMINAZIONE").Value) = False Then
                    Denominazione = rs("DENOMINAZIONE").Value
                End If
            End If
            rs.Close()
        End If

        Dim Row As Janus.Windows.GridEX.GridEXRow
        ' Column order of the error grid: id, state, code, name, reason.
        Row = rptcListaCodiciIVAErrati.AddItem(rptcListaCodiciIVAErrati.RootTable)

        Row.BeginEdit()

        Row.Cells(0).Value = ProgressivoErrato
        Row.Cells(1).Value = StatoErrato
        Row.Cells(2).Value = CodiceIVAErrato
        Row.Cells(3).Value = Denominazione
        Row.Cells(4).Value = Motivazione
        Row.EndEdit()

        Exit Sub

L0:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    Private Sub frmVerificaVAT_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The flag is set before the check starts, so a later activation cannot launch a second
        ' scan.
        If FrmGiàAttiva = False Then
            FrmGiàAttiva = True
            LanciaControlloVAT()
        End If
    End Sub


    Private Sub cmdEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEsci.Click
        Me.Close()
    End Sub

    Private Sub frmVerificaVAT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The form is disposed on close, so it cannot be shown again after closing.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Prints the error grid through printDocumentCIERR in landscape, with the heading as page
    ''' header and today's short date as footer. A preview is opened with frmModello as owner, then
    ''' this form closes.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        Dim stmpPrintPreView As frmPrintPreview
        Dim Contesto As String

        Contesto = grpModello.Text

        printDocumentCIERR.DocumentName = Me.Text

        printDocumentCIERR.DefaultPageSettings.Landscape = True


        printDocumentCIERR.PageHeaderCenter = Contesto
        printDocumentCIERR.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)


        stmpPrintPreView = New frmPrintPreview
        stmpPrintPreView.Show(printDocumentCIERR, frmModello, Me.Text)

        Me.Close()

    End Sub

    Private Sub cmdRicontrolla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRicontrolla.Click
        ' The grid and counter are cleared first so the new totals cover only this rerun.
        rptcListaCodiciIVAErrati.ClearItems()
        cPIVAErrate = 0
        LanciaControlloVAT()
    End Sub
End Class
