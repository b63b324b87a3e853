''' <summary>
''' The program's start: the splash, the database found through the saved setting, and the
''' activation check, which the stand-in refuses, so the program ends before opening the database.
''' </summary>
<TestFixture>
Public Class AvvioTests
    <Test>
    Public Sub SenzaLicenzaIlProgrammaFinisceDopoLoSplash()
        Dim Dtb = TestDatabase.Apri()
        Dim Home = IO.Path.Combine(IO.Path.GetDirectoryName(Dtb), "home")
        Dim Chiave = IO.Path.Combine(Home, ".mono/registry/CurrentUser/software/vb and vba program settings/intrastat2015/costanti")
        IO.Directory.CreateDirectory(Chiave)
        IO.File.WriteAllText(IO.Path.Combine(Chiave, "values.xml"), "<values><value name=""Connessione"" type=""string"">" & Dtb & "</value></values>")
        Dim Avvio As New ProcessStartInfo("mono", """" & GetType(Intrastat2015.frmStart).Assembly.Location & """") With {.UseShellExecute = False}
        Avvio.EnvironmentVariables("HOME") = Home
        Using Programma = Process.Start(Avvio)
            Assert.That(Programma.WaitForExit(60000), "the program must end when the licence is refused")
            Assert.That(Programma.ExitCode, [Is].EqualTo(0))
        End Using
        ' Behind the check, Conversioni writes the program's version into Release.
        Dim Rs As New ADODB.Recordset
        Rs.Open("SELECT * FROM Release", basModulo.Base, 1, 1)
        Assert.That(Rs.EOF, "the program went past the licence check")
        Rs.Close()
    End Sub
End Class
