''' <summary>
''' basConversioni.Conversioni, run as frmStart runs it behind the licence check: Release gets the
''' program's version, and the companies and partners of the previous year's database named by the
''' Intrastat2014 setting are copied once into an empty Anagrafiche.
''' </summary>
<TestFixture>
Public Class ConversioniTests
    ''' <summary>
    ''' The user's real settings, read before the test and written back by Ripristina.
    ''' </summary>
    Private Precedente, Fatta As String

    <SetUp>
    Public Sub Prepara()
        Registra.Cultura()
        ' When the setting is missing, the defaults "" and "No" are what Ripristina writes back.
        Precedente = GetSetting("Intrastat2014", "Costanti", "Connessione", "")
        Fatta = GetSetting("Intrastat2015", "Costanti", "Conversione2014", "No")
    End Sub

    <TearDown>
    Public Sub Ripristina()
        SaveSetting("Intrastat2014", "Costanti", "Connessione", Precedente)
        SaveSetting("Intrastat2015", "Costanti", "Conversione2014", Fatta)
    End Sub

    <Test>
    Public Sub AziendeEClientiDell2014CopiatiUnaVolta()
        ' The 2014 database, filled through the program.
        Dim Dtb2014 = TestDatabase.Apri()
        basModulo.CodAnaAzienda = ""
        ' Saved with a delegate name so the copy can be checked for a field beyond the company's
        ' own.
        basModulo.SalvaAnagraficha("Rossi Srl", "", "IT", "01234567890", False, "Studio Verdi", "IT", "09876543210", "AB12", "028100", "001")
        basModulo.SalvaCliFor("FR", "12345678901", "Dupont SA")
        ' A second call gives an empty database as the current one; Dtb2014 still names the first
        ' file, which becomes the source.
        TestDatabase.Apri()
        SaveSetting("Intrastat2014", "Costanti", "Connessione", Dtb2014)
        ' "No" marks the conversion as not yet done, so the first call copies.
        SaveSetting("Intrastat2015", "Costanti", "Conversione2014", "No")

        Assert.That(basConversioni.Conversioni(), [Is].True)
        ' A second call must not copy again: the single rows counted below in Anagrafiche,
        ' ANA_CLI_FOR and Release show it.
        Assert.That(basConversioni.Conversioni(), [Is].True)

        Dim Rs As New ADODB.Recordset
        Rs.Open("SELECT * FROM Anagrafiche", basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(1))
        Assert.That(Rs("RagioneSociale").Value & "|" & Rs("PartitaIVA").Value & "|" & Rs("DelegatoRagioneSociale").Value & "|" & Rs("CodiceUA").Value, [Is].EqualTo("Rossi Srl|01234567890|Studio Verdi|AB12"))
        Rs.Close()
        Rs.Open("SELECT * FROM ANA_CLI_FOR", basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(1))
        Assert.That(Rs("DENOMINAZIONE").Value, [Is].EqualTo("Dupont SA"))
        Rs.Close()
        Dim V = Global.Intrastat2015.My.MyProject.Application.Info.Version
        Rs.Open("SELECT * FROM Release", basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(1))
        ' "000" pads each part to three digits, so version 1.2.3 gives 001002003, and one
        ' comparison checks all three parts.
        Assert.That(Format(Rs("Major").Value, "000") & Format(Rs("Minor").Value, "000") & Format(Rs("Revision").Value, "000"), [Is].EqualTo(Format(V.Major, "000") & Format(V.Minor, "000") & Format(V.Revision, "000")))
        Rs.Close()
        ' After conversion the flag reads "Si".
        Assert.That(GetSetting("Intrastat2015", "Costanti", "Conversione2014", ""), [Is].EqualTo("Si"))
    End Sub
End Class
