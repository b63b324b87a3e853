' Lets the user either create a new Intra model or reopen a saved one, for sales when the type is
' "C" and for purchases otherwise. SceltaModelloPassaTipo should be called before the form is
' shown. It relabels the form for that type and checks M_INTRA_FRONTESPIZIO for rows of the
' current company and type. The outcome preselects one option. OK stores the choice in
' basModulo.ModelloNuovo, which the caller reads together with DialogResult.
Imports ADODB
Public Class frmSceltaModello
    Sub SceltaModelloPassaTipo(ByVal sTipoModello As String)
        On Error GoTo errScelta
        Dim rs As ADODB.Recordset = New ADODB.Recordset()

        'cambio testata form con tipo passato
        If sTipoModello = "C" Then
            Me.optModello1.Text = "Crea nuovo modello Intra1 (cessioni)"
            Me.optModello2.Text = "Richiama modello esistente (cessioni)"
            Me.Text = "Modello Intra1 (cessioni)"
            Me.grpModello.Text = "Modello Intra1 (cessioni)"

        Else
            Me.optModello1.Text = "Crea nuovo modello Intra2 (acquisti)"
            Me.optModello2.Text = "Richiama modello esistente (acquisti)"
            Me.Text = "Modello Intra2 (acquisti)"
            Me.grpModello.Text = "Modello Intra2 (acquisti)"
        End If

        ' Single quotes are doubled so the values stay inside the SQL string literals; for example
        ' O'Brien becomes O''Brien.
        rs.Open("SELECT ID FROM [M_INTRA_FRONTESPIZIO] WHERE CodiceAna='" & Replace(basModulo.CodAnaAzienda, "'", "''") & "' AND TIPO='" & Replace(sTipoModello, "'", "''") & "'", basModulo.Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
        ' No matching row means no saved model exists, so "create new" is preselected.
        If rs.EOF Then
            Me.optModello1.Checked = True
            Me.optModello2.Checked = False
        Else
            Me.optModello2.Checked = True
            Me.optModello1.Checked = False
        End If

        ' If Open failed, the recordset is still closed and this guard skips Close.
        If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        Exit Sub
' The error is reported under the form title, then execution resumes after the failing statement.
errScelta:
        basModulo.GestioneERRORE(Me.Text)
        Resume Next

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Only optModello1 means a new model; any other state counts as an existing one.
        If Me.optModello1.Checked = True Then
            'modello nuovo
            basModulo.ModelloNuovo = True
        Else
            'modello esistente
            basModulo.ModelloNuovo = False
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
