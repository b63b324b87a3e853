Public Class frmImportaCSV

    Private Sub frmImportaCSV_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The rows go into the section of the tab open on frmModello; the first tab holds no rows.
        If frmModello.tabModello.SelectedIndex < 1 Then
            lblQuadro.Text = "Selezionare prima il quadro (Bis, Ter, Quater o Quinquies) in cui importare i righi."
            cmdImporta.Enabled = False
        Else
            lblQuadro.Text = "Importa nel quadro: " & frmModello.tabModello.TabPages(frmModello.tabModello.SelectedIndex).Text
            cmdImporta.Enabled = True
        End If
    End Sub

    Private Sub cmdSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSfoglia.Click
        dlgApri.FileName = ""
        If dlgApri.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then txtFile.Text = dlgApri.FileName
    End Sub

    Private Sub cmdImporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImporta.Click
        If Trim(txtFile.Text) = "" Then cmdSfoglia.PerformClick()
        If Trim(txtFile.Text) = "" Then Exit Sub
        Try
            MsgBox("Righi importati: " & ImportaFile(txtFile.Text), MsgBoxStyle.Information, Me.Text)
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            MsgBox("Errore durante l'importazione del file. " & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    Private Sub cmdEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEsci.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Adds every line of the semicolon-separated file NomeFile to the section of the tab open on
    ''' frmModello and returns how many rows were added. Field k of a line is what the section's
    ''' dialog leaves in Dato(k + 1): the first field is Dato(2).
    ''' </summary>
    Public Function ImportaFile(ByVal NomeFile As String) As Integer
        Dim Griglia As Janus.Windows.GridEX.GridEX = frmModello.rptcListaBis
        Dim Cartella As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(NomeFile)) & System.IO.Path.DirectorySeparatorChar
        Dim Cn As New ADODB.Connection
        Dim Rs As New ADODB.Recordset
        Dim i As Integer

        Select Case frmModello.tabModello.SelectedIndex - 1
            Case Is = 1
                Griglia = frmModello.rptcListaTer
            Case Is = 2
                Griglia = frmModello.rptcListaQuater
            Case Is = 3
                Griglia = frmModello.rptcListaQuinquies
        End Select

        ' The text driver reads the file as a table of the folder, with the columns Col1..Col15
        ' that schema.ini declares (Dato(2) to Dato(16)).
        CreateSchemaFile(Cartella, System.IO.Path.GetFileName(NomeFile), 15)
        Cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Cartella & ";Extended Properties=""text;HDR=No;FMT=Delimited"""
        Cn.Open()
        Rs.Open("SELECT * FROM [" & System.IO.Path.GetFileName(NomeFile) & "]", Cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        ImportaFile = 0
        InsRigoDaImportazione = True
        Try
            Do While Not Rs.EOF
                ' A missing field becomes an empty string, as an empty box of the dialog.
                For i = 0 To 14
                    Dato(i + 2) = Rs.Fields(i).Value & ""
                Next
                frmModello.AggiungiRiga(Griglia, False, Dato(2), Dato(3), Dato(4), Dato(5), Dato(6), Dato(7), Dato(8), Dato(9), Dato(10), Dato(11), Dato(12), Dato(13), Dato(14), Dato(15))
                ImportaFile = ImportaFile + 1
                Rs.MoveNext()
            Loop
        Finally
            InsRigoDaImportazione = False
            Rs.Close()
            Cn.Close()
        End Try
    End Function
End Class
