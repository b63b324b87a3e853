Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a return for editing. IdModello 0 prepares a new one (lblID stays empty); any other ID
    ''' reads its frontispiece back into the controls Salva writes from. In both cases the four
    ''' sections are filled from M_INTRA_1_* ("C") or M_INTRA_2_* (any other Tipo) and bound.
    ''' </summary>
    Public Sub RichiamaModelloEsistente(ByVal IdModello As Object, ByVal Tipo As String)
        On Error GoTo Errore
        Dim rs As New ADODB.Recordset
        ' CLng keeps the ID a plain number inside the SQL text (the recordset takes no parameters).
        Dim Id As Long = CLng(IdModello)
        Dim N As String = IIf(Tipo = "C", "1", "2")
        Dim CasiPart As String

        lblID.Text = ""
        If Id <> 0 Then
            rs.Open("SELECT * FROM M_INTRA_FRONTESPIZIO WHERE ID=" & Id, Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                lblID.Text = Id
                ' Salva writes a month as "01".."12" and a quarter as "01".."04"; the quarter box
                ' holds one digit.
                If rs("PERIODICITA").Value & "" = "M" Then
                    optPeriodo1.Checked = True
                    udMese.Text = rs("PERIODO").Value
                Else
                    optPeriodo2.Checked = True
                    udTrimestre.Text = CInt(rs("PERIODO").Value)
                End If
                lblAnno1.Text = "20" & rs("ANNO").Value
                lblAnno2.Text = lblAnno1.Text
                Select Case rs("CONTENUTOELENCHI").Value & ""
                    Case "8" : optTrim1.Checked = True
                    Case "9" : optTrim2.Checked = True
                    Case Else : optTrim3.Checked = True
                End Select
                ' "7" first box only, "8" cessation only, "9" both.
                CasiPart = rs("CASIPARTICOLARI").Value & ""
                chkBarrareSeNoPrecMod.Checked = (CasiPart = "7" Or CasiPart = "9")
                chkCessazione.Checked = (CasiPart = "8" Or CasiPart = "9")
                lblNRiferimento.Text = rs("NRIFERIMENTO").Value & ""
                cmbTipoCompilazione.Text = rs("TipoCompilazione").Value & ""
            End If
            rs.Close()
        End If

        CaricaQuadro(daBis, dsBis, rptcListaBis, "M_INTRA_" & N & "_BIS", Id)
        CaricaQuadro(daTer, dsTer, rptcListaTer, "M_INTRA_" & N & "_TER", Id)
        CaricaQuadro(daQuater, dsQuater, rptcListaQuater, "M_INTRA_" & N & "_QUATER", Id)
        CaricaQuadro(daQuiquies, dsQuiquies, rptcListaQuinquies, "M_INTRA_" & N & "_QUINQUIES", Id)
        Exit Sub
Errore:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the section table (named as Salva reads it) with the rows of the return, also when
    ''' there are none, so new rows have the table's columns; binds the grid and counts the rows.
    ''' </summary>
    Private Sub CaricaQuadro(ByVal da As ADODB.OleDbDataAdapter, ByVal ds As DataSet, ByVal Griglia As Janus.Windows.GridEX.GridEX, ByVal Tabella As String, ByVal Id As Long)
        Dim rs As New ADODB.Recordset
        Dim Importo As Double

        ds.Tables.Clear()
        rs.Open("SELECT * FROM " & Tabella & " WHERE ID=" & Id & " ORDER BY C01PROGRESSIVO", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        da.Fill(ds, rs, Tabella)
        rs.Close()
        Griglia.SetDataBinding(ds, Tabella)
        For Each dr As DataRow In ds.Tables(Tabella).Rows
            Importo = Importo + ImportoRiga(dr)
        Next
        AggiornaTotali(Griglia, ds.Tables(Tabella).Rows.Count, Importo)
    End Sub

    ''' <summary>
    ''' Clears the values passed to and from the row dialogs. Dato(1) = "" means "nothing saved".
    ''' </summary>
    Private Sub SvuotaDati()
        For i As Integer = 0 To UBound(basModulo.Dato)
            basModulo.Dato(i) = ""
        Next
    End Sub

    ''' <summary>
    ''' Writes a row into the section table of Griglia: a new row, or over the selected one when
    ''' Modifica is True. Valori are the dialog's Dato(2), Dato(3), ... in order, so value k goes to
    ''' the field Ck; values past the table's last field are ignored. The goods rows also keep their
    ''' filing type: INTRA-1 Bis has it in Dato(14), INTRA-2 Bis (fields up to C15) in Dato(16).
    ''' Also called by frmImportaCSV, with InsRigoDaImportazione set.
    ''' </summary>
    Friend Sub AggiungiRiga(ByVal Griglia As Janus.Windows.GridEX.GridEX, ByVal Modifica As Boolean, ByVal ParamArray Valori() As Object)
        On Error GoTo Errore
        Dim Tabella As DataTable = TabellaGriglia(Griglia)
        Dim dr As DataRow
        Dim k As Integer
        Dim Valore As Object
        Dim Importo As Double

        If Modifica Then
            dr = RigaSelezionata(Griglia)
            If dr Is Nothing Then Exit Sub
        Else
            dr = Tabella.NewRow()
            Valore = Tabella.Compute("MAX(C01PROGRESSIVO)", "")
            dr("C01PROGRESSIVO") = IIf(IsDBNull(Valore), 0, Valore) + 1
        End If
        For Each Colonna As DataColumn In Tabella.Columns
            If Colonna.ColumnName Like "C##*" Then
                k = CInt(Mid(Colonna.ColumnName, 2, 2))
                If k >= 2 And k - 2 <= UBound(Valori) Then
                    Valore = Valori(k - 2)
                    ' An empty text stays empty in a text field and becomes 0 in a numeric one, as the dialogs leave it.
                    If Colonna.DataType IsNot GetType(String) AndAlso Trim(Valore & "") = "" Then Valore = 0 Else If Valore Is Nothing Then Valore = DBNull.Value
                    dr(Colonna) = Valore
                End If
            End If
        Next
        If Tabella.Columns.Contains("TipoCompilazione") Then dr("TipoCompilazione") = IIf(TipoModello = "C", Valori(12), basModulo.Dato(16))
        If Not Modifica Then Tabella.Rows.Add(dr)

        ' The dialogs leave the row's amount before and after the edit (TER with its sign); an
        ' imported row had no dialog, so its own amount counts.
        Importo = DatoImportoNuovo - DatoImportoVecchio
        If InsRigoDaImportazione Then Importo = ImportoRiga(dr)
        AggiornaTotali(Griglia, IIf(Modifica, 0, 1), Importo)
        Exit Sub
Errore:
        GestioneERRORE(Me.Text)
        Resume Next
    End Sub

    ''' <summary>
    ''' Puts the selected row into Dato for the dialog's Rigo(True, ...): field Ck into Dato(k),
    ''' Null as "", the filing type of a goods row into Dato(14) ("C") or Dato(16).
    ''' </summary>
    Private Sub RiempiDati(ByVal Griglia As Janus.Windows.GridEX.GridEX)
        Dim dr As DataRow = RigaSelezionata(Griglia)

        SvuotaDati()
        If dr Is Nothing Then Exit Sub
        For Each Colonna As DataColumn In dr.Table.Columns
            If Colonna.ColumnName Like "C##*" And Not Colonna.ColumnName Like "C01*" Then
                basModulo.Dato(CInt(Mid(Colonna.ColumnName, 2, 2))) = IIf(IsDBNull(dr(Colonna)), "", dr(Colonna))
            End If
        Next
        If dr.Table.Columns.Contains("TipoCompilazione") Then basModulo.Dato(IIf(TipoModello = "C", 14, 16)) = dr("TipoCompilazione") & ""
    End Sub

    ''' <summary>
    ''' Deletes the selected row after confirmation. The row is only marked deleted, so Salva leaves
    ''' it out.
    ''' </summary>
    Private Sub EliminaRiga(ByVal Griglia As Janus.Windows.GridEX.GridEX)
        Dim dr As DataRow = RigaSelezionata(Griglia)

        If dr Is Nothing Then Exit Sub
        If MsgBox("Confermi eliminazione rigo selezionato?", vbQuestion + vbDefaultButton2 + vbYesNo, Me.Text) = vbYes Then
            AggiornaTotali(Griglia, -1, -ImportoRiga(dr))
            dr.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Deletes every row of the section (the caller has asked) and brings its count and amount to 0.
    ''' </summary>
    Private Sub EliminaQuadro(ByVal Griglia As Janus.Windows.GridEX.GridEX)
        Dim NRighe As Long
        Dim Importo As Double

        ' Select() lists the rows not yet deleted, so deleting does not disturb the loop.
        For Each dr As DataRow In TabellaGriglia(Griglia).Select()
            NRighe = NRighe + 1
            Importo = Importo + ImportoRiga(dr)
            dr.Delete()
        Next
        AggiornaTotali(Griglia, -NRighe, -Importo)
    End Sub

    Private Function TabellaGriglia(ByVal Griglia As Janus.Windows.GridEX.GridEX) As DataTable
        If Griglia Is rptcListaTer Then Return dsTer.Tables(0)
        If Griglia Is rptcListaQuater Then Return dsQuater.Tables(0)
        If Griglia Is rptcListaQuinquies Then Return dsQuiquies.Tables(0)
        Return dsBis.Tables(0)
    End Function

    ''' <summary>
    ''' The table row shown as the grid's selected row, found by its progressive number (column 0).
    ''' </summary>
    Private Function RigaSelezionata(ByVal Griglia As Janus.Windows.GridEX.GridEX) As DataRow
        Dim Prog As Object = Griglia.SelectedItems(0).GetRow.Cells(0).Value

        For Each dr As DataRow In TabellaGriglia(Griglia).Select()
            If dr("C01PROGRESSIVO") = Prog Then Return dr
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The euro amount of a row (C04 or C08 AMMONTAREEURO), negative for a TER row with sign "-".
    ''' </summary>
    Private Function ImportoRiga(ByVal dr As DataRow) As Double
        For Each Colonna As DataColumn In dr.Table.Columns
            If Colonna.ColumnName Like "C##AMMONTAREEURO" AndAlso IsNumeric(dr(Colonna)) Then ImportoRiga = CDbl(dr(Colonna))
        Next
        If dr.Table.Columns.Contains("C07SEGNO") AndAlso dr("C07SEGNO") & "" = "-" Then ImportoRiga = -ImportoRiga
    End Function

    ''' <summary>
    ''' Adds NRighe rows and Importo euro to the count and amount labels of the section of Griglia.
    ''' </summary>
    Private Sub AggiornaTotali(ByVal Griglia As Janus.Windows.GridEX.GridEX, ByVal NRighe As Long, ByVal Importo As Double)
        Dim lblNR As Label = lblBisNR, lblImporto As Label = lblBisAmmontare

        If Griglia Is rptcListaTer Then lblNR = lblTerNR : lblImporto = lblTerAmmontare
        If Griglia Is rptcListaQuater Then lblNR = lblQuaterNR : lblImporto = lblQuaterAmmontare
        If Griglia Is rptcListaQuinquies Then lblNR = lblQuinquiesNR : lblImporto = lblQuinquiesAmmontare
        lblNR.Text = CLng(lblNR.Text) + NRighe
        lblImporto.Text = Format(CDbl(lblImporto.Text) + Importo, "#,##0")
    End Sub

    ''' <summary>
    ''' Each section's count and amount go to the frontispiece (sections 1 to 4), where Salva reads
    ''' them.
    ''' </summary>
    Private Sub lblQuadro_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBisNR.TextChanged, lblBisAmmontare.TextChanged, lblTerNR.TextChanged, lblTerAmmontare.TextChanged, lblQuaterNR.TextChanged, lblQuaterAmmontare.TextChanged, lblQuinquiesNR.TextChanged, lblQuinquiesAmmontare.TextChanged
        lblRighe1.Text = lblBisNR.Text
        lblTot1.Text = lblBisAmmontare.Text
        lblRighe2.Text = lblTerNR.Text
        lblTot2.Text = lblTerAmmontare.Text
        lblRighe3.Text = lblQuaterNR.Text
        lblTot3.Text = lblQuaterAmmontare.Text
        lblRighe4.Text = lblQuinquiesNR.Text
        lblTot4.Text = lblQuinquiesAmmontare.Text
    End Sub

    ''' <summary>
    ''' Monthly returns take the month, quarterly ones the quarter.
    ''' </summary>
    Private Sub optPeriodo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPeriodo1.CheckedChanged, optPeriodo2.CheckedChanged
        udMese.Enabled = optPeriodo1.Checked
        udTrimestre.Enabled = optPeriodo2.Checked
    End Sub

    ''' <summary>
    ''' The row commands act on the section of the current tab, so they are enabled only on the four
    ''' section tabs.
    ''' </summary>
    Private Sub tabModello_SelectedTabChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabModello.SelectedTabChanged
        For Each Comando As Janus.Windows.UI.CommandBars.UICommand In New Janus.Windows.UI.CommandBars.UICommand() {cmdInserisci, cmdInserisciFT, cmdInserisciCliFor, cmdModifica, cmdElimina, cmdEliminaQuadro, UiCommand10}
            Comando.IsEnabled = tabModello.SelectedIndex > 0
        Next
    End Sub

    ''' <summary>
    ''' A double-click edits the row, as the "Modifica Rigo" command does on the current tab.
    ''' </summary>
    Private Sub rptcLista_RowDoubleClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowActionEventArgs) Handles rptcListaBis.RowDoubleClick, rptcListaTer.RowDoubleClick, rptcListaQuater.RowDoubleClick, rptcListaQuinquies.RowDoubleClick
        uiCommandManagerStandard_CommandClick(sender, New Janus.Windows.UI.CommandBars.CommandEventArgs(cmdModifica))
    End Sub
End Class
