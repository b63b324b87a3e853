''' <summary>
''' The summaries opened by the company list's buttons: frmRiepilogoTrimestri (goods and services
''' of the quarter and the four before it) and frmRiepilogoAnno (every period of the year, or of
''' the previous year's database), with the figures of the returns entered; printing.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class RiepiloghiTests
    ''' <summary>
    ''' Holds the Intrastat2014 "Connessione" setting. SetUp empties it and TearDown writes it back,
    ''' so tests read a previous-year database only where they set one.
    ''' </summary>
    Private Precedente As String

    <SetUp>
    Public Sub Prepara()
        Registra.Cultura()
        Precedente = GetSetting("Intrastat2014", "Costanti", "Connessione", "")
        SaveSetting("Intrastat2014", "Costanti", "Connessione", "")
    End Sub

    <TearDown>
    Public Sub Chiudi()
        SaveSetting("Intrastat2014", "Costanti", "Connessione", Precedente)
        Registra.ChiudiForm()
    End Sub

    ''' <summary>
    ''' Selects row i and gives its first cell as text, then every other column as a number, all
    ''' joined by "|", e.g. "1° Trim. Prec.|1500|300|800|200".
    ''' </summary>
    Private Function Riga(Griglia As Janus.Windows.GridEX.GridEX, i As Integer) As String
        Griglia.Row = i
        Dim Celle = Griglia.SelectedItems(0).GetRow.Cells
        Riga = CStr(Celle(0).Value)
        For c = 1 To CType(Griglia, DataGridView).Columns.Count - 1
            Riga = Riga & "|" & CDbl(Celle(c).Value)
        Next
    End Function

    ''' <summary>
    ''' Always the default instance, so calling it twice shows the same list.
    ''' </summary>
    Private Function Lista() As frmInputAzienda
        Lista = Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda
        Lista.Show()
    End Function

    <Test>
    Public Sub TrimestriConLeCifreDeiModelli()
        TestDatabase.Apri()
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        ' Returns in months 02, 03 and 05, read with month 05 as the current period.
        Registra.Modello("C", "02", 1500, 300)
        Registra.Modello("A", "03", 800, 200)
        Registra.Modello("C", "05", 70, 0)

        Lista().cmdRiepilogoTrimetri.PerformClick()
        Dim R = Application.OpenForms.OfType(Of frmRiepilogoTrimestri)().Single()
        R.udMese.Text = "05"
        R.cmdRiepilogoTrimetri.PerformClick()

        Assert.That(R.UiGroupBox1.Text, [Is].EqualTo("Periodo di consultazione: Rossi Srl"))
        Assert.That(R.rptcListaTabella.RowCount, [Is].EqualTo(5))
        ' The current quarter holds only the month 05 return (70). The quarter before sums the
        ' month 02 INTRA-1 return and the month 03 INTRA-2 return.
        Assert.That(Riga(R.rptcListaTabella, 0), [Is].EqualTo("Trim. in corso|70|0|0|0"))
        Assert.That(Riga(R.rptcListaTabella, 1), [Is].EqualTo("1° Trim. Prec.|1500|300|800|200"))
        ' A quarter with no figures is marked "*Assente*" with zeros.
        Assert.That(Riga(R.rptcListaTabella, 4), [Is].EqualTo("4° Trim. Prec. *Assente*|0|0|0|0"))

        R.cmdStampa.PerformClick()
        Assert.That(Application.OpenForms.OfType(Of frmPrintPreview)().Single().Text, [Is].EqualTo("Periodo di consultazione: Rossi Srl Periodo: 05/2015"))
    End Sub

    <Test>
    Public Sub SenzaAziendeNessunRiepilogo()
        ' A database with no company: neither button opens its summary.
        TestDatabase.Apri()

        Lista().cmdRiepilogoTrimetri.PerformClick()
        Lista().cmdRiepilogoAnno.PerformClick()

        Assert.That(Application.OpenForms.OfType(Of frmRiepilogoTrimestri)().Any() Or Application.OpenForms.OfType(Of frmRiepilogoAnno)().Any(), [Is].False)
    End Sub

    <Test>
    Public Sub AnnoCorrenteEPrecedente()
        ' The previous year's database, with a return of the same company code.
        SaveSetting("Intrastat2014", "Costanti", "Connessione", TestDatabase.Apri())
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        Registra.Modello("A", "11", 40, 60)
        TestDatabase.Apri()
        Registra.Azienda("Rossi Srl", "01234567890", "AB12")
        Registra.Modello("C", "03", 1500, 300)
        Registra.Modello("A", "03", 800, 200)

        Lista().cmdRiepilogoAnno.PerformClick()
        Dim R = Application.OpenForms.OfType(Of frmRiepilogoAnno)().Single()

        Assert.That(R.Text, [Is].EqualTo("Riepilogo anno 2015: Rossi Srl"))
        Assert.That(R.rptcListaTabella.RowCount, [Is].EqualTo(1))
        ' Only month 03 appears. The INTRA-1 figures sit in columns 1 and 3, the INTRA-2 figures
        ' in 5 and 7.
        Assert.That(Riga(R.rptcListaTabella, 0), [Is].EqualTo("Mese 03|1500|0|300|0|800|0|200|0"))

        ' Ticking chkAnnoPrec reloads from the 2014 database and renames the window, whose title
        ' the print preview takes.
        R.chkAnnoPrec.Checked = True
        Assert.That(R.Text, [Is].EqualTo("Riepilogo anno 2014: Rossi Srl"))
        Assert.That(R.rptcListaTabella.RowCount, [Is].EqualTo(1))
        Assert.That(Riga(R.rptcListaTabella, 0), [Is].EqualTo("Mese 11|0|0|0|0|40|0|60|0"))

        R.cmdStampa.PerformClick()
        Assert.That(Application.OpenForms.OfType(Of frmPrintPreview)().Single().Text, [Is].EqualTo(R.Text))
    End Sub
End Class
