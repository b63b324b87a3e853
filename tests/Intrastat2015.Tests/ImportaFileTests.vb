''' <summary>
''' frmImportaFile, opened by frmInputAzienda's "Importa File": a scambi.cee file (75-character
''' header, EURO lines) creates its company, return and rows; a file of another shape is refused.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ImportaFileTests
    ''' <summary>
    ''' The test database's folder, where each test writes the file it imports.
    ''' </summary>
    Private Cartella As String

    <SetUp>
    Public Sub Prepara()
        Registra.Cultura()
        Cartella = IO.Path.GetDirectoryName(TestDatabase.Apri())
    End Sub

    <TearDown>
    Public Sub Chiudi()
        Registra.ChiudiForm()
    End Sub

    ' Imports File from the company list: the import window's button, then the file in the
    ' open-file dialog; every message is answered OK.
    Private Testo As String

    ''' <summary>
    ''' Opens the company list and presses its "Importa File" button; Dialoghi.Apri hands each modal
    ''' form that opens meanwhile to the handler below.
    ''' </summary>
    Private Function Importa(File As String) As frmInputAzienda
        Importa = Global.Intrastat2015.My.MyProject.Forms.frmInputAzienda
        Importa.Show()
        Dim Lista = Importa
        ' Testo keeps the text of every message box, for the assertions on a refused file.
        Testo = Dialoghi.Apri(
            Sub(f)
                ' frmImportaFile is the modal form the list's button opens; its own txtImportCEE
                ' button starts the import.
                If TypeOf f Is frmImportaFile Then
                    ' Clicked from the message loop, so the answers go on during the import.
                    f.BeginInvoke(New MethodInvoker(Sub()
                                                        CType(f, frmImportaFile).txtImportCEE.PerformClick()
                                                        ' Closing it afterwards ends its modal wait, so the
                                                        ' list's PerformClick returns.
                                                        f.Close()
                                                    End Sub))
                Else
                    ' Every other modal form, whether the open-file dialog or a message box, first
                    ' gets the path set on the default frmImportaFile's OpenFileDialog, then OK.
                    Global.Intrastat2015.My.MyProject.Forms.frmImportaFile.OpenFileDialog.FileName = File
                    f.DialogResult = DialogResult.OK
                End If
            End Sub, Sub() Lista.txtImportCEE.PerformClick())
    End Function

    <Test>
    Public Sub FileScambiCeeCreaAziendaModelloERighi()
        Dim File = IO.Path.Combine(Cartella, "scambi.cee")
        ' A header line and two EURO lines in the scambi.cee layout.
        IO.File.WriteAllLines(File, {
            "AB12" & Space(12) & "AB120410.I01" & Space(12) & "028100" & Space(4) & "01234567890     001 00003",
            "EUROX01234567890000001000000C15M03012345678900000000000000000010000000001500000000000000000000000000000000000000000000000000000000",
            "EUROX01234567890000001100001FR12345678901 0000000001500184713000000000001000000000050000000001500E3FRMI"})

        Dim Lista = Importa(File)

        ' The import adds the new company to the list.
        Assert.That(Lista.rptcLista.RowCount, [Is].EqualTo(1))
        Dim Rs As New ADODB.Recordset
        Rs.Open("SELECT * FROM Anagrafiche", basModulo.Base, 1, 1)
        Assert.That(Rs("PartitaIVA").Value & "|" & Rs("CodiceUA").Value & "|" & Rs("SezioneDoganale").Value & "|" & Rs("ProgressivoSede").Value, [Is].EqualTo("01234567890|AB12|028100|001"))
        Rs.Close()
        Rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO", basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(1))
        Assert.That(Rs("TIPO").Value & Rs("ANNO").Value & Rs("PERIODICITA").Value & Rs("PERIODO").Value, [Is].EqualTo("C15M03"))
        Assert.That(Rs("AMMONTARERIGHE1").Value, [Is].EqualTo(1500))
        Assert.That(Rs("NFile").Value, [Is].EqualTo(1))
        Assert.That(CDate(Rs("DataFile").Value), [Is].EqualTo(New Date(2015, 4, 10)))
        ' The return's ID ties it to its Bis rows.
        Dim Id = Rs("ID").Value
        Rs.Close()
        Rs.Open("SELECT * FROM M_INTRA_1_BIS WHERE ID=" & Id, basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(1))
        Assert.That(Rs("C02STATO").Value & Rs("C03CODICEIVA").Value & Rs("C06NOMENCLATURA").Value & Rs("C13PROVORIG").Value, [Is].EqualTo("FR1234567890184713000MI"))
        Assert.That(Rs("C04AMMONTAREEURO").Value, [Is].EqualTo(1500))
        Rs.Close()
    End Sub

    <Test>
    Public Sub FileDiAltraFormaRifiutato()
        Dim File = IO.Path.Combine(Cartella, "altro.txt")
        ' Two semicolon-separated lines, not the scambi.cee layout.
        IO.File.WriteAllLines(File, {"Codice;Descrizione", "1;Prova"})

        Importa(File)

        ' The refusal message comes first among the boxes, and no company is created.
        Assert.That(Testo, Does.StartWith("Il file non ha le specifiche scambi.cee"))
        Assert.That(Registra.Conta("SELECT COUNT(*) FROM Anagrafiche"), [Is].EqualTo(0))
    End Sub
End Class
