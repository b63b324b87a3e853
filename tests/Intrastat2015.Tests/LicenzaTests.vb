''' <summary>
''' Runs the stand-in of the web services (stubs/Servizi, built with the solution) on the port of this
''' assembly's App.config for the tests of the fixtures that inherit it, and stops it after them.
''' </summary>
Public MustInherit Class ConServizi
    Private Servizi As Process

    <OneTimeSetUp>
    Public Sub AvviaServizi()
        Dim Radice = TestContext.CurrentContext.TestDirectory
        Do Until IO.Directory.Exists(IO.Path.Combine(Radice, "stubs/Servizi/bin"))
            Radice = IO.Path.GetDirectoryName(Radice)
        Loop
        Dim Programma = IO.Directory.GetFiles(IO.Path.Combine(Radice, "stubs/Servizi/bin"), "Servizi.exe", IO.SearchOption.AllDirectories)(0)
        Servizi = Process.Start(New ProcessStartInfo("mono", """" & Programma & """ 8731") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The first line says it listens (or nothing, if another stand-in holds the port already).
        Servizi.StandardOutput.ReadLine()
    End Sub

    <OneTimeTearDown>
    Public Sub FermaServizi()
        If Not Servizi.HasExited Then Servizi.Kill()
        Servizi.WaitForExit()
    End Sub

    ''' <summary>The activation check as frmStart makes it: start, pump messages until it has finished.</summary>
    Friend Shared Function Attivazione() As RegistrazioneIntrastat2015.clsRegistrazioneInra2015
        Attivazione = New RegistrazioneIntrastat2015.clsRegistrazioneInra2015
        Attivazione.ControlloAttivazione()
        While Attivazione.FinitoAttivazione() = False
            Application.DoEvents()
        End While
    End Function
End Class

<TestFixture>
Public Class LicenzaTests
    Inherits ConServizi

    <Test>
    Public Sub IlServizioRifiutaLaLicenza()
        Assert.That(Attivazione().PresenzaLicenza(), [Is].False)
    End Sub
End Class

''' <summary>Without any service reachable (no stand-in running).</summary>
<TestFixture>
Public Class LicenzaSenzaServizioTests

    <Test>
    Public Sub SenzaServizioNonCeLicenza()
        Dim Inizio = Now
        Assert.That(ConServizi.Attivazione().PresenzaLicenza(), [Is].False)
        Assert.That(Now - Inizio, [Is].LessThan(TimeSpan.FromSeconds(30)), "the failed call ends the wait, not the time limit")
    End Sub

    <Test>
    Public Sub SenzaLicenzaVersioneDemoMostraIlRinnovo()
        Assert.That(basModulo.VersioneDemo(), [Is].True)
        Dim Rinnovo = Application.OpenForms.OfType(Of frmLicenza)().Single()
        Assert.That(Rinnovo.Visible AndAlso Rinnovo.TopMost)
        Rinnovo.Close()
    End Sub
End Class
