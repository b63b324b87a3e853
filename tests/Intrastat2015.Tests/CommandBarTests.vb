''' <summary>
''' frmModello's menu bar, button bar and row context menu reach its CommandClick handler once, with
''' the key of the command clicked. The form is never shown, so the commands that close it dispose it
''' without the "Salvo le modifiche?" question.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CommandBarTests

    Private Shared Function Barra(ByVal Modello As Form, ByVal Nome As String) As Janus.Windows.UI.CommandBars.UICommandBar
        Return CType(Modello.Controls.Find(Nome, True)(0), Janus.Windows.UI.CommandBars.UICommandBar)
    End Function

    <Test>
    Public Sub MenuFileTornaAllaSceltaModelliChiudeIlModello()
        Dim Modello As New frmModello
        Dim Chiavi As New List(Of String)
        Dim Menu = Barra(Modello, "UiCommandBarMenu")
        AddHandler Menu.CommandClick, Sub(s, e) Chiavi.Add(e.Command.Key)
        Assert.That(Modello.IsHandleCreated, [Is].False)

        CType(Menu.Items("File1"), ToolStripMenuItem).DropDownItems("cmdCambiaModello1").PerformClick()

        Assert.That(Chiavi, [Is].EqualTo({"cmdCambiaModello"}))
        Assert.That(Modello.IsDisposed, [Is].True)
    End Sub

    <Test>
    Public Sub BottoneInviaFileChiudeIlModello()
        Dim Modello As New frmModello
        Dim Chiavi As New List(Of String)
        AddHandler Barra(Modello, "UiCommandBarBottoni").CommandClick, Sub(s, e) Chiavi.Add("Bottoni " & e.Command.Key)
        AddHandler Barra(Modello, "UiCommandBarMenu").CommandClick, Sub(s, e) Chiavi.Add("Menu " & e.Command.Key)
        Assert.That(Modello.IsHandleCreated, [Is].False)

        Barra(Modello, "UiCommandBarBottoni").Items("cmdInviaFile1").PerformClick()

        Assert.That(Chiavi, [Is].EqualTo({"Bottoni cmdInviaFile"}))
        Assert.That(Modello.IsDisposed, [Is].True)
    End Sub

    <Test>
    Public Sub MenuDelRigoSoloConIlComandoAbilitato()
        Dim Modello As New frmModello
        Dim Manager = Barra(Modello, "UiCommandBarMenu").CommandManager
        Dim Chiavi As New List(Of String)
        AddHandler Manager.ContextMenus(0).CommandClick, Sub(s, e) Chiavi.Add(e.Command.Key)
        Dim Voce = Modello.Controls.Find("rptcListaBis", True)(0).ContextMenuStrip.Items("cmdElimina3")

        ' Disabled in the designer: the click does nothing.
        Voce.PerformClick()
        Assert.That(Chiavi, [Is].Empty)

        Manager.Commands("cmdElimina").IsEnabled = True
        Voce.PerformClick()
        Assert.That(Voce.Enabled, [Is].True)
        Assert.That(Chiavi, [Is].EqualTo({"cmdElimina"}))
        Modello.Dispose()
    End Sub
End Class
