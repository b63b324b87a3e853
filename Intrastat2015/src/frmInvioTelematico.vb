' Lets the user choose a submitter and a period, lists the matching INTRA models from
' M_INTRA_FRONTESPIZIO in the rptcListaModelli grid, and writes the ticked ones to a fixed-width
' ASCII text file through the shared ADODB connection Base. Two checkboxes pick one of three
' filter modes, and RichiamaModelli, cmdTelematico_Click, NumeroRiferimentoModello and
' NumeroProgressivoInvio each build the same filter for it: delegate VAT number with CodiceUA
' 'ZENT', company VAT number with 'ZENT', or CodiceUA alone. RiempiComboAbilitati fills the code
' combo for the current mode, then RichiamaModelli loads the grid and proposes the next reference
' number and file progressive. cmdTelematico_Click checks the input with Controlladati and writes
' an optional header, one record per model and that model's detail rows. In the named-file layout
' it also stamps each written model with date, progressive and reference, all inside one
' transaction.
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Strings
Imports System.IO
Imports System.Text
Imports System.Environment

''' <summary>
''' Declares no fields of its own: every method works from the form's controls and the shared Base
''' connection, so all state lives in the controls and the database.
''' </summary>
Public Class frmInvioTelematico

    ''' <summary>
    ''' Closing this form, including through cmdCambioAzienda, brings frmInputAzienda back so
    ''' another company can be chosen.
    ''' </summary>
    Private Sub frmInvioTelematico_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmInputAzienda.Show()
    End Sub

    ''' <summary>
    ''' Restores the two mode checkboxes from stored settings; the stored strings "0" and "1"
    ''' convert to False and True. Assigning Checked raises the CheckedChanged handlers only when
    ''' the value changes, so the explicit RiempiComboAbilitati call covers the case where the
    ''' stored values equal the current ones and no handler fills the combo.
    ''' </summary>
    Private Sub frmInvioTelematico_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On any error GestioneERRORE reports it under the form title and Resume Next carries on
        ' with the following statement, so a bad setting does not stop the form from opening.
        On Error GoTo L0

        chkEntratel.Checked = GetSetting("Intrastat2015", "Costanti", "chkEntratel", "0")
        chkConDelegato.Checked = GetSetting("Intrastat2015", "Costanti", "chkConDelegato", "0")

        ' Fills the combo for the restored mode; this also resets the period spinners and the
        ' date, and loads the grid when a single code is available.
        RiempiComboAbilitati()

        Exit Sub
L0:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for the selected code and period. It first proposes the next reference
    ''' number and file progressive, then adds one ticked row per frontispiece in grid column order:
    ''' ID, TIPO, model label, VAT number, name, reference, file date, file number and a joined
    ''' text.
    ''' </summary>
    Private Sub RichiamaModelli()
        On Error GoTo L0

        Dim strSql As String = ""
        Dim I As Integer
        Dim Periodicita As String
        Dim Periodo As String
        Dim ArvFields(7) As String
        Dim strLista As String
        Dim rRsFile As New ADODB.Recordset
        Dim strFiltroCodiceUA As String = ""
        Dim StrFiltroMostrati As String = ""

        ' Monthly by default, with PERIODICITA 'M' and the month spinner text; the quarterly
        ' option switches to 'T' and the quarter spinner, so PERIODO is compared with two-digit
        ' text such as '03'.
        Periodicita = "M"
        Periodo = udMese.Text

        If optPeriodo2.Checked Then
            Periodicita = "T"
            Periodo = udTrimestre.Text
        End If

        ' Clearing first means that a blank selection leaves the grid empty rather than still
        ' showing the previous code's models.
        rptcListaModelli.ClearItems()
        ' The blank first combo entry has an empty value, which leads to the warning in the Else
        ' branch.
        If Trim(cmbCodiceUA.SelectedValue) <> "" Then
            If chkEntratel.Checked Then
                If chkConDelegato.Checked Then
                    ' Apostrophes in the selected value are doubled so the value stays inside the
                    ' SQL literal; for example O'X is sent as 'O''X'.
                    strFiltroCodiceUA = "DelegatoPartitaIVA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "' AND CodiceUA='ZENT'"
                Else
                    strFiltroCodiceUA = "PartitaIVA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "' AND CodiceUA='ZENT'"
                End If
            Else
                strFiltroCodiceUA = "CodiceUA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "'"
            End If

            ' The wait cursor is set back to default once the list is filled.
            Cursor.Current = Cursors.WaitCursor


            ' Both proposals are computed before the list is read; both use the same mode filter,
            ' and the progressive also depends on the date in dtpData.
            txtNRiferimento.Text = NumeroRiferimentoModello()


            ' A progressive of 3 is shown as '03'; cmdTelematico_Click later puts this text after
            ' '.I' in the file name and stores it back into NFile.
            udProgressivo.Text = Format(NumeroProgressivoInvio(), "00")
            'Far vedere anche quelli già inviati
            If chkModelliInviati.Checked Then
                StrFiltroMostrati = ""
            Else
                ' Unless sent models are requested, only models never stamped by a named-file run
                ' (DataFile still null) are listed; cmdTelematico_Click sets DataFile, so sent
                ' models drop out on the reload that follows a run.
                StrFiltroMostrati = " AND DataFile IS NULL"
            End If
            ' Only rows with ANNO '15' are read, ordered by TIPO, so 'A' rows (Mod. INTRA 2) come
            ' before 'C' rows (Mod. INTRA 1).
            rRsFile.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE " & strFiltroCodiceUA & " AND ANNO='15' AND PERIODICITA ='" & Periodicita & "' AND PERIODO='" & Periodo & "'" & StrFiltroMostrati & " ORDER BY TIPO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

            Do While Not rRsFile.EOF
                ' The eight slots are reset for each record because the date and file-number slots
                ' are assigned only when their columns are not null.
                For I = 0 To 7
                    ArvFields(I) = ""
                Next

                If Not IsDBNull(rRsFile.Fields("ID").Value) Then
                    ArvFields(0) = rRsFile.Fields("ID").Value
                Else
                    ' A null ID becomes '0' so the ID cell is never empty.
                    ArvFields(0) = ("0")
                End If

                If Not IsDBNull(rRsFile.Fields("TIPO").Value) Then
                    ArvFields(1) = rRsFile.Fields("TIPO").Value
                Else
                    ArvFields(1) = ""
                End If

                ' Tipo modello
                If ArvFields(1) = "C" Then
                    ArvFields(2) = "Mod. INTRA 1"
                ElseIf ArvFields(1) = "A" Then
                    ArvFields(2) = "Mod. INTRA 2"
                Else
                    ArvFields(2) = ""
                End If

                ' A null VAT number is shown as '0'.
                If Not IsDBNull(rRsFile.Fields("PartitaIVA").Value) Then
                    ArvFields(3) = rRsFile.Fields("PartitaIVA").Value
                Else
                    ArvFields(3) = "0"
                End If
                If Not IsDBNull(rRsFile.Fields("RagioneSociale").Value) Then
                    ArvFields(4) = rRsFile.Fields("RagioneSociale").Value
                Else
                    ArvFields(4) = ""
                End If
                If Not IsDBNull(rRsFile.Fields("Nome").Value) Then
                    ' The name is RagioneSociale followed by Nome, trimmed so a missing part
                    ' leaves no stray space; for example null and 'N' give 'N'.
                    ArvFields(4) = Trim(ArvFields(4) & " " & rRsFile.Fields("Nome").Value)
                End If

                If Not IsDBNull(rRsFile.Fields("NRIFERIMENTO").Value) Then
                    ArvFields(5) = rRsFile.Fields("NRIFERIMENTO").Value
                Else
                    ArvFields(5) = ""
                End If
                ' A stored reference of 0 is shown blank, in line with NumeroRiferimentoModello,
                ' which ignores zero references.
                If ArvFields(5) = "0" Then ArvFields(5) = ""

                If Not IsDBNull(rRsFile.Fields("DataFile").Value) Then
                    ' DataFile and NFile are shown only for models already stamped by a named-file
                    ' run; otherwise their cells stay blank.
                    ArvFields(6) = FormatDateTime(rRsFile.Fields("DataFile").Value, DateFormat.ShortDate)
                End If

                If Not IsDBNull(rRsFile.Fields("NFile").Value) Then
                    ArvFields(7) = FormatNumber(rRsFile.Fields("NFile").Value, 0)
                End If

                ' strLista joins all eight values, each preceded by a space, for the last grid
                ' column.
                strLista = ""
                For I = 0 To 7
                    strLista = strLista & " " & ArvFields(I)
                Next

                ' The leading True ticks every loaded model, so by default all listed models are
                ' written. Cell 0 holds this tick and cell 1 the ID, which cmdTelematico_Click,
                ' ContaRecord and Controlladati read back from the grid.
                rptcListaModelli.AddItem(True, ArvFields(0), ArvFields(1), ArvFields(2), ArvFields(3), ArvFields(4), ArvFields(5), ArvFields(6), ArvFields(7), strLista)

                rRsFile.MoveNext()
            Loop

            ' The recordset is closed only after the last row has been read; the grid keeps its
            ' own copy of the values.
            rRsFile.Close()
            rRsFile = Nothing


            ' Row 0 is made current only when rows exist.
            If rptcListaModelli.RowCount > 0 Then
                rptcListaModelli.Row = 0
            End If

            Cursor.Current = Cursors.Default
            Me.Enabled = True
        Else
            ' Reached when the combo is on its blank first entry.
            MsgBox("Selezionare un codice utente abilitato", MsgBoxStyle.Exclamation, "Controllo")
            cmbCodiceUA.Focus()
            Exit Sub
        End If

        Exit Sub
' Each error is reported and Resume Next continues with the following statement.
L0:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    ''' <summary>
    ''' Shows only the spinner for the chosen periodicity and clears the list without reloading it,
    ''' so the models of the new period appear only after cmdRichiamaModelli is pressed.
    ''' </summary>
    Private Sub optPeriodo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPeriodo2.CheckedChanged, optPeriodo1.CheckedChanged
        udMese.Visible = optPeriodo1.Checked
        udTrimestre.Visible = optPeriodo2.Checked
        rptcListaModelli.ClearItems()
    End Sub

    Private Sub cmdRichiamaModelli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRichiamaModelli.Click
        RichiamaModelli()
    End Sub

    Private Sub cmdTelematico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTelematico.Click
        ' On error, GestioneERRORE reports it and the file is not made: once it is open, it is
        ' removed and the models' marks are rolled back. The form is re-enabled.
        On Error GoTo L0

        Dim strCodiceUA As String
        Dim I As Integer
        Dim z As Integer
        Dim strIR As String       'Intestazione record
        Dim strRR As String       'Record del modello
        Dim mese As Integer
        Dim giorno As Integer
        Dim NomeFile As String
        Dim rRsFile As ADODB.Recordset
        Dim rRsFig As ADODB.Recordset
        Dim strFiltro As String
        Dim strSezOAA As String
        Dim strPartitaIVA As String
        Dim myStream As StreamWriter
        Dim N_Riferimento As Long = 1
        Dim ArvFields(21) As String
        Dim ProgressivoSede As String
        ' Starts as the desktop path only to preselect a folder in the dialog; after the dialog it
        ' holds the chosen folder.
        Dim CodUAPivaAzienda As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)

        ' Month and day of dtpData go into the named-file name and into its header.
        mese = Month(dtpData.Value)
        giorno = Day(dtpData.Value)

        ' The mode checkboxes are saved as '1' or '0' before validation, so they are remembered
        ' even when the run is cancelled later.
        If chkEntratel.Checked Then
            SaveSetting("Intrastat2015", "Costanti", "chkEntratel", "1")
        Else
            SaveSetting("Intrastat2015", "Costanti", "chkEntratel", "0")
        End If
        If chkConDelegato.Checked Then
            SaveSetting("Intrastat2015", "Costanti", "chkConDelegato", "1")
        Else
            SaveSetting("Intrastat2015", "Costanti", "chkConDelegato", "0")
        End If

        ' Controlladati ensures a code is selected and at least one row is ticked before any
        ' dialog opens.
        If Controlladati() Then
            If chkEntratel.Checked Then
                ' In Entratel mode the file name and header carry the fixed code 'ZENT' instead of
                ' the selected VAT number.
                strCodiceUA = "ZENT"
            Else
                strCodiceUA = cmbCodiceUA.SelectedValue
            End If

            ' Cancelling the type dialog ends the run; TipoFileTelematico, read after it, then
            ' chooses the layout.
            If frmSceltaTipoFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else

                ' The folder dialog opens on the desktop, and cancelling it ends the run before
                ' any file is touched.
                FolderBrowserDialogFileTelematico.SelectedPath = CodUAPivaAzienda

                'Cartella destinazione
                If FolderBrowserDialogFileTelematico.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    CodUAPivaAzienda = FolderBrowserDialogFileTelematico.SelectedPath
                Else
                    'Annullato
                    Exit Sub
                End If

                ' False selects the simplified layout: fixed name scambi.cee, no header,
                ' references counted from 1 and no stamps written back to the models.
                If TipoFileTelematico = False Then
                    'Formato semplificato
                    NomeFile = CodUAPivaAzienda & "\scambi.cee"
                    N_Riferimento = 1
                Else
                    ' Named layout: code, month, day, '.I' and the progressive. For example code
                    ' 'ZENT' on 5 March with progressive '02' gives ZENT0305.I02, and references
                    ' continue from txtNRiferimento.
                    NomeFile = CodUAPivaAzienda & "\" & strCodiceUA & Format(mese, "00") & Format(giorno, "00") & ".I" & udProgressivo.Text
                    N_Riferimento = CLng(txtNRiferimento.Text)
                End If

                ' An existing file is deleted only after the user confirms; No is the default
                ' button, and No ends the run.
                If File.Exists(NomeFile) Then
                    If MsgBox("File già esistente. Sovrascrivo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        File.Delete(NomeFile)
                    Else
                        Exit Sub
                    End If
                End If

                strIR = ""
                strRR = ""
                strSezOAA = ""
                strPartitaIVA = ""
                ' Defaults used when no Anagrafiche row matches: empty customs section and VAT
                ' number, and sede progressive '1'.
                ProgressivoSede = "1"

                rRsFile = New ADODB.Recordset()
                rRsFig = New ADODB.Recordset()
                Cursor = Cursors.WaitCursor
                ' The form stays disabled until the success path or the error handler enables it
                ' again.
                Me.Enabled = False

                strFiltro = ""
                If chkEntratel.Checked Then
                    If chkConDelegato.Checked Then
                        strFiltro = "DelegatoPartitaIVA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "'"
                    Else
                        strFiltro = "PartitaIVA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "'"
                    End If
                Else
                    ' Same three-mode filter as RichiamaModelli, but without the 'ZENT' condition,
                    ' because Anagrafiche is queried here.
                    strFiltro = "CodiceUA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "'"
                End If

                ' Only the first matching Anagrafiche row is read; its values feed the header and
                ' slot 2 of every record.
                rRsFile.Open("SELECT SezioneDoganale, PartitaIVA, DelegatoPartitaIVA, ProgressivoSede FROM Anagrafiche WHERE " & strFiltro & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rRsFile.EOF Then

                    If (Not IsDBNull(rRsFile.Fields("SezioneDoganale").Value)) Then
                        strSezOAA = rRsFile.Fields("SezioneDoganale").Value
                    End If

                    If Not IsDBNull(rRsFile.Fields("PartitaIVA").Value) Then
                        strPartitaIVA = rRsFile.Fields("PartitaIVA").Value
                    End If

                    ' A non-blank delegate VAT number replaces the company's, so a delegated
                    ' submission is identified by the delegate in every record.
                    If Not IsDBNull(rRsFile.Fields("DelegatoPartitaIVA").Value) Then
                        If Trim(rRsFile.Fields("DelegatoPartitaIVA").Value) <> "" Then
                            strPartitaIVA = rRsFile.Fields("DelegatoPartitaIVA").Value
                        End If
                    End If

                    If Not IsDBNull(rRsFile.Fields("ProgressivoSede").Value) Then
                        ProgressivoSede = rRsFile.Fields("ProgressivoSede").Value
                    End If
                End If

                ' Closed here so the same Recordset object can be reopened for each model below.
                rRsFile.Close()

                If TipoFileTelematico Then
                    ' Header widths: code 4, 12 blanks, file name 12, 12 blanks, customs section
                    ' 6, 4 blanks, VAT number 16, sede progressive 3, 1 blank, record count 5,
                    ' which makes 75 characters. ContaRecord runs before the file is opened and
                    ' before the transaction starts.
                    strIR = FormattaStringa(strCodiceUA, 4) & Space(12) & FormattaStringa(strCodiceUA & Format(mese, "00") & Format(giorno, "00") & ".I" & udProgressivo.Text, 12) & Space(12) & FormattaStringa(strSezOAA, 6) & Space(4) & FormattaStringa(strPartitaIVA, 16) & FormattaNumero(ProgressivoSede, 3) & Space(1) & FormattaNumero(ContaRecord(), 5)
                End If


                ' The False argument overwrites instead of appending; ASCII encoding writes any
                ' non-ASCII character as '?'.
                myStream = My.Computer.FileSystem.OpenTextFileWriter(NomeFile, False, Encoding.ASCII)
                ' The transaction starts only after the file is open, so a non-null myStream in
                ' the error handler also means there is a transaction to roll back.
                Base.BeginTrans()

                If TipoFileTelematico Then
                    myStream.WriteLine(strIR)
                End If

                ' Each row is made current by setting Row and then read through SelectedItems(0),
                ' so the grid selection moves as the loop runs.
                For I = 0 To rptcListaModelli.RowCount - 1
                    rptcListaModelli.Row = I

                    Dim rowSelezionata = rptcListaModelli.SelectedItems(0).GetRow

                    ' Se il modello è stato selezionato
                    If rowSelezionata.Cells(0).Value = True Then

                        ' All 22 slots are cleared for each model; slot 0 never reaches the file,
                        ' because records are built from slots 1 to 21.
                        For z = 0 To 21
                            ArvFields(z) = ""
                        Next

                        ' Opened with optimistic locking because, in the named layout, this row is
                        ' updated once its records are written.
                        rRsFile.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE ID=" & rowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not rRsFile.EOF Then

                            ' Slots 1 to 3 (EUROX, submitter VAT number 11 wide, reference 6 wide)
                            ' are shared by the frontispiece and all its detail rows. Slot 4 is
                            ' the record kind, '0' here and '1' to '4' for the detail tables; slot
                            ' 5 is '00000' here and the row progressive below.
                            ArvFields(1) = "EUROX"
                            ArvFields(2) = FormattaNumero(strPartitaIVA, 11)
                            ArvFields(3) = FormattaNumero(CStr(N_Riferimento), 6)
                            ArvFields(4) = "0"
                            ArvFields(5) = "00000"
                            ArvFields(6) = FormattaStringa(rRsFile.Fields("TIPO").Value, 1)
                            ArvFields(7) = FormattaNumero(rRsFile.Fields("ANNO").Value, 2)
                            ArvFields(8) = FormattaStringa(rRsFile.Fields("PERIODICITA").Value, 1)

                            ArvFields(9) = FormattaNumero(rRsFile.Fields("PERIODO").Value, 2)
                            ArvFields(10) = FormattaNumero(rRsFile.Fields("PartitaIVA").Value, 11)
                            ArvFields(11) = FormattaNumero(rRsFile.Fields("CONTENUTOELENCHI").Value, 1)
                            ArvFields(12) = FormattaNumero(rRsFile.Fields("CASIPARTICOLARI").Value, 1)
                            ArvFields(13) = FormattaNumero(rRsFile.Fields("DelegatoPartitaIVA").Value, 11)
                            ArvFields(14) = FormattaNumero(rRsFile.Fields("NRIGHE1").Value, 5)
                            ArvFields(15) = FormattaNumero(rRsFile.Fields("AMMONTARERIGHE1").Value, 13)
                            ArvFields(16) = FormattaNumero(rRsFile.Fields("NRIGHE2").Value, 5)
                            ' A negative amount is written as its absolute value minus the last
                            ' digit, 12 wide, followed by LNeg's letter for that digit. For
                            ' example -1234 gives FormattaNumero('123', 12) followed by 't'. Only
                            ' AMMONTARERIGHE2 gets this treatment.
                            If rRsFile.Fields("AMMONTARERIGHE2").Value < 0 Then
                                ArvFields(17) = FormattaNumero(Strings.Left(rRsFile.Fields("AMMONTARERIGHE2").Value * -1, Len(CStr(rRsFile.Fields("AMMONTARERIGHE2").Value * -1)) - 1), 12) & LNeg(rRsFile.Fields("AMMONTARERIGHE2").Value * -1)
                            Else
                                ArvFields(17) = FormattaNumero(rRsFile.Fields("AMMONTARERIGHE2").Value, 13)
                            End If
                            ArvFields(18) = FormattaNumero(rRsFile.Fields("NRIGHE3").Value, 5)
                            ArvFields(19) = FormattaNumero(rRsFile.Fields("AMMONTARERIGHE3").Value, 13)
                            ArvFields(20) = FormattaNumero(rRsFile.Fields("NRIGHE4").Value, 5)
                            ArvFields(21) = FormattaNumero(rRsFile.Fields("AMMONTARERIGHE4").Value, 13)


                            strRR = ""
                            ' Concatenating slots 1 to 21 in order gives the record; unused slots
                            ' hold empty strings and add nothing.
                            For z = 1 To 21
                                strRR = strRR + ArvFields(z)
                            Next z

                            myStream.WriteLine(strRR)


                            ' figure
                            If (rRsFile.Fields("TIPO").Value = "C") Then

                                ' rRsFig is opened and closed once per table, so each Open needs
                                ' the Close that ends the previous loop.
                                rRsFig.Open("SELECT * FROM M_INTRA_1_BIS WHERE ID=" & rowSelezionata.Cells(1).Value & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                                Do While Not rRsFig.EOF

                                    ' Slots 4 to 21 are cleared for each detail row, while slots 1
                                    ' to 3 keep the model's values.
                                    For z = 4 To 21
                                        ArvFields(z) = ""
                                    Next

                                    ' Kind '1' rows: progressive, country, VAT code, euro amount,
                                    ' transaction nature and nomenclature, then the monthly-only
                                    ' columns.
                                    ArvFields(4) = "1"
                                    ArvFields(5) = FormattaNumero(rRsFig.Fields("C01PROGRESSIVO").Value, 5)
                                    ArvFields(6) = FormattaStringa(rRsFig.Fields("C02STATO").Value, 2)
                                    ArvFields(7) = FormattaStringa(rRsFig.Fields("C03CODICEIVA").Value, 12)
                                    ArvFields(8) = FormattaNumero(rRsFig.Fields("C04AMMONTAREEURO").Value, 13)
                                    ArvFields(9) = FormattaStringa(rRsFig.Fields("C05NATURATRANS").Value, 1)
                                    ArvFields(10) = FormattaNumero(rRsFig.Fields("C06NOMENCLATURA").Value, 8)

                                    ' Mass, supplementary units, statistical value, delivery
                                    ' terms, transport mode and the last two codes are filled only
                                    ' for monthly models; quarterly rows end after the
                                    ' nomenclature.
                                    If (rRsFile.Fields("PERIODICITA").Value = "M") Then
                                        ArvFields(11) = FormattaNumero(rRsFig.Fields("C07MASSANETTA").Value, 10)
                                        ArvFields(12) = FormattaNumero(rRsFig.Fields("C08UNITASUPPLEMENTARI").Value, 10)
                                        ArvFields(13) = FormattaNumero(rRsFig.Fields("C09VALSTATEURO").Value, 13)
                                        ArvFields(14) = FormattaStringa(rRsFig.Fields("C10CONCONS").Value, 1)
                                        ArvFields(15) = FormattaNumero(rRsFig.Fields("C11MODOTRASP").Value, 1)
                                        ArvFields(16) = FormattaStringa(rRsFig.Fields("C12PAESEDEST").Value, 2)
                                        ArvFields(17) = FormattaStringa(rRsFig.Fields("C13PROVORIG").Value, 2)
                                    End If
    

                                    strRR = ""
                                    For z = 1 To 21
                                        strRR = strRR + ArvFields(z)
                                    Next z

                                    myStream.WriteLine(strRR)
                                    rRsFig.MoveNext()
                                Loop
                                rRsFig.Close()

                                rRsFig.Open("SELECT * FROM M_INTRA_1_TER WHERE ID=" & rowSelezionata.Cells(1).Value & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                                Do While Not rRsFig.EOF

                                    For z = 4 To 21
                                        ArvFields(z) = ""
                                    Next

                                    ' Kind '2' rows carry reference month, quarter and year,
                                    ' country, VAT code, sign, amount, nature and nomenclature.
                                    ArvFields(4) = "2"
                                    ArvFields(5) = FormattaNumero(rRsFig.Fields("C01PROGRESSIVO").Value, 5)
                                    ArvFields(6) = FormattaNumero(rRsFig.Fields("C02MESE").Value, 2)
                                    ArvFields(7) = FormattaNumero(rRsFig.Fields("C03TRIMESTRE").Value, 1)
                                    ArvFields(8) = FormattaNumero(rRsFig.Fields("C04ANNO").Value, 2)
                                    ArvFields(9) = FormattaStringa(rRsFig.Fields("C05STATO").Value, 2)
                                    ArvFields(10) = FormattaStringa(rRsFig.Fields("C06CODICEIVA").Value, 12)
                                    ArvFields(11) = FormattaStringa(rRsFig.Fields("C07SEGNO").Value, 1)
                                    ArvFields(12) = FormattaNumero(rRsFig.Fields("C08AMMONTAREEURO").Value, 13)
                                    ArvFields(13) = FormattaStringa(rRsFig.Fields("C09NATURATRANS").Value, 1)
                                    ArvFields(14) = FormattaNumero(rRsFig.Fields("C10NOMENCLATURA").Value, 8)

                                    ' Statistical value is written only for monthly models.
                                    If (rRsFile.Fields("PERIODICITA").Value = "M") Then
                                        ArvFields(15) = FormattaNumero(rRsFig.Fields("C11VALSTATEURO").Value, 13)
                                    End If

                                    strRR = ""
                                    For z = 1 To 21
                                        strRR = strRR + ArvFields(z)
                                    Next z

                                    myStream.WriteLine(strRR)
                                    rRsFig.MoveNext()
                                Loop
                                rRsFig.Close()

                                rRsFig.Open("SELECT * FROM M_INTRA_1_QUATER WHERE ID=" & rowSelezionata.Cells(1).Value & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                                Do While Not rRsFig.EOF

                                    For z = 4 To 21
                                        ArvFields(z) = ""
                                    Next

                                    ' Kind '3' rows carry invoice number and date, service code
                                    ' and the one-letter coded columns.
                                    ArvFields(4) = "3"
                                    ArvFields(5) = FormattaNumero(rRsFig.Fields("C01PROGRESSIVO").Value, 5)
                                    ArvFields(6) = FormattaStringa(rRsFig.Fields("C02STATO").Value, 2)
                                    ArvFields(7) = FormattaStringa(rRsFig.Fields("C03CODICEIVA").Value, 12)
                                    ArvFields(8) = FormattaNumero(rRsFig.Fields("C04AMMONTAREEURO").Value, 13)
                                    ArvFields(9) = FormattaStringa(rRsFig.Fields("C05NUMEROFT").Value, 15)
                                    ArvFields(10) = FormattaData(rRsFig.Fields("C06DATAFT").Value)
                                    ArvFields(11) = FormattaNumero(rRsFig.Fields("C07CODICESERVIZIO").Value, 6)
                                    ' Only the first character of each coded column is kept.
                                    ArvFields(12) = FormattaStringa(Strings.Left(rRsFig.Fields("C08MODEROGAZIONE").Value, 1), 1)
                                    ArvFields(13) = FormattaStringa(Strings.Left(rRsFig.Fields("C09MODINCASSO").Value, 1), 1)
                                    ArvFields(14) = FormattaStringa(rRsFig.Fields("C10PAESEPAG").Value, 2)

                                    strRR = ""
                                    For z = 1 To 21
                                        strRR = strRR + ArvFields(z)
                                    Next z

                                    myStream.WriteLine(strRR)
                                    rRsFig.MoveNext()
                                Loop
                                rRsFig.Close()

                                rRsFig.Open("SELECT * FROM M_INTRA_1_QUINQUIES WHERE ID=" & rowSelezionata.Cells(1).Value & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                                Do While Not rRsFig.EOF

                                    For z = 4 To 21
                                        ArvFields(z) = ""
                                    Next

                                    ' Kind '4' rows add customs section, year, protocol and
                                    ' section progressive before the same invoice and service
                                    ' columns.
                                    ArvFields(4) = "4"
                                    ArvFields(5) = FormattaNumero(rRsFig.Fields("C01PROGRESSIVO").Value, 5)

                                    ArvFields(6) = FormattaNumero(rRsFig.Fields("C02SEZDOGANALE").Value, 6)
                                    ArvFields(7) = FormattaNumero(rRsFig.Fields("C03ANNO").Value, 2)
                                    ArvFields(8) = FormattaNumero(rRsFig.Fields("C04PROTOCOLLO").Value, 6)
                                    ArvFields(9) = FormattaNumero(rRsFig.Fields("C05PROGSEZ3").Value, 5)
                                    ArvFields(10) = FormattaStringa(rRsFig.Fields("C06STATO").Value, 2)
                                    ArvFields(11) = FormattaStringa(rRsFig.Fields("C07CODICEIVA").Value, 12)
                                    ArvFields(12) = FormattaNumero(rRsFig.Fields("C08AMMONTAREEURO").Value, 13)
                                    ArvFields(13) = FormattaStringa(rRsFig.Fields("C09NUMEROFT").Value, 15)
                                    ArvFields(14) = FormattaData(rRsFig.Fields("C10DATAFT").Value)
                                    ArvFields(15) = FormattaNumero(rRsFig.Fields("C11CODICESERVIZIO").Value, 6)
                                    ArvFields(16) = FormattaStringa(Strings.Left(rRsFig.Fields("C12MODEROGAZIONE").Value, 1), 1)
                                    ArvFields(17) = FormattaStringa(Strings.Left(rRsFig.Fields("C13MODINCASSO").Value, 1), 1)
                                    ArvFields(18) = FormattaStringa(rRsFig.Fields("C14PAESEPAG").Value, 2)

                                    strRR = ""
                                    For z = 1 To 21
                                        strRR = strRR + ArvFields(z)
                                    Next z

                                    myStream.WriteLine(strRR)

                                    rRsFig.MoveNext()

                                Loop

                                rRsFig.Close()

                            ElseIf rRsFile.Fields("TIPO").Value = "A" Then

                                ' INTRA 2 tables follow the same pattern as INTRA 1 but also carry
                                ' the amount in currency, which shifts the later slots by one.
                                rRsFig.Open("SELECT * FROM M_INTRA_2_BIS WHERE ID=" & rowSelezionata.Cells(1).Value & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                                Do While Not rRsFig.EOF

                                    For z = 4 To 21
                                        ArvFields(z) = ""
                                    Next

                                    ArvFields(4) = "1"
                                    ArvFields(5) = FormattaNumero(rRsFig.Fields("C01PROGRESSIVO").Value, 5)
                                    ArvFields(6) = FormattaStringa(rRsFig.Fields("C02STATO").Value, 2)
                                    ArvFields(7) = FormattaStringa(rRsFig.Fields("C03CODICEIVA").Value, 12)
                                    ArvFields(8) = FormattaNumero(rRsFig.Fields("C04AMMONTAREEURO").Value, 13)
                                    ArvFields(9) = FormattaNumero(rRsFig.Fields("C05AMMONTAREVALUTA").Value, 13)
                                    ArvFields(10) = FormattaStringa(rRsFig.Fields("C06NATURATRANS").Value, 1)
                                    ArvFields(11) = FormattaNumero(rRsFig.Fields("C07NOMENCLATURA").Value, 8)

                                    ' Monthly-only columns again: mass, units, statistical value,
                                    ' delivery, transport and three codes.
                                    If (rRsFile.Fields("PERIODICITA").Value = "M") Then
                                        ArvFields(12) = FormattaNumero(rRsFig.Fields("C08MASSANETTA").Value, 10)
                                        ArvFields(13) = FormattaNumero(rRsFig.Fields("C09UNITASUPPLEMENTARI").Value, 10)
                                        ArvFields(14) = FormattaNumero(rRsFig.Fields("C10VALSTATEURO").Value, 13)
                                        ArvFields(15) = FormattaStringa(rRsFig.Fields("C11CONCONS").Value, 1)
                                        ArvFields(16) = FormattaNumero(rRsFig.Fields("C12MODOTRASP").Value, 1)
                                        ArvFields(17) = FormattaStringa(rRsFig.Fields("C13PAESEPROV").Value, 2)
                                        ArvFields(18) = FormattaStringa(rRsFig.Fields("C14PROVORIG").Value, 2)
                                        ArvFields(19) = FormattaStringa(rRsFig.Fields("C15PROVDEST").Value, 2)

                                    End If


                                    strRR = ""
                                    For z = 1 To 21
                                        strRR = strRR + ArvFields(z)
                                    Next z

                                    myStream.WriteLine(strRR)
                                    rRsFig.MoveNext()
                                Loop
                                rRsFig.Close()

                                rRsFig.Open("SELECT * FROM M_INTRA_2_TER WHERE ID=" & rowSelezionata.Cells(1).Value & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                                Do While Not rRsFig.EOF

                                    For z = 4 To 21
                                        ArvFields(z) = ""
                                    Next

                                    ArvFields(4) = "2"
                                    ArvFields(5) = FormattaNumero(rRsFig.Fields("C01PROGRESSIVO").Value, 5)
                                    ArvFields(6) = FormattaNumero(rRsFig.Fields("C02MESE").Value, 2)
                                    ArvFields(7) = FormattaNumero(rRsFig.Fields("C03TRIMESTRE").Value, 1)
                                    ArvFields(8) = FormattaNumero(rRsFig.Fields("C04ANNO").Value, 2)
                                    ArvFields(9) = FormattaStringa(rRsFig.Fields("C05STATO").Value, 2)
                                    ArvFields(10) = FormattaStringa(rRsFig.Fields("C06CODICEIVA").Value, 12)
                                    ArvFields(11) = FormattaStringa(rRsFig.Fields("C07SEGNO").Value, 1)
                                    ArvFields(12) = FormattaNumero(rRsFig.Fields("C08AMMONTAREEURO").Value, 13)
                                    ArvFields(13) = FormattaNumero(rRsFig.Fields("C09AMMONTAREVALUTA").Value, 13)
                                    ArvFields(14) = FormattaStringa(rRsFig.Fields("C10NATURATRANS").Value, 1)
                                    ArvFields(15) = FormattaNumero(rRsFig.Fields("C11NOMENCLATURA").Value, 8)

                                    ' Statistical value is written only for monthly models.
                                    If (rRsFile.Fields("PERIODICITA").Value = "M") Then
                                        ArvFields(16) = FormattaNumero(rRsFig.Fields("C12VALSTATEURO").Value, 13)
                                    End If

                                    strRR = ""
                                    For z = 1 To 21
                                        strRR = strRR + ArvFields(z)
                                    Next z

                                    myStream.WriteLine(strRR)
                                    rRsFig.MoveNext()
                                Loop
                                rRsFig.Close()

                                rRsFig.Open("SELECT * FROM M_INTRA_2_QUATER WHERE ID=" & rowSelezionata.Cells(1).Value & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                                Do While Not rRsFig.EOF

                                    For z = 4 To 21
                                        ArvFields(z) = ""
                                    Next

                                    ArvFields(4) = "3"
                                    ArvFields(5) = FormattaNumero(rRsFig.Fields("C01PROGRESSIVO").Value, 5)

                                    ArvFields(6) = FormattaStringa(rRsFig.Fields("C02STATO").Value, 2)
                                    ArvFields(7) = FormattaStringa(rRsFig.Fields("C03CODICEIVA").Value, 12)
                                    ArvFields(8) = FormattaNumero(rRsFig.Fields("C04AMMONTAREEURO").Value, 13)
                                    ArvFields(9) = FormattaNumero(rRsFig.Fields("C05AMMONTAREVALUTA").Value, 13)
                                    ArvFields(10) = FormattaStringa(rRsFig.Fields("C06NUMEROFT").Value, 15)
                                    ArvFields(11) = FormattaData(rRsFig.Fields("C07DATAFT").Value)
                                    ArvFields(12) = FormattaNumero(rRsFig.Fields("C08CODICESERVIZIO").Value, 6)
                                    ' Only the first character of each coded column is kept.
                                    ArvFields(13) = FormattaStringa(Strings.Left(rRsFig.Fields("C09MODEROGAZIONE").Value, 1), 1)
                                    ArvFields(14) = FormattaStringa(Strings.Left(rRsFig.Fields("C10MODINCASSO").Value, 1), 1)
                                    ArvFields(15) = FormattaStringa(rRsFig.Fields("C11PAESEPAG").Value, 2)

                                    strRR = ""
                                    For z = 1 To 21
                                        strRR = strRR + ArvFields(z)
                                    Next z

                                    myStream.WriteLine(strRR)
                                    rRsFig.MoveNext()

                                Loop
                                rRsFig.Close()

                                rRsFig.Open("SELECT * FROM M_INTRA_2_QUINQUIES WHERE ID=" & rowSelezionata.Cells(1).Value & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                                Do While Not rRsFig.EOF

                                    For z = 4 To 21
                                        ArvFields(z) = ""
                                    Next

                                    ArvFields(4) = "4"
                                    ArvFields(5) = FormattaNumero(rRsFig.Fields("C01PROGRESSIVO").Value, 5)
                                    ArvFields(6) = FormattaNumero(rRsFig.Fields("C02SEZDOGANALE").Value, 6)
                                    ArvFields(7) = FormattaNumero(rRsFig.Fields("C03ANNO").Value, 2)
                                    ArvFields(8) = FormattaNumero(rRsFig.Fields("C04PROTOCOLLO").Value, 6)
                                    ArvFields(9) = FormattaNumero(rRsFig.Fields("C05PROGSEZ3").Value, 5)
                                    ArvFields(10) = FormattaStringa(rRsFig.Fields("C06STATO").Value, 2)
                                    ArvFields(11) = FormattaStringa(rRsFig.Fields("C07CODICEIVA").Value, 12)
                                    ArvFields(12) = FormattaNumero(rRsFig.Fields("C08AMMONTAREEURO").Value, 13)
                                    ArvFields(13) = FormattaNumero(rRsFig.Fields("C09AMMONTAREVALUTA").Value, 13)
                                    ArvFields(14) = FormattaStringa(rRsFig.Fields("C10NUMEROFT").Value, 15)

                                    ' Only in this table is the date checked with IsDate first; a
                                    ' value that is not a date, such as a null, becomes six blanks
                                    ' without going through FormattaData.
                                    If IsDate(rRsFig.Fields("C11DATAFT").Value) Then
                                        ArvFields(15) = FormattaData(rRsFig.Fields("C11DATAFT").Value)
                                    Else
                                        ArvFields(15) = "      "
                                    End If
                                    ArvFields(16) = FormattaNumero(rRsFig.Fields("C12CODICESERVIZIO").Value, 6)
                                    ArvFields(17) = FormattaStringa(Strings.Left(rRsFig.Fields("C13MODEROGAZIONE").Value, 1), 1)
                                    ArvFields(18) = FormattaStringa(Strings.Left(rRsFig.Fields("C14MODINCASSO").Value, 1), 1)
                                    ArvFields(19) = FormattaStringa(rRsFig.Fields("C15PAESEPAG").Value, 2)

                                    strRR = ""
                                    For z = 1 To 21
                                        strRR = strRR + ArvFields(z)
                                    Next z

                                    myStream.WriteLine(strRR)

                                    rRsFig.MoveNext()

                                Loop
                                rRsFig.Close()
                            End If


                            ' Only the named layout stamps the model, so simplified runs leave
                            ' models listed as unsent.
                            If TipoFileTelematico Then
                                ' Se la riga del modello è generata nel file si imposta la data e il progressivo del file nel modello
                                rRsFile.Fields("DataFile").Value = CDate(FormatDateTime(dtpData.Value, DateFormat.ShortDate))
                                rRsFile.Fields("NFile").Value = CInt(udProgressivo.Text)
                                rRsFile.Fields("NRIFERIMENTO").Value = N_Riferimento
                                rRsFile.Update()
                            End If

                        End If

                        ' Closed for every ticked row, found or not, so the next iteration can
                        ' reopen it.
                        rRsFile.Close()

                        ' The reference advances for every ticked row, even one whose ID is no
                        ' longer found.
                        N_Riferimento = N_Riferimento + 1

                    End If


                Next I

                FileClose(1)
                myStream.Close()
                ' The commit comes after the stream is closed, so the stamps are kept only when
                ' the whole file was written without error.
                Base.CommitTrans()

                Cursor = Cursors.Default
                Me.Enabled = True

                ' The success message appears only after the form is enabled again.
                MsgBox("Creazione file terminata.", MsgBoxStyle.Information, Me.Text)

                ' Reloading refreshes the proposed reference and progressive from the stamps just
                ' saved.
                If Trim(cmbCodiceUA.SelectedValue) <> "" Then
                    RichiamaModelli()
                End If
            End If
        End If

        Exit Sub
' This handler does not resume, so the run stops at the first error.
L0:
        GestioneERRORE(Me.Text)
        If myStream IsNot Nothing Then
            myStream.Close()
            File.Delete(NomeFile)
            Base.RollbackTrans()
        End If
        Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Maps the last character to a letter, '0' to 'p' up to '9' to 'y', so that the final digit of
    ''' a negative amount also carries its sign; any other character gives 'p'. For example '560'
    ''' gives 'p' and '1239' gives 'y'.
    ''' </summary>
    Private Function LNeg(ByVal Numero As String) As String
        Dim mLng As String = "p"
        Dim Lettera As String = Strings.Right(Numero, 1)

        If Lettera = "0" Then
            mLng = "p"
        ElseIf Lettera = "1" Then
            mLng = "q"
        ElseIf Lettera = "2" Then
            mLng = "r"
        ElseIf Lettera = "3" Then
            mLng = "s"
        ElseIf Lettera = "4" Then
            mLng = "t"
        ElseIf Lettera = "5" Then
            mLng = "u"
        ElseIf Lettera = "6" Then
            mLng = "v"
        ElseIf Lettera = "7" Then
            mLng = "w"
        ElseIf Lettera = "8" Then
            mLng = "x"
        ElseIf Lettera = "9" Then
            mLng = "y"
        End If

        LNeg = mLng
    End Function

    ''' <summary>
    ''' Returns the record count for the header: 1 for the header itself, plus, for each ticked row,
    ''' 1 when its frontispiece exists and one for each row with that ID in all eight detail tables,
    ''' INTRA 1 and INTRA 2 alike. For example one ticked model with 3 rows in M_INTRA_1_BIS and
    ''' none elsewhere gives 5.
    ''' </summary>
    Private Function ContaRecord() As Long
        On Error GoTo L0

        Dim I As Integer
        Dim rRs As New ADODB.Recordset
        Dim RowSelezionata As Janus.Windows.GridEX.GridEXRow


        ' The function name serves as the running total.
        ContaRecord = 1

        For I = 0 To rptcListaModelli.RowCount - 1
            ' Rows are visited by moving Row, the same way cmdTelematico_Click does, so both see
            ' the same ticks.
            rptcListaModelli.Row = I
            RowSelezionata = rptcListaModelli.SelectedItems(0).GetRow

            ' Se il modello è stato selezionato
            If RowSelezionata.Cells(0).Value = True Then
                ' One Recordset object is reopened and closed for each table in turn; each Open
                ' needs the previous Close.
                rRs.Open("SELECT ID FROM M_INTRA_FRONTESPIZIO WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rRs.EOF Then
                    ContaRecord = ContaRecord + 1
                End If
                rRs.Close()

                rRs.Open("SELECT ID FROM M_INTRA_1_BIS WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rRs.EOF
                    ContaRecord = ContaRecord + 1
                    rRs.MoveNext()
                Loop
                rRs.Close()

                rRs.Open("SELECT ID FROM M_INTRA_1_TER WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rRs.EOF
                    ContaRecord = ContaRecord + 1
                    rRs.MoveNext()
                Loop
                rRs.Close()

                rRs.Open("SELECT ID FROM M_INTRA_1_QUATER WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rRs.EOF
                    ContaRecord = ContaRecord + 1
                    rRs.MoveNext()
                Loop
                rRs.Close()

                rRs.Open("SELECT ID FROM M_INTRA_1_QUINQUIES WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rRs.EOF
                    ContaRecord = ContaRecord + 1
                    rRs.MoveNext()
                Loop
                rRs.Close()
                rRs.Open("SELECT ID FROM M_INTRA_2_BIS WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rRs.EOF
                    ContaRecord = ContaRecord + 1
                    rRs.MoveNext()
                Loop
                rRs.Close()


                rRs.Open("SELECT ID FROM M_INTRA_2_TER WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rRs.EOF
                    ContaRecord = ContaRecord + 1
                    rRs.MoveNext()
                Loop
                rRs.Close()

                rRs.Open("SELECT ID FROM M_INTRA_2_QUATER WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rRs.EOF
                    ContaRecord = ContaRecord + 1
                    rRs.MoveNext()
                Loop
                rRs.Close()

                rRs.Open("SELECT ID FROM M_INTRA_2_QUINQUIES WHERE ID=" & RowSelezionata.Cells(1).Value & "", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rRs.EOF
                    ContaRecord = ContaRecord + 1
                    rRs.MoveNext()
                Loop
                rRs.Close()
            End If
        Next

        Exit Function
L0:
        ' Each error is reported and Resume Next continues with the following statement.
        GestioneERRORE(Me.Text)
        Resume Next
    End Function

    ''' <summary>
    ''' Fits text to exactly Lung characters: longer text is cut and shorter text is padded with
    ''' trailing spaces. For example ('AB', 4) gives 'AB  ' and ('ABCDE', 3) gives 'ABC'; Nothing
    ''' has length 0, so it gives Lung spaces.
    ''' </summary>
    Private Function FormattaStringa(ByVal Stringa As String, ByVal Lung As Integer) As String
        Dim Ln As Integer = 0
        If Len(Stringa) > Lung Then
            Stringa = Strings.Left(Stringa, Lung)
        End If
        Ln = Lung - Len(Stringa)
        FormattaStringa = Stringa & Space(Ln)
        If Len(FormattaStringa) <> Lung And Len(FormattaStringa) = 0 Then
            FormattaStringa = Space(Lung)
        End If
    End Function


    ''' <summary>
    ''' Removes every '/' from the date text and turns a blank result into six spaces; for example
    ''' '05/03/15' gives '050315'. The length of a non-blank result is not adjusted, so it depends
    ''' on the text passed in.
    ''' </summary>
    Private Function FormattaData(ByVal DData As String) As String
        Dim StrRit As String = ""

        StrRit = Replace(DData, "/", "")
        If Trim(StrRit) = "" Then
            StrRit = "      "
        End If

        FormattaData = StrRit
    End Function


    ''' <summary>
    ''' Returns True only when a code is selected, the grid has rows and at least one row is ticked;
    ''' the first check that fails shows its message, moves focus where relevant and returns False.
    ''' </summary>
    Private Function Controlladati() As Boolean
        Dim I As Integer
        Dim RowSelezionata As Janus.Windows.GridEX.GridEXRow
        Dim SelezionatoAlmenoUn As Boolean

        Controlladati = True

        If Trim(cmbCodiceUA.SelectedValue) = "" Then
            MsgBox("Campo 'Codice utente abilitato' obbligatorio.", MsgBoxStyle.Exclamation, "Controllo")
            cmbCodiceUA.Focus()
            Controlladati = False
            Exit Function
        End If

        If rptcListaModelli.RecordCount = 0 Then
            MsgBox("Non esistono modelli in elenco.", MsgBoxStyle.Exclamation, "Controllo")
            Controlladati = False
            Exit Function
        End If

        SelezionatoAlmenoUn = False
        ' The scan does not stop at the first ticked row; it visits every row and leaves the grid
        ' selection on the last one.
        For I = 0 To rptcListaModelli.RowCount - 1
            rptcListaModelli.Row = I
            RowSelezionata = rptcListaModelli.SelectedItems(0).GetRow

            If RowSelezionata.Cells(0).Value = True Then
                SelezionatoAlmenoUn = True
            End If
        Next

        If SelezionatoAlmenoUn = False Then
            MsgBox("Non è stato selezionato nessun modello in elenco.", MsgBoxStyle.Exclamation, "Controllo")
            Controlladati = False
            Exit Function
        End If


    End Function

    ''' <summary>
    ''' Close raises FormClosing, which shows frmInputAzienda before the form is disposed.
    ''' </summary>
    Private Sub cmdCambioAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCambioAzienda.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Proposes the next reference as the highest non-zero NRiferimento for the current filter plus
    ''' one, so 41 gives 42. With no such reference in Base the result is 1, unless the archive
    ''' database named by the stored Connessione setting exists and has a reference, in which case
    ''' that maximum plus one is used.
    ''' </summary>
    Private Function NumeroRiferimentoModello() As Long
        On Error GoTo L0

        Dim rRs As New ADODB.Recordset
        Dim strSql As String = ""

        If chkEntratel.Checked Then
            If chkConDelegato.Checked Then
                strSql = "DelegatoPartitaIVA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "' AND CodiceUA='ZENT'"
            Else
                strSql = "PartitaIVA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "' AND CodiceUA='ZENT'"
            End If
        Else
            strSql = "CodiceUA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "'"
        End If
        ' Sorting descending puts the maximum in the first row, so only the first row is read.
        rRs.Open("SELECT NRiferimento FROM M_INTRA_FRONTESPIZIO WHERE " & strSql & " AND NRiferimento<>0 ORDER BY NRiferimento DESC", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rRs.EOF Then
            NumeroRiferimentoModello = rRs.Fields("NRiferimento").Value + 1
        Else
            NumeroRiferimentoModello = 1

            Dim Conn As ADODB.Connection
            Dim strStringaConnessione As String = ""
            Dim PercorsoArchivio As String = ""
            Conn = New ADODB.Connection
            Dim rRsInterna As New ADODB.Recordset

            'Se non trovato nel primo file .mdb, lo cerca nell'archivio storico
            PercorsoArchivio = GetSetting("Intrastat2014", "Costanti", "Connessione", "")
            If Trim(PercorsoArchivio) <> "" Then
                If File.Exists(PercorsoArchivio) Then
                    strStringaConnessione = "Provider=Microsoft.Jet.OLEDB.4.0" & _
                                                      ";Data Source=" & PercorsoArchivio & _
                                                      ";Mode=ReadWrite|Share Deny None" & _
                                                      ";Persist Security Info=False" & _
                                                      ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"

                    Conn.ConnectionString = strStringaConnessione
                    Conn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                    ' The archive connection is opened only for this lookup and closed right after
                    ' it.
                    Conn.Open()

                    ' The archive query does not exclude zero, so an archive maximum of 0 gives 1.
                    rRsInterna.Open("SELECT NRiferimento FROM M_INTRA_FRONTESPIZIO WHERE " & strSql & " ORDER BY NRiferimento DESC", Conn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)

                    If Not rRsInterna.EOF Then
                        NumeroRiferimentoModello = rRsInterna.Fields("NRiferimento").Value + 1
                    End If

                    rRsInterna.Close()
                    Conn.Close()
                End If
            End If
        End If

        ' rRs is closed on both paths.
        rRs.Close()

        Exit Function
L0:
        GestioneERRORE(Me.Text)
        Resume Next
    End Function

    ''' <summary>
    ''' Next file progressive for the date in dtpData: the highest NFile among models stamped with
    ''' that DataFile, plus one, or 1 when there are none. For example files 1 and 2 made that day
    ''' give 3.
    ''' </summary>
    Private Function NumeroProgressivoInvio() As Integer
        On Error GoTo L0

        Dim rRs As New ADODB.Recordset
        Dim strSql As String = ""

        If chkEntratel.Checked Then
            If chkConDelegato.Checked Then
                strSql = "DelegatoPartitaIVA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "' AND CodiceUA='ZENT'"
            Else
                strSql = "PartitaIVA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "' AND CodiceUA='ZENT'"
            End If
        Else
            strSql = "CodiceUA='" & Replace(CStr(cmbCodiceUA.SelectedValue), "'", "''") & "'"
        End If
        ' The date is passed to DQ together with the month-first pattern MM/dd/yyyy.
        rRs.Open("SELECT NFile FROM M_INTRA_FRONTESPIZIO WHERE " & strSql & " AND DataFile=" & _
            DQ(dtpData.Value, "MM/dd/yyyy") & " ORDER BY NFile DESC", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        If Not rRs.EOF Then
            NumeroProgressivoInvio = rRs.Fields("NFile").Value + 1
        Else
            NumeroProgressivoInvio = 1
        End If

        rRs.Close()

        Exit Function
L0:
        GestioneERRORE(Me.Text)
        Resume Next
    End Function

    ''' <summary>
    ''' Reloads at once when a code is selected, so the sent-models option takes effect immediately.
    ''' </summary>
    Private Sub chkModelliInviati_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModelliInviati.CheckedChanged
        If Trim(cmbCodiceUA.SelectedValue) <> "" Then
            RichiamaModelli()
        End If
    End Sub

    ''' <summary>
    ''' The page header joins the combo label, the combo text and the period; the footer shows
    ''' today's date in short form.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        Dim strHeader As String
        strHeader = lblCodiceUA.Text & " "
        strHeader = strHeader & cmbCodiceUA.Text
        If optPeriodo1.Checked Then
            strHeader = " " & strHeader & "Periodicità Mensile. Periodo: " & udMese.Text
        Else
            strHeader = " " & strHeader & "Periodicità Trimestrale. Periodo: " & udTrimestre.Text
        End If
        printDocument.DocumentName = Me.Text
        printDocument.PageHeaderCenter = strHeader
        printDocument.PageFooterCenter = FormatDateTime(Now, DateFormat.ShortDate)
        Dim frmP As New frmPrintPreview
        frmP.Show(printDocument, Me, Me.Text)
    End Sub

    ''' <summary>
    ''' A new date changes the proposed file progressive, so the list is reloaded.
    ''' </summary>
    Private Sub dtpData_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpData.ValueChanged
        If Trim(cmbCodiceUA.SelectedValue) <> "" Then
            RichiamaModelli()
        End If
    End Sub

    ''' <summary>
    ''' Switching mode changes both the label and the meaning of the combo values, so the combo is
    ''' always refilled.
    ''' </summary>
    Private Sub chkEntratel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEntratel.CheckedChanged
        If chkEntratel.Checked Then
            chkConDelegato.Enabled = True
            lblCodiceUA.Text = "Partita IVA Azienda:"
        Else
            ' Unchecking the delegate box raises its handler while the box is still enabled, so
            ' that handler refills the combo too; the label is set afterwards, so the code-mode
            ' text replaces the one that handler sets.
            chkConDelegato.Checked = False
            chkConDelegato.Enabled = False
            lblCodiceUA.Text = "Codice utente abilitato:"
        End If
        RiempiComboAbilitati()
    End Sub

    ''' <summary>
    ''' Fills the combo with a blank first entry followed, per mode, by distinct delegate VAT
    ''' numbers, by distinct company VAT numbers with no delegate under 'ZENT', or by every CodiceUA
    ''' except 'ZENT', each shown as value plus Denominazione. It also resets the period spinners
    ''' and the date, clears the grid and preselects the entry when there is exactly one.
    ''' </summary>
    Private Sub RiempiComboAbilitati()
        Dim rsAnagrafiche As ADODB.Recordset

        cmbCodiceUA.Items.Clear()
        ' The blank entry has an empty value, which every caller treats as "no code selected".
        cmbCodiceUA.Items.Add("", "")

        If chkEntratel.Checked Then
            If chkConDelegato.Checked Then
                'Riempi con delegato (Delegato-Azienda)
                rsAnagrafiche = New ADODB.Recordset
                ' In SQL, DelegatoPartitaIVA<>'' also leaves out nulls, so only delegates actually
                ' filled in are listed.
                rsAnagrafiche.Open("SELECT DelegatoPartitaIVA FROM Anagrafiche WHERE CodiceUA='ZENT' AND DelegatoPartitaIVA<>'' GROUP BY DelegatoPartitaIVA ORDER BY DelegatoPartitaIVA", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rsAnagrafiche.EOF
                    cmbCodiceUA.Items.Add(rsAnagrafiche.Fields("DelegatoPartitaIVA").Value & " - " & Denominazione(rsAnagrafiche.Fields("DelegatoPartitaIVA").Value), rsAnagrafiche.Fields("DelegatoPartitaIVA").Value)
                    rsAnagrafiche.MoveNext()
                Loop
                rsAnagrafiche.Close()
            Else
                'Riempi senza delegato: solo uno (Azienda)
                rsAnagrafiche = New ADODB.Recordset
                ' Both conditions are needed because a null delegate does not match
                ' DelegatoPartitaIVA=''.
                rsAnagrafiche.Open("SELECT PartitaIVA FROM Anagrafiche WHERE (CodiceUA='ZENT' AND DelegatoPartitaIVA='') OR (CodiceUA='ZENT' AND DelegatoPartitaIVA IS NULL) GROUP BY PartitaIVA ORDER BY PartitaIVA", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Do While Not rsAnagrafiche.EOF
                    cmbCodiceUA.Items.Add(rsAnagrafiche.Fields("PartitaIVA").Value & " - " & Denominazione(rsAnagrafiche.Fields("PartitaIVA").Value), rsAnagrafiche.Fields("PartitaIVA").Value)
                    rsAnagrafiche.MoveNext()
                Loop
                rsAnagrafiche.Close()
            End If
        Else
            ' Carica i codici utente abilitato, escluso ZENT
            rsAnagrafiche = New ADODB.Recordset
            rsAnagrafiche.Open("SELECT CodiceUA FROM Anagrafiche WHERE CodiceUA<>'' GROUP BY CodiceUA ORDER BY CodiceUA", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Do While Not rsAnagrafiche.EOF
                ' 'ZENT' is skipped here rather than in the query; it belongs to the Entratel
                ' modes.
                If Not rsAnagrafiche.Fields("CodiceUA").Value = "ZENT" Then
                    cmbCodiceUA.Items.Add(rsAnagrafiche.Fields("CodiceUA").Value & " - " & Denominazione(rsAnagrafiche.Fields("CodiceUA").Value), rsAnagrafiche.Fields("CodiceUA").Value)
                End If
                rsAnagrafiche.MoveNext()
            Loop
            rsAnagrafiche.Close()
        End If

        ' The month spinner defaults to the previous month; in January it shows '12'.
        udMese.Text = Format(Month(DateAdd(DateInterval.Month, -1, Now)), "00")
        ' The quarter spinner defaults to the previous quarter: Month(Now)-1 runs from 0 to 11, so
        ' January to March give '04', April to June '01', and so on.
        Select Case Month(Now) - 1
            Case 0, 1, 2
                udTrimestre.Text = "04"
            Case 3, 4, 5
                udTrimestre.Text = "01"
            Case 6, 7, 8
                udTrimestre.Text = "02"
            Case 9, 10, 11
                udTrimestre.Text = "03"
        End Select
        ' The date is reset to now, which the proposed progressive depends on.
        dtpData.Value = Now

        rptcListaModelli.ClearItems()

        cmbCodiceUA.SelectedIndex = 0

        ' se la combo ha solo un codice dato o l'azienda o il delegato, lo seleziona
        If cmbCodiceUA.Items.Count = 2 Then
            cmbCodiceUA.SelectedIndex = 1
        End If

        ' Se la combo ha selezionato un valore, richiama i modelli.
        If Not cmbCodiceUA.SelectedValue = "" Then
            RichiamaModelli()
        End If
    End Sub

    ''' <summary>
    ''' Sets the label for the chosen VAT number and refills the combo only while the box is
    ''' enabled, that is in Entratel mode; a change made while it is disabled only updates the
    ''' label.
    ''' </summary>
    Private Sub chkConDelegato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConDelegato.CheckedChanged
        If chkConDelegato.Checked Then
            lblCodiceUA.Text = "Partita IVA Delegato:"
        Else
            lblCodiceUA.Text = "Partita IVA Azienda:"
        End If
        If chkConDelegato.Enabled Then
            RiempiComboAbilitati()
        End If
    End Sub

    ''' <summary>
    ''' Choosing the blank entry leaves the grid as it is; any real code reloads it.
    ''' </summary>
    Private Sub cmbCodiceUA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCodiceUA.SelectedIndexChanged
        If Not cmbCodiceUA.SelectedValue = "" Then
            RichiamaModelli()
        End If
    End Sub

    ''' <summary>
    ''' Returns a display name for a combo value from the first matching Anagrafiche row and the
    ''' current mode: the delegate name by delegate VAT number, RagioneSociale and Nome by company
    ''' VAT number, or, by CodiceUA, the delegate name when it is not blank and otherwise
    ''' RagioneSociale and Nome. No match gives an empty string.
    ''' </summary>
    Private Function Denominazione(ByVal CodiceUAPIVA As String) As String
        Dim StrRit As String = ""

        If chkEntratel.Checked Then

            If chkConDelegato.Checked Then

                Dim rsAzienda As New ADODB.Recordset
                rsAzienda.Open("SELECT * FROM Anagrafiche WHERE DelegatoPartitaIVA='" & Replace(CodiceUAPIVA, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rsAzienda.EOF Then
                    If Not IsDBNull(rsAzienda.Fields("DelegatoRagioneSociale").Value) Then
                        StrRit = rsAzienda.Fields("DelegatoRagioneSociale").Value
                    End If
                End If
                rsAzienda.Close()

            Else

                Dim rsDelegato As New ADODB.Recordset
                rsDelegato.Open("SELECT * FROM Anagrafiche WHERE PartitaIVA='" & Replace(CodiceUAPIVA, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rsDelegato.EOF Then
                    If Not IsDBNull(rsDelegato.Fields("RagioneSociale").Value) Then
                        StrRit = rsDelegato.Fields("RagioneSociale").Value
                    End If
                    If Not IsDBNull(rsDelegato.Fields("Nome").Value) Then
                        ' Nome is appended after a space without trimming, so a null
                        ' RagioneSociale leaves a leading space.
                        StrRit = StrRit & " " & rsDelegato.Fields("Nome").Value
                    End If
                End If
                rsDelegato.Close()

            End If

        Else

            Dim rsAnagrafiche As New ADODB.Recordset
            rsAnagrafiche.Open("SELECT * FROM Anagrafiche WHERE CodiceUA='" & Replace(CodiceUAPIVA, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rsAnagrafiche.EOF Then
                If Not IsDBNull(rsAnagrafiche.Fields("DelegatoRagioneSociale").Value) Then
                    StrRit = rsAnagrafiche.Fields("DelegatoRagioneSociale").Value
                End If
                ' The company name is used only when the delegate name is blank or null.
                If Trim(StrRit) = "" Then
                    If Not IsDBNull(rsAnagrafiche.Fields("RagioneSociale").Value) Then
                        StrRit = rsAnagrafiche.Fields("RagioneSociale").Value
                    End If
                    If Not IsDBNull(rsAnagrafiche.Fields("Nome").Value) Then
                        StrRit = StrRit & " " & rsAnagrafiche.Fields("Nome").Value
                    End If
                End If
            End If
            rsAnagrafiche.Close()

        End If

        ' The result is shown after the value and " - " in the combo text, so an empty result
        ' leaves just the value and the separator.
        Denominazione = StrRit

    End Function

End Class
