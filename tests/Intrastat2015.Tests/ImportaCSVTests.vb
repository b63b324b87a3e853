''' <summary>
''' frmImportaCSV: the lines of a semicolon-separated file become rows of the section open on
''' frmModello, and the return's Salva stores them.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ImportaCSVTests

    <TearDown>
    Public Sub Chiudi()
        Registra.ChiudiForm()
    End Sub

    <Test>
    Public Sub DueRighiDelFileNelQuadroBisSalvatiConIlModello()
        ' The file goes in the test database's folder; each line has 13 semicolon fields, and the
        ' second line leaves the seventh empty.
        Dim File = IO.Path.Combine(IO.Path.GetDirectoryName(TestDatabase.Apri()), "righi bis.csv")
        IO.File.WriteAllText(File, "FR;12345678901;1500;1;84713000;10;5;1500;E;3;FR;MI;Mensile per opzione" & vbCrLf &
                                   "DE;123456789;250;2;39269097;2;;260;F;1;DE;TO;Mensile per opzione" & vbCrLf)
        Dim M = Global.Intrastat2015.My.MyProject.Forms.frmModello
        M.CostruisciModello("C")
        M.RichiamaModelloEsistente(0, "C")
        M.Show()
        ' Index 1 selects the Bis tab, so the imported rows go to rptcListaBis.
        M.tabModello.SelectedIndex = 1

        ' ImportaFile returns the number of lines it turned into rows.
        Assert.That(New frmImportaCSV().ImportaFile(File), [Is].EqualTo(2))
        Assert.That(basModulo.InsRigoDaImportazione, [Is].False)
        Assert.That(M.rptcListaBis.RowCount, [Is].EqualTo(2))
        M.rptcListaBis.Row = 1
        With M.rptcListaBis.SelectedItems(0).GetRow
            Assert.That(.Cells(1).Value & " " & .Cells(2).Value & " " & .Cells(3).Value & " " & .Cells(13).Value, [Is].EqualTo("DE 123456789 250 Mensile per opzione"))
        End With
        ' The count is 2 and the total is 1500 + 250 = 1750.
        Assert.That(M.lblRighe1.Text & "/" & CDbl(M.lblTot1.Text), [Is].EqualTo("2/1750"))

        ' Saving through the button bar stores the imported rows with the return.
        M.UiCommandBarBottoni.Items("cmdSalva2").PerformClick()
        Dim Rs As New ADODB.Recordset
        ' Ordering by C01PROGRESSIVO reads the rows back in file order.
        Rs.Open("SELECT * FROM M_INTRA_1_BIS WHERE ID=" & CLng(M.lblID.Text) & " ORDER BY C01PROGRESSIVO", basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(2))
        Assert.That(Rs("C02STATO").Value & Rs("C03CODICEIVA").Value & Rs("C06NOMENCLATURA").Value & Rs("C12PAESEDEST").Value, [Is].EqualTo("FR1234567890184713000FR"))
        Assert.That(Rs("C04AMMONTAREEURO").Value, [Is].EqualTo(1500))
        Rs.MoveNext()
        ' The empty seventh field of the second line is stored as 0.
        Assert.That(Rs("C08UNITASUPPLEMENTARI").Value, [Is].EqualTo(0))
        Assert.That(Rs("C13PROVORIG").Value & " " & Rs("TipoCompilazione").Value, [Is].EqualTo("TO Mensile per opzione"))
        Rs.Close()
    End Sub
End Class
