''' <summary>
''' frmImportaCSV: the lines of a semicolon-separated file become rows of the section open on
''' frmModello, and Salva stores them with the return.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ImportaCSVTests

    <Test>
    Public Sub DueRighiDelFileNelQuadroBisSalvatiConIlModello()
        Dim File = IO.Path.Combine(IO.Path.GetDirectoryName(TestDatabase.Apri()), "righi bis.csv")
        IO.File.WriteAllText(File, "FR;12345678901;1500;1;84713000;10;5;1500;E;3;FR;MI;Mensile per opzione" & vbCrLf &
                                   "DE;123456789;250;2;39269097;2;0;260;F;1;DE;TO;Mensile per opzione" & vbCrLf)
        Dim Modello = Global.Intrastat2015.My.MyProject.Forms.frmModello
        Modello.CostruisciModello("C")
        Modello.RichiamaModelloEsistente(0, "C")
        Modello.tabModello.SelectedIndex = 1

        Assert.That(New frmImportaCSV().ImportaFile(File), [Is].EqualTo(2))
        Assert.That(basModulo.InsRigoDaImportazione, [Is].False)
        Assert.That(Modello.rptcListaBis.RowCount, [Is].EqualTo(2))
        Modello.rptcListaBis.Row = 1
        With Modello.rptcListaBis.SelectedItems(0).GetRow
            Assert.That(.Cells(1).Value, [Is].EqualTo("DE"))
            Assert.That(.Cells(2).Value, [Is].EqualTo("123456789"))
            Assert.That(CDbl(.Cells(3).Value), [Is].EqualTo(250))
            Assert.That(.Cells(13).Value, [Is].EqualTo("Mensile per opzione"))
        End With

        GetType(frmModello).GetMethod("Salva", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Modello, Nothing)
        Dim Rs As New ADODB.Recordset
        Rs.Open("SELECT * FROM M_INTRA_1_BIS WHERE ID=" & CLng(Modello.lblID.Text) & " ORDER BY C01PROGRESSIVO", basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(2))
        Assert.That(Rs("C02STATO").Value & Rs("C03CODICEIVA").Value & Rs("C06NOMENCLATURA").Value & Rs("C12PAESEDEST").Value, [Is].EqualTo("FR1234567890184713000FR"))
        Assert.That(Rs("C04AMMONTAREEURO").Value, [Is].EqualTo(1500))
        Rs.MoveNext()
        Assert.That(Rs("C02STATO").Value & Rs("C13PROVORIG").Value & Rs("TipoCompilazione").Value, [Is].EqualTo("DETOMensile per opzione"))
        Rs.Close()
        Modello.Dispose()
    End Sub
End Class
