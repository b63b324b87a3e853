' Stand-in for ADODB.Connection (Microsoft ActiveX Data Objects with the Jet 4.0 provider).
' "Data Source=" of the Jet connection string names a SQLite database file (Provider, Mode and
' password are ignored); with "Extended Properties=text" it names a folder of delimited text
' files read by its schema.ini, as the Jet text driver does.
Public Class Connection
    Public Property ConnectionString As String = ""
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    Friend Db As SqliteConnection
    Friend Cartella As String
    Friend Const FormatoData As String = "yyyy-MM-dd HH:mm:ss"

    Public Sub Open(Optional ConnectionString As String = "")
        If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
        Dim Percorso = Regex.Match(Me.ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim(""""c, " "c)
        If Path.DirectorySeparatorChar = "/"c Then Percorso = Percorso.Replace("\"c, "/"c)
        If Regex.IsMatch(Me.ConnectionString, "Extended Properties=[""']?text", RegexOptions.IgnoreCase) Then
            If Not Directory.Exists(Percorso) Then Throw New DirectoryNotFoundException(Percorso)
            Cartella = Percorso
        Else
            Db = New SqliteConnection("Data Source=" & Percorso & ";FailIfMissing=True")
            Db.Open()
        End If
    End Sub

    Public Sub Close()
        If Db IsNot Nothing Then Db.Dispose()
        Db = Nothing
        Cartella = Nothing
    End Sub

    Public Sub Execute(CommandText As String)
        Using Cmd As New SqliteCommand(Jet(CommandText), Db)
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' A transaction on the SQLite connection, one level deep.
    Public Function BeginTrans() As Integer
        Execute("BEGIN")
        Return 1
    End Function

    Public Sub CommitTrans()
        Execute("COMMIT")
    End Sub

    Public Sub RollbackTrans()
        Execute("ROLLBACK")
    End Sub

    ' Rewrites the Jet forms the program sends that SQLite does not know.
    Friend Shared Function Jet(Sql As String) As String
        Sql = Regex.Replace(Sql, "^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
        Sql = Regex.Replace(Sql, "#(\d{1,2}/\d{1,2}/\d{4}( \d{1,2}:\d{2}(:\d{2})?)?)#",
                            Function(m) "'" & Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture).ToString(FormatoData) & "'")
        Dim Top = Regex.Match(Sql, "^\s*SELECT\s+TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
        If Top.Success Then Sql = "SELECT " & Sql.Substring(Top.Length) & " LIMIT " & Top.Groups(1).Value
        Return Sql
    End Function

    ' The .NET type of a declared column type (Jet Text, Yes/No, Long, Double, Date/Time).
    Friend Shared Function Tipo(Dichiarato As String) As Type
        Dim D = UCase(Dichiarato)
        If D.StartsWith("TEXT") Then Return GetType(String)
        If D = "BOOLEAN" Then Return GetType(Boolean)
        If D.StartsWith("INT") Then Return GetType(Integer)
        If D = "DOUBLE" Then Return GetType(Double)
        If D = "DATETIME" Then Return GetType(Date)
        Return Nothing
    End Function

    ' Converts a value to the column's type as Jet does on assignment; a Yes/No is never Null.
    Friend Shared Function Converti(Valore As Object, Dichiarato As String) As Object
        Dim T = Tipo(Dichiarato)
        If Valore Is Nothing OrElse IsDBNull(Valore) OrElse (T IsNot GetType(String) AndAlso TypeOf Valore Is String AndAlso Trim(Valore) = "") Then
            Return If(T Is GetType(Boolean), CObj(False), DBNull.Value)
        End If
        If T Is Nothing Then Return Valore
        Return CompilerServices.Conversions.ChangeType(Valore, T)
    End Function
End Class
