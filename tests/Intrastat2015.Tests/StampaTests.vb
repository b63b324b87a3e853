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
        Do Until IO.Directory.Exists(IO.Path.Combine(Modelli, "002_Intrastat2015/src/Modelli"))
            Modelli = IO.Path.GetDirectoryName(Modelli)
        Loop
        Modelli = IO.Path.Combine(Modelli, "002_Intrastat2015/src/Modelli")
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

    Private Function Inserisci(Tabella As String, ParamArray Campi() As Object) As Object
        Dim Rs As New ADODB.Recordset
        Rs.Open("SELECT * FROM " & Tabella & " WHERE ID=0", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Rs.AddNew()
        For i = 0 To Campi.Length - 1 Step 2
            Rs.Fields(Campi(i)).Value = Campi(i + 1)
        Next
        Rs.Update()
        Inserisci = Rs.Fields("ID").Value
        Rs.Close()
    End Function

    Private Function Frontespizio(Tipo As String) As Object
        Return Inserisci("M_INTRA_FRONTESPIZIO", "RagioneSociale", "ROSSI SRL", "PartitaIVA", "01234567890", "TIPO", Tipo, "ANNO", "15", "PERIODICITA", "M", "PERIODO", "03",
                         "CONTENUTOELENCHI", "0", "CASIPARTICOLARI", "0", "DelegatoPartitaIVA", "", "DelegatoRagioneSociale", "")
    End Function

    ' Row n sells 1000 + n euro to DE1234567nn.
    Private Sub RigheBis(ID As Object, Righe As Integer)
        For n = 1 To Righe
            Inserisci("M_INTRA_1_BIS", "ID", ID, "ANNO", "15", "PERIODICITA", "M", "PERIODO", "03", "C01PROGRESSIVO", n, "C02STATO", "DE", "C03CODICEIVA", "DE1234567" & Format(n, "00"),
                      "C04AMMONTAREEURO", 1000 + n, "C05NATURATRANS", "1", "C06NOMENCLATURA", "84713000", "C07MASSANETTA", 120, "C08UNITASUPPLEMENTARI", 3, "C09VALSTATEURO", 1001,
                      "C10CONCONS", "E", "C11MODOTRASP", 3, "C12PAESEDEST", "DE", "C13PROVORIG", "MI")
        Next
    End Sub

    Private Sub RigaQuinquies(ID As Object, n As Integer, PartitaIVA As String, Euro As Double)
        Inserisci("M_INTRA_2_QUINQUIES", "ID", ID, "ANNO", "15", "PERIODICITA", "M", "PERIODO", "03", "C01PROGRESSIVO", n, "C02SEZDOGANALE", 1234, "C03ANNO", 2015,
                  "C04PROTOCOLLO", 99, "C05PROGSEZ3", 2, "C06STATO", "FR", "C07CODICEIVA", PartitaIVA, "C08AMMONTAREEURO", Euro, "C09AMMONTAREVALUTA", Euro,
                  "C10NUMEROFT", "FT2015-0012" & n, "C11DATAFT", "", "C12CODICESERVIZIO", "620100", "C13MODEROGAZIONE", "I", "C14MODINCASSO", "B", "C15PAESEPAG", "FR")
    End Sub

    <Test>
    Public Sub Intra1InUnPdfConFrontespizioRigheETotale()
        Dim ID = Frontespizio("C")
        RigheBis(ID, 2)
        Assert.That(Stampa(ID, Modelli), [Is].True)
        Dim P = Pagine()
        Assert.That(P.Count, [Is].EqualTo(2))
        Assert.That(P(0), Does.Contain("(01234567890)").And.Contain("(" & Format(Now, "dd/MM/yyyy") & ")"))
        Assert.That(P(1), Does.Contain("DE123456701)").And.Contain("DE123456702)").And.Contain(FormatNumber(2003, 0) & ")"))
    End Sub

    <Test>
    Public Sub Intra2InUnPdfConFrontespizioRigheETotale()
        Dim ID = Frontespizio("A")
        RigaQuinquies(ID, 1, "FR1234567890", 2500.4)
        RigaQuinquies(ID, 2, "FR0987654321", 100.4)
        Assert.That(Stampa(ID, Modelli), [Is].True)
        Dim P = Pagine()
        Assert.That(P.Count, [Is].EqualTo(2))
        Assert.That(P(0), Does.Contain("(01234567890)"))
        Assert.That(P(1), Does.Contain("(FR1234567890)").And.Contain("(FT2015-00122)").And.Contain("(001234)").And.Contain(FormatNumber(2600.8, 0) & ")"))
    End Sub

    <Test>
    Public Sub SenzaModelliIniziaStampaRestituisceFalse()
        Assert.That(Stampa(1, IO.Path.Combine(Apritore, "Modelli")), [Is].False)
    End Sub

    <Test>
    Public Sub UndiciRigheDannoDuePagineDellAllegato()
        Dim ID = Frontespizio("C")
        RigheBis(ID, 11)
        Stampa(ID, Modelli)
        Dim P = Pagine()
        Assert.That(P.Count, [Is].EqualTo(3))
        ' The full page leaves the total blank; the grand total of the 11 rows is on the last page.
        Assert.That(P(1), Does.Contain("DE123456710)").And.Not.Contain("DE123456711)").And.Not.Contain(FormatNumber(11066, 0)))
        Assert.That(P(2), Does.Contain("DE123456711)").And.Contain(FormatNumber(11066, 0) & ")"))
    End Sub
End Class
