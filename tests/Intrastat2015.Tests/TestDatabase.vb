''' <summary>
''' A fresh database made from the shipped script Dati2015.sql in a folder of its own, opened in
''' basModulo.Base with the Jet connection string, as frmStart does.
''' </summary>
Public Module TestDatabase
    Public Function Apri() As String
        Dim Cartella = IO.Path.Combine(IO.Path.GetTempPath(), "Intrastat2015Test", Guid.NewGuid().ToString("N"))
        Dim File = IO.Path.Combine(Cartella, "Dati2015.mdb")
        Dim Radice = TestContext.CurrentContext.TestDirectory
        Do Until IO.File.Exists(IO.Path.Combine(Radice, "Intrastat2015/src/Database/Dati2015.sql"))
            Radice = IO.Path.GetDirectoryName(Radice)
        Loop
        IO.Directory.CreateDirectory(Cartella)
        Using Cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & File), Cmd = Cn.CreateCommand()
            Cn.Open()
            Cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(Radice, "Intrastat2015/src/Database/Dati2015.sql"))
            Cmd.ExecuteNonQuery()
        End Using
        basModulo.Base.Close()
        basModulo.CartellaDtb = File
        basModulo.ConnessioneVista = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & File & ";Mode=ReadWrite|Share Deny None;Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        basModulo.Base.ConnectionString = basModulo.ConnessioneVista
        basModulo.Base.CursorLocation = ADODB.CursorLocationEnum.adUseServer
        basModulo.Base.Open()
        Return File
    End Function
End Module
