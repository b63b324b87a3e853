<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenza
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitolo = New System.Windows.Forms.Label()
        Me.lblMessaggio = New System.Windows.Forms.Label()
        Me.lblRinnovo = New System.Windows.Forms.Label()
        Me.txtCodiceInstallazione = New System.Windows.Forms.TextBox()
        Me.cmdChiudi = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTitolo
        '
        Me.lblTitolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitolo.Location = New System.Drawing.Point(12, 9)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.Size = New System.Drawing.Size(436, 22)
        Me.lblTitolo.TabIndex = 0
        Me.lblTitolo.Text = "Rinnovo della licenza di Intrastat 2015"
        '
        'lblMessaggio
        '
        Me.lblMessaggio.Location = New System.Drawing.Point(12, 38)
        Me.lblMessaggio.Name = "lblMessaggio"
        Me.lblMessaggio.Size = New System.Drawing.Size(436, 58)
        Me.lblMessaggio.TabIndex = 1
        Me.lblMessaggio.Text = "La licenza del programma non è presente oppure scade entro 15 giorni. Fino al rinnovo il programma funziona come versione dimostrativa: la stampa dei modelli e la creazione del file telematico non sono disponibili."
        '
        'lblRinnovo
        '
        Me.lblRinnovo.Location = New System.Drawing.Point(12, 100)
        Me.lblRinnovo.Name = "lblRinnovo"
        Me.lblRinnovo.Size = New System.Drawing.Size(436, 58)
        Me.lblRinnovo.TabIndex = 2
        Me.lblRinnovo.Text = "Per rinnovare la licenza richiedere il codice di attivazione al proprio rivenditore, comunicando il codice di installazione qui sotto. All'avvio successivo il programma verifica di nuovo l'attivazione."
        '
        'txtCodiceInstallazione
        '
        Me.txtCodiceInstallazione.Location = New System.Drawing.Point(15, 162)
        Me.txtCodiceInstallazione.Name = "txtCodiceInstallazione"
        Me.txtCodiceInstallazione.ReadOnly = True
        Me.txtCodiceInstallazione.Size = New System.Drawing.Size(433, 20)
        Me.txtCodiceInstallazione.TabIndex = 3
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Location = New System.Drawing.Point(373, 194)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(75, 23)
        Me.cmdChiudi.TabIndex = 4
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'frmLicenza
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 229)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.txtCodiceInstallazione)
        Me.Controls.Add(Me.lblRinnovo)
        Me.Controls.Add(Me.lblMessaggio)
        Me.Controls.Add(Me.lblTitolo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenza"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licenza"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitolo As System.Windows.Forms.Label
    Friend WithEvents lblMessaggio As System.Windows.Forms.Label
    Friend WithEvents lblRinnovo As System.Windows.Forms.Label
    Friend WithEvents txtCodiceInstallazione As System.Windows.Forms.TextBox
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
End Class
