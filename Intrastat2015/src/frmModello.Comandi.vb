' Routes every command from the form's menu bar, button bar and row context menu through one
' handler keyed on the command's Key string. Some commands set a flag and close the form, one
' saves and prints, one deletes the whole model from nine tables, and several act on the grid of
' the selected tab. The tab index minus one picks the section (0 Bis, 1 Ter, 2 Quater, 3
' Quinquies), and TipoModello "C" picks the INTRA1 dialogs, while any other value picks the INTRA2
' dialogs. Row dialogs pass their values back through basModulo.Dato, and AggiungiRiga copies
' elements 2 to 15 of it into the grid.
Imports Janus.Windows.GridEX
Imports System.Math
Imports DllModelli2015
Imports RegistrazioneIntrastat2015
Imports ClsControlloVat2015
Imports Janus.Windows.UI.CommandBars
Imports Licenza2015

Partial Public Class frmModello
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' One handler serves all three command bars. A key that matches no Case is ignored, and the
   ''' match is exact, so captions like "Informazioni Su..." must equal the command key character
   ''' for character.
   ''' </summary>
   Private Sub uiCommandManagerStandard_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandBarMenu.CommandClick, UiCommandBarBottoni.CommandClick, UiContextMenuRighi.CommandClick
      Select Case e.Command.Key
         Case Is = "cmdCambiaModello"
            ' The flag is set before Close so that code running during closing can read it. Both
            ' delete paths below set it to False instead.
            ControllaUscita = True
            Me.Close()
         Case Is = "cmdInviaFile"
            InviaFile = True
            Me.Close()
         Case Is = "cmdSalva"
            Salva()
         Case Is = "cmdStampa"
            ' Printing always saves first, so the printed model matches what is stored. In the
            ' demo version the save still happens but nothing is printed.
            Salva()
            If VersioneDemo() = False Then
               Me.Enabled = False
               Cursor.Current = Cursors.WaitCursor
               Dim CrMod As New clsCreaModelli
               Cursor.Current = Cursors.WaitCursor
               ' Templates are looked up in a "Modelli" folder next to the database path: a
               ' CartellaDtb of "C:\Dati\db.mdb" gives "C:\Dati\Modelli".
               Dim PercorsoModelli As String = System.IO.Path.GetDirectoryName(CartellaDtb) & "\Modelli"
               CrMod = New clsCreaModelli
               Cursor.Current = Cursors.WaitCursor
               ' The model to print is identified by the text of lblID. A False result shows the
               ' error and skips StampaDefinitivamente.
               If CrMod.IniziaStampa(PercorsoModelli, Me.lblID.Text, ConnessioneVista) Then
                  Me.Refresh()
                  Cursor.Current = Cursors.WaitCursor
                  CrMod.StampaDefinitivamente("")
                  Me.Refresh()
               Else
                  MsgBox("Modelli non trovati", MsgBoxStyle.Critical, "Controllo:")
               End If
               CrMod = Nothing
               Cursor.Current = Cursors.Default
               Me.Enabled = True
            End If
         Case Is = "cmdEliminaModello"
            ' An empty lblID means there is no stored ID to delete by, so after confirmation the
            ' form only closes and reopens the management form.
            If Me.lblID.Text <> "" Then
               If MsgBox("Confermi eliminazione modello corrente?", vbDefaultButton2 + vbYesNo + vbQuestion, Me.Text) = vbYes Then
                  ' Val reads leading digits and CLng converts them: "12abc" becomes 12, and
                  ' non-numeric text becomes 0.
                  Dim IdModello As Long = CLng(Val(Me.lblID.Text))
                  Dim ControllaInviato As New ADODB.Recordset
                  ' The cover row is read only to check DataFile. A non-null value is treated as
                  ' "already sent" and asks for a second confirmation, and answering No leaves
                  ' every table untouched.
                  ControllaInviato.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE ID=" & IdModello & "", Base, 1, ADODB.LockTypeEnum.adLockReadOnly)
                  If ControllaInviato.EOF = False Then
                     If IsDBNull(ControllaInviato.Fields("DataFile").Value) = False Then
                        If MsgBox("Attenzione! Il modello risulta già inviato, confermi eliminazione modello corrente?", vbDefaultButton2 + vbYesNo + vbQuestion, Me.Text) = vbNo Then
                           ControllaInviato.Close()
                           Exit Sub
                        End If
                     End If
                  End If
                  ControllaInviato.Close()
                  ' The same ID value is deleted from all nine tables. The eight section tables go
                  ' first and the cover table (M_INTRA_FRONTESPIZIO) goes last.
                  Base.Execute("DELETE * FROM M_INTRA_1_QUINQUIES WHERE ID=" & IdModello & "")
                  Base.Execute("DELETE * FROM M_INTRA_1_QUATER WHERE ID=" & IdModello & "")
                  Base.Execute("DELETE * FROM M_INTRA_1_TER WHERE ID=" & IdModello & "")
                  Base.Execute("DELETE * FROM M_INTRA_1_BIS WHERE ID=" & IdModello & "")

                  Base.Execute("DELETE * FROM M_INTRA_2_QUINQUIES WHERE ID=" & IdModello & "")
                  Base.Execute("DELETE * FROM M_INTRA_2_QUATER WHERE ID=" & IdModello & "")
                  Base.Execute("DELETE * FROM M_INTRA_2_TER WHERE ID=" & IdModello & "")
                  Base.Execute("DELETE * FROM M_INTRA_2_BIS WHERE ID=" & IdModello & "")

                  Base.Execute("DELETE * FROM M_INTRA_FRONTESPIZIO WHERE ID=" & IdModello & "")
                  ' The flag is cleared before the management form is shown and this form is
                  ' closed and disposed.
                  ControllaUscita = False
                  frmGestioneModello.Show()
                  Me.Close()
                  Me.Dispose()
               End If
            Else
               If MsgBox("Confermi eliminazione modello corrente?", vbDefaultButton2 + vbYesNo + vbQuestion, Me.Text) = vbYes Then
                  frmGestioneModello.Show()
                  ControllaUscita = False
                  Me.Close()
                  Me.Dispose()
               End If
            End If

         Case Is = "cmdInserisci" ' Pulsante inserisci sotto la tab
            Dim TabellaCorrente As GridEX = Me.rptcListaBis
            ' The shared Dato buffer is cleared before the dialog opens, so values left over from
            ' an earlier row cannot be added by mistake.
            SvuotaDati()
            Select Case Me.tabModello.SelectedIndex - 1
               Case Is = 0
                  TabellaCorrente = Me.rptcListaBis
                  If TipoModello = "C" Then
                     frmINTRA1Bis.Rigo(False, False, False)
                     frmINTRA1Bis.ShowDialog()
                  Else
                     frmINTRA2Bis.Rigo(False, False, False)
                     frmINTRA2Bis.ShowDialog()
                  End If
               Case Is = 1
                  TabellaCorrente = Me.rptcListaTer
                  If TipoModello = "C" Then
                     frmINTRA1Ter.Rigo(False, False, False)
                     frmINTRA1Ter.ShowDialog()
                  Else
                     frmINTRA2Ter.Rigo(False, False, False)
                     frmINTRA2Ter.ShowDialog()
                  End If
               Case Is = 2
                  TabellaCorrente = Me.rptcListaQuater
                  If TipoModello = "C" Then
                     frmINTRA1Quater.Rigo(False, False, False)
                     frmINTRA1Quater.ShowDialog()
                  Else
                     frmINTRA2Quater.Rigo(False, False, False)
                     frmINTRA2Quater.ShowDialog()
                  End If
               Case Is = 3
                  TabellaCorrente = Me.rptcListaQuinquies
                  If TipoModello = "C" Then
                     frmINTRA1Quinquies.Rigo(False, False, False)
                     frmINTRA1Quinquies.ShowDialog()
                  Else
                     frmINTRA2Quinquies.Rigo(False, False, False)
                     frmINTRA2Quinquies.ShowDialog()
                  End If
            End Select
            ' Dato(1) = "1" marks a confirmed dialog. Only then is a row added, with False as the
            ' second argument and Dato(2) to Dato(15) as the fields.
            If basModulo.Dato(1) = "1" Then AggiungiRiga(TabellaCorrente, False, basModulo.Dato(2), basModulo.Dato(3), basModulo.Dato(4), basModulo.Dato(5), basModulo.Dato(6), basModulo.Dato(7), basModulo.Dato(8), basModulo.Dato(9), basModulo.Dato(10), basModulo.Dato(11), basModulo.Dato(12), basModulo.Dato(13), basModulo.Dato(14), basModulo.Dato(15))
         ' The three keys share one path and differ only in their flags: cmdModifica gives
         ' Inserisci False, InserisciFT False, InserisciSoloCliFor True; cmdInserisciCliFor gives
         ' True, False, False; cmdInserisciFT gives True, True, False.
         Case Is = "cmdModifica", "cmdInserisciCliFor", "cmdInserisciFT"
            Dim Inserisci As Boolean = False
            Dim InserisciFT As Boolean = False
            Dim InserisciSoloCliFor As Boolean = True
            ' If the tab index matches no case, nothing below runs, so this default grid is never
            ' used on this path.
            Dim TabellaCorrente As GridEX = Me.rptcListaBis
            If e.Command.Key = "cmdInserisciCliFor" Then
               InserisciSoloCliFor = False
               Inserisci = True
            End If
            If e.Command.Key = "cmdInserisciFT" Then
               InserisciSoloCliFor = False
               Inserisci = True
               InserisciFT = True
            End If

            Select Case Me.tabModello.SelectedIndex - 1
               Case Is = 0
                  TabellaCorrente = Me.rptcListaBis
                  ' A non-zero RowCount converts to True, so an empty grid skips the dialog
                  ' entirely.
                  If TabellaCorrente.RowCount Then
                     ' With errors resumed, an empty selection makes SelectedItems(0) fail and
                     ' leaves RigoCorrente Nothing, so the next line exits. This error mode is
                     ' turned off again once the row has been read.
                     On Error Resume Next
                     Dim RigoCorrente As GridEXRow = TabellaCorrente.SelectedItems(0).GetRow
                     If RigoCorrente Is Nothing Then Exit Sub
                     On Error GoTo 0
                     GoTo Modifica
Modifica:
                     ' RiempiDati receives the grid before the dialog opens, and the dialog then
                     ' gets Rigo(True, ...) rather than the cleared buffer used for inserts.
                     RiempiDati(TabellaCorrente)
                     If Me.TipoModello = "C" Then
                        frmINTRA1Bis.Rigo(True, Inserisci, InserisciFT)
                        ' Cancel leaves the grid unchanged. Any other result writes Dato(2) to
                        ' Dato(15) back through AggiungiRiga without the Dato(1) check used by the
                        ' insert path.
                        If frmINTRA1Bis.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                     Else
                        frmINTRA2Bis.Rigo(True, Inserisci, InserisciFT)
                        If frmINTRA2Bis.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                     End If
                     AggiungiRiga(TabellaCorrente, InserisciSoloCliFor, basModulo.Dato(2), basModulo.Dato(3), basModulo.Dato(4), basModulo.Dato(5), basModulo.Dato(6), basModulo.Dato(7), basModulo.Dato(8), basModulo.Dato(9), basModulo.Dato(10), basModulo.Dato(11), basModulo.Dato(12), basModulo.Dato(13), basModulo.Dato(14), basModulo.Dato(15))
                  End If
               Case Is = 1
                  TabellaCorrente = Me.rptcListaTer
                  ' Same steps as the Bis case, but using the Ter grid and dialogs.
                  If TabellaCorrente.RowCount Then
                     On Error Resume Next
                     Dim RigoCorrente As GridEXRow = TabellaCorrente.SelectedItems(0).GetRow
                     If RigoCorrente Is Nothing Then Exit Sub
                     On Error GoTo 0
                     GoTo Modifica1
Modifica1:
                     RiempiDati(TabellaCorrente)
                     If Me.TipoModello = "C" Then
                        frmINTRA1Ter.Rigo(True, Inserisci, InserisciFT)
                        If frmINTRA1Ter.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                     Else
                        frmINTRA2Ter.Rigo(True, Inserisci, InserisciFT)
                        If frmINTRA2Ter.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                     End If
                     AggiungiRiga(TabellaCorrente, InserisciSoloCliFor, basModulo.Dato(2), basModulo.Dato(3), basModulo.Dato(4), basModulo.Dato(5), basModulo.Dato(6), basModulo.Dato(7), basModulo.Dato(8), basModulo.Dato(9), basModulo.Dato(10), basModulo.Dato(11), basModulo.Dato(12), basModulo.Dato(13), basModulo.Dato(14), basModulo.Dato(15))
                  End If
               Case Is = 2
                  TabellaCorrente = Me.rptcListaQuater
                  ' Same steps as the Bis case, but using the Quater grid and dialogs.
                  If TabellaCorrente.RowCount Then
                     On Error Resume Next
                     Dim RigoCorrente As GridEXRow = TabellaCorrente.SelectedItems(0).GetRow
                     If RigoCorrente Is Nothing Then Exit Sub
                     On Error GoTo 0
                     GoTo Modifica2
Modifica2:
                     RiempiDati(TabellaCorrente)
                     If Me.TipoModello = "C" Then
                        frmINTRA1Quater.Rigo(True, Inserisci, InserisciFT)
                        If frmINTRA1Quater.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                     Else
                        frmINTRA2Quater.Rigo(True, Inserisci, InserisciFT)
                        If frmINTRA2Quater.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                     End If
                     AggiungiRiga(TabellaCorrente, InserisciSoloCliFor, basModulo.Dato(2), basModulo.Dato(3), basModulo.Dato(4), basModulo.Dato(5), basModulo.Dato(6), basModulo.Dato(7), basModulo.Dato(8), basModulo.Dato(9), basModulo.Dato(10), basModulo.Dato(11), basModulo.Dato(12), basModulo.Dato(13), basModulo.Dato(14), basModulo.Dato(15))
                  End If
               Case Is = 3
                  TabellaCorrente = Me.rptcListaQuinquies
                  ' Same steps as the Bis case, but using the Quinquies grid and dialogs.
                  If TabellaCorrente.RowCount Then
                     On Error Resume Next
                     Dim RigoCorrente As GridEXRow = TabellaCorrente.SelectedItems(0).GetRow
                     If RigoCorrente Is Nothing Then Exit Sub
                     On Error GoTo 0
                     GoTo Modifica3
Modifica3:
                     RiempiDati(TabellaCorrente)
                     If Me.TipoModello = "C" Then
                        frmINTRA1Quinquies.Rigo(True, Inserisci, InserisciFT)
                        If frmINTRA1Quinquies.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                     Else
                        frmINTRA2Quinquies.Rigo(True, Inserisci, InserisciFT)
                        If frmINTRA2Quinquies.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                     End If
                     AggiungiRiga(TabellaCorrente, InserisciSoloCliFor, basModulo.Dato(2), basModulo.Dato(3), basModulo.Dato(4), basModulo.Dato(5), basModulo.Dato(6), basModulo.Dato(7), basModulo.Dato(8), basModulo.Dato(9), basModulo.Dato(10), basModulo.Dato(11), basModulo.Dato(12), basModulo.Dato(13), basModulo.Dato(14), basModulo.Dato(15))
                  End If
            End Select

         Case Is = "cmdElimina"
            ' With tab 0 selected no case matches, so this default leaves the Bis grid as the
            ' target.
            Dim TabellaCorrente As GridEX = Me.rptcListaBis
            Select Case Me.tabModello.SelectedIndex - 1
               Case Is = 0
                  TabellaCorrente = Me.rptcListaBis
               Case Is = 1
                  TabellaCorrente = Me.rptcListaTer
               Case Is = 2
                  TabellaCorrente = Me.rptcListaQuater
               Case Is = 3
                  TabellaCorrente = Me.rptcListaQuinquies
            End Select
            ' EliminaRiga is called only when the chosen grid has at least one row.
            If TabellaCorrente.RowCount Then
               EliminaRiga(TabellaCorrente)
            End If
         Case Is = "cmdEliminaQuadro"
            ' NomeQuadro is used only in the confirmation text. Like the grid, it defaults to Bis
            ' when the tab index matches no case.
            Dim NomeQuadro As String = "BIS"
            Dim TabellaCorrente As GridEX = Me.rptcListaBis
            Select Case Me.tabModello.SelectedIndex - 1
               Case Is = 0
                  TabellaCorrente = Me.rptcListaBis
                  NomeQuadro = "BIS"
               Case Is = 1
                  TabellaCorrente = Me.rptcListaTer
                  NomeQuadro = "TER"
               Case Is = 2
                  TabellaCorrente = Me.rptcListaQuater
                  NomeQuadro = "QUATER"
               Case Is = 3
                  TabellaCorrente = Me.rptcListaQuinquies
                  NomeQuadro = "QUINQUIES"
            End Select
            If TabellaCorrente.RowCount Then
               ' The default button is No, so pressing Enter keeps the section.
               If MsgBox("Verranno cancellati tutti i righi del quadro " & NomeQuadro & ". Continuare?", vbQuestion + vbDefaultButton2 + vbYesNo, "Eliminazione quadro") = vbYes Then
                  EliminaQuadro(TabellaCorrente)
               End If
            End If
         Case Is = "Importa Elenchi da File CSV"
            frmImportaCSV.ShowDialog()
         Case Is = "STATO"
            ' Each lookup command reuses the single frmTabelle form: it loads the named table with
            ' two numeric arguments, sets the caption and shows the form modelessly.
            frmTabelle.RichiamaTabelle("STATO", 2, 2)
            frmTabelle.Text = "Tabella Stati UE"
            frmTabelle.Show()
         Case Is = "Paesi internazionali"
            frmTabelle.RichiamaTabelle("PAESI_INTERNAZIONALI", 2, 2)
            frmTabelle.Text = "Tabella Paesi internazionali"
            frmTabelle.Show()
         Case Is = "COND_CONS"
            frmTabelle.RichiamaTabelle("COND_CONS", 3, 3)
            frmTabelle.Text = "Tabella Condizioni di consegna"
            frmTabelle.Show()
         Case Is = "MODO_TRASP"
            frmTabelle.RichiamaTabelle("MODO_TRASP", 2, 2)
            frmTabelle.Text = "Tabella Modo di trasporto"
            frmTabelle.Show()
         Case Is = "NATURA_TRANS"
            frmTabelle.RichiamaTabelle("NATURA_TRANS", 2, 1)
            frmTabelle.Text = "Tabella Natura della tranzazione"
            frmTabelle.Show()
         Case Is = "CODICE_SERVIZIO"
            frmTabelle.RichiamaTabelle("CODICE_SERVIZIO", 2, 6)
            frmTabelle.Text = "Tabella Codice Servizio"
            frmTabelle.Show()
         Case Is = "SEZIONI_DOGANALI"
            frmTabelle.RichiamaTabelle("SEZIONI_DOGANALI", 2, 6)
            frmTabelle.Text = "Tabella Sezioni Doganali"
            frmTabelle.Show()
         Case Is = "PROVINCE"
            frmTabelle.RichiamaTabelle("PROVINCE", 2, 2)
            frmTabelle.Text = "Tabella province italiane"
            frmTabelle.Show()
         Case Is = "ANA_CLI_FOR"
            frmTabelle.RichiamaTabelle("ANA_CLI_FOR", 2, 2)
            frmTabelle.Text = "Tabella Anagrafiche"
            frmTabelle.Show()
         Case Is = "Informazioni Su..."
            Dim InfoAbout As New frmAbout
            InfoAbout.Show(Me)
         Case Is = "Controlla Aggiornamenti"
            ControlloAggiornamentoSito(False)
         Case Is = "Controllo Codici IVA"
            ' The check runs only on the four section tabs. It receives SelectedIndex without the
            ' minus one, so tabs 1 to 4 are passed as "1" to "4".
            Select Case tabModello.SelectedIndex - 1
               Case Is = 0, 1, 2, 3
                  Dim PeriodicitaControllo As String = ""
                  Dim NumeroControllo As String = ""
                  ' optPeriodo1 selects monthly with the udMese value. Otherwise the period is
                  ' quarterly with the udTrimestre value.
                  If Me.optPeriodo1.Checked = True Then
                     PeriodicitaControllo = "Mensile"
                     NumeroControllo = Me.udMese.Text
                  Else
                     PeriodicitaControllo = "Trimestrale"
                     NumeroControllo = Me.udTrimestre.Text
                  End If
                  frmVerificaVAT.ControlloVAT(CStr(Me.tabModello.SelectedIndex), Me.Text, PeriodicitaControllo, NumeroControllo, lblRagioneSociale.Text, Me.TipoModello)
                  frmVerificaVAT.ShowDialog()
            End Select
         Case Is = "Verifica periodicità"
            Dim frmVerificaFineTrimestre As New frmRiepilogoTrimestri
            ' The summary form receives the company code from basModulo before it is shown, owned
            ' by this form.
            frmVerificaFineTrimestre.CodAnaAziendaDaCercare = basModulo.CodAnaAzienda
            frmVerificaFineTrimestre.Show(Me)
      End Select
   End Sub
End Class
