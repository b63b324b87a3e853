''' <summary>
''' frmGestioneModello: company and delegate data checked by ControllaDati and saved by
''' SalvaAnagraficha before a return opens through frmSceltaModello (and frmRicerca "Modelli" for
''' an existing one); the Entratel option; "Aggiorna dati" on imported returns.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class GestioneModelloTests

    <SetUp>
    Public Sub Prepara()
        Registra.Cultura()
        TestDatabase.Apri()
        ' An empty company code makes the page treat its fields as a new company.
        basModulo.CodAnaAzienda = ""
    End Sub

    <TearDown>
    Public Sub Chiudi()
        Registra.ChiudiForm()
    End Sub

    ''' <summary>
    ''' Fills the default frmGestioneModello after showing it; Chiudi disposes it, so each test gets
    ''' a new instance from My.Forms.
    ''' </summary>
    Private Function Pagina(PartitaIVA As String, RagioneSociale As String, CodiceUA As String, Sezione As String, Progressivo As String) As frmGestioneModello
        Pagina = Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello
        Pagina.Show()
        Pagina.optPersona2.Checked = True
        Pagina.txtPartitaIVA.Text = PartitaIVA
        Pagina.txtRagioneSociale.Text = RagioneSociale
        Pagina.txtCodiceUA.Text = CodiceUA
        Pagina.txtSezioneDoganale.Text = Sezione
        Pagina.txtProgressivoSede.Text = Progressivo
    End Function

    <Test>
    Public Sub CodiceUtenteNonDiQuattroCaratteriRifiutato()
        Dim P = Pagina("01234567890", "Rossi Srl", "AB1", "028100", "001")

        ' "AB1" has three characters; Rispondi answers each box with OK and returns their joined
        ' text.
        Dim Testo = Dialoghi.Rispondi(MsgBoxResult.Ok, Sub() P.cmdIntra1.PerformClick())

        Assert.That(Testo, Does.Contain("deve essere di 4 caratteri"))
        ' No row in Anagrafiche shows the check stops the button before SalvaAnagraficha.
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM Anagrafiche"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub DatiSalvatiEModelloIntra1NuovoAperto()
        Dim P = Pagina("01234567890", "Rossi Srl", "AB12", "028100", "001")
        P.txtDelegatoRagioneSociale.Text = "Studio Verdi"

        ' frmSceltaModello proposes a new return: its OK takes it.
        Dialoghi.Rispondi(MsgBoxResult.Ok, Sub() P.cmdIntra1.PerformClick())

        Dim Rs As New ADODB.Recordset
        Rs.Open("SELECT * FROM Anagrafiche", basModulo.Base, 1, 1)
        Assert.That(Rs("RagioneSociale").Value & "|" & Rs("PartitaIVA").Value & "|" & Rs("DelegatoRagioneSociale").Value & "|" & Rs("SezioneDoganale").Value, [Is].EqualTo("Rossi Srl|01234567890|Studio Verdi|028100"))
        Rs.Close()
        ' The page is disposed once the return opens.
        Assert.That(P.IsDisposed)
        Assert.That(Global.Intrastat2015.My.MyProject.Forms.frmModello.Visible)
        Assert.That(Registra.Tipo(Global.Intrastat2015.My.MyProject.Forms.frmModello), [Is].EqualTo("C"))
        ' An empty lblID means the return is new and not yet saved.
        Assert.That(Global.Intrastat2015.My.MyProject.Forms.frmModello.lblID.Text, [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub ModelloIntra2EsistenteApertoDallaRicerca()
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        ' Saved first, so frmSceltaModello has an existing type "A" return to propose.
        Dim Id = Registra.Modello("A", "03", 800, 200)
        Dim P = Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello
        P.Show()

        ' frmSceltaModello proposes the existing return; frmRicerca lists it and OK takes it.
        Dialoghi.Rispondi(MsgBoxResult.Ok, Sub() P.cmdIntra2.PerformClick())

        ' The search hands back the return's ID as text.
        Assert.That(basModulo.RisultatoRicerca, [Is].EqualTo(CStr(Id)))
        Assert.That(Registra.Tipo(Global.Intrastat2015.My.MyProject.Forms.frmModello), [Is].EqualTo("A"))
        Assert.That(Global.Intrastat2015.My.MyProject.Forms.frmModello.lblID.Text, [Is].EqualTo(CStr(Id)))
    End Sub

    <Test>
    Public Sub EntratelVuoleUnaSezioneDoganaleInArchivio()
        ' Section "999999" is not in the archive; the user code and progressive are left empty for
        ' the Entratel option to fill.
        Dim P = Pagina("01234567890", "Rossi Srl", "", "999999", "")
        P.chkEntratel.Checked = True
        ' Checking Entratel fills the user code with "ZENT" and the progressive with "001".
        Assert.That(P.txtCodiceUA.Text & P.txtProgressivoSede.Text, [Is].EqualTo("ZENT001"))

        ' The unknown section is refused with a message before anything is saved.
        Assert.That(Dialoghi.Rispondi(MsgBoxResult.Ok, Sub() P.cmdIntra1.PerformClick()), Does.Contain("inesistente in archivio"))

        P.txtSezioneDoganale.Text = "028100"
        ' Cancel closes frmSceltaModello without a return, yet the count below shows the company
        ' was saved with the Entratel codes before that choice.
        Dialoghi.Rispondi(MsgBoxResult.Cancel, Sub() P.cmdIntra1.PerformClick())
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM Anagrafiche WHERE CodiceUA='ZENT' AND ProgressivoSede='001'"), [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub AggiornaDatiCompletaIModelliImportati()
        ' An imported company has no name and no user code, nor have its returns.
        Registra.Azienda("", "01234567890", "")
        Dim Id = Registra.Modello("C", "03", 1500, 300)
        Dim P = Global.Intrastat2015.My.MyProject.Forms.frmGestioneModello
        P.Show()
        ' The update button is visible for this company.
        Assert.That(P.cmdAggiornaDatiAna.Visible)
        P.optPersona2.Checked = True
        P.txtRagioneSociale.Text = "Rossi Srl"
        P.txtCodiceUA.Text = "AB12"
        P.txtSezioneDoganale.Text = "028100"
        P.txtProgressivoSede.Text = "001"

        Dialoghi.Rispondi(MsgBoxResult.Ok, Sub() P.cmdAggiornaDatiAna.PerformClick())

        Dim Rs As New ADODB.Recordset
        ' The return's own copy of the company data now carries the values typed on the page.
        Rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE ID=" & Id, basModulo.Base, 1, 1)
        Assert.That(Rs("RagioneSociale").Value & "|" & Rs("CodiceUA").Value & "|" & Rs("SezioneDoganale").Value, [Is].EqualTo("Rossi Srl|AB12|028100"))
        Rs.Close()
    End Sub
End Class
