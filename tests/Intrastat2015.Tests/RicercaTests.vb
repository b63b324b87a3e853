''' <summary>
''' frmRicerca.CortruisciRicerca: the look-up list of each table, its filter box, and the code that
''' OK or a double-click hands back to the screen that asked; "Nuovo" in the list of returns.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class RicercaTests

    ''' <summary>
    ''' Each test starts on a fresh database with company AB12.
    ''' </summary>
    <SetUp>
    Public Sub Prepara()
        Registra.Cultura()
        TestDatabase.Apri()
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
    End Sub

    <TearDown>
    Public Sub Chiudi()
        Registra.ChiudiForm()
    End Sub

    ''' <summary>
    ''' One case per table. SalvaCliFor gives ANA_CLI_FOR a row, and the list must match the table's
    ''' row count and hold at least one row.
    ''' </summary>
    <TestCase("NOMENCLATURA_COMBINATA"), TestCase("PAESI_INTERNAZIONALI"), TestCase("STATO"), TestCase("PROVINCE"),
     TestCase("SEZIONI_DOGANALI"), TestCase("MODO_TRASP"), TestCase("COND_CONS"), TestCase("NATURA_TRANS"),
     TestCase("CODICE_SERVIZIO"), TestCase("ANA_CLI_FOR")>
    Public Sub ElencoDellaTabella(Tabella As String)
        basModulo.SalvaCliFor("FR", "12345678901", "Dupont SA")
        Dim R As New frmRicerca

        R.CortruisciRicerca(Tabella, "")

        Assert.That(R.rptcListaCerca.RowCount, [Is].EqualTo(Registra.Conta("SELECT COUNT(*) FROM " & Tabella)).And.GreaterThan(0))
        R.Dispose()
    End Sub

    <Test>
    Public Sub ElencoModelliDellAzienda()
        ' Two INTRA-1 returns and one INTRA-2 return; the "C" list shows only the two INTRA-1
        ' returns.
        Registra.Modello("C", "03", 1500, 300)
        Registra.Modello("C", "04", 700, 0)
        Registra.Modello("A", "03", 800, 200)
        Dim R As New frmRicerca

        R.CortruisciRicerca("Modelli", "C")

        Assert.That(R.rptcListaCerca.RowCount, [Is].EqualTo(2))
        ' Row 0 describes the month 04 return, though the month 03 one was registered first.
        R.rptcListaCerca.Row = 0
        Assert.That(R.rptcListaCerca.SelectedItems(0).GetRow.Cells(6).Value, [Is].EqualTo("Mod. INTRA 1 2015 Mensile 04"))
        R.Dispose()
    End Sub

    <Test>
    Public Sub FiltroRiduceElenco()
        Dim R As New frmRicerca
        R.CortruisciRicerca("STATO", "")

        ' Typing in the filter box alone narrows the list: "FRANCIA" leaves one row, code FR.
        R.txtFiltro.Text = "FRANCIA"

        Assert.That(R.rptcListaCerca.RowCount, [Is].EqualTo(1))
        Assert.That(R.rptcListaCerca.SelectedItems(0).GetRow.Cells(0).Value, [Is].EqualTo("FR"))
        R.Dispose()
    End Sub

    <Test>
    Public Sub OkRendeLaSezioneDoganaleAllaPaginaAzienda()
        Dim P = Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello
        P.Show()

        ' The list opens on its first row, 018100 GENOVA; OK takes it.
        Dialoghi.Rispondi(MsgBoxResult.Ok, Sub() P.cmdHelp2.PerformClick())

        Assert.That(P.txtSezioneDoganale.Text, [Is].EqualTo("018100"))
    End Sub

    <Test>
    Public Sub DoppioClickRendeIlDelegatoAllaPaginaAzienda()
        ' CodAnaAzienda is emptied both before and after SalvaAnagraficha, which stores a company
        ' with delegate 11111111111 and codes CD34, 073100, 002.
        basModulo.CodAnaAzienda = ""
        basModulo.SalvaAnagraficha("Bianchi Spa", "", "IT", "09876543210", False, "Studio Verdi", "IT", "11111111111", "CD34", "073100", "002")
        basModulo.CodAnaAzienda = ""
        Dim P = Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello
        P.Show()

        ' The handler double-clicks row 0 of the look-up list, the delegate's row.
        Dialoghi.Apri(Sub(f) Registra.DoppioClick(CType(f, frmRicerca).rptcListaCerca, 0), Sub() P.cmdHelp1.PerformClick())

        Assert.That(P.txtDelegatoPartitaIVA.Text, [Is].EqualTo("11111111111"))
        ' Leaving the field fills the delegate's codes.
        Assert.That(P.txtCodiceUA.Text & P.txtSezioneDoganale.Text & P.txtProgressivoSede.Text, [Is].EqualTo("CD34073100002"))
    End Sub

    <Test>
    Public Sub NuovoApreUnModelloNuovo()
        Registra.Modello("C", "03", 1500, 300)
        Dim P = Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello
        P.Show()

        ' The list that cmdIntra1 opens gets Nuovo; any other form gets its AcceptButton.
        Dialoghi.Apri(Sub(f) If TypeOf f Is frmRicerca Then CType(f, frmRicerca).cmdNuovo.PerformClick() Else f.AcceptButton.PerformClick(), Sub() P.cmdIntra1.PerformClick())

        ' A new return: InserisciNuovo is set, frmModello has no ID yet, and it is of type C.
        Assert.That(basModulo.InserisciNuovo)
        Assert.That(Global.Intrastat2015.My.MyProject.Forms.frmModello.lblID.Text, [Is].EqualTo(""))
        Assert.That(Registra.Tipo(Global.Intrastat2015.My.MyProject.Forms.frmModello), [Is].EqualTo("C"))
    End Sub
End Class
