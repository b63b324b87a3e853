''' <summary>
''' Answers the message boxes and modal dialogs a step of a test opens, so that nothing waits on
''' them: a timer on the test's thread hands each new one to the answer and notes the boxes' text.
''' </summary>
Public Module Dialoghi
    ''' <summary>The boxes' text, noted until a test clears it.</summary>
    Public ReadOnly Messaggi As New List(Of String)

    ''' <summary>Runs Passo; each modal form it opens goes to Risposta. Returns the boxes' text.</summary>
    Public Function Apri(Risposta As Action(Of Form), Passo As Action) As String
        Dim Testi As New List(Of String), Visti As New HashSet(Of Form)
        Dim Orologio As New Timer With {.Interval = 50}
        AddHandler Orologio.Tick,
            Sub()
                For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Modal AndAlso Not Visti.Contains(x)).ToList()
                    Visti.Add(f)
                    If Testo(f) IsNot Nothing Then Testi.Add(Testo(f)) : Messaggi.Add(Testo(f))
                    Risposta(f)
                Next
            End Sub
        Orologio.Start()
        Try
            Passo()
        Finally
            Orologio.Dispose()
        End Try
        Return String.Join(vbLf, Testi)
    End Function

    ''' <summary>
    ''' Runs Passo answering each box with Risposta; a dialog gets its OK (Yes) or cancel button
    ''' pressed, and is cancelled if it stays open.
    ''' </summary>
    Public Function Rispondi(Risposta As DialogResult, Passo As Action) As String
        Return Apri(Sub(f)
                        Dim Bottone = If(Risposta = DialogResult.OK OrElse Risposta = DialogResult.Yes, f.AcceptButton, f.CancelButton)
                        If Testo(f) IsNot Nothing OrElse Bottone Is Nothing Then
                            f.DialogResult = Risposta
                        Else
                            Bottone.PerformClick()
                            If Not f.IsDisposed AndAlso f.Visible Then f.DialogResult = DialogResult.Cancel
                        End If
                    End Sub, Passo)
    End Function

    Public Function Rispondi(Risposta As MsgBoxResult, Passo As Action) As String
        Return Rispondi(CType(Risposta, DialogResult), Passo)
    End Function

    ' The text of a message box (Mono keeps it in this field); Nothing for other forms.
    Private Function Testo(f As Form) As String
        Dim Campo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(Campo Is Nothing, Nothing, CStr(Campo.GetValue(f)))
    End Function
End Module
