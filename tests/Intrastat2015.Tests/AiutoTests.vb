''' <summary>
''' The help buttons and links hand their address to the system's opener (xdg-open here: a script
''' that notes what it is handed), and "Informazioni su..." shows the program's data.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class AiutoTests
    ''' <summary>
    ''' Apritore is this test's folder holding the fake xdg-open script, and VecchioPath keeps PATH
    ''' so that Chiudi can put it back after each test.
    ''' </summary>
    Private Apritore, VecchioPath As String

    <SetUp>
    Public Sub Prepara()
        Registra.Cultura()
        TestDatabase.Apri()
        ' A new GUID-named folder for each test, so Aperto can never find a note that an earlier
        ' test's opener left behind.
        Apritore = IO.Path.Combine(IO.Path.GetTempPath(), "Intrastat2015Test", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Apritore)
        ' The script writes its first argument to a .tmp file and then renames it to .txt, so
        ' Aperto, which waits only for the .txt to exist, never reads a half-written note.
        IO.File.WriteAllText(IO.Path.Combine(Apritore, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > ""$0.tmp"" && mv ""$0.tmp"" ""$0.txt""" & vbLf)
        ' Waited for so the script is executable before any button is clicked.
        Process.Start("chmod", "+x " & IO.Path.Combine(Apritore, "xdg-open")).WaitForExit()
        VecchioPath = Environment.GetEnvironmentVariable("PATH")
        ' Putting this folder first makes its xdg-open win over the system one; the ':' separator
        ' is the Unix PATH form.
        Environment.SetEnvironmentVariable("PATH", Apritore & ":" & VecchioPath)
    End Sub

    <TearDown>
    Public Sub Chiudi()
        Environment.SetEnvironmentVariable("PATH", VecchioPath)
        Registra.ChiudiForm()
    End Sub

    ' The address the opener was handed (waited for up to 10 s).
    Private Function Aperto() As String
        ' The deadline is 10 s from now; at 50 ms per poll, that is at most about 200 checks.
        Dim Nota = IO.Path.Combine(Apritore, "xdg-open.txt"), Fine = Now.AddSeconds(10)
        Do Until IO.File.Exists(Nota) OrElse Now > Fine
            Threading.Thread.Sleep(50)
        Loop
        ' If the deadline passes with no note, ReadAllText throws FileNotFoundException, so the
        ' test fails on that exception, not on its assertion.
        Return IO.File.ReadAllText(Nota).Trim()
    End Function

    <Test>
    Public Sub HelpInLinea()
        Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda.Show()
        Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda.cmdHelp.PerformClick()
        Assert.That(Aperto(), Does.EndWith("/intrastat/manuale.aspx"))
    End Sub

    <Test>
    Public Sub Faq()
        Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda.Show()
        Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda.cmdFaq.PerformClick()
        Assert.That(Aperto(), Does.EndWith("/intrastat/faq.aspx"))
    End Sub

    <Test>
    Public Sub FaqDellImportazione()
        Dim F As New frmImportaFile
        F.Show()
        ' OnLinkClicked is protected, so reflection calls it on the label with its first link,
        ' raising LinkClicked as a user's click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.LinkLabel1, {New LinkLabelLinkClickedEventArgs(F.LinkLabel1.Links(0))})
        Assert.That(Aperto(), Does.EndWith("/intrastat/faq.aspx#15"))
    End Sub

    <Test>
    Public Sub InformazioniSu()
        Dim Menu = Global.Intrastat2015.My.MyProject.Forms.frmModello.UiCommandBarMenu
        For Each Voce As ToolStripItem In CType(Menu.Items("MenuAbout1"), ToolStripMenuItem).DropDownItems
            ' Like with a trailing * matches any item whose text starts with "Informazioni", and
            ' each match is clicked.
            If Voce.Text Like "Informazioni*" Then Voce.PerformClick()
        Next
        ' Single throws unless exactly one frmAbout is open, so a second copy also fails the test.
        Assert.That(Application.OpenForms.OfType(Of frmAbout)().Single().Visible)
    End Sub
End Class
