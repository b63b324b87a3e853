''' <summary>
''' The combined-nomenclature look-up of frmRicerca: the only list bound to a DataSet table, whose
''' hidden FULLTEXT field the filter box searches; OK hands back a code only when it has 8 digits.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class GridTests

    <SetUp>
    Public Sub Prepara()
        TestDatabase.Apri()
    End Sub

    <TearDown>
    Public Sub Chiudi()
        Registra.ChiudiForm()
    End Sub

    <Test>
    Public Sub FiltroNomenclaturaEOkRendonoIlCodice()
        Dim R As New frmRicerca
        R.CortruisciRicerca("NOMENCLATURA_COMBINATA", "")
        R.Show()

        R.txtFiltro.Text = "torrefatto"
        R.rptcListaCerca.Row = 3
        R.cmdOk.PerformClick()

        Assert.That(basModulo.RisultatoRicerca, [Is].EqualTo("09012100"))
        Assert.That(R.IsDisposed)
    End Sub

    <Test>
    Public Sub CapitoloDiQuattroCifreNonVieneScelto()
        Dim R As New frmRicerca
        R.CortruisciRicerca("NOMENCLATURA_COMBINATA", "")
        R.Show()
        R.txtFiltro.Text = "8471"
        Assert.That(R.rptcListaCerca.RowCount, [Is].EqualTo(3))

        R.cmdOk.PerformClick()

        Assert.That(basModulo.RisultatoRicerca, [Is].EqualTo(""))
        Assert.That(R.Visible)
    End Sub
End Class
