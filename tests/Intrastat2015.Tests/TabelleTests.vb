''' <summary>
''' frmTabelle, opened from frmModello's "Tabelle" menu (RichiamaTabelle): the codes of a table,
''' one added, edited and deleted through the command bar, and the list printed.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class TabelleTests
    Private T As frmTabelle

    <SetUp>
    Public Sub Apri()
        Registra.Cultura()
        TestDatabase.Apri()
        Dim Menu = Global.Intrastat2015.My.MyProject.Forms.frmModello.UiCommandBarMenu
        CType(Menu.Items("Tabelle1"), ToolStripMenuItem).DropDownItems("MODO_TRASP1").PerformClick()
        T = Global.Intrastat2015.My.MyProject.Forms.frmTabelle
    End Sub

    <TearDown>
    Public Sub Chiudi()
        Registra.ChiudiForm()
    End Sub

    ' A key typed in a box, which puts the form in edit mode.
    Private Sub Digita(Casella As TextBox)
        GetType(TextBox).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Casella, {New KeyPressEventArgs("x"c)})
    End Sub

    Private Sub Comando(Nome As String)
        T.UiCommandBarBottoni.Items(Nome).PerformClick()
    End Sub

    <Test>
    Public Sub ElencoDeiCodici()
        Assert.That(T.Visible)
        Assert.That(T.Text, [Is].EqualTo("Tabella Modo di trasporto"))
        Assert.That(T.rptcListaTabella.RowCount, [Is].EqualTo(Registra.Conta("SELECT COUNT(*) FROM MODO_TRASP")).And.GreaterThan(0))
    End Sub

    <Test>
    Public Sub CodiceAggiuntoModificatoEliminato()
        Dim Righe = T.rptcListaTabella.RowCount
        T.txtDato0.Text = "0"
        T.txtDato1.Text = "Prova"
        Digita(T.txtDato1)
        Comando("UiCommandBarBottoniSalva")
        Assert.That(T.rptcListaTabella.RowCount, [Is].EqualTo(Righe + 1))

        ' The new code is the first row (ORDER BY CODICE); a double-click brings it back to edit.
        Registra.DoppioClick(T.rptcListaTabella, 0)
        Assert.That(T.txtDato1.Text, [Is].EqualTo("Prova"))
        T.txtDato1.Text = "Altro"
        Digita(T.txtDato1)
        Comando("UiCommandBarBottoniSalva")
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM MODO_TRASP WHERE CODICE='0' AND DESCRIZIONE='Altro'"), [Is].EqualTo(1))

        Registra.DoppioClick(T.rptcListaTabella, 0)
        Dialoghi.Rispondi(MsgBoxResult.Yes, Sub() Comando("UiCommandBarBottoniElimina"))
        Assert.That(T.rptcListaTabella.RowCount, [Is].EqualTo(Righe))
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM MODO_TRASP WHERE CODICE='0'"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub StampaElenco()
        Comando("UiCommandBarBottoniStampa")

        Dim Anteprima = Application.OpenForms.OfType(Of frmPrintPreview)().Single()
        Assert.That(Anteprima.Text, [Is].EqualTo("Tabella Modo di trasporto"))
    End Sub
End Class
