Public Class frmPrintPreview

    ''' <summary>
    ''' Shows the document modeless, owned by Proprietario and captioned Titolo.
    ''' </summary>
    Public Overloads Sub Show(ByVal Documento As System.Drawing.Printing.PrintDocument, ByVal Proprietario As IWin32Window, ByVal Titolo As String)
        Me.Text = Titolo
        ' Pages are laid out on the printer's paper, so without a printer there is nothing to
        ' show: the form says so instead of the preview (Mono would stop on a message box).
        If Documento.PrinterSettings.IsValid Then
            ppcAnteprima.Document = Documento
        Else
            ppcAnteprima.Visible = False
            cmdStampa.Enabled = False
            nudPagina.Enabled = False
        End If
        Me.Show(Proprietario)
    End Sub

    Private Sub nudPagina_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudPagina.ValueChanged
        ppcAnteprima.StartPage = nudPagina.Value - 1
    End Sub

    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        dlgStampa.Document = ppcAnteprima.Document
        If dlgStampa.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then ppcAnteprima.Document.Print()
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Me.Close()
    End Sub
End Class
