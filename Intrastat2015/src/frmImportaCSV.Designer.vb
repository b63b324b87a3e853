<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportaCSV
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblQuadro = New System.Windows.Forms.Label()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.cmdSfoglia = New System.Windows.Forms.Button()
        Me.lblNota = New System.Windows.Forms.Label()
        Me.cmdImporta = New System.Windows.Forms.Button()
        Me.cmdEsci = New System.Windows.Forms.Button()
        Me.dlgApri = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'lblQuadro
        '
        Me.lblQuadro.Location = New System.Drawing.Point(12, 12)
        Me.lblQuadro.Name = "lblQuadro"
        Me.lblQuadro.Size = New System.Drawing.Size(420, 30)
        Me.lblQuadro.TabIndex = 0
        Me.lblQuadro.Text = "Importa nel quadro:"
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(12, 49)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(50, 13)
        Me.lblFile.TabIndex = 1
        Me.lblFile.Text = "File CSV:"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(68, 46)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(328, 20)
        Me.txtFile.TabIndex = 2
        '
        'cmdSfoglia
        '
        Me.cmdSfoglia.Location = New System.Drawing.Point(402, 44)
        Me.cmdSfoglia.Name = "cmdSfoglia"
        Me.cmdSfoglia.Size = New System.Drawing.Size(30, 23)
        Me.cmdSfoglia.TabIndex = 3
        Me.cmdSfoglia.Text = "..."
        '
        'lblNota
        '
        Me.lblNota.Location = New System.Drawing.Point(12, 76)
        Me.lblNota.Name = "lblNota"
        Me.lblNota.Size = New System.Drawing.Size(420, 30)
        Me.lblNota.TabIndex = 4
        Me.lblNota.Text = "Un rigo per riga, campi separati da punto e virgola (;) nell'ordine delle caselle del rigo, senza intestazione."
        '
        'cmdImporta
        '
        Me.cmdImporta.Location = New System.Drawing.Point(238, 114)
        Me.cmdImporta.Name = "cmdImporta"
        Me.cmdImporta.Size = New System.Drawing.Size(94, 24)
        Me.cmdImporta.TabIndex = 5
        Me.cmdImporta.Text = "&Importa"
        '
        'cmdEsci
        '
        Me.cmdEsci.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdEsci.Location = New System.Drawing.Point(338, 114)
        Me.cmdEsci.Name = "cmdEsci"
        Me.cmdEsci.Size = New System.Drawing.Size(94, 24)
        Me.cmdEsci.TabIndex = 6
        Me.cmdEsci.Text = "&Esci"
        '
        'dlgApri
        '
        Me.dlgApri.Filter = "File CSV (*.csv)|*.csv|Tutti i file (*.*)|*.*"
        Me.dlgApri.Title = "Importa Elenchi da File CSV"
        '
        'frmImportaCSV
        '
        Me.AcceptButton = Me.cmdImporta
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdEsci
        Me.ClientSize = New System.Drawing.Size(444, 150)
        Me.Controls.Add(Me.cmdEsci)
        Me.Controls.Add(Me.cmdImporta)
        Me.Controls.Add(Me.lblNota)
        Me.Controls.Add(Me.cmdSfoglia)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.lblQuadro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportaCSV"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importa Elenchi da File CSV"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblQuadro As System.Windows.Forms.Label
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdSfoglia As System.Windows.Forms.Button
    Friend WithEvents lblNota As System.Windows.Forms.Label
    Friend WithEvents cmdImporta As System.Windows.Forms.Button
    Friend WithEvents cmdEsci As System.Windows.Forms.Button
    Friend WithEvents dlgApri As System.Windows.Forms.OpenFileDialog
End Class
