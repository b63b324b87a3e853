''' <summary>
''' Printing a return on the PDF forms as frmModello's print command does: IniziaStampa on the
''' shipped templates, then StampaDefinitivamente, whose merged PDF is read back with iTextSharp.
''' The print-date question is answered with its default (today), and xdg-open is a script that
''' notes the file it is handed.
''' </summary>
<TestFixture>
Public Class StampaTests
    Private Apritore, Modelli, VecchioPath, VecchioTemp As String
    Private WithEvents Risposta As New System.Windows.Forms.Timer With {.Interval = 100}

    <OneTimeSetUp>
    Public Sub PreparaApritore()
        Apritore = IO.Path.Combine(IO.Path.GetTempPath(), "Intrastat2015Test", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Apritore)
        IO.File.WriteAllText(IO.Path.Combine(Apritore, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > ""$0.tmp"" && mv ""$0.tmp"" ""$0.txt""" & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(Apritore, "xdg-open")).WaitForExit()
        VecchioPath = Environment.GetEnvironmentVariable("PATH")
        VecchioTemp = Environment.GetEnvironmentVariable("TEMP")
        Environment.SetEnvironmentVariable("PATH", Apritore & ":" & VecchioPath)
        Modelli = TestContext.CurrentContext.TestDirectory
        Do Until IO.Directory.Exists(IO.Path.Combine(Modelli, "Intrastat2015/src/Modelli"))
            Modelli = IO.Path.GetDirectoryName(Modelli)
        Loop
        Modelli = IO.Path.Combine(Modelli, "Intrastat2015/src/Modelli")
    End Sub

    <OneTimeTearDown>
    Public Sub Ripristina()
        Environment.SetEnvironmentVariable("PATH", VecchioPath)
        Environment.SetEnvironmentVariable("TEMP", VecchioTemp)
    End Sub

    <SetUp>
    Public Sub Prepara()
        ' The page files go beside the fresh database.
        Environment.SetEnvironmentVariable("TEMP", IO.Path.GetDirectoryName(TestDatabase.Apri()))
    End Sub

    ' ChiediData's InputBox answered with OK, as the user would.
    Private Sub Risposta_Tick(sender As Object, e As EventArgs) Handles Risposta.Tick
        For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Modal).ToList()
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    Private Function Stampa(ID As Object, Percorso As String) As Boolean
        Dim Crea As New DllModelli2015.clsCreaModelli
        Risposta.Start()
        Stampa = Crea.IniziaStampa(Percorso, CStr(ID), basModulo.ConnessioneVista)
        Risposta.Stop()
        If Stampa Then Crea.StampaDefinitivamente("")
    End Function

    ' The content streams of the pages of the PDF handed to xdg-open (waited for up to 10 s).
    Private Function Pagine() As List(Of String)
        Dim Nota = IO.Path.Combine(Apritore, "xdg-open.txt"), Fine = Now.AddSeconds(10)
        Do Until IO.File.Exists(Nota) OrElse Now > Fine
            Threading.Thread.Sleep(50)
        Loop
        Dim Lettore As New iTextSharp.text.pdf.PdfReader(IO.File.ReadAllText(Nota).Trim())
        IO.File.Delete(Nota)
        Return Enumerable.Range(1, Lettore.NumberOfPages).Select(Function(n) Text.Encoding.ASCII.GetString(Lettore.GetPageContent(n))).ToList()
    End Function

    ' A monthly return of a new company, saved through frmModello: Righe goods rows (INTRA-1 Bis) of
    ' 1000 + n euro to DE 1234567nn, or Righe services corrections (INTRA-2 Quinquies) of 100.4 * n euro;
    ' the lines of Csv are imported through frmImportaCSV into the section of tab Quadro.
    Private Function Modello(Tipo As String, Righe As Integer, Optional Quadro As Integer = 0, Optional Csv As String = "") As String
        Registra.Azienda("ROSSI SRL", "01234567890", "AB12")
        Dim M = Global.Intrastat2015.My.MyProject.Forms.frmModello
        M.CostruisciModello(Tipo)
        M.RichiamaModelloEsistente(0, Tipo)
        M.optPeriodo1.Checked = True
        M.udMese.Text = "03"
        For n = 1 To Righe
            basModulo.DatoImportoVecchio = 0
            If Tipo = "C" Then
                basModulo.DatoImportoNuovo = 1000 + n
                M.AggiungiRiga(M.rptcListaBis, False, "DE", "1234567" & Format(n, "00"), 1000 + n, "1", "84713000", 120, 3, 1001, "E", 3, "DE", "MI", "Mensile per opzione")
            Else
                basModulo.DatoImportoNuovo = 100.4 * n
                M.AggiungiRiga(M.rptcListaQuinquies, False, 1234, 15, 99, 2, "FR", "12345678" & n, 100.4 * n, 100.4 * n, "FT2015-0012" & n, "", "620100", "I - Istantanea", "B - Bonifico", "FR")
            End If
        Next
        If Csv <> "" Then
            Dim File = IO.Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "righi.csv")
            IO.File.WriteAllText(File, Csv)
            M.tabModello.SelectedIndex = Quadro
            Call New frmImportaCSV().ImportaFile(File)
        End If
        GetType(frmModello).GetMethod("Salva", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(M, Nothing)
        Modello = M.lblID.Text
        M.Dispose()
    End Function

    <Test>
    Public Sub Intra1InUnPdfConFrontespizioRigheETotale()
        Assert.That(Stampa(Modello("C", 2), Modelli), [Is].True)
        Dim P = Pagine()
        Assert.That(P.Count, [Is].EqualTo(2))
        Assert.That(P(0), Does.Contain("(01234567890)").And.Contain("(" & Format(Now, "dd/MM/yyyy") & ")").And.Contain("(" & FormatNumber(2003, 0) & ")"))
        Assert.That(P(1), Does.Contain("123456701)").And.Contain("123456702)").And.Contain(FormatNumber(2003, 0) & ")"))
    End Sub

    <Test>
    Public Sub Intra2InUnPdfConFrontespizioRigheETotale()
        Assert.That(Stampa(Modello("A", 2), Modelli), [Is].True)
        Dim P = Pagine()
        Assert.That(P.Count, [Is].EqualTo(2))
        Assert.That(P(0), Does.Contain("(01234567890)"))
        Assert.That(P(1), Does.Contain("123456782)").And.Contain("(FT2015-00122)").And.Contain("(001234)").And.Contain(FormatNumber(301.2, 0) & ")"))
    End Sub

    <Test>
    Public Sub Intra2ConRigheDaCsvSenzaAmmontareInValuta()
        ' Services from a partner in a euro state: the currency amount is left empty.
        Assert.That(Stampa(Modello("A", 0, 3, "FR;12345678901;500;;FT1;010315;620100;I - Istantanea;B - Bonifico;FR" & vbCrLf), Modelli), [Is].True)
        Dim P = Pagine()
        Assert.That(P(0), Does.Contain("(01234567890)"))
        Assert.That(P(1), Does.Contain("12345678901)").And.Contain(FormatNumber(500, 0) & ")"))
    End Sub

    <Test>
    Public Sub SenzaModelliIniziaStampaRestituisceFalse()
        Assert.That(Stampa(1, IO.Path.Combine(Apritore, "Modelli")), [Is].False)
    End Sub

    <Test>
    Public Sub UndiciRigheDannoDuePagineDellAllegato()
        Stampa(Modello("C", 11), Modelli)
        Dim P = Pagine()
        Assert.That(P.Count, [Is].EqualTo(3))
        ' The full page leaves the total blank; the grand total of the 11 rows is on the last page.
        Assert.That(P(1), Does.Contain("123456710)").And.Not.Contain("123456711)").And.Not.Contain(FormatNumber(11066, 0)))
        Assert.That(P(2), Does.Contain("123456711)").And.Contain(FormatNumber(11066, 0) & ")"))
    End Sub
End Class
