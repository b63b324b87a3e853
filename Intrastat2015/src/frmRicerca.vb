' A search dialog that loads one lookup table, chosen by name, into the rptcListaCerca grid and
' lets the user filter it and pick a row. CortruisciRicerca has to run first: it stores the table
' name in TabellaRicerca, rebuilds the grid columns and fills them, and each known table gets a
' hidden fulltext column built from the row's values. Typing in txtFiltro filters on that hidden
' column. Double-click and OK copy cells from the chosen row into RisultatoRicerca and its
' numbered companions, depending on TabellaRicerca, then close and dispose the form. Cancel and
' Nuovo close the form with an empty RisultatoRicerca.
Imports Janus.Windows.GridEX

Public Class frmRicerca
    ''' <summary>
    ''' Name of the table loaded by the last CortruisciRicerca call. The double-click and OK
    ''' handlers branch on it to decide which cells become results, so it must match the Case labels
    ''' exactly, for example "Modelli" with its capital M.
    ''' </summary>
    Private TabellaRicerca As String

    ''' <summary>
    ''' Each keystroke replaces the whole filter with one Contains test on the hidden fulltext
    ''' column, so the user's text can match any of the joined values. For example, fulltext "IT
    ''' Italia" is matched by "Ita", and also by "IT Ita" because the values are joined with a
    ''' single space.
    ''' </summary>
    Private Sub txtFiltroContatti_TextChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles txtFiltro.TextChanged
        ' Filtra la tabella al variare del testo da ricercare.
        rptcListaCerca.RootTable.FilterCondition = _
        New GridEXFilterCondition(rptcListaCerca.RootTable.Columns("fulltext"), _
        ConditionOperator.Contains, txtFiltro.Text)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid for the table named by cTabellaRicerca: it clears the old columns, adds
    ''' the columns for this table, reads the rows through ADO on the shared Base connection, and
    ''' selects the first row. cParametro is read only by the "Modelli" case, as the TIPO filter. A
    ''' name that matches no Case still resets cmdNuovo and InserisciNuovo and stores
    ''' TabellaRicerca, but leaves the grid contents as they were.
    ''' </summary>
    Public Sub CortruisciRicerca(ByVal cTabellaRicerca As String, Optional ByVal cParametro As String = "")
        Dim rsIntermedio As New ADODB.Recordset
        ' Six slots, indexes 0 to 5, reused for every row. Only Modelli fills all six; the other
        ' cases overwrite just the slots they pass to AddItem, so stale values in the higher slots
        ' are never shown.
        Dim vettore(5) As String

        'Settare la tabella in cui ricercare
        TabellaRicerca = cTabellaRicerca
        cmdNuovo.Visible = False
        ' Reset on every call so a previous Nuovo click does not carry over. Only cmdNuovo_Click
        ' sets it back to True, and that button is shown only in the Modelli case.
        InserisciNuovo = False

        Select Case TabellaRicerca

            ' The only case that binds the grid to a DataSet instead of adding rows one by one
            ' with AddItem.
            Case "NOMENCLATURA_COMBINATA"

                Dim daNomenclatura As New ADODB.OleDbDataAdapter
                Dim dsNomenclatura As New DataSet

                Me.Text = "Tabella Nomenclature combinate"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                ' The arrows show ascending order but clicking a header cannot re-sort, so rows
                ' keep the order from ORDER BY ID in the query below.
                rptcListaCerca.RootTable.Columns(0).SortIndicator = Janus.Windows.GridEX.SortIndicator.Ascending
                rptcListaCerca.RootTable.Columns(0).AllowSort = False

                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                rptcListaCerca.RootTable.Columns(1).SortIndicator = Janus.Windows.GridEX.SortIndicator.Ascending
                rptcListaCerca.RootTable.Columns(1).AllowSort = False
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                Cursor.Current = Cursors.WaitCursor

                ' -1 leaves the options unspecified. Every branch opens its recordset the same way.
                rsIntermedio.Open("SELECT CODICE, DESCRIZIONE, FULLTEXT FROM NOMENCLATURA_COMBINATA ORDER BY ID", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)

                ' Fill copies the rows of the open ADO recordset into a DataTable named
                ' NOMENCLATURA_COMBINATA inside dsNomenclatura. SetDataBinding then points the
                ' grid at that same table name, so the two names have to stay equal.
                daNomenclatura.Fill(dsNomenclatura, rsIntermedio, "NOMENCLATURA_COMBINATA")
                rptcListaCerca.SetDataBinding(dsNomenclatura, "NOMENCLATURA_COMBINATA")

                ' Any error from closing the recordset is swallowed, so the grid that is already
                ' bound is still shown.
                Try
                    rsIntermedio.Close()
                Catch ex As Exception

                End Try
                rsIntermedio = Nothing

                ' Selecting row 0 gives the OK button a selected row to read. When the query
                ' returns no rows, the RowCount checks in the OK and double-click handlers stop
                ' them before they read any cells.
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True


            ' All non-world countries. This case and the following simple ones share one pattern:
            ' Codice and Descrizione columns plus a hidden fulltext column, and NULL fields shown
            ' as empty strings.
            Case "PAESI_INTERNAZIONALI"

                Me.Text = "Tabella Stati"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False
                ' Removes rows left from an earlier call, so calling CortruisciRicerca again on
                ' the same form does not append to them.
                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [PAESI_INTERNAZIONALI] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICE").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICE").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DESCRIZIONE").Value) Then
                        vettore(1) = rsIntermedio.Fields("DESCRIZIONE").Value
                    Else
                        vettore(1) = ""
                    End If
                    ' Values are positional and follow the column order added above: code,
                    ' description, then fulltext made of code and description joined by a space,
                    ' for example "AT Austria".
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(0) & " " & vettore(1))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True

            ' Same layout as PAESI_INTERNAZIONALI, read from the STATO table.
            Case "STATO"

                Me.Text = "Tabella Stati UE"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [STATO] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICE").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICE").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DESCRIZIONE").Value) Then
                        vettore(1) = rsIntermedio.Fields("DESCRIZIONE").Value
                    Else
                        vettore(1) = ""
                    End If
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(0) & " " & vettore(1))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True


            ' Same layout, read from PROVINCE. A selected row returns only its code through
            ' RisultatoRicerca.
            Case "PROVINCE"

                Me.Text = "Tabella Province Italiane"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [PROVINCE] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICE").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICE").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DESCRIZIONE").Value) Then
                        vettore(1) = rsIntermedio.Fields("DESCRIZIONE").Value
                    Else
                        vettore(1) = ""
                    End If
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(0) & " " & vettore(1))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True

            ' Same layout, read from SEZIONI_DOGANALI.
            Case "SEZIONI_DOGANALI"

                Me.Text = "Sezioni doganali"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [SEZIONI_DOGANALI] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICE").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICE").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DESCRIZIONE").Value) Then
                        vettore(1) = rsIntermedio.Fields("DESCRIZIONE").Value
                    Else
                        vettore(1) = ""
                    End If
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(0) & " " & vettore(1))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True

            ' Same layout, read from MODO_TRASP.
            Case "MODO_TRASP"

                Me.Text = "Tabella Modo di trasporto"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [MODO_TRASP] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICE").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICE").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DESCRIZIONE").Value) Then
                        vettore(1) = rsIntermedio.Fields("DESCRIZIONE").Value
                    Else
                        vettore(1) = ""
                    End If
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(0) & " " & vettore(1))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True


            ' This table has three visible columns: CODICEA first, then the description, then
            ' CODICE.
            Case "COND_CONS"

                Me.Text = "Tabella Condizioni di consegna"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice (A)")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                ' The third column holds the CODICE field. Because the selection handlers return
                ' cell 0 for this table, the value returned is CODICEA, not CODICE.
                rptcListaCerca.RootTable.Columns.Add("Codide")
                rptcListaCerca.RootTable.Columns(2).Width = 15
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [COND_CONS] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICEA").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICEA").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DESCRIZIONE").Value) Then
                        vettore(1) = rsIntermedio.Fields("DESCRIZIONE").Value
                    Else
                        vettore(1) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("CODICE").Value) Then
                        vettore(2) = rsIntermedio.Fields("CODICE").Value
                    Else
                        vettore(2) = ""
                    End If
                    ' Four values for four columns. Fulltext joins CODICEA, DESCRIZIONE and
                    ' CODICE, so the filter matches either code.
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(2), vettore(0) & " " & vettore(1) & " " & vettore(2))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                rsIntermedio = Nothing
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True

            ' Same two-column layout, read from NATURA_TRANS.
            Case "NATURA_TRANS"

                Me.Text = "Tabella Natura della tranzazione"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [NATURA_TRANS] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICE").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICE").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DESCRIZIONE").Value) Then
                        vettore(1) = rsIntermedio.Fields("DESCRIZIONE").Value
                    Else
                        vettore(1) = ""
                    End If
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(0) & " " & vettore(1))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                rsIntermedio = Nothing
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True

            ' Same two-column layout, read from CODICE_SERVIZIO.
            Case "CODICE_SERVIZIO"

                Me.Text = "Tabella Codici servizio"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Descrizione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [CODICE_SERVIZIO] ORDER BY CODICE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICE").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICE").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DESCRIZIONE").Value) Then
                        vettore(1) = rsIntermedio.Fields("DESCRIZIONE").Value
                    Else
                        vettore(1) = ""
                    End If
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(0) & " " & vettore(1))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                rsIntermedio = Nothing
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True

            ' Rows are sorted by name, but the state code and VAT code come first because the
            ' selection handlers return cells 0 and 1 for this table. The name itself is not
            ' returned.
            Case "ANA_CLI_FOR"

                Me.Text = "Anagrafiche"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("Codice Stato")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Codice IVA")
                rptcListaCerca.RootTable.Columns.Add("Denominazione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                rsIntermedio.Open("SELECT * FROM [ANA_CLI_FOR] ORDER BY DENOMINAZIONE", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("CODICESTATO").Value) Then
                        vettore(0) = rsIntermedio.Fields("CODICESTATO").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("CODICEIVA").Value) Then
                        vettore(1) = rsIntermedio.Fields("CODICEIVA").Value
                    Else
                        vettore(1) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DENOMINAZIONE").Value) Then
                        vettore(2) = rsIntermedio.Fields("DENOMINAZIONE").Value
                    Else
                        vettore(2) = ""
                    End If

                    ' Fulltext joins state code, VAT code and name, so typing part of the VAT
                    ' number or of the name finds the row.
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(2), vettore(0) & " " & vettore(1) & " " & vettore(2))


                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                rsIntermedio = Nothing
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True

            ' Lists distinct delegates found in Anagrafiche. GROUP BY on both fields collapses
            ' repeated VAT number and name pairs into one row. The WHERE clause drops empty VAT
            ' numbers, and NULL ones too, since a comparison with NULL is not true.
            Case "Delegato"

                Me.Text = "Delegato"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                rptcListaCerca.RootTable.Columns.Add("P.IVA Delegato")
                rptcListaCerca.RootTable.Columns(0).Width = 30
                rptcListaCerca.RootTable.Columns.Add("Denominazione")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()
                ' The query has no ORDER BY, so row order is whatever the database returns for the
                ' grouped result.
                rsIntermedio.Open("SELECT DelegatoPartitaIVA, DelegatoRagioneSociale FROM [Anagrafiche] WHERE DelegatoPartitaIVA<>'' GROUP BY DelegatoPartitaIVA, DelegatoRagioneSociale", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF
                    If Not IsDBNull(rsIntermedio.Fields("DelegatoPartitaIVA").Value) Then
                        vettore(0) = rsIntermedio.Fields("DelegatoPartitaIVA").Value
                    Else
                        vettore(0) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("DelegatoRagioneSociale").Value) Then
                        vettore(1) = rsIntermedio.Fields("DelegatoRagioneSociale").Value
                    Else
                        vettore(1) = ""
                    End If
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(0) & " " & vettore(1))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                rsIntermedio = Nothing
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True

            ' The only case that shows cmdNuovo, letting the user leave the dialog asking for a
            ' new model instead of picking one.
            Case "Modelli"
                cmdNuovo.Visible = True
                Me.Text = "Modelli esistenti per l'azienda"

                'Pulizia delle colonne per la modifica
                rptcListaCerca.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
                rptcListaCerca.RootTable.Columns.Clear()
                rptcListaCerca.RootTable.HeaderLines = 1
                ' ID and TM are hidden but stay in cells 0 and 1, which the selection handlers
                ' return as RisultatoRicerca and RisultatoRicerca1.
                rptcListaCerca.RootTable.Columns.Add("ID")
                rptcListaCerca.RootTable.Columns("ID").Visible = False
                rptcListaCerca.RootTable.Columns.Add("TM")
                rptcListaCerca.RootTable.Columns("TM").Visible = False
                rptcListaCerca.RootTable.Columns.Add("Tipo Modello")
                rptcListaCerca.RootTable.Columns.Add("Anno")
                rptcListaCerca.RootTable.Columns.Add("Periodicità")
                rptcListaCerca.RootTable.Columns.Add("Periodo")
                rptcListaCerca.RootTable.Columns.Add("fulltext")
                rptcListaCerca.RootTable.Columns("fulltext").Visible = False

                rptcListaCerca.ClearItems()

                Cursor.Current = Cursors.WaitCursor
                ' Rows are limited to the company in CodAnaAzienda and to the model type passed as
                ' cParametro. Single quotes are doubled so they stay inside the SQL literals; for
                ' example, O'Brien becomes O''Brien. The ordering puts the latest year and period
                ' first.
                rsIntermedio.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & Replace(CodAnaAzienda, "'", "''") & "' AND TIPO='" & Replace(cParametro, "'", "''") & "' ORDER BY TIPO, ANNO DESC, PERIODO DESC, PERIODICITA", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly, -1)
                While Not rsIntermedio.EOF

                    If Not IsDBNull(rsIntermedio.Fields("ID").Value) Then
                        vettore(0) = rsIntermedio.Fields("ID").Value
                    Else
                        ' A missing ID becomes "0", so cell 0 always holds a numeric-looking
                        ' string.
                        vettore(0) = "0"
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("TIPO").Value) Then
                        vettore(1) = rsIntermedio.Fields("TIPO").Value
                    Else
                        vettore(1) = ""
                    End If
                    ' Maps the stored type to a label: "C" gives "Mod. INTRA 1", "A" gives "Mod.
                    ' INTRA 2", and any other value gives an empty label.
                    If vettore(1) = "C" Then
                        vettore(2) = "Mod. INTRA 1"
                    ElseIf vettore(1) = "A" Then
                        vettore(2) = "Mod. INTRA 2"
                    Else
                        vettore(2) = ""
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("ANNO").Value) Then
                        ' The year is stored as two digits and shown with a "20" prefix, for
                        ' example 15 becomes "2015". A NULL year is shown as "2015".
                        vettore(3) = "20" & rsIntermedio.Fields("ANNO").Value
                    Else
                        vettore(3) = "2015"
                    End If
                    ' A NULL periodicity is treated as "M". After that, "M" becomes "Mensile" and
                    ' every other value, not only "T", becomes "Trimestrale".
                    If Not IsDBNull(rsIntermedio.Fields("PERIODICITA").Value) Then
                        vettore(4) = rsIntermedio.Fields("PERIODICITA").Value
                    Else
                        vettore(4) = "M"
                    End If
                    If vettore(4) = "M" Then
                        vettore(4) = "Mensile"
                    Else
                        vettore(4) = "Trimestrale"
                    End If
                    If Not IsDBNull(rsIntermedio.Fields("PERIODO").Value) Then
                        vettore(5) = rsIntermedio.Fields("PERIODO").Value
                    Else
                        vettore(5) = ""
                    End If

                    ' Seven values fill the seven columns in order. Fulltext uses only the visible
                    ' label, year, periodicity and period, for example "Mod. INTRA 1 2015 Mensile
                    ' 3", so the hidden ID and type never match the filter.
                    rptcListaCerca.AddItem(vettore(0), vettore(1), vettore(2), vettore(3), vettore(4), vettore(5), vettore(2) & " " & vettore(3) & " " & vettore(4) & " " & vettore(5))
                    rsIntermedio.MoveNext()
                End While
                rsIntermedio.Close()
                rsIntermedio = Nothing
                If rptcListaCerca.RowCount > 0 Then
                    rptcListaCerca.Row = 0
                End If
                Cursor.Current = Cursors.Default
                Me.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Double-click selection. Which cells are copied depends on TabellaRicerca, and the form
    ''' closes only when a value is accepted.
    ''' </summary>
    Private Sub rptcLista_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcListaCerca.RowDoubleClick
        Dim rptcLista As Janus.Windows.GridEX.GridEX
        rptcLista = rptcListaCerca
        If rptcLista.RowCount = 0 Then
            ' Non ci sono righe da elaborare.
            Exit Sub
        End If
        If TabellaRicerca = "ANA_CLI_FOR" Then
            ' For ANA_CLI_FOR, RisultatoRicerca receives the state code and RisultatoRicerca1 the
            ' VAT code.
            RisultatoRicerca = e.Row.Cells(0).Value
            RisultatoRicerca1 = e.Row.Cells(1).Value
        ElseIf TabellaRicerca = "Modelli" Then
            ' For Modelli, the four results are the hidden ID, the raw TIPO, the model label and
            ' the four-digit year string.
            RisultatoRicerca = e.Row.Cells(0).Value
            RisultatoRicerca1 = e.Row.Cells(1).Value
            RisultatoRicerca2 = e.Row.Cells(2).Value
            RisultatoRicerca3 = e.Row.Cells(3).Value
        ElseIf TabellaRicerca = "NOMENCLATURA_COMBINATA" Then
            If Not IsDBNull(e.Row.Cells(0).Value) Then
                ' Only codes whose first eight characters, after trimming, are exactly eight long
                ' are accepted. For example, "84713000" is returned, while "847130" (length 6)
                ' makes the handler exit and the dialog stays open.
                If Len(Trim(Microsoft.VisualBasic.Left(e.Row.Cells(0).Value, 8))) = 8 Then
                    RisultatoRicerca = Trim(Microsoft.VisualBasic.Left(e.Row.Cells(0).Value, 8))
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

        Else
            ' Every other table, COND_CONS included, returns only cell 0.
            RisultatoRicerca = e.Row.Cells(0).Value
        End If

        Me.Close()
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Clears the first two results when the form loads. RisultatoRicerca2 and RisultatoRicerca3
    ''' are not touched here; only a Modelli selection assigns them.
    ''' </summary>
    Private Sub frmRicerca_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        RisultatoRicerca = ""
        RisultatoRicerca1 = ""
    End Sub

    ''' <summary>
    ''' Same cell mapping as the double-click handler, but it reads the first selected item instead
    ''' of the clicked row.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim rptcLista As Janus.Windows.GridEX.GridEX
        Dim rigTemporaneo As Janus.Windows.GridEX.GridEXRow

        rptcLista = rptcListaCerca
        If rptcLista.RowCount = 0 Then
            ' Non ci sono righe da elaborare.
            Exit Sub
        End If
        ' CortruisciRicerca selects row 0 when there are rows, so after loading there is normally
        ' a selected item to read.
        rigTemporaneo = rptcLista.SelectedItems.Item(0).GetRow
        If rigTemporaneo Is Nothing Then
            Exit Sub
        End If
        ' From here on, an error while reading a cell skips that assignment and execution
        ' continues. With the generic, ANA_CLI_FOR or Modelli mapping the form then still closes,
        ' possibly with some results left unset.
        On Error Resume Next
        If TabellaRicerca = "ANA_CLI_FOR" Then
            RisultatoRicerca = rigTemporaneo.Cells(0).Value
            RisultatoRicerca1 = rigTemporaneo.Cells(1).Value
        ElseIf TabellaRicerca = "Modelli" Then
            RisultatoRicerca = rigTemporaneo.Cells(0).Value
            RisultatoRicerca1 = rigTemporaneo.Cells(1).Value
            RisultatoRicerca2 = rigTemporaneo.Cells(2).Value
            RisultatoRicerca3 = rigTemporaneo.Cells(3).Value
        ElseIf TabellaRicerca = "NOMENCLATURA_COMBINATA" Then

            If Not IsDBNull(rigTemporaneo.Cells(0).Value) Then
                ' Same eight-character rule as the double-click handler: shorter codes leave the
                ' dialog open.
                If Len(Trim(Microsoft.VisualBasic.Left(rigTemporaneo.Cells(0).Value, 8))) = 8 Then

                    RisultatoRicerca = Trim(Microsoft.VisualBasic.Left(rigTemporaneo.Cells(0).Value, 8))
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            RisultatoRicerca = rigTemporaneo.Cells(0).Value
        End If
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Leaves RisultatoRicerca empty, the same value Load starts with, and closes without reading
    ''' the grid.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        RisultatoRicerca = ""
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Closes with an empty RisultatoRicerca and InserisciNuovo set to True. InserisciNuovo is the
    ''' only thing that tells this exit apart from Cancel.
    ''' </summary>
    Private Sub cmdNuovo_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdNuovo.Click
        InserisciNuovo = True
        RisultatoRicerca = ""
        Me.Close()
        Me.Dispose()
    End Sub
End Class
