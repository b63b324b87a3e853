''' <summary>
''' frmInputAzienda, the company list frmStart opens behind the licence check: a new company, an
''' existing one opened by its button or by a double-click, a company deleted with its returns.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class AziendeTests

    <SetUp>
    Public Sub Prepara()
        Registra.Cultura()
        TestDatabase.Apri()
    End Sub

    <TearDown>
    Public Sub Chiudi()
        Registra.ChiudiForm()
    End Sub

    <Test>
    Public Sub CreaNuovaAprePaginaAziendaVuota()
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        Dim Lista = Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda
        Lista.Show()

        Lista.cmdCreaNuova.PerformClick()

        Assert.That(basModulo.CodAnaAzienda, [Is].EqualTo(""))
        Assert.That(Lista.IsDisposed)
        Assert.That(Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello.Visible)
        Assert.That(Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello.txtPartitaIVA.Text, [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub GestioneIntrastatApreAziendaScelta()
        Dim Codice = Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        Registra.Azienda("Bianchi Spa", "09876543210", "CD34")
        Dim Lista = Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda
        Lista.Show()
        Assert.That(Lista.rptcLista.RowCount, [Is].EqualTo(2))

        Lista.rptcLista.Row = 1
        Lista.cmdGestioneIntrastat.PerformClick()

        Assert.That(basModulo.CodAnaAzienda, [Is].EqualTo(Codice))
        Assert.That(Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello.txtRagioneSociale.Text, [Is].EqualTo("Rossi Srl"))
    End Sub

    <Test>
    Public Sub DoppioClickApreAzienda()
        Dim Codice = Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        Dim Lista = Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda
        Lista.Show()

        Registra.DoppioClick(Lista.rptcLista, 0)

        Assert.That(basModulo.CodAnaAzienda, [Is].EqualTo(Codice))
        Assert.That(Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello.txtPartitaIVA.Text, [Is].EqualTo("01234567890"))
    End Sub

    <Test>
    Public Sub EliminaAziendaConISuoiModelli()
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        Registra.Modello("C", "03", 1500, 300)
        Registra.Modello("A", "03", 800, 200)
        Dim Lista = Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda
        Lista.Show()

        Dialoghi.Rispondi(MsgBoxResult.Yes, Sub() Lista.cmdEliminaAzienda.PerformClick())

        Assert.That(Lista.rptcLista.RowCount, [Is].EqualTo(0))
        Assert.That(Lista.cmdEliminaAzienda.Enabled, [Is].False)
        For Each Tabella In {"Anagrafiche", "M_INTRA_FRONTESPIZIO", "M_INTRA_1_BIS", "M_INTRA_1_QUATER", "M_INTRA_2_BIS", "M_INTRA_2_QUATER"}
            Assert.That(Registra.Conta("SELECT COUNT(*) FROM " & Tabella), [Is].EqualTo(0), Tabella)
        Next
    End Sub
End Class

''' <summary>
''' Data entered as the program enters it, for the tests of the screens that read it.
''' </summary>
Public Module Registra

    ''' <summary>The Italian number and date formats frmStart sets before anything else.</summary>
    Public Sub Cultura()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
    End Sub

    ''' <summary>A new company saved by SalvaAnagraficha, which becomes the current one.</summary>
    Public Function Azienda(RagioneSociale As String, PartitaIVA As String, CodiceUA As String) As String
        basModulo.CodAnaAzienda = ""
        basModulo.SalvaAnagraficha(RagioneSociale, "", "IT", PartitaIVA, False, "", "IT", "", CodiceUA, "028100", "001")
        Return basModulo.CodAnaAzienda
    End Function

    ''' <summary>
    ''' A monthly return of the current company, with one goods row (Bis) and one services row
    ''' (Quater) entered as their dialogs enter them, saved by frmModello's Salva; returns its ID.
    ''' </summary>
    Public Function Modello(Tipo As String, Mese As String, Beni As Double, Servizi As Double) As Long
        Dim M = Global.Intrastat2015.My.MyProject.Forms.frmModello
        M.CostruisciModello(Tipo)
        M.RichiamaModelloEsistente(0, Tipo)
        M.optPeriodo1.Checked = True
        M.udMese.Text = Mese
        basModulo.DatoImportoVecchio = 0
        basModulo.DatoImportoNuovo = Beni
        basModulo.Dato(16) = "Mensile per opzione"
        If Tipo = "C" Then
            M.AggiungiRiga(M.rptcListaBis, False, "FR", "12345678901", Beni, "1", "84713000", 10, 5, Beni, "E", 3, "FR", "MI", "Mensile per opzione")
        Else
            M.AggiungiRiga(M.rptcListaBis, False, "FR", "12345678901", Beni, 0, "1", "84713000", 10, 5, Beni, "E", 3, "FR", "MI", "MI")
        End If
        basModulo.DatoImportoNuovo = Servizi
        If Tipo = "C" Then
            M.AggiungiRiga(M.rptcListaQuater, False, "DE", "123456789", Servizi, "12", "15/03/15", "123456", "I - Istantanea", "B - Bonifico", "DE")
        Else
            M.AggiungiRiga(M.rptcListaQuater, False, "DE", "123456789", Servizi, 0, "12", "15/03/15", "123456", "I - Istantanea", "B - Bonifico", "DE")
        End If
        GetType(frmModello).GetMethod("Salva", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(M, Nothing)
        Modello = CLng(M.lblID.Text)
        M.Dispose()
    End Function

    ''' <summary>The type ("C" or "A") of the return frmModello holds.</summary>
    Public Function Tipo(M As frmModello) As String
        Return GetType(frmModello).GetField("TipoModello", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(M)
    End Function

    Public Function Conta(Sql As String) As Integer
        Dim Rs As New ADODB.Recordset
        Rs.Open(Sql, basModulo.Base, 1, 1)
        Conta = CInt(Rs.Fields(0).Value)
        Rs.Close()
    End Function

    ''' <summary>A double-click on row i of a grid, as the user makes it.</summary>
    Public Sub DoppioClick(Griglia As Janus.Windows.GridEX.GridEX, i As Integer)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Griglia, {New DataGridViewCellEventArgs(0, i)})
    End Sub

    ''' <summary>Closes the forms a test left open, without the questions their closing asks.</summary>
    Public Sub ChiudiForm()
        For Each f In Application.OpenForms.OfType(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub
End Module
