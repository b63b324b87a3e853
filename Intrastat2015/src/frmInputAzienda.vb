' Shows the company records of the Anagrafiche table in a grid and sends the user from that list
' to the other forms. The grid's third cell holds each company's CodiceANA. Handlers read it from
' the chosen row and either store it in the shared CodAnaAzienda before opening
' frmGestioneModello, or pass it to a new summary form through CodAnaAziendaDaCercare. The shared
' Base connection serves both the list query and the cascading delete. CaricaListaAziende rebuilds
' the list after load, deletion and import, so the grid and the button states follow the table.
Imports Janus.Windows.UI.CommandBars
Imports ADODB
Public Class frmInputAzienda

    Private Sub frmInputAzienda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ControlloAggiornamentoSito(True)

        CaricaListaAziende()

    End Sub


    Private Sub CaricaListaAziende()

        ' After an error GestioneERRORE reports it and Resume L1 goes on from the end of the
        ' routine, so the cursor and Me.Enabled are still restored.
        On Error GoTo L0

        Dim RsAziende As New ADODB.Recordset
        Dim ArrStr(2) As String
        Dim StringaRic As String
        Dim Counter As Int32


        Cursor.Current = Cursors.WaitCursor
        Me.Enabled = False


        ' Clearing first keeps a reload from appending duplicate rows, since this routine runs
        ' again after deletion and import.
        rptcLista.ClearItems()

        RsAziende.Open("SELECT CodiceANA, RagioneSociale, Nome, PartitaIVA FROM Anagrafiche Order by RagioneSociale", Base, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' The buttons that act on an existing company are enabled only when the query returns at
        ' least one row; with an empty table, creating and importing stay available.
        If Not RsAziende.EOF Then
            cmdGestioneIntrastat.Enabled = True
            cmdEliminaAzienda.Enabled = True
            cmdTelematico.Enabled = True
        Else
            cmdGestioneIntrastat.Enabled = False
            cmdEliminaAzienda.Enabled = False
            cmdTelematico.Enabled = False
        End If


        Do While Not RsAziende.EOF

            ' The three cells are reset on each pass so that a null field leaves an empty string
            ' rather than the previous company's value.
            For Counter = 0 To 2
                ArrStr(Counter) = ""
            Next

            If Not IsDBNull(RsAziende.Fields("PartitaIVA").Value) Then ArrStr(0) = RsAziende.Fields("PartitaIVA").Value
            If Not IsDBNull(RsAziende.Fields("RagioneSociale").Value) Then ArrStr(1) = RsAziende.Fields("RagioneSociale").Value
            ' Nome is appended to RagioneSociale after a space: "Alfa" and "Beta" give "Alfa
            ' Beta", while a null RagioneSociale gives " Beta" with a leading space.
            If Not IsDBNull(RsAziende.Fields("Nome").Value) Then ArrStr(1) = ArrStr(1) & " " & RsAziende.Fields("Nome").Value
            If Not IsDBNull(RsAziende.Fields("CodiceANA").Value) Then ArrStr(2) = RsAziende.Fields("CodiceANA").Value

            ' The fourth value passed to AddItem joins VAT number, name and code, each followed by
            ' a space, for example "123 Alfa Beta C1 ".
            StringaRic = ""
            For Counter = 0 To 2
                StringaRic = StringaRic & ArrStr(Counter) & " "
            Next

            rptcLista.AddItem(ArrStr(0), ArrStr(1), ArrStr(2), StringaRic)

            RsAziende.MoveNext()

        Loop

        RsAziende.Close()

        ' Selects the first row after a reload so the buttons enabled above have a company to act
        ' on; skipped when the list is empty.
        If rptcLista.RowCount > 0 Then rptcLista.Row = 0


L1:
        Cursor.Current = Cursors.Default
        Me.Enabled = True

        Exit Sub

L0:
        GestioneERRORE(Me.Text)
        Resume L1

    End Sub


    Private Sub rptcLista_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcLista.RowDoubleClick

        ' Cells(2) is the CodiceANA column filled from ArrStr(2); the global CodAnaAzienda carries
        ' it to frmGestioneModello, which is shown before this form is closed and disposed.
        CodAnaAzienda = e.Row.Cells(2).Value

        frmGestioneModello.Show()
        Me.Close()
        Me.Dispose()

    End Sub


    Private Sub cmdCreaNuova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreaNuova.Click

        ' An empty CodAnaAzienda is what frmGestioneModello receives for a new company, in place
        ' of a code taken from the grid.
        CodAnaAzienda = ""

        frmGestioneModello.Show()
        Me.Close()
        Me.Dispose()


    End Sub

    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click

        ' Closes the shared database connection and then ends the whole application, not just this
        ' form.
        Base.Close()
        End

    End Sub

    
    Private Sub cmdGestioneIntrastat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGestioneIntrastat.Click
        Dim Riga As Janus.Windows.GridEX.GridEXRow

        Riga = rptcLista.SelectedItems(0).GetRow()

        CodAnaAzienda = Riga.Cells(2).Value

        frmGestioneModello.Show()
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub cmdEliminaAzienda_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminaAzienda.Click

        Dim CodiceANA As String = ""
        Dim RagSociale As String = ""
        Dim Riga As Janus.Windows.GridEX.GridEXRow

        Riga = rptcLista.SelectedItems(0).GetRow()
        CodiceANA = Riga.Cells(2).Value
        RagSociale = Riga.Cells(1).Value

        ' vbDefaultButton2 makes No the default answer, so pressing Enter does not delete.
        If MsgBox("Eliminando l'azienda " & RagSociale & " verranno eliminati anche tutti i suoi modelli. Eliminare l'azienda?", vbYesNo + vbQuestion + vbDefaultButton2, "Eliminazione archivio azienda") = vbYes Then

            Cursor = Cursors.WaitCursor

            ' Doubling single quotes lets a code that contains an apostrophe sit inside the quoted
            ' SQL literals below.
            CodiceANA = Replace(CodiceANA, "'", "''")

            ' The INTRA 1 and INTRA 2 model tables and the frontispiece are cleared before the
            ' Anagrafiche row, so the company record is removed last.
            Base.Execute("DELETE * FROM M_INTRA_1_QUINQUIES WHERE CodiceAna='" & CodiceANA & "'")
            Base.Execute("DELETE * FROM M_INTRA_1_QUATER WHERE CodiceAna='" & CodiceANA & "'")
            Base.Execute("DELETE * FROM M_INTRA_1_TER WHERE CodiceAna='" & CodiceANA & "'")
            Base.Execute("DELETE * FROM M_INTRA_1_BIS WHERE CodiceAna='" & CodiceANA & "'")


            Base.Execute("DELETE * FROM M_INTRA_2_QUINQUIES WHERE CodiceAna='" & CodiceANA & "'")
            Base.Execute("DELETE * FROM M_INTRA_2_QUATER WHERE CodiceAna='" & CodiceANA & "'")
            Base.Execute("DELETE * FROM M_INTRA_2_TER WHERE CodiceAna='" & CodiceANA & "'")
            Base.Execute("DELETE * FROM M_INTRA_2_BIS WHERE CodiceAna='" & CodiceANA & "'")
            Base.Execute("DELETE * FROM M_INTRA_2_BIS WHERE CodiceAna='" & CodiceANA & "'")

            Base.Execute("DELETE * FROM M_INTRA_FRONTESPIZIO WHERE CodiceAna='" & CodiceANA & "'")

            Base.Execute("DELETE * FROM Anagrafiche WHERE CodiceAna='" & CodiceANA & "'")

            ' Reloading refreshes the grid and re-evaluates the buttons, disabling them if the
            ' last company was removed.
            CaricaListaAziende()

            Cursor = Cursors.Default

        End If


    End Sub

    Private Sub cmdTelematico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTelematico.Click

        frmInvioTelematico.Show()
        Me.Close()
        Me.Dispose()

    End Sub


    Private Sub txtImportCEE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImportCEE.Click

        ' ShowDialog blocks until the import form closes, so the reload that follows picks up any
        ' companies it added.
        frmImportaFile.ShowDialog()
        CaricaListaAziende()

    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        ApriLink(" http://www.gestionale-fiscale.example/prodotti/intrastat/manuale.aspx")
    End Sub

    Private Sub cmdFaq_Click(sender As Object, e As EventArgs) Handles cmdFaq.Click
        ApriLink(" http://www.gestionale-fiscale.example/prodotti/intrastat/faq.aspx")
    End Sub

    Private Sub cmdRiepilogoTrimetri_Click(sender As Object, e As EventArgs) Handles cmdRiepilogoTrimetri.Click

        Dim Riga As Janus.Windows.GridEX.GridEXRow
        Dim Stampa As frmRiepilogoTrimestri

        ' Returns without action when no row is selected.
        If rptcLista.SelectedItems.Count = 0 Then Exit Sub
        Riga = rptcLista.SelectedItems(0).GetRow()

        Stampa = New frmRiepilogoTrimestri
        ' The code reaches a fresh form instance through its property rather than the global
        ' CodAnaAzienda, and Show(Me) makes this form its owner while the list stays open.
        Stampa.CodAnaAziendaDaCercare = Riga.Cells(2).Value

        Stampa.Show(Me)

    End Sub

    Private Sub cmdRiepilogoAnno_Click(sender As Object, e As EventArgs) Handles cmdRiepilogoAnno.Click


        Dim Riga As Janus.Windows.GridEX.GridEXRow
        Dim Stampa As frmRiepilogoAnno

        If rptcLista.SelectedItems.Count = 0 Then Exit Sub
        Riga = rptcLista.SelectedItems(0).GetRow()

        Stampa = New frmRiepilogoAnno
        ' The yearly summary follows the same pattern as the quarterly one: a new instance, the
        ' selected row's code, and this form as owner.
        Stampa.CodAnaAziendaDaCercare = Riga.Cells(2).Value

        Stampa.Show(Me)

    End Sub
End Class
