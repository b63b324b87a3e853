' Handles the opening and closing of the model form. On close, when ControllaUscita is set, it
' asks whether to save, runs Salva on Yes, and then shows frmInvioTelematico or frmGestioneModello
' depending on InviaFile. On load, it reads the company record for CodAnaAzienda from the Base
' connection into the labels and into CodiceUAModello. When lblID is empty it also proposes a
' month and quarter, taken from the latest saved frontespizio of the same TipoModello or, if none
' exists, from today's date. Load errors go to GestioneERRORE, and execution then continues with
' the next statement.
Imports ADODB
Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    Private Sub frmModello_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When ControllaUscita is False the form closes with no prompt and no other form is
        ' opened.
        If ControllaUscita = True Then
            ' Case Else catches the No answer, so the form closes without saving but still opens
            ' the next form like Yes does.
            Select Case MsgBox("Salvo le modifiche?", vbQuestion + vbYesNoCancel, Me.Text)
                Case Is = vbCancel
                    ' Cancelling the close keeps this form open and opens no other form.
                    e.Cancel = True
                Case Is = vbYes
                    ' Saving runs first, and only then is the next form shown.
                    Call Salva()
                    If InviaFile = True Then
                        frmInvioTelematico.Show()
                    Else
                        frmGestioneModello.Show()
                    End If
                Case Else
                    If InviaFile = True Then
                        frmInvioTelematico.Show()
                    Else
                        frmGestioneModello.Show()
                    End If
            End Select
        End If
    End Sub

    Private Sub frmModello_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failing statement, such as a failed recordset Open, jumps to L0, which reports the
        ' error and resumes after it, so the load goes on.
        On Error GoTo L0

        'la prima tab
        tabModello.TabIndex = 0
        Dim RecAna As New ADODB.Recordset
        If CodAnaAzienda <> "" Then
            ' Single quotes are doubled so that a code containing an apostrophe does not end the
            ' SQL literal. Only one row is read, so a forward-only, read-only cursor is enough.
            RecAna.Open("SELECT RagioneSociale, Nome, PartitaIVASigla, PartitaIVA, Persona, DelegatoRagioneSociale, DelegatoPartitaIVASigla, DelegatoPartitaIVA, CodiceUA FROM Anagrafiche WHERE CodiceAna='" & Replace(CodAnaAzienda, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If Not RecAna.EOF Then
                If IsDBNull(RecAna("PartitaIVA").Value) = False Then lblPartitaIVA.Text = RecAna("PartitaIVA").Value
                ' If Persona is null, the company name label is left unchanged. If it is true, the
                ' name is built as RagioneSociale, a space, then Nome.
                If IsDBNull(RecAna("Persona").Value) = False Then
                    If RecAna("Persona").Value Then
                        If IsDBNull(RecAna("RagioneSociale").Value) = False Then lblRagioneSociale.Text = RecAna("RagioneSociale").Value
                        ' If RagioneSociale is null but Nome is not, Nome is appended to whatever
                        ' text the label already held.
                        If IsDBNull(RecAna("Nome").Value) = False Then lblRagioneSociale.Text = lblRagioneSociale.Text & " " & RecAna("Nome").Value
                    Else
                        If IsDBNull(RecAna("RagioneSociale").Value) = False Then lblRagioneSociale.Text = RecAna("RagioneSociale").Value
                    End If
                End If
                stbPanelLeftAna.Text = lblRagioneSociale.Text
                If IsDBNull(RecAna("DelegatoRagioneSociale").Value) = False Then lblRagioneSocialeDelegato.Text = RecAna("DelegatoRagioneSociale").Value
                If IsDBNull(RecAna("DelegatoPartitaIVA").Value) = False Then lblPartitaIVADelegato.Text = RecAna("DelegatoPartitaIVA").Value
                ' If the field is null or no record is found, CodiceUAModello keeps its previous
                ' value.
                If IsDBNull(RecAna("CodiceUA").Value) = False Then CodiceUAModello = RecAna("CodiceUA").Value
            End If
            RecAna.Close()
        End If

        ' An empty lblID means a new model. The query sorts by ANNO DESC and PERIODO DESC, so the
        ' first row is the most recent period for this type, and only that row is read.
        If lblID.Text = "" Then
            'il periodo
            RecAna.Open("SELECT * FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & Replace(CodAnaAzienda, "'", "''") & "' AND TIPO='" & Replace(TipoModello, "'", "''") & "' ORDER BY TIPO, ANNO DESC, PERIODO DESC, PERIODICITA", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
            If Not RecAna.EOF Then
                If IsDBNull(RecAna("PERIODICITA").Value) = False Then
                    ' For monthly returns the following month is proposed. For example, PERIODO 5
                    ' gives udMese "06". A PERIODO of 12 or more gives December and quarter 4
                    ' instead of wrapping to January.
                    If RecAna("PERIODICITA").Value = "M" Then

                        optPeriodo1.Checked = True
                        optPeriodo2.Checked = False
                        If RecAna("PERIODO").Value < 12 Then
                            udMese.Text = Format(CInt(RecAna("PERIODO").Value) + 1, "00")
                            Select Case CInt(RecAna("PERIODO").Value) + 1
                                Case 1, 2, 3
                                    udTrimestre.Text = "2"
                                Case 4, 5, 6
                                    udTrimestre.Text = "3"
                                Case 7, 8, 9
                                    udTrimestre.Text = "4"
                                Case 10, 11, 12
                                    udTrimestre.Text = "1"
                            End Select
                        Else
                            udMese.Text = "12"
                            udTrimestre.Text = "4"

                        End If
                    Else
                        ' Any periodicity other than "M" is handled as quarterly. PERIODO below 4
                        ' moves to the next quarter, for example 2 becomes 3.
                        optPeriodo2.Checked = True
                        optPeriodo1.Checked = False
                        If CInt(RecAna("PERIODO").Value) < 4 Then
                            'trimestre
                            If RecAna("CONTENUTOELENCHI").Value = "8" Then
                                ' For CONTENUTOELENCHI "8" the form switches to the monthly option
                                ' and uses the middle month of the next quarter. For example,
                                ' quarter 3 gives "08".
                                udTrimestre.Text = CInt(RecAna("PERIODO").Value) + 1
                                'controllo che non sia il settimo e ottavo
                                optPeriodo1.Checked = True
                                optPeriodo2.Checked = False
                                Select Case CInt(RecAna("PERIODO").Value) + 1
                                    Case 1
                                        udMese.Text = "02"
                                    Case 2
                                        udMese.Text = "05"
                                    Case 3
                                        udMese.Text = "08"
                                    Case 4
                                        udMese.Text = "11"
                                End Select
                            ElseIf RecAna("CONTENUTOELENCHI").Value = "9" Then

                                ' For CONTENUTOELENCHI "9" the form also switches to monthly, but
                                ' uses the last month of the quarter. For example, quarter 3 gives
                                ' "09".
                                udTrimestre.Text = CInt(RecAna("PERIODO").Value) + 1
                                'controllo che non sia il settimo e ottavo
                                optPeriodo1.Checked = True
                                optPeriodo2.Checked = False
                                Select Case CInt(RecAna("PERIODO").Value) + 1
                                    Case 1
                                        udMese.Text = "03"
                                    Case 2
                                        udMese.Text = "06"
                                    Case 3
                                        udMese.Text = "09"
                                    Case 4
                                        udMese.Text = "12"
                                End Select
                            Else
                                ' Any other content keeps the quarterly option and uses the last
                                ' month of the quarter.
                                udTrimestre.Text = CInt(RecAna("PERIODO").Value) + 1
                                Select Case CInt(RecAna("PERIODO").Value) + 1
                                    Case 1
                                        udMese.Text = "03"
                                    Case 2
                                        udMese.Text = "06"
                                    Case 3
                                        udMese.Text = "09"
                                    Case 4
                                        udMese.Text = "12"
                                End Select
                            End If
                        Else
                            ' A PERIODO of 4 or more proposes December and quarter 4.
                            udMese.Text = "12"
                            udTrimestre.Text = "4"
                        End If
                    End If
                End If
            Else
                ' With no saved model the previous month is proposed. For example, March gives
                ' "02". DateAdd turns January into "12". In January of the year tested below,
                ' January itself is kept.
                If Month(Now) = 1 Then
                    If Year(Now) = 2015 Then
                        udMese.Text = Format(Month(Now), "00")
                    Else
                        'mese precedente
                        udMese.Text = Format(Month(DateAdd(DateInterval.Month, -1, Now)), "00")
                    End If
                Else
                    udMese.Text = Format(Month(DateAdd(DateInterval.Month, -1, Now)), "00")
                End If
                ' The proposed quarter is the one before the current date. For example, May gives
                ' "1" and February gives "4".
                Select Case Month(Now)
                    Case 1, 2, 3
                        udTrimestre.Text = "4"
                    Case 4, 5, 6
                        udTrimestre.Text = "1"
                    Case 7, 8, 9
                        udTrimestre.Text = "2"
                    Case 10, 11, 12
                        udTrimestre.Text = "3"
                End Select

                ' The status text and the cleared reference number are set only in this branch.
                ' When a prior model exists, both are left as they were.
                stbPanelLeft.Text = "Nuovo Modello"
                lblNRiferimento.Text = ""
            End If
            ' The recordset is closed here because, in this branch, it was opened only by the
            ' query above.
            RecAna.Close()
        Else
            stbPanelLeft.Text = "Modifica Modello"
        End If
        stbPanelRight.Text = FormatDateTime(Now, DateFormat.LongDate)
        ' Checking Count keeps the list from being filled twice if Load runs again on the same
        ' instance.
        If cmbTipoCompilazione.Items.Count = 0 Then
            cmbTipoCompilazione.Items.AddRange(New Object() {"Nessun controllo", "Trimestrale", "Mensile per opzione", "Mensile minore 20 milioni di euro", "Mensile maggiore 20 milioni di euro", "Mensile solo dati statistici minore 20 milioni di euro", "Mensile solo dati statistici maggiore 20 milioni di euro"})
        End If
        ' Exiting here keeps the normal path from falling into the error handler.
        Exit Sub
L0:
        GestioneERRORE(Me.Text)
        ' Resume Next returns to the statement after the one that failed, so the rest of the form
        ' still loads.
        Resume Next
    End Sub

End Class
