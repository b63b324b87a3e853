' Stand-in for ADODB.Recordset, Fields and Field (Microsoft ActiveX Data Objects).
' Open reads every row at once (a keyset fixed at Open, exact RecordCount) and closes the reader;
' rows of a "SELECT * FROM table" keep their SQLite rowid, so AddNew/Update write them back.
Public Class Recordset
    Friend Cn As Connection
    Friend Tabella As String
    Friend Nomi As New List(Of String)
    Friend Tipi As New List(Of String)
    Friend Righe As New List(Of Object())
    Private RowId As New List(Of Long)
    Private Modificati As New HashSet(Of Integer)
    Private Nuovo As Boolean
    Private Originale As Object()
    Private Aperto As Boolean
    Private Pos As Integer

    ''' <summary>
    ''' CursorType, LockType and Options are ignored here: the recordset can be updated only when
    ''' its source is SELECT * FROM one table, whereas ADO refuses AddNew and Update under
    ''' adLockReadOnly. Close is called first, so reopening an open recordset works in this stub,
    ''' unlike ADO, which raises an error.
    ''' </summary>
    Public Sub Open(Source As String, ActiveConnection As Connection, Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly,
                    Optional LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly, Optional Options As Integer = -1)
        Close()
        Cn = ActiveConnection
        If Cn.Cartella IsNot Nothing Then
            LeggiTesto(Regex.Match(Source, "FROM\s+(\[([^\]]+)\]|(\S+))", RegexOptions.IgnoreCase))
            Aperto = True
            Exit Sub
        End If
        Dim Sql = Connection.Jet(Source)
        Dim Tab = Regex.Match(Sql, "^\s*SELECT\s+\*\s+FROM\s+\[?(\w+)\]?", RegexOptions.IgnoreCase)
        If Tab.Success Then
            Tabella = Tab.Groups(1).Value
            Sql = "SELECT rowid, " & Sql.Substring(Sql.IndexOf("*"c))
        End If
        Dim Primo = If(Tab.Success, 1, 0)
        Using Cmd As New SqliteCommand(Sql, Cn.Db), R = Cmd.ExecuteReader()
            For i = Primo To R.FieldCount - 1
                Nomi.Add(R.GetName(i))
                Tipi.Add(R.GetDataTypeName(i))
            Next
            While R.Read()
                Dim V(Nomi.Count - 1) As Object
                For i = 0 To V.Length - 1
                    V(i) = Connection.Converti(R.GetValue(i + Primo), Tipi(i))
                Next
                Righe.Add(V)
                RowId.Add(If(Tab.Success, R.GetInt64(0), 0))
            End While
        End Using
        Aperto = True
    End Sub

    ' Jet text driver: the file named in FROM, laid out by the folder's schema.ini.
    Private Sub LeggiTesto(Da As Match)
        Dim File = If(Da.Groups(2).Success, Da.Groups(2).Value, Da.Groups(3).Value)
        Dim Separatore = ",", Intestazione = True, Codifica = Text.Encoding.UTF8
        Dim Ini = Path.Combine(Cn.Cartella, "schema.ini"), Sezione = False
        If IO.File.Exists(Ini) Then
            For Each Riga In IO.File.ReadAllLines(Ini)
                Dim M = Regex.Match(Riga, "^\s*(\[(.*)\]|(\w+)\s*=\s*(.*?)\s*$)")
                If M.Groups(2).Success Then Sezione = String.Equals(M.Groups(2).Value, File, StringComparison.OrdinalIgnoreCase)
                If Not Sezione OrElse Not M.Groups(3).Success Then Continue For
                Dim Chiave = UCase(M.Groups(3).Value), Valore = M.Groups(4).Value
                If Chiave = "FORMAT" Then Separatore = Regex.Match(Valore, "\((.)\)").Groups(1).Value
                If Chiave = "COLNAMEHEADER" Then Intestazione = CBool(Valore)
                If Chiave = "CHARACTERSET" AndAlso UCase(Valore) = "ANSI" Then Codifica = Text.Encoding.GetEncoding(1252)
                If Chiave Like "COL#*" Then Nomi.Add(Valore.Split(" "c)(0))
            Next
        End If
        Using Testo As New FileIO.TextFieldParser(Path.Combine(Cn.Cartella, File), Codifica)
            Testo.SetDelimiters(Separatore)
            Do Until Testo.EndOfData
                Dim Valori = Testo.ReadFields().Select(Function(c) If(c = "", DBNull.Value, CObj(c))).ToList()
                If Intestazione Then
                    Intestazione = False
                    If Nomi.Count = 0 Then Nomi.AddRange(Valori.Select(Function(c) CStr(c & "")))
                    Continue Do
                End If
                Do While Nomi.Count < Valori.Count : Nomi.Add("F" & Nomi.Count + 1) : Loop
                Do While Valori.Count < Nomi.Count : Valori.Add(DBNull.Value) : Loop
                Righe.Add(Valori.Take(Nomi.Count).ToArray())
                RowId.Add(0)
            Loop
        End Using
        For i = 1 To Nomi.Count : Tipi.Add("TEXT") : Next
    End Sub

    Public Sub Close()
        Nomi.Clear() : Tipi.Clear() : Righe.Clear() : RowId.Clear() : Modificati.Clear()
        Tabella = Nothing : Nuovo = False : Pos = 0 : Aperto = False
    End Sub

    Public ReadOnly Property State As ObjectStateEnum
        Get
            Return If(Aperto, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    Public ReadOnly Property EditMode As EditModeEnum
        Get
            If Nuovo Then Return EditModeEnum.adEditAdd
            Return If(Modificati.Count > 0, EditModeEnum.adEditInProgress, EditModeEnum.adEditNone)
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return Pos >= Righe.Count
        End Get
    End Property

    ''' <summary>
    ''' This is always the exact row count, even for the default forward-only cursor, for which ADO
    ''' returns -1.
    ''' </summary>
    Public ReadOnly Property RecordCount As Integer
        Get
            Return Righe.Count
        End Get
    End Property

    ''' <summary>
    ''' Nothing is checked at EOF and pending edits are not saved, unlike ADO, which raises an error
    ''' when moving past EOF and calls Update when leaving an edited record.
    ''' </summary>
    Public Sub MoveNext()
        Pos += 1
    End Sub

    Public ReadOnly Property Fields As New Fields(Me)

    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            Return Fields(Index)
        End Get
    End Property

    Friend ReadOnly Property Corrente As Object()
        Get
            If EOF Then Throw New InvalidOperationException("BOF o EOF è True oppure il record corrente è stato eliminato.")
            Return Righe(Pos)
        End Get
    End Property

    Friend Sub Scrivi(Indice As Integer, Valore As Object)
        If Not Nuovo AndAlso Modificati.Count = 0 Then Originale = CType(Corrente.Clone(), Object())
        Corrente(Indice) = Connection.Converti(Valore, Tipi(Indice))
        Modificati.Add(Indice)
    End Sub

    ' A new row gets its AutoNumber at once, as Jet hands it out before Update.
    Public Sub AddNew()
        If Tabella Is Nothing Then Throw New InvalidOperationException("Il Recordset non è aggiornabile.")
        Righe.Add(Tipi.Select(Function(t) Connection.Converti(Nothing, t)).ToArray())
        RowId.Add(0)
        Pos = Righe.Count - 1
        Nuovo = True
        Using Cmd As New SqliteCommand("PRAGMA table_info([" & Tabella & "])", Cn.Db), R = Cmd.ExecuteReader()
            While R.Read()
                If CLng(R("pk")) = 1 AndAlso UCase(R("type")) = "INTEGER" Then
                    Using Contatore As New SqliteCommand("SELECT max(ifnull(max(rowid), 0), ifnull((SELECT seq FROM sqlite_sequence WHERE name=@t), 0)) + 1 FROM [" & Tabella & "]", Cn.Db)
                        Contatore.Parameters.AddWithValue("@t", Tabella)
                        Scrivi(Nomi.FindIndex(Function(n) String.Equals(n, R("name"), StringComparison.OrdinalIgnoreCase)), Contatore.ExecuteScalar())
                    End Using
                End If
            End While
        End Using
    End Sub

    ' Drops the pending changes: a new row goes, an edited one gets its values back.
    Public Sub CancelUpdate()
        If Nuovo Then
            Righe.RemoveAt(Pos) : RowId.RemoveAt(Pos)
        ElseIf Modificati.Count > 0 Then
            Righe(Pos) = Originale
        End If
        Modificati.Clear()
        Nuovo = False
    End Sub

    ' Inserts the new row or updates the current one by rowid, then re-reads it as stored.
    Public Sub Update()
        If Tabella Is Nothing Then Throw New InvalidOperationException("Il Recordset non è aggiornabile.")
        Dim Colonne As New List(Of String)
        Using Cmd As New SqliteCommand("", Cn.Db)
            Cmd.Parameters.AddWithValue("@id", RowId(Pos))
            For Each i In Modificati
                Dim V = Corrente(i)
                Cmd.Parameters.AddWithValue("@p" & i, If(TypeOf V Is Date, CDate(V).ToString(Connection.FormatoData), V))
                Colonne.Add("[" & Nomi(i) & "]")
            Next
            Dim Pars = Modificati.Select(Function(i) "@p" & i)
            If Nuovo Then
                Cmd.CommandText = "INSERT INTO [" & Tabella & "] " & If(Colonne.Count = 0, "DEFAULT VALUES", "(" & Join(Colonne.ToArray(), ",") & ") VALUES (" & Join(Pars.ToArray(), ",") & ")")
                Cmd.ExecuteNonQuery()
                Cmd.CommandText = "SELECT last_insert_rowid()"
                RowId(Pos) = CLng(Cmd.ExecuteScalar())
                Cmd.Parameters("@id").Value = RowId(Pos)
            ElseIf Colonne.Count > 0 Then
                Cmd.CommandText = "UPDATE [" & Tabella & "] SET " & Join(Colonne.Zip(Pars, Function(c, p) c & "=" & p).ToArray(), ",") & " WHERE rowid=@id"
                Cmd.ExecuteNonQuery()
            End If
            Cmd.CommandText = "SELECT * FROM [" & Tabella & "] WHERE rowid=@id"
            Using R = Cmd.ExecuteReader()
                R.Read()
                For i = 0 To Nomi.Count - 1
                    Righe(Pos)(i) = Connection.Converti(R.GetValue(i), Tipi(i))
                Next
            End Using
        End Using
        Modificati.Clear()
        Nuovo = False
    End Sub
End Class

Public Class Fields
    Private ReadOnly Rs As Recordset

    Friend Sub New(Rs As Recordset)
        Me.Rs = Rs
    End Sub

    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            Dim i = If(TypeOf Index Is String, Rs.Nomi.FindIndex(Function(n) String.Equals(n, Index, StringComparison.OrdinalIgnoreCase)), CInt(Index))
            If i < 0 OrElse i >= Rs.Nomi.Count Then Throw New IndexOutOfRangeException("Impossibile trovare l'elemento " & CStr(Index) & " nell'insieme.")
            Return New Field(Rs, i)
        End Get
    End Property
End Class

Public Class Field
    Private ReadOnly Rs As Recordset
    Private ReadOnly Indice As Integer

    Friend Sub New(Rs As Recordset, Indice As Integer)
        Me.Rs = Rs
        Me.Indice = Indice
    End Sub

    Public Property Value As Object
        Get
            Return Rs.Corrente(Indice)
        End Get
        Set(Valore As Object)
            Rs.Scrivi(Indice, Valore)
        End Set
    End Property
End Class
