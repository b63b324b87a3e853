' Stand-in for System.Data.OleDb.OleDbDataAdapter.Fill(DataSet, ADODB recordset, table name),
' which Mono does not implement: fills the named DataTable with the recordset's rows.
Public Class OleDbDataAdapter
    Public Function Fill(dataSet As DataSet, ADODBRecordSet As Recordset, srcTable As String) As Integer
        Dim Tabella = If(dataSet.Tables(srcTable), dataSet.Tables.Add(srcTable))
        For i = 0 To ADODBRecordSet.Nomi.Count - 1
            If Not Tabella.Columns.Contains(ADODBRecordSet.Nomi(i)) Then Tabella.Columns.Add(ADODBRecordSet.Nomi(i), If(Connection.Tipo(ADODBRecordSet.Tipi(i)), GetType(Object)))
        Next
        For Each V In ADODBRecordSet.Righe
            Dim Riga = Tabella.NewRow()
            For i = 0 To V.Length - 1
                Riga(ADODBRecordSet.Nomi(i)) = V(i)
            Next
            Tabella.Rows.Add(Riga)
        Next
        ' Unchanged rows, so the grid's later deletions show as Deleted.
        Tabella.AcceptChanges()
        Return ADODBRecordSet.Righe.Count
    End Function
End Class
