' Saves the Intrastat form being edited to the database through ADODB. It first writes one header
' row in M_INTRA_FRONTESPIZIO, built from the period controls, the company's Anagrafiche record
' and the totals shown on screen. It then writes the detail rows of four sections taken from the
' dsBis, dsTer, dsQuater and dsQuiquies datasets. TipoModello chooses the table family: "C" writes
' the M_INTRA_1_* tables and any other value writes the M_INTRA_2_* tables. lblID.Text links the
' steps: it holds the header ID, is filled in when a new header is created, and keys every detail
' insert and delete, so the header must be saved before any section. Each section is rewritten
' whole, by deleting its rows for that ID and inserting the surviving dataset rows with fresh
' progressive numbers.
Imports ADODB

Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and returns nothing. Everything it needs comes from the form's controls,
    ''' its datasets, TipoModello, and the basModulo connection and company code. Apart from the
    ''' database, its only lasting output is the header ID left in lblID.Text for later saves.
    ''' </summary>
    Private Sub Salva()
        ' Any runtime error jumps to Errore2015, which reports it and then resumes at the
        ' statement after the one that failed. A failed step therefore does not abort the save:
        ' later fields, later sections and the final restoring of the form still run.
        On Error GoTo Errore2015
        Dim stNRiferimento As String
        Dim CasiPart As String
        Dim vetAnagrafica() As String
        Dim i As Integer
        ' One Recordset object is reused throughout. It is opened for the header, closed, and then
        ' opened again on each detail table in turn. Each Open must follow a Close because an
        ' ADODB Recordset cannot be opened while it is already open.
        Dim rsModulo As New ADODB.Recordset
        Dim rsAna As New ADODB.Recordset
        Dim strPeriodicita As String
        Dim NPeriodo As String

        Dim Anno As String
        Dim Progr As Long

        ' "0" is the value written to CONTENUTOELENCHI and CASIPARTICOLARI when none of the
        ' options below sets another code.
        stNRiferimento = "0"
        CasiPart = "0"

        Progr = 0

        ' ReDim(10) gives eleven slots, indexes 0 to 10, one for each Anagrafiche column copied
        ' below, in the same order.
        ReDim vetAnagrafica(10)

        ' The wait cursor and the disabled form cover the whole save, including the DoEvents calls
        ' inside the section loops. Both are undone only at the end of the method.
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False


        ' Every slot starts as an empty string. A missing Anagrafiche row or a null column is
        ' therefore written to the header as "" rather than as Null.
        For i = 0 To 10
            vetAnagrafica(i) = ""
        Next

        ' For a monthly return, PERIODO is the month text exactly as shown, with no padding. ANNO
        ' is the last two characters of the year label, so "2015" gives "15".
        If optPeriodo1.Checked = True Then
            strPeriodicita = "M"
            NPeriodo = udMese.Text
            Anno = Strings.Right(lblAnno1.Text, 2)
        Else
            strPeriodicita = "T"
            ' For a quarterly return, the quarter gets a leading "0", so quarter "3" is stored as
            ' "03". The year comes from the second year label in the same way as in the monthly
            ' case.
            NPeriodo = "0" & udTrimestre.Text
            Anno = Strings.Right(lblAnno2.Text, 2)

            ' CONTENUTOELENCHI can differ from "0" only for a quarterly return: optTrim1 gives
            ' "8", optTrim2 gives "9", and neither leaves "0". The two tests run in order, so if
            ' both were checked the later one would set "9".
            If optTrim1.Checked = True Then
                stNRiferimento = "8"
            End If
            If optTrim2.Checked = True Then
                stNRiferimento = "9"
            End If
        End If

        ' The two check boxes combine into one CASIPARTICOLARI code. Only chkBarrareSeNoPrecMod
        ' checked gives "7", only chkCessazione gives "8", both give "9", and neither leaves the
        ' default "0". The three conditions exclude one another, so at most one assignment runs.
        If chkBarrareSeNoPrecMod.Checked = True And chkCessazione.Checked = False Then
            CasiPart = "7"
        End If

        If chkBarrareSeNoPrecMod.Checked = False And chkCessazione.Checked = True Then
            CasiPart = "8"
        End If

        If chkBarrareSeNoPrecMod.Checked = True And chkCessazione.Checked = True Then
            CasiPart = "9"
        End If
        ' An empty lblID means the form has never been saved, so a new header row is added.
        ' Otherwise the existing row is opened by ID for editing, with a keyset cursor and
        ' optimistic locking.
        If lblID.Text = "" Then
            rsModulo.Open("SELECT * FROM M_INTRA_FRONTESPIZIO", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            rsModulo.AddNew()
        Else
            ' CLng turns the label text into a number before it is joined into the WHERE clause,
            ' so only a numeric ID reaches the query.
            rsModulo.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE ID=" & CLng(lblID.Text) & "", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            ' If no header has that ID any more, the label is cleared and a new row is added
            ' instead. The fresh ID read after Update then becomes the key of all detail rows
            ' written below.
            If rsModulo.EOF = True Then
                lblID.Text = ""
                rsModulo.AddNew()
            End If
        End If


        ' The header is bound to the current company code whether the row is new or already
        ' existed.
        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
        ' Single quotes in the company code are doubled so the value stays a single SQL string
        ' literal; AB'C becomes AB''C. This recordset is opened read-only because it is used only
        ' to copy values.
        rsAna.Open("SELECT * FROM Anagrafiche WHERE CodiceAna='" & Replace(basModulo.CodAnaAzienda, "'", "''") & "'", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        ' When no Anagrafiche row matches, every slot stays empty and the header gets blank
        ' company fields instead of an error.
        If rsAna.EOF = False Then

            If IsDBNull(rsAna.Fields("RagioneSociale").Value) = False Then
                vetAnagrafica(0) = rsAna.Fields("RagioneSociale").Value
            End If
            If IsDBNull(rsAna.Fields("Nome").Value) = False Then
                vetAnagrafica(1) = rsAna.Fields("Nome").Value
            End If
            If IsDBNull(rsAna.Fields("PartitaIVASigla").Value) = False Then
                vetAnagrafica(2) = rsAna.Fields("PartitaIVASigla").Value
            End If
            If IsDBNull(rsAna.Fields("PartitaIVA").Value) = False Then
                vetAnagrafica(3) = rsAna.Fields("PartitaIVA").Value
            End If
            If IsDBNull(rsAna.Fields("Persona").Value) = False Then
                vetAnagrafica(4) = rsAna.Fields("Persona").Value
            End If
            If IsDBNull(rsAna.Fields("DelegatoRagioneSociale").Value) = False Then
                vetAnagrafica(5) = rsAna.Fields("DelegatoRagioneSociale").Value
            End If
            If IsDBNull(rsAna.Fields("DelegatoPartitaIVASigla").Value) = False Then
                vetAnagrafica(6) = rsAna.Fields("DelegatoPartitaIVASigla").Value
            End If
            If IsDBNull(rsAna.Fields("DelegatoPartitaIVA").Value) = False Then
                vetAnagrafica(7) = rsAna.Fields("DelegatoPartitaIVA").Value
            End If
            If IsDBNull(rsAna.Fields("CodiceUA").Value) = False Then
                vetAnagrafica(8) = rsAna.Fields("CodiceUA").Value
            End If
            If IsDBNull(rsAna.Fields("SezioneDoganale").Value) = False Then
                vetAnagrafica(9) = rsAna.Fields("SezioneDoganale").Value
            End If
            If IsDBNull(rsAna.Fields("ProgressivoSede").Value) = False Then
                vetAnagrafica(10) = rsAna.Fields("ProgressivoSede").Value
            End If
        End If
        rsAna.Close()
        ' The header keeps its own copy of the company data as it was at save time. Later edits to
        ' Anagrafiche reach this header only when the form is saved again.
        rsModulo.Fields("RagioneSociale").Value = vetAnagrafica(0)
        rsModulo.Fields("Nome").Value = vetAnagrafica(1)
        rsModulo.Fields("PartitaIVASigla").Value = vetAnagrafica(2)
        rsModulo.Fields("PartitaIVA").Value = vetAnagrafica(3)
        rsModulo.Fields("Persona").Value = vetAnagrafica(4)
        rsModulo.Fields("DelegatoRagioneSociale").Value = vetAnagrafica(5)
        rsModulo.Fields("DelegatoPartitaIVASigla").Value = vetAnagrafica(6)
        rsModulo.Fields("DelegatoPartitaIVA").Value = vetAnagrafica(7)
        rsModulo.Fields("CodiceUA").Value = vetAnagrafica(8)
        rsModulo.Fields("SezioneDoganale").Value = vetAnagrafica(9)
        rsModulo.Fields("ProgressivoSede").Value = vetAnagrafica(10)
        ' The same TipoModello value stored in TIPO is tested below to choose between the
        ' M_INTRA_1_* and M_INTRA_2_* tables.
        rsModulo.Fields("TIPO").Value = TipoModello
        rsModulo.Fields("ANNO").Value = Anno
        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
        rsModulo.Fields("PERIODO").Value = NPeriodo
        rsModulo.Fields("CONTENUTOELENCHI").Value = stNRiferimento
        rsModulo.Fields("CASIPARTICOLARI").Value = CasiPart
        ' The row counts and totals of the four sections are read back from their labels. CLng and
        ' CDbl parse the text with the current culture's format. Text that does not convert raises
        ' an error, which is reported, and the save then carries on with the next field.
        rsModulo.Fields("NRIGHE1").Value = CLng(lblRighe1.Text)
        rsModulo.Fields("AMMONTARERIGHE1").Value = CDbl(lblTot1.Text)
        rsModulo.Fields("NRIGHE2").Value = CLng(lblRighe2.Text)
        rsModulo.Fields("AMMONTARERIGHE2").Value = CDbl(lblTot2.Text)
        rsModulo.Fields("NRIGHE3").Value = CLng(lblRighe3.Text)
        rsModulo.Fields("AMMONTARERIGHE3").Value = CDbl(lblTot3.Text)
        rsModulo.Fields("NRIGHE4").Value = CLng(lblRighe4.Text)
        rsModulo.Fields("AMMONTARERIGHE4").Value = CDbl(lblTot4.Text)
        ' An empty reference label is stored as 0 rather than passed to CLng, which fails on an
        ' empty string.
        If lblNRiferimento.Text = "" Then
            rsModulo.Fields("NRIFERIMENTO").Value = 0
        Else
            rsModulo.Fields("NRIFERIMENTO").Value = CLng(lblNRiferimento.Text)
        End If
        rsModulo.Fields("TipoCompilazione").Value = cmbTipoCompilazione.Text
        ' One Update writes the whole header row, whether it was new or already existed.
        rsModulo.Update()
        ' After Update the row's ID is read back from the still-open recordset and kept in lblID.
        ' Every detail delete and insert below depends on that value, and the next save of the
        ' form will edit this row instead of adding another.
        If lblID.Text = "" Then
            lblID.Text = rsModulo.Fields("ID").Value
        End If
        ' Closed here so the same object can be reopened on the first detail table.
        rsModulo.Close()

        ' The progress bar stays visible for all four sections. Each section resets the bar's
        ' Maximum and Value before its own loop.
        stbPanelLeftTempo.Visible = True
        pgbTempo.Visible = True


        ' Only "C" selects the M_INTRA_1_* tables. Any other TipoModello, an empty one included,
        ' takes the Else branch and the M_INTRA_2_* tables.
        If TipoModello = "C" Then


            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            'SALVATAGGIO DATI - CESSIONI DI BENI (n.1 Bis)
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            If lblID.Text <> "" Then
                ' Existing rows for this header are deleted before the new ones are inserted, so
                ' the dataset becomes the entire content of the section and rows removed on screen
                ' leave the table too. The delete runs even when the grid is empty, which leaves
                ' the section with no rows.
                basModulo.Base.Execute("DELETE * FROM M_INTRA_1_BIS WHERE ID=" & CLng(lblID.Text) & "")
            End If


            ' Whether anything is inserted depends on the grid's RowCount, but the loop itself
            ' walks every row of the dataset table.
            If (Me.rptcListaBis.RowCount > 0) Then
                Dim dr As DataRow
                ' Maximum counts all dataset rows, deleted ones included. The bar advances once
                ' per row either way, so it ends exactly at Maximum.
                pgbTempo.Maximum = Me.dsBis.Tables("M_INTRA_1_BIS").Rows.Count
                pgbTempo.Value = pgbTempo.Minimum

                ' The whole table is opened only so rows can be appended with AddNew; no existing
                ' row is read or changed.
                rsModulo.Open("SELECT * FROM M_INTRA_1_BIS", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                ' Progr restarts at 0 in every section, so numbering begins at 1 in each table.
                Progr = 0

                For i = 0 To Me.dsBis.Tables("M_INTRA_1_BIS").Rows.Count - 1
                    dr = Me.dsBis.Tables("M_INTRA_1_BIS").Rows(i)
                    ' Rows marked Deleted are skipped; reading their values would throw an
                    ' exception in ADO.NET. Progr counts only the rows that are saved, so the
                    ' numbers have no gaps: rows A, a deleted B, and C are stored as 1 and 2.
                    If dr.RowState <> DataRowState.Deleted Then
                        Progr = Progr + 1

                        rsModulo.AddNew()
                        ' Every detail row repeats the header ID, company code, year, periodicity
                        ' and period worked out above. The ID is also the key of the delete at the
                        ' start of each section.
                        rsModulo.Fields("ID").Value = CLng(lblID.Text)
                        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
                        rsModulo.Fields("ANNO").Value = Anno
                        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
                        rsModulo.Fields("PERIODO").Value = NPeriodo

                        '   Elenco
                        rsModulo.Fields("C01PROGRESSIVO").Value = Progr
                        ' Values are copied column by column from the DataRow as they are, DBNull
                        ' included, with no conversion. The table's column types decide whether
                        ' each value is accepted.
                        rsModulo.Fields("C02STATO").Value = dr("C02STATO")
                        rsModulo.Fields("C03CODICEIVA").Value = dr("C03CODICEIVA")
                        rsModulo.Fields("C04AMMONTAREEURO").Value = dr("C04AMMONTAREEURO")
                        rsModulo.Fields("C05NATURATRANS").Value = dr("C05NATURATRANS")
                        rsModulo.Fields("C06NOMENCLATURA").Value = dr("C06NOMENCLATURA")
                        rsModulo.Fields("C07MASSANETTA").Value = dr("C07MASSANETTA")
                        rsModulo.Fields("C08UNITASUPPLEMENTARI").Value = dr("C08UNITASUPPLEMENTARI")
                        rsModulo.Fields("C09VALSTATEURO").Value = dr("C09VALSTATEURO")
                        rsModulo.Fields("C10CONCONS").Value = dr("C10CONCONS")
                        rsModulo.Fields("C11MODOTRASP").Value = dr("C11MODOTRASP")
                        rsModulo.Fields("C12PAESEDEST").Value = dr("C12PAESEDEST")
                        rsModulo.Fields("C13PROVORIG").Value = dr("C13PROVORIG")
                        ' This TipoCompilazione comes from each row and is separate from the
                        ' header's value, which was taken from cmbTipoCompilazione.
                        rsModulo.Fields("TipoCompilazione").Value = dr("TipoCompilazione")

                        ' Each row is written by its own Update, so rows saved before a failing
                        ' one stay in the table.
                        rsModulo.Update()
                    End If
                    ' DoEvents lets the progress bar repaint during a long save. Because the form
                    ' was disabled at the start, the user cannot click or edit while these
                    ' messages are processed.
                    pgbTempo.Value = pgbTempo.Value + 1
                    Application.DoEvents()
                Next
                ' Closing here frees the object for the next section's table.
                rsModulo.Close()
            End If


            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            'SALVATAGGIO DATI - CESSIONI DI SERVIZI (n.1 Ter)
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            If lblID.Text <> "" Then
                ' Same pattern as the section above: the rows for this header ID are deleted
                ' first, then the surviving dataset rows are inserted.
                basModulo.Base.Execute("DELETE * FROM M_INTRA_1_TER WHERE ID=" & CLng(lblID.Text) & "")
            End If

            If (Me.rptcListaTer.RowCount > 0) Then
                Dim dr As DataRow
                pgbTempo.Maximum = Me.dsTer.Tables("M_INTRA_1_TER").Rows.Count
                pgbTempo.Value = pgbTempo.Minimum

                rsModulo.Open("SELECT * FROM M_INTRA_1_TER", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                Progr = 0

                For i = 0 To Me.dsTer.Tables("M_INTRA_1_TER").Rows.Count - 1
                    dr = Me.dsTer.Tables("M_INTRA_1_TER").Rows(i)
                    If dr.RowState <> DataRowState.Deleted Then
                        ' Numbering restarts from 1 for this table and skips Deleted rows, as in
                        ' the first section.
                        Progr = Progr + 1

                        rsModulo.AddNew()
                        rsModulo.Fields("ID").Value = CLng(lblID.Text)
                        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
                        rsModulo.Fields("ANNO").Value = Anno
                        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
                        rsModulo.Fields("PERIODO").Value = NPeriodo

                        '   Elenco
                        rsModulo.Fields("C01PROGRESSIVO").Value = Progr
                        ' C02MESE, C03TRIMESTRE and C04ANNO are copied from each row as entered.
                        ' They do not depend on the header's PERIODO and ANNO written at the top
                        ' of the same row.
                        rsModulo.Fields("C02MESE").Value = dr("C02MESE")
                        rsModulo.Fields("C03TRIMESTRE").Value = dr("C03TRIMESTRE")
                        rsModulo.Fields("C04ANNO").Value = dr("C04ANNO")
                        rsModulo.Fields("C05STATO").Value = dr("C05STATO")
                        rsModulo.Fields("C06CODICEIVA").Value = dr("C06CODICEIVA")
                        rsModulo.Fields("C07SEGNO").Value = dr("C07SEGNO")
                        rsModulo.Fields("C08AMMONTAREEURO").Value = dr("C08AMMONTAREEURO")
                        rsModulo.Fields("C09NATURATRANS").Value = dr("C09NATURATRANS")
                        rsModulo.Fields("C10NOMENCLATURA").Value = dr("C10NOMENCLATURA")
                        rsModulo.Fields("C11VALSTATEURO").Value = dr("C11VALSTATEURO")

                        ' One Update per row, as in the section above.
                        rsModulo.Update()
                    End If
                    pgbTempo.Value = pgbTempo.Value + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' Closed so the Quater section can reopen the object.
                rsModulo.Close()
            End If

            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            'SALVATAGGIO DATI - CESSIONI DI BENI E SERVIZI AD ESERCENTE UN DEPOSITO IVA (n.1 Quater)
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            If lblID.Text <> "" Then
                ' The Quater rows for this header are cleared before they are rewritten, even when
                ' the grid is empty.
                basModulo.Base.Execute("DELETE * FROM M_INTRA_1_QUATER WHERE ID=" & CLng(lblID.Text) & "")
            End If

            If (Me.rptcListaQuater.RowCount > 0) Then
                Dim dr As DataRow
                pgbTempo.Maximum = Me.dsQuater.Tables("M_INTRA_1_QUATER").Rows.Count
                pgbTempo.Value = pgbTempo.Minimum

                rsModulo.Open("SELECT * FROM M_INTRA_1_QUATER", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                Progr = 0

                For i = 0 To Me.dsQuater.Tables("M_INTRA_1_QUATER").Rows.Count - 1
                    dr = Me.dsQuater.Tables("M_INTRA_1_QUATER").Rows(i)
                    ' Deleted rows are skipped and the remaining rows are numbered from 1.
                    If dr.RowState <> DataRowState.Deleted Then
                        Progr = Progr + 1

                        rsModulo.AddNew()
                        rsModulo.Fields("ID").Value = CLng(lblID.Text)
                        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
                        rsModulo.Fields("ANNO").Value = Anno
                        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
                        rsModulo.Fields("PERIODO").Value = NPeriodo

                        '   Elenco
                        rsModulo.Fields("C01PROGRESSIVO").Value = Progr
                        rsModulo.Fields("C02STATO").Value = dr("C02STATO")
                        rsModulo.Fields("C03CODICEIVA").Value = dr("C03CODICEIVA")
                        rsModulo.Fields("C04AMMONTAREEURO").Value = dr("C04AMMONTAREEURO")
                        ' This section stores invoice number and date plus service and payment
                        ' columns. No TipoCompilazione is written for its rows.
                        rsModulo.Fields("C05NUMEROFT").Value = dr("C05NUMEROFT")
                        rsModulo.Fields("C06DATAFT").Value = dr("C06DATAFT")
                        rsModulo.Fields("C07CODICESERVIZIO").Value = dr("C07CODICESERVIZIO")
                        rsModulo.Fields("C08MODEROGAZIONE").Value = dr("C08MODEROGAZIONE")
                        rsModulo.Fields("C09MODINCASSO").Value = dr("C09MODINCASSO")
                        rsModulo.Fields("C10PAESEPAG").Value = dr("C10PAESEPAG")

                        rsModulo.Update()
                    End If
                    pgbTempo.Value = pgbTempo.Value + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' Closed so the Quinquies section can reopen the object.
                rsModulo.Close()
            End If

            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            'SALVATAGGIO DATI - CESSIONI DI BENI PERVENUTI MEDIANTE UN DEPOSITO IVA (n.1 Quinquies)
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            If lblID.Text <> "" Then
                ' The Quinquies rows for this header are cleared before they are rewritten, even
                ' when the grid is empty.
                basModulo.Base.Execute("DELETE * FROM M_INTRA_1_QUINQUIES WHERE ID=" & CLng(lblID.Text) & "")
            End If
            If (Me.rptcListaQuinquies.RowCount > 0) Then
                Dim dr As DataRow
                ' The dataset row count assigned next replaces this value.
                pgbTempo.Maximum = Me.rptcListaQuinquies.RowCount

                pgbTempo.Maximum = Me.dsQuiquies.Tables("M_INTRA_1_QUINQUIES").Rows.Count
                pgbTempo.Value = pgbTempo.Minimum

                rsModulo.Open("SELECT * FROM M_INTRA_1_QUINQUIES", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                Progr = 0

                For i = 0 To Me.dsQuiquies.Tables("M_INTRA_1_QUINQUIES").Rows.Count - 1
                    dr = Me.dsQuiquies.Tables("M_INTRA_1_QUINQUIES").Rows(i)
                    ' Deleted rows are skipped and the remaining rows are numbered from 1, as in
                    ' the sections above.
                    If dr.RowState <> DataRowState.Deleted Then
                        Progr = Progr + 1

                        rsModulo.AddNew()
                        rsModulo.Fields("ID").Value = CLng(lblID.Text)
                        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
                        rsModulo.Fields("ANNO").Value = Anno
                        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
                        rsModulo.Fields("PERIODO").Value = NPeriodo

                        '   Elenco
                        rsModulo.Fields("C01PROGRESSIVO").Value = Progr
                        ' Quinquies rows begin with customs section, year, protocol and
                        ' C05PROGSEZ3. After these come the state, VAT code, amount, invoice and
                        ' payment columns.
                        rsModulo.Fields("C02SEZDOGANALE").Value = dr("C02SEZDOGANALE")
                        rsModulo.Fields("C03ANNO").Value = dr("C03ANNO")
                        rsModulo.Fields("C04PROTOCOLLO").Value = dr("C04PROTOCOLLO")
                        rsModulo.Fields("C05PROGSEZ3").Value = dr("C05PROGSEZ3")
                        rsModulo.Fields("C06STATO").Value = dr("C06STATO")
                        rsModulo.Fields("C07CODICEIVA").Value = dr("C07CODICEIVA")
                        rsModulo.Fields("C08AMMONTAREEURO").Value = dr("C08AMMONTAREEURO")
                        rsModulo.Fields("C09NUMEROFT").Value = dr("C09NUMEROFT")
                        rsModulo.Fields("C10DATAFT").Value = dr("C10DATAFT")
                        rsModulo.Fields("C11CODICESERVIZIO").Value = dr("C11CODICESERVIZIO")
                        rsModulo.Fields("C12MODEROGAZIONE").Value = dr("C12MODEROGAZIONE")
                        rsModulo.Fields("C13MODINCASSO").Value = dr("C13MODINCASSO")
                        rsModulo.Fields("C14PAESEPAG").Value = dr("C14PAESEPAG")

                        rsModulo.Update()
                    End If
                    pgbTempo.Value = pgbTempo.Value + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' Last use of the object in this branch; the method ends without reopening it.
                rsModulo.Close()
            End If

        Else
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            'MODELLO E - SALVATAGGIO DATI - ACQUISTI DI BENI (n.2 Bis)
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            If lblID.Text <> "" Then
                ' With any TipoModello other than "C", the same four-section delete-and-insert
                ' runs against the M_INTRA_2_* tables. It reads the tables of the same names from
                ' the same four datasets.
                basModulo.Base.Execute("DELETE * FROM M_INTRA_2_BIS WHERE ID=" & CLng(lblID.Text) & "")
            End If

            If (Me.rptcListaBis.RowCount > 0) Then
                Dim dr As DataRow
                pgbTempo.Maximum = Me.rptcListaBis.RowCount
                pgbTempo.Maximum = Me.dsBis.Tables("M_INTRA_2_BIS").Rows.Count
                pgbTempo.Value = pgbTempo.Minimum

                rsModulo.Open("SELECT * FROM M_INTRA_2_BIS", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                Progr = 0

                For i = 0 To Me.dsBis.Tables("M_INTRA_2_BIS").Rows.Count - 1
                    dr = Me.dsBis.Tables("M_INTRA_2_BIS").Rows(i)
                    ' Deleted rows are skipped, and Progr numbers the saved rows 1, 2, 3 and so on
                    ' without gaps.
                    If dr.RowState <> DataRowState.Deleted Then
                        Progr = Progr + 1

                        rsModulo.AddNew()
                        rsModulo.Fields("ID").Value = CLng(lblID.Text)
                        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
                        rsModulo.Fields("ANNO").Value = Anno
                        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
                        rsModulo.Fields("PERIODO").Value = NPeriodo

                        '   Elenco
                        rsModulo.Fields("C01PROGRESSIVO").Value = Progr
                        rsModulo.Fields("C02STATO").Value = dr("C02STATO")
                        rsModulo.Fields("C03CODICEIVA").Value = dr("C03CODICEIVA")
                        rsModulo.Fields("C04AMMONTAREEURO").Value = dr("C04AMMONTAREEURO")
                        ' Compared with the M_INTRA_1_BIS row, this one adds C05AMMONTAREVALUTA,
                        ' so the following column numbers shift up by one. It also stores both
                        ' C14PROVORIG and C15PROVDEST.
                        rsModulo.Fields("C05AMMONTAREVALUTA").Value = dr("C05AMMONTAREVALUTA")
                        rsModulo.Fields("C06NATURATRANS").Value = dr("C06NATURATRANS")
                        rsModulo.Fields("C07NOMENCLATURA").Value = dr("C07NOMENCLATURA")
                        rsModulo.Fields("C08MASSANETTA").Value = dr("C08MASSANETTA")
                        rsModulo.Fields("C09UNITASUPPLEMENTARI").Value = dr("C09UNITASUPPLEMENTARI")
                        rsModulo.Fields("C10VALSTATEURO").Value = dr("C10VALSTATEURO")
                        rsModulo.Fields("C11CONCONS").Value = dr("C11CONCONS")
                        rsModulo.Fields("C12MODOTRASP").Value = dr("C12MODOTRASP")
                        rsModulo.Fields("C13PAESEPROV").Value = dr("C13PAESEPROV")
                        rsModulo.Fields("C14PROVORIG").Value = dr("C14PROVORIG")
                        rsModulo.Fields("C15PROVDEST").Value = dr("C15PROVDEST")
                        ' Per-row TipoCompilazione, as in the M_INTRA_1_BIS section.
                        rsModulo.Fields("TipoCompilazione").Value = dr("TipoCompilazione")

                        rsModulo.Update()
                    End If
                    pgbTempo.Value = pgbTempo.Value + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
                rsModulo.Close()
            End If

            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            'MODELLO E - SALVATAGGIO DATI - ACQUISTI DI SERVIZI (n.2 Ter)
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            If lblID.Text <> "" Then
                ' The Ter rows of this header are cleared before the dataset rows are reinserted.
                basModulo.Base.Execute("DELETE * FROM M_INTRA_2_TER WHERE ID=" & CLng(lblID.Text) & "")
            End If

            If (Me.rptcListaTer.RowCount > 0) Then
                Dim dr As DataRow
                pgbTempo.Maximum = Me.dsTer.Tables("M_INTRA_2_TER").Rows.Count
                pgbTempo.Value = pgbTempo.Minimum

                rsModulo.Open("SELECT * FROM M_INTRA_2_TER", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                Progr = 0

                For i = 0 To Me.dsTer.Tables("M_INTRA_2_TER").Rows.Count - 1
                    dr = Me.dsTer.Tables("M_INTRA_2_TER").Rows(i)
                    If dr.RowState <> DataRowState.Deleted Then
                        Progr = Progr + 1

                        rsModulo.AddNew()
                        rsModulo.Fields("ID").Value = CLng(lblID.Text)
                        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
                        rsModulo.Fields("ANNO").Value = Anno
                        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
                        rsModulo.Fields("PERIODO").Value = NPeriodo

                        '   Elenco
                        rsModulo.Fields("C01PROGRESSIVO").Value = Progr
                        rsModulo.Fields("C02MESE").Value = dr("C02MESE")
                        rsModulo.Fields("C03TRIMESTRE").Value = dr("C03TRIMESTRE")
                        rsModulo.Fields("C04ANNO").Value = dr("C04ANNO")
                        rsModulo.Fields("C05STATO").Value = dr("C05STATO")
                        rsModulo.Fields("C06CODICEIVA").Value = dr("C06CODICEIVA")
                        rsModulo.Fields("C07SEGNO").Value = dr("C07SEGNO")
                        rsModulo.Fields("C08AMMONTAREEURO").Value = dr("C08AMMONTAREEURO")
                        ' C09AMMONTAREVALUTA is the extra column compared with M_INTRA_1_TER, so
                        ' NATURATRANS, NOMENCLATURA and VALSTATEURO move up one number to C10, C11
                        ' and C12.
                        rsModulo.Fields("C09AMMONTAREVALUTA").Value = dr("C09AMMONTAREVALUTA")
                        rsModulo.Fields("C10NATURATRANS").Value = dr("C10NATURATRANS")
                        rsModulo.Fields("C11NOMENCLATURA").Value = dr("C11NOMENCLATURA")
                        rsModulo.Fields("C12VALSTATEURO").Value = dr("C12VALSTATEURO")

                        rsModulo.Update()
                    End If
                    pgbTempo.Value = pgbTempo.Value + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
                rsModulo.Close()
            End If

            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            'MODELLO E - SALVATAGGIO DATI - ACQUISTI DI BENI E SERVIZI PER LAVORAZIONE ESERCENTI UN DEPOSITO IVA (n.2 Quater)
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            If lblID.Text <> "" Then
                ' The Quater rows of this header are cleared before the dataset rows are
                ' reinserted.
                basModulo.Base.Execute("DELETE * FROM M_INTRA_2_QUATER WHERE ID=" & CLng(lblID.Text) & "")
            End If

            If (Me.rptcListaQuater.RowCount > 0) Then
                Dim dr As DataRow
                pgbTempo.Maximum = Me.dsQuater.Tables("M_INTRA_2_QUATER").Rows.Count
                pgbTempo.Value = pgbTempo.Minimum

                rsModulo.Open("SELECT * FROM M_INTRA_2_QUATER", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                Progr = 0

                For i = 0 To Me.dsQuater.Tables("M_INTRA_2_QUATER").Rows.Count - 1
                    dr = Me.dsQuater.Tables("M_INTRA_2_QUATER").Rows(i)
                    If dr.RowState <> DataRowState.Deleted Then
                        Progr = Progr + 1

                        rsModulo.AddNew()
                        rsModulo.Fields("ID").Value = CLng(lblID.Text)
                        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
                        rsModulo.Fields("ANNO").Value = Anno
                        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
                        rsModulo.Fields("PERIODO").Value = NPeriodo

                        '   Elenco
                        rsModulo.Fields("C01PROGRESSIVO").Value = Progr
                        rsModulo.Fields("C02STATO").Value = dr("C02STATO")
                        rsModulo.Fields("C03CODICEIVA").Value = dr("C03CODICEIVA")
                        rsModulo.Fields("C04AMMONTAREEURO").Value = dr("C04AMMONTAREEURO")
                        ' As in the other M_INTRA_2 sections, C05AMMONTAREVALUTA is added after
                        ' the euro amount, so the invoice and payment columns run from C06 to C11
                        ' instead of C05 to C10.
                        rsModulo.Fields("C05AMMONTAREVALUTA").Value = dr("C05AMMONTAREVALUTA")
                        rsModulo.Fields("C06NUMEROFT").Value = dr("C06NUMEROFT")
                        rsModulo.Fields("C07DATAFT").Value = dr("C07DATAFT")
                        rsModulo.Fields("C08CODICESERVIZIO").Value = dr("C08CODICESERVIZIO")
                        rsModulo.Fields("C09MODEROGAZIONE").Value = dr("C09MODEROGAZIONE")
                        rsModulo.Fields("C10MODINCASSO").Value = dr("C10MODINCASSO")
                        rsModulo.Fields("C11PAESEPAG").Value = dr("C11PAESEPAG")

                        rsModulo.Update()
                    End If
                    pgbTempo.Value = pgbTempo.Value + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
                rsModulo.Close()
            End If

            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            'MODELLO E - SALVATAGGIO DATI - ACQUISTI DI BENI PERVENUTI MEDIANTE UN DEPOSITO IVA (n.2 Quinquies)
            '----------------------------------------------------------------------------------
            '----------------------------------------------------------------------------------
            If lblID.Text <> "" Then
                ' The Quinquies rows of this header are cleared before the dataset rows are
                ' reinserted.
                basModulo.Base.Execute("DELETE * FROM M_INTRA_2_QUINQUIES WHERE ID=" & CLng(lblID.Text) & "")
            End If

            If (Me.rptcListaQuinquies.RowCount > 0) Then
                Dim dr As DataRow
                pgbTempo.Maximum = Me.dsQuiquies.Tables("M_INTRA_2_QUINQUIES").Rows.Count
                pgbTempo.Value = pgbTempo.Minimum

                rsModulo.Open("SELECT * FROM M_INTRA_2_QUINQUIES", basModulo.Base, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                Progr = 0

                For i = 0 To Me.dsQuiquies.Tables("M_INTRA_2_QUINQUIES").Rows.Count - 1
                    dr = Me.dsQuiquies.Tables("M_INTRA_2_QUINQUIES").Rows(i)
                    If dr.RowState <> DataRowState.Deleted Then
                        Progr = Progr + 1

                        rsModulo.AddNew()
                        rsModulo.Fields("ID").Value = CLng(lblID.Text)
                        rsModulo.Fields("CodiceAna").Value = basModulo.CodAnaAzienda
                        rsModulo.Fields("ANNO").Value = Anno
                        rsModulo.Fields("PERIODICITA").Value = strPeriodicita
                        rsModulo.Fields("PERIODO").Value = NPeriodo

                        '   Elenco
                        rsModulo.Fields("C01PROGRESSIVO").Value = Progr
                        rsModulo.Fields("C02SEZDOGANALE").Value = dr("C02SEZDOGANALE")
                        rsModulo.Fields("C03ANNO").Value = dr("C03ANNO")
                        rsModulo.Fields("C04PROTOCOLLO").Value = dr("C04PROTOCOLLO")
                        rsModulo.Fields("C05PROGSEZ3").Value = dr("C05PROGSEZ3")
                        rsModulo.Fields("C06STATO").Value = dr("C06STATO")
                        rsModulo.Fields("C07CODICEIVA").Value = dr("C07CODICEIVA")
                        rsModulo.Fields("C08AMMONTAREEURO").Value = dr("C08AMMONTAREEURO")
                        ' C09AMMONTAREVALUTA is added after the euro amount, so the invoice and
                        ' payment columns run from C10 to C15.
                        rsModulo.Fields("C09AMMONTAREVALUTA").Value = dr("C09AMMONTAREVALUTA")
                        rsModulo.Fields("C10NUMEROFT").Value = dr("C10NUMEROFT")
                        rsModulo.Fields("C11DATAFT").Value = dr("C11DATAFT")
                        rsModulo.Fields("C12CODICESERVIZIO").Value = dr("C12CODICESERVIZIO")
                        rsModulo.Fields("C13MODEROGAZIONE").Value = dr("C13MODEROGAZIONE")
                        rsModulo.Fields("C14MODINCASSO").Value = dr("C14MODINCASSO")
                        rsModulo.Fields("C15PAESEPAG").Value = dr("C15PAESEPAG")

                        rsModulo.Update()
                    End If
                    pgbTempo.Value = pgbTempo.Value + 1
                    System.Windows.Forms.Application.DoEvents()
                Next
                rsModulo.Close()
            End If
        End If

        ' Reached on the normal path and also after any error the handler resumed from. The
        ' cursor, the form's enabled state and the progress controls are restored here.
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        stbPanelLeftTempo.Visible = False
        pgbTempo.Visible = False

        ' A final DoEvents repaints the form with the progress controls hidden before the method
        ' returns.
        System.Windows.Forms.Application.DoEvents()

        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub
Errore2015:
        basModulo.GestioneERRORE(Me.Text)
        ' Resume Next continues at the statement after the failing one. If converting one label
        ' total fails, for example, that field is left unset and the header is still updated with
        ' the rest.
        Resume Next
    End Sub

End Class
