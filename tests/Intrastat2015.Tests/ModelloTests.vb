''' <summary>
''' frmModello as frmGestioneModello opens it: rows entered in the four sections (as the row dialogs
''' leave them, or through frmINTRA2Bis), saved with the button bar's Salva, and the return opened
''' again; rows and a section deleted; frmINTRA2Bis refusing a row; a row dialog that stays open
''' when its save prompt is cancelled.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ModelloTests

    ''' <summary>
    ''' Every test starts from a fresh database from TestDatabase.Apri with company AB12 registered,
    ''' so returns saved by one test are never read by another.
    ''' </summary>
    <SetUp>
    Public Sub Prepara()
        TestDatabase.Apri()
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
    End Sub

    ''' <summary>
    ''' Runs after every test, failed ones too; the tests use default instances from My.Forms, which
    ''' otherwise live on into the next test.
    ''' </summary>
    <TearDown>
    Public Sub Chiudi()
        Registra.ChiudiForm()
    End Sub

    ''' <summary>
    ''' Id 0 opens a new return and any other Id the saved return with that ID; Tipo "C" is INTRA-1
    ''' and "A" INTRA-2. Only the recall and Show go through Passo, so a message box raised while
    ''' loading fails the test.
    ''' </summary>
    Private Function Apri(Id As Long, Tipo As String) As frmModello
        Dim M = Global.Intrastat2015.My.MyProject.Forms.frmModello
        M.CostruisciModello(Tipo)
        Passo(Sub()
                  M.RichiamaModelloEsistente(Id, Tipo)
                  M.Show()
              End Sub)
        Return M
    End Function

    ' A step that must show no message: an error box would be answered and make the test fail.
    Private Sub Passo(Azione As Action)
        ' Dialoghi.Rispondi answers every message box with Yes and returns what the boxes said; an
        ' empty result means the step showed none.
        Assert.That(Dialoghi.Rispondi(MsgBoxResult.Yes, Azione), [Is].Empty)
    End Sub

    ' A row as its dialog leaves it: the values Dato(2), Dato(3), ... and the amount it added.
    Private Sub Riga(M As frmModello, Griglia As Janus.Windows.GridEX.GridEX, Importo As Double, ParamArray Valori() As Object)
        ' The old and new amounts are those of a dialog that added a fresh row, so the section
        ' total moves by Importo: the Bis rows of 1500 and 700 give "2/2200", and the Ter row of
        ' -200 gives "1/-200".
        basModulo.DatoImportoVecchio = 0
        basModulo.DatoImportoNuovo = Importo
        Passo(Sub() M.AggiungiRiga(Griglia, False, Valori))
    End Sub

    ' A command of the button bar, or of the menu "Quadro".
    Private Sub Comando(M As frmModello, Nome As String)
        ' Looks on the button bar first. A name it lacks returns Nothing there and is looked up
        ' under menu item "Lista1". A name found in neither leaves Voce as Nothing, and
        ' PerformClick then throws.
        Dim Voce = M.UiCommandBarBottoni.Items(Nome)
        If Voce Is Nothing Then Voce = CType(M.UiCommandBarMenu.Items("Lista1"), ToolStripMenuItem).DropDownItems(Nome)
        Voce.PerformClick()
    End Sub

    Private Function Salva(M As frmModello) As Long
        ' The ID must be read from lblID before Dispose. After the disposal, the next use of
        ' My.Forms.frmModello, as in Apri, gets a new instance.
        Passo(Sub() Comando(M, "cmdSalva2"))
        Salva = CLng(M.lblID.Text)
        M.Dispose()
    End Function

    Private Function Totali(M As frmModello) As String
        ' Gives "rows/total" for the four sections, separated by spaces. CDbl turns each label
        ' into a plain number, so "2/2200" compares the same however the label formats the amount.
        Return M.lblRighe1.Text & "/" & CDbl(M.lblTot1.Text) & " " & M.lblRighe2.Text & "/" & CDbl(M.lblTot2.Text) & " " &
               M.lblRighe3.Text & "/" & CDbl(M.lblTot3.Text) & " " & M.lblRighe4.Text & "/" & CDbl(M.lblTot4.Text)
    End Function

    <Test>
    Public Sub Intra1ConIQuattroQuadriSalvatoERiaperto()
        Dim M = Apri(0, "C")
        M.udMese.Text = "03"
        M.chkCessazione.Checked = True
        ' One row in each section: two Bis rows, one Ter row with sign "-" and 200, one Quater row
        ' and one Quinquies row.
        Riga(M, M.rptcListaBis, 1500, "FR", "12345678901", 1500, "1", "84713000", 10, 5, 1500, "E", 3, "FR", "MI", "Mensile per opzione")
        Riga(M, M.rptcListaBis, 700, "DE", "123456789", 700, "1", "84713000", 2, 0, 700, "F", 1, "DE", "TO", "Mensile per opzione")
        Riga(M, M.rptcListaTer, -200, "02", "0", "15", "DE", "123456789", "-", 200, "2", "84713000", 200)
        Riga(M, M.rptcListaQuater, 300, "DE", "123456789", 300, "12", "15/03/15", "620111", "I", "B", "DE")
        Riga(M, M.rptcListaQuinquies, 100, "028100", "15", "123", "1", "FR", "12345678901", 100, "7", "10/02/15", "620111", "I", "B", "FR")
        Assert.That(Totali(M), [Is].EqualTo("2/2200 1/-200 1/300 1/100"))

        Dim Id = Salva(M)
        ' The saved header keeps 2200 + (-200) = 2000 as the sum of its first two amounts.
        Assert.That(Registra.Conta("SELECT AMMONTARERIGHE1 + AMMONTARERIGHE2 FROM M_INTRA_FRONTESPIZIO WHERE ID=" & Id), [Is].EqualTo(2000))
        Dim R = Apri(Id, "C")

        ' The period option, month and check boxes come back from the saved header.
        Assert.That(R.optPeriodo1.Checked And R.udMese.Text = "03" And R.chkCessazione.Checked And Not R.chkBarrareSeNoPrecMod.Checked)
        Assert.That(Totali(R), [Is].EqualTo("2/2200 1/-200 1/300 1/100"))
        ' Row 1 is the second Bis row, DE for 700, whose cells 12 and 13 keep the province and the
        ' compilation type.
        R.rptcListaBis.Row = 1
        With R.rptcListaBis.SelectedItems(0).GetRow
            Assert.That(.Cells(1).Value & .Cells(2).Value & .Cells(3).Value & .Cells(12).Value & .Cells(13).Value, [Is].EqualTo("DE123456789700TOMensile per opzione"))
        End With
        With R.rptcListaTer.SelectedItems(0).GetRow
            ' The sign and the amount are separate cells: "-" in cell 6 and 200 in cell 7 read as
            ' "-200".
            Assert.That(.Cells(1).Value & "|" & .Cells(4).Value & "|" & .Cells(6).Value & .Cells(7).Value, [Is].EqualTo("2|DE|-200"))
        End With
        Assert.That(R.rptcListaQuater.SelectedItems(0).GetRow.Cells(5).Value, [Is].EqualTo("15/03/15"))
        Assert.That(R.rptcListaQuinquies.SelectedItems(0).GetRow.Cells(5).Value, [Is].EqualTo("FR"))
    End Sub

    <Test>
    Public Sub Intra2TrimestraleConRigoBisDalDialogoModificatoColDoppioClick()
        Dim M = Apri(0, "A")
        M.optPeriodo2.Checked = True
        ' Choosing the quarterly period enables the quarter box and disables the month box.
        Assert.That(M.udTrimestre.Enabled And Not M.udMese.Enabled)
        M.udTrimestre.Text = "2"
        M.optTrim2.Checked = True
        M.chkBarrareSeNoPrecMod.Checked = True
        M.cmbTipoCompilazione.Text = "Trimestrale"
        M.tabModello.SelectedIndex = 1
        ' The handler fills frmINTRA2Bis and clicks its OK. Any other form shown during the insert
        ' is closed with OK.
        Dialoghi.Apri(Sub(f)
                          If TypeOf f Is frmINTRA2Bis Then
                              Dim D = CType(f, frmINTRA2Bis)
                              D.txtDato2.Text = "PL"
                              D.txtDato3.Text = "1234567890"
                              D.txtDato4.Value = 1000
                              D.txtDato5.Value = 4200
                              D.txtDato6.Text = "1"
                              D.txtDato7.Text = "84713000"
                              D.cmdOK.PerformClick()
                          Else
                              f.DialogResult = DialogResult.OK
                          End If
                      End Sub, Sub() Comando(M, "cmdInserisci1"))
        ' The section total counts txtDato4's 1000, not txtDato5's 4200.
        Assert.That(Totali(M), [Is].EqualTo("1/1000 0/0 0/0 0/0"))

        Dim R = Apri(Salva(M), "A")

        Assert.That(R.optPeriodo2.Checked And R.udTrimestre.Text = "2" And R.optTrim2.Checked And R.chkBarrareSeNoPrecMod.Checked And Not R.chkCessazione.Checked)
        Assert.That(R.cmbTipoCompilazione.Text, [Is].EqualTo("Trimestrale"))
        With R.rptcListaBis.SelectedItems(0).GetRow
            Assert.That(.Cells(1).Value & .Cells(2).Value & "|" & .Cells(3).Value & "|" & .Cells(4).Value & "|" & .Cells(15).Value, [Is].EqualTo("PL1234567890|1000|4200|Trimestrale"))
        End With
        ' The double-click goes to the Bis tab, as in the insert above.
        R.tabModello.SelectedIndex = 1
        Dim Stato As String = "", Tipo As String = ""
        ' The state and compilation type are read off the dialog before the amounts change, to
        ' prove it opens filled from the selected row.
        Dialoghi.Apri(Sub(f)
                          Dim D = TryCast(f, frmINTRA2Bis)
                          If D Is Nothing Then f.DialogResult = DialogResult.OK : Exit Sub
                          Stato = D.txtDato2.Text
                          Tipo = D.cmbTipoCompilazione.Text
                          D.txtDato4.Value = 1200
                          D.txtDato5.Value = 5000
                          D.cmdOK.PerformClick()
                      End Sub, Sub() Registra.DoppioClick(R.rptcListaBis, 0))
        Assert.That(Stato & Tipo, [Is].EqualTo("PLTrimestrale"))
        ' The edit replaces the row instead of adding one: still one row, now 1200, and the
        ' section total follows.
        Assert.That(R.rptcListaBis.RowCount, [Is].EqualTo(1))
        Assert.That(CDbl(R.rptcListaBis.SelectedItems(0).GetRow.Cells(3).Value), [Is].EqualTo(1200))
        Assert.That(Totali(R), [Is].EqualTo("1/1200 0/0 0/0 0/0"))
    End Sub

    <Test>
    Public Sub RigoEQuadroEliminatiNonSiRileggono()
        Dim M = Apri(0, "C")
        Riga(M, M.rptcListaBis, 1500, "FR", "12345678901", 1500, "1", "84713000", 10, 5, 1500, "E", 3, "FR", "MI", "Mensile per opzione")
        Riga(M, M.rptcListaBis, 700, "DE", "123456789", 700, "1", "84713000", 2, 0, 700, "F", 1, "DE", "TO", "Mensile per opzione")
        Riga(M, M.rptcListaQuater, 300, "DE", "123456789", 300, "12", "15/03/15", "620111", "I", "B", "DE")
        Dim R = Apri(Salva(M), "C")

        R.tabModello.SelectedIndex = 1
        ' Row 0 is the FR row, so only DE for 700 is left; the confirmation box's text is what
        ' Rispondi returns.
        R.rptcListaBis.Row = 0
        Assert.That(Dialoghi.Rispondi(MsgBoxResult.Yes, Sub() Comando(R, "cmdElimina2")), [Is].EqualTo("Confermi eliminazione rigo selezionato?"))
        ' Tab 3 shows rptcListaQuater; cmdEliminaQuadro1 clears that whole section, not only one
        ' row.
        R.tabModello.SelectedIndex = 3
        Dialoghi.Rispondi(MsgBoxResult.Yes, Sub() Comando(R, "cmdEliminaQuadro1"))
        Assert.That(Totali(R), [Is].EqualTo("1/700 0/0 0/0 0/0"))
        Dim Id = Salva(R)

        Assert.That(Registra.Conta("SELECT COUNT(*) FROM M_INTRA_1_QUATER WHERE ID=" & Id), [Is].EqualTo(0))
        ' One Bis row plus no Quater rows gives 1.
        Assert.That(Registra.Conta("SELECT NRIGHE1 + NRIGHE3 FROM M_INTRA_FRONTESPIZIO WHERE ID=" & Id), [Is].EqualTo(1))
        R = Apri(Id, "C")
        ' Row count, remaining state and Quater row count read as "1DE0".
        Assert.That(R.rptcListaBis.RowCount & R.rptcListaBis.SelectedItems(0).GetRow.Cells(1).Value & R.rptcListaQuater.RowCount, [Is].EqualTo("1DE0"))
    End Sub

    <Test>
    Public Sub RigoQuinquiesEliminatoDaUnModelloRiaperto()
        Dim M = Apri(0, "C")
        Riga(M, M.rptcListaQuinquies, 100, "028100", "15", "123", "1", "FR", "12345678901", 100, "7", "10/02/15", "620111", "I", "B", "FR")
        Riga(M, M.rptcListaQuinquies, 50, "028100", "15", "124", "1", "DE", "123456789", 50, "8", "11/02/15", "620111", "I", "B", "DE")
        Dim R = Apri(Salva(M), "C")

        ' Tab 4 holds the Quinquies section.
        R.tabModello.SelectedIndex = 4
        R.rptcListaQuinquies.Row = 0
        Dialoghi.Rispondi(MsgBoxResult.Yes, Sub() Comando(R, "cmdElimina2"))
        Dim Id = Salva(R)

        ' Of the two saved Quinquies rows, exactly one is left in the table.
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM M_INTRA_1_QUINQUIES WHERE ID=" & Id), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub AnnullaAllaDomandaDiSalvareRestaNelDialogo()
        ' The row dialog on its own, prepared by Rigo as a new row.
        Dim D = Global.Intrastat2015.My.MyProject.Forms.frmINTRA1Bis
        D.Rigo(False, False, False)
        Dim Aperto As Boolean
        Dialoghi.Apri(Sub(f)
                          ' Every form other than D, which is the save prompt raised by D's
                          ' Cancel, is answered with Cancel.
                          If f IsNot D Then f.DialogResult = DialogResult.Cancel : Exit Sub
                          ' BeginInvoke runs once D's modal loop is running. It clicks Cancel and
                          ' notes that DialogResult is still None, so D stays open. It then sets
                          ' Abort, which closes D and lets ShowDialog return.
                          f.BeginInvoke(Sub()
                                            D.cmdCancel.PerformClick()
                                            Aperto = D.DialogResult = DialogResult.None
                                            D.DialogResult = DialogResult.Abort
                                        End Sub)
                      End Sub, Sub() D.ShowDialog())
        Assert.That(Aperto)
    End Sub

    <Test>
    Public Sub Intra2BisSenzaStatoOConStatoInesistenteRifiutato()
        Dim D = Global.Intrastat2015.My.MyProject.Forms.frmINTRA2Bis
        ' Dato(1) is cleared first and checked at the end, proving that refused OKs leave it
        ' untouched.
        basModulo.Dato(1) = ""
        D.Rigo(False, False, False)
        D.Show()
        D.txtDato3.Text = "1234567890"
        D.txtDato4.Value = 1000

        ' An empty state is refused as mandatory, and "XX" as missing from the archive; D stays
        ' visible after both.
        Assert.That(Dialoghi.Rispondi(MsgBoxResult.Ok, Sub() D.cmdOK.PerformClick()), [Is].EqualTo("Campo 'Stato' obbligatorio."))
        D.txtDato2.Text = "XX"
        Assert.That(Dialoghi.Rispondi(MsgBoxResult.Ok, Sub() D.cmdOK.PerformClick()), [Is].EqualTo("Campo 'Stato' inesistente in archivio."))
        Assert.That(D.Visible And basModulo.Dato(1) = "")
    End Sub
End Class
