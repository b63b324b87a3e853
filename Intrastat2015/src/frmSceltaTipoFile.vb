' Lets the user pick the output file kind and records the choice in basModulo.TipoFileTelematico.
' In demo mode, OK behaves like Cancel and leaves the flag untouched, so callers should check
' DialogResult before reading the flag.
Imports System.Windows.Forms
Public Class frmSceltaTipoFile
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'versione demo
        If basModulo.VersioneDemo = True Then
            Me.Enabled = True
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default


        Me.DialogResult = DialogResult.OK
        'tipo file

        If Me.optTipoFile1.Checked = True Then
            'modello Telematico
            basModulo.TipoFileTelematico = True
        Else
            basModulo.TipoFileTelematico = False
        End If

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        basModulo.ApriLink("http://www.softwarehouse.example/prodotti/intrastat/faq.aspx")
    End Sub
End Class
