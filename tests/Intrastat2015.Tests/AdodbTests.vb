''' <summary>
''' The database rules the jobs rest on, through the ADODB calls the program makes, and the
''' company record saved by basModulo.
''' </summary>
<TestFixture>
Public Class AdodbTests
    ''' <summary>
    ''' One recordset is shared by every test here, and each test closes it before opening it again.
    ''' The bare numbers passed to Open follow ADODB numbering for cursor type and lock type: 0 is
    ''' forward-only, 1 is keyset, and lock 1 is read-only, 3 optimistic.
    ''' </summary>
    Private Rs As New ADODB.Recordset

    <SetUp>
    Public Sub Prepara()
        ' Each test starts from the database TestDatabase.Apri prepares. The empty-table check at
        ' the end of the date test relies on that.
        TestDatabase.Apri()
    End Sub

    <Test>
    Public Sub AnagraficaSalvataELettaConIlCodiceSuccessivo()
        basModulo.CodAnaAzienda = ""
        basModulo.SalvaAnagraficha("ROSSI SPA", "", "IT", "01234567890", False, "", "", "", "ABCD", "028100", "001")
        basModulo.CodAnaAzienda = ""
        basModulo.SalvaAnagraficha("BIANCHI", "MARIO", "IT", "09876543210", True, "", "", "", "ABCD", "028100", "001")
        ' The first save received code '0' and the second '1'. Deleting '0' leaves one row, yet
        ' the highest code stays 1, which the final assertion uses.
        basModulo.Base.Execute("DELETE * FROM Anagrafiche WHERE CodiceAna='0'")
        Rs.Open("SELECT * FROM Anagrafiche WHERE CodiceAna='1'", basModulo.Base, 0, 1)
        Assert.That(Rs("Persona").Value, [Is].True)
        Assert.That(Rs("PartitaIVA").Value, [Is].EqualTo("09876543210"))
        Rs.Close()
        ' One row left, but code "1" is taken, so the next is "2".
        Assert.That(basModulo.CreaCodiceAzienda(), [Is].EqualTo("2"))
    End Sub

    <Test>
    Public Sub NuovoFrontespizioHaIDPrimaDellUpdateEValoriDelTipoDellaColonna()
        Rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Rs.AddNew()
        ' The key is read right after AddNew and before Update. The reopen further down finds the
        ' row by it, so it must already be assigned at this point.
        Dim ID = Rs.Fields("ID").Value
        ' Every value is given as text. The assertions below check that each one is stored in its
        ' column's own type.
        Rs.Fields("Persona").Value = "True"
        Rs.Fields("PERIODO").Value = "03"
        Rs.Fields("NRIGHE1").Value = "5"
        Rs.Update()
        Rs.Close()
        Rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE ID=" & ID, basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(1))
        ' The text 'True' comes back as -1, the database's value for a true yes/no field.
        Assert.That(Rs("Persona").Value = -1, [Is].True)
        ' The leading zero survives, so PERIODO is kept as text, while NRIGHE1 below becomes the
        ' number 5.
        Assert.That(Rs("PERIODO").Value, [Is].EqualTo("03"))
        Assert.That(Rs("NRIGHE1").Value, [Is].EqualTo(5))
        ' DataFile was never set, so it reads as DBNull rather than a default date.
        Assert.That(Rs("DataFile").Value, [Is].EqualTo(DBNull.Value))
        Rs.Close()
    End Sub

    <Test>
    Public Sub RigheAggiornateFuoriDalFiltroPoiCercatePerDataECancellate()
        Rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO", basModulo.Base, 1, 3)
        For i = 1 To 2
            Rs.AddNew()
            Rs.Fields("PartitaIVA").Value = "01234567890"
            Rs.Fields("CodiceUA").Value = ""
            Rs.Fields("DataFile").Value = New Date(2015, 3, 5)
            Rs.Update()
        Next
        Rs.Close()
        ' As frmGestioneModello does: the update takes each row out of the WHERE, the loop still sees both.
        Rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE PartitaIVA='01234567890' AND CodiceUA=''", basModulo.Base, 1, 3)
        Do While Not Rs.EOF
            Rs.Fields("CodiceUA").Value = "ZENT"
            Rs.Update()
            Rs.MoveNext()
        Loop
        Rs.Close()
        ' The filter asks for 'zent' in lower case but finds both rows saved as 'ZENT', so the
        ' text comparison ignores case. The date literal is built by basModulo.DQ.
        Rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE CodiceUA='zent' AND DataFile=" & basModulo.DQ(New Date(2015, 3, 5)), basModulo.Base, 1, 1)
        Assert.That(Rs.RecordCount, [Is].EqualTo(2))
        Rs.Close()
        basModulo.Base.Execute("DELETE * FROM M_INTRA_FRONTESPIZIO WHERE CodiceUA='ZENT'")
        Rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO", basModulo.Base, 1, 1)
        ' EOF right after opening means the table held only the two rows added above.
        Assert.That(Rs.EOF, [Is].True)
        Rs.Close()
    End Sub

    <Test>
    Public Sub FillDaRecordsetDaLaTabellaDellaRicerca()
        Dim Ds As New DataSet, Da As New ADODB.OleDbDataAdapter
        Rs.Open("SELECT CODICE, DESCRIZIONE, FULLTEXT FROM NOMENCLATURA_COMBINATA ORDER BY ID", basModulo.Base, 1, 1, -1)
        Da.Fill(Ds, Rs, "NOMENCLATURA_COMBINATA")
        Rs.Close()
        Dim T = Ds.Tables("NOMENCLATURA_COMBINATA")
        ' Rows(1) is the second row in ID order. The lower-case 'fulltext' still finds the
        ' FULLTEXT column because DataTable column lookup by name ignores case.
        Assert.That(T.Rows(1)("fulltext"), [Is].EqualTo("09011100 CAFFE' NON TORREFATTO, NON DECAFFEINIZZATO"))
        T.Rows(1).Delete()
        ' Delete only marks the row until AcceptChanges, so it stays at index 1 and Rows(2) is
        ' still the following, untouched row.
        Assert.That(T.Rows(1).RowState, [Is].EqualTo(DataRowState.Deleted))
        Assert.That(T.Rows(2).RowState, [Is].EqualTo(DataRowState.Unchanged))
    End Sub

    <Test>
    Public Sub FileDiTestoLettoSecondoLoSchemaIni()
        Dim Cartella = IO.Path.GetDirectoryName(basModulo.CartellaDtb) & IO.Path.DirectorySeparatorChar
        basConversioni.CreateSchemaFile(Cartella, "elenco.csv", 3)
        ' The file is written in code page 1252 with ';' between fields, and its accented names
        ' check that the text is read back in that charset. The second line has an empty VAT
        ' field.
        IO.File.WriteAllBytes(Cartella & "elenco.csv", Text.Encoding.GetEncoding(1252).GetBytes("FR;01234567890;Société Générale" & vbCrLf & "DE;;Müller" & vbCrLf))
        Dim Cn As New ADODB.Connection
        ' For the text driver the folder is the data source and each file is a table. With HDR=No
        ' the first line is data, so both lines count as records.
        Cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Cartella & ";Extended Properties=""text;HDR=No;FMT=Delimited""")
        Rs.Open("SELECT * FROM [elenco.csv]", Cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Assert.That(Rs.RecordCount, [Is].EqualTo(2))
        Assert.That(Rs("Col3").Value, [Is].EqualTo("Société Générale"))
        Rs.MoveNext()
        Assert.That(Rs("Col1").Value, [Is].EqualTo("DE"))
        ' The empty field between two separators reads as DBNull, not as an empty string.
        Assert.That(Rs("Col2").Value, [Is].EqualTo(DBNull.Value))
        Rs.Close()
        Cn.Close()
    End Sub
End Class
