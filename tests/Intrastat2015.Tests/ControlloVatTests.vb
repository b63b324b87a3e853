''' <summary>
''' The EU VAT number check against the stand-in, which knows the numbers of stubs/Servizi/vies.txt.
''' </summary>
<TestFixture>
Public Class ControlloVatTests
    Inherits ConServizi

    <Test>
    Public Sub SoloUnNumeroRegistratoEValido()
        ' A new checker for each test, since RestituisciErrorePIVA reads the text the same
        ' instance's last check left.
        Dim Controllo As New clsControlloVAT2015.ControlloVat
        Assert.That(Controllo.ControlloPartitaIVA("IT", "02468013579"), [Is].True)
        Assert.That(Controllo.ControlloPartitaIVA("IT", "12345678901"), [Is].False)
        ' A refused number leaves the error text empty; that is what tells "invalid" apart from
        ' the unavailable service in the next test.
        Assert.That(Controllo.RestituisciErrorePIVA, [Is].Empty)
    End Sub

    <Test>
    Public Sub UnoStatoNonServitoDaIlServizioNonDisponibile()
        Dim Controllo As New clsControlloVAT2015.ControlloVat
        ' Here the result is False too, and only the error text shows that the service, not the
        ' number, failed.
        Assert.That(Controllo.ControlloPartitaIVA("PT", "123456789"), [Is].False)
        Assert.That(Controllo.RestituisciErrorePIVA, [Is].EqualTo("Servizio non disponibile, riprovare più tardi"))
    End Sub

    <Test>
    Public Sub VerificaVATElencaSoloLaRigaErrata()
        TestDatabase.Apri()
        Dim Modello = Global.Intrastat2015.My.MyProject.Forms.frmModello
        Modello.CostruisciModello("C")
        ' Rows go straight into the grid with AddItem, not through AggiungiRiga; the third value
        ' is the VAT number that the check reads.
        Modello.rptcListaBis.AddItem(1, "IT", "02468013579", 1000, "1", "84713000", 10, 5, 1000, "E", 3, "FR", "MI", "Mensile per opzione")
        Modello.rptcListaBis.AddItem(2, "DE", "135792468", 500, "1", "84713000", 4, 2, 500, "E", 3, "DE", "MI", "Mensile per opzione")
        Dim Verifica = Global.Intrastat2015.My.MyProject.Forms.frmVerificaVAT
        ' Loads the return's context into the default frmVerificaVAT before it is shown.
        Verifica.ControlloVAT("1", Modello.Text, "Mensile", "01", "Ditta di prova", "C")
        Verifica.Show()
        ' The check runs on the window's first activation, which Mono under Xvfb does not report; its
        ' button runs the same check.
        Verifica.cmdRicontrolla.PerformClick()
        Dim Errati = Verifica.rptcListaCodiciIVAErrati
        Assert.That(Errati.RowCount, [Is].EqualTo(1))
        Errati.Row = 0
        ' In the error list, Cells(2) holds the VAT number and Cells(4) its message; only the DE
        ' row is expected there.
        Assert.That(Errati.SelectedItems(0).GetRow.Cells(2).Value, [Is].EqualTo("135792468"))
        Assert.That(Errati.SelectedItems(0).GetRow.Cells(4).Value, [Is].EqualTo("Codice IVA errato."))
        ' Both are default instances, so closing and disposing them keeps them out of later tests.
        Verifica.Close()
        Modello.Dispose()
    End Sub
End Class
