<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintPreview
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
        Me.pnlComandi = New System.Windows.Forms.Panel()
        Me.cmdStampa = New System.Windows.Forms.Button()
        Me.lblPagina = New System.Windows.Forms.Label()
        Me.nudPagina = New System.Windows.Forms.NumericUpDown()
        Me.cmdChiudi = New System.Windows.Forms.Button()
        Me.ppcAnteprima = New System.Windows.Forms.PrintPreviewControl()
        Me.lblNessunaStampante = New System.Windows.Forms.Label()
        Me.dlgStampa = New System.Windows.Forms.PrintDialog()
        Me.pnlComandi.SuspendLayout()
        CType(Me.nudPagina, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlComandi
        '
        Me.pnlComandi.Controls.Add(Me.cmdStampa)
        Me.pnlComandi.Controls.Add(Me.lblPagina)
        Me.pnlComandi.Controls.Add(Me.nudPagina)
        Me.pnlComandi.Controls.Add(Me.cmdChiudi)
        Me.pnlComandi.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlComandi.Location = New System.Drawing.Point(0, 0)
        Me.pnlComandi.Name = "pnlComandi"
        Me.pnlComandi.Size = New System.Drawing.Size(784, 34)
        Me.pnlComandi.TabIndex = 0
        '
        'cmdStampa
        '
        Me.cmdStampa.Location = New System.Drawing.Point(6, 5)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(90, 24)
        Me.cmdStampa.TabIndex = 0
        Me.cmdStampa.Text = "&Stampa..."
        '
        'lblPagina
        '
        Me.lblPagina.AutoSize = True
        Me.lblPagina.Location = New System.Drawing.Point(110, 10)
        Me.lblPagina.Name = "lblPagina"
        Me.lblPagina.Size = New System.Drawing.Size(40, 13)
        Me.lblPagina.TabIndex = 1
        Me.lblPagina.Text = "Pagina"
        '
        'nudPagina
        '
        Me.nudPagina.Location = New System.Drawing.Point(156, 7)
        Me.nudPagina.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudPagina.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPagina.Name = "nudPagina"
        Me.nudPagina.Size = New System.Drawing.Size(56, 20)
        Me.nudPagina.TabIndex = 2
        Me.nudPagina.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdChiudi.Location = New System.Drawing.Point(688, 5)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(90, 24)
        Me.cmdChiudi.TabIndex = 3
        Me.cmdChiudi.Text = "&Chiudi"
        '
        'ppcAnteprima
        '
        Me.ppcAnteprima.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ppcAnteprima.Location = New System.Drawing.Point(0, 34)
        Me.ppcAnteprima.Name = "ppcAnteprima"
        Me.ppcAnteprima.Size = New System.Drawing.Size(784, 528)
        Me.ppcAnteprima.TabIndex = 1
        '
        'lblNessunaStampante
        '
        Me.lblNessunaStampante.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNessunaStampante.Location = New System.Drawing.Point(0, 34)
        Me.lblNessunaStampante.Name = "lblNessunaStampante"
        Me.lblNessunaStampante.Size = New System.Drawing.Size(784, 528)
        Me.lblNessunaStampante.TabIndex = 2
        Me.lblNessunaStampante.Text = "Nessuna stampante installata: per l'anteprima e la stampa occorre una stampante."
        Me.lblNessunaStampante.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dlgStampa
        '
        Me.dlgStampa.UseEXDialog = True
        '
        'frmPrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdChiudi
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.ppcAnteprima)
        Me.Controls.Add(Me.lblNessunaStampante)
        Me.Controls.Add(Me.pnlComandi)
        Me.MinimizeBox = False
        Me.Name = "frmPrintPreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Anteprima di stampa"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlComandi.ResumeLayout(False)
        Me.pnlComandi.PerformLayout()
        CType(Me.nudPagina, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlComandi As System.Windows.Forms.Panel
    Friend WithEvents cmdStampa As System.Windows.Forms.Button
    Friend WithEvents lblPagina As System.Windows.Forms.Label
    Friend WithEvents nudPagina As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents ppcAnteprima As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents lblNessunaStampante As System.Windows.Forms.Label
    Friend WithEvents dlgStampa As System.Windows.Forms.PrintDialog
End Class
