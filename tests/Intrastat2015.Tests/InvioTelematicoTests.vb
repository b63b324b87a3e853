''' <summary>
''' frmInvioTelematico: the returns of a user code and period, the telematic file written from them
''' (the code behind frmSceltaTipoFile's demo check: its dialog is closed with OK, as a licensed copy
''' closes it), the returns marked as sent (none when writing fails), and the list printed.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class InvioTelematicoTests
    Private Cartella, Scrivania As String

    <SetUp>
    Public Sub Prepara()
        Registra.Cultura()
        Cartella = IO.Path.GetDirectoryName(TestDatabase.Apri())
        ' The folder dialog starts on the desktop, which is the database's folder here.
        Scrivania = Environment.GetEnvironmentVariable("XDG_DESKTOP_DIR")
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Cartella)
        SaveSetting("Intrastat2015", "Costanti", "chkEntratel", "0")
        SaveSetting("Intrastat2015", "Costanti", "chkConDelegato", "0")
        basModulo.TipoFileTelematico = True
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        Registra.Modello("C", "03", 1500, 300)
        Registra.Modello("A", "03", 800, 200)
        Registra.Modello("C", "02", 100, 0)
    End Sub

    <TearDown>
    Public Sub Chiudi()
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Scrivania)
        Registra.ChiudiForm()
    End Sub

    Private Function Invio() As frmInvioTelematico
        Invio = Global.Intrastat2015.My.MyProject.Forms.frmInvioTelematico
        Invio.Show()
        Invio.udMese.Text = "03"
        Invio.cmdRichiamaModelli.PerformClick()
    End Function

    <Test>
    Public Sub ModelliDelPeriodoScelto()
        Dim F = Invio()

        Assert.That(F.cmbCodiceUA.SelectedValue, [Is].EqualTo("AB12"))
        Assert.That(F.rptcListaModelli.RowCount, [Is].EqualTo(2))
        Assert.That(F.txtNRiferimento.Text, [Is].EqualTo("1"))
    End Sub

    <Test>
    Public Sub FileScrittoEModelliSegnatiInviati()
        Dim F = Invio()
        F.dtpData.Value = New Date(2015, 4, 10)

        ' frmSceltaTipoFile (telematic format), the folder and the closing message: all OK.
        Dialoghi.Apri(Sub(d) d.DialogResult = DialogResult.OK, Sub() F.cmdTelematico.PerformClick())

        Dim Righe = IO.File.ReadAllLines(IO.Path.Combine(Cartella, "AB120410.I01"))
        Assert.That(Righe.Length, [Is].EqualTo(7))
        Assert.That(Righe(0).Length, [Is].EqualTo(75))
        Assert.That(Righe(0), Does.StartWith("AB12" & Space(12) & "AB120410.I01" & Space(12) & "028100"))
        Assert.That(Righe(0), Does.EndWith("00007"))
        Assert.That(Righe(1), Does.StartWith("EUROX01234567890000001000000A15M03"))
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM M_INTRA_FRONTESPIZIO WHERE PERIODO='03' AND NFile=1 AND DataFile IS NOT NULL AND NRIFERIMENTO>0"), [Is].EqualTo(2))
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM M_INTRA_FRONTESPIZIO WHERE PERIODO='02' AND DataFile IS NULL"), [Is].EqualTo(1))
        ' Sent returns leave the list.
        Assert.That(F.rptcListaModelli.RowCount, [Is].EqualTo(0))
        Assert.That(F.txtNRiferimento.Text, [Is].EqualTo("3"))
        Assert.That(F.udProgressivo.Text, [Is].EqualTo("02"))
    End Sub

    <Test>
    Public Sub ErroreNelFileNessunModelloSegnatoInviato()
        ' The INTRA-1 return, listed after the INTRA-2 one, has a services row with no invoice number.
        basModulo.Base.Execute("UPDATE M_INTRA_1_QUATER SET C05NUMEROFT=NULL")
        Dim F = Invio()
        F.dtpData.Value = New Date(2015, 4, 10)

        ' Every box and dialog is answered OK, so the error's "Continuare?" does not end the program.
        Dim Testi = Dialoghi.Apri(Sub(d) d.DialogResult = DialogResult.OK, Sub() F.cmdTelematico.PerformClick())

        Assert.That(Testi, Does.Contain("Continuare?").And.Not.Contain("Creazione file terminata."))
        Assert.That(IO.File.Exists(IO.Path.Combine(Cartella, "AB120410.I01")), [Is].False)
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM M_INTRA_FRONTESPIZIO WHERE DataFile IS NOT NULL OR NFile IS NOT NULL"), [Is].EqualTo(0))
        Assert.That(F.rptcListaModelli.RowCount, [Is].EqualTo(2))
        Assert.That(F.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub StampaElenco()
        Dim F = Invio()

        F.cmdStampa.PerformClick()

        Assert.That(Application.OpenForms.OfType(Of frmPrintPreview)().Single().Text, [Is].EqualTo(F.Text))
    End Sub
End Class
