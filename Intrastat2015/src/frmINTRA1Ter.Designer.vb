<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmINTRA1Ter
    Inherits System.Windows.Forms.Form

    'Form sovrascrive il metodo Dispose per pulire l'elenco dei componenti.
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

    'NOTA: la procedura che segue è richiesta da Progettazione di Windows Form
    'Può essere modificata in Progettazione di Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmINTRA1Ter))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDato6 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdHelp9 = New System.Windows.Forms.Button()
        Me.txtDato10 = New System.Windows.Forms.TextBox()
        Me.txtDato9 = New System.Windows.Forms.TextBox()
        Me.cmdHelp10 = New System.Windows.Forms.Button()
        Me.txtDato5 = New System.Windows.Forms.TextBox()
        Me.cmdHelp5 = New System.Windows.Forms.Button()
        Me.cmdOK = New Janus.Windows.EditControls.UIButton()
        Me.cmdCancel = New Janus.Windows.EditControls.UIButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbDato2 = New System.Windows.Forms.ComboBox()
        Me.cmbDato3 = New System.Windows.Forms.ComboBox()
        Me.cmbDato4 = New System.Windows.Forms.ComboBox()
        Me.cmbDato7 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdHelp6 = New System.Windows.Forms.Button()
        Me.txtDenominazione = New System.Windows.Forms.TextBox()
        Me.cmdControlloVAT = New Janus.Windows.EditControls.UIButton()
        Me.txtDato8 = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txtDato11 = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Rettifiche - Acquirente - Stato"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(177, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Rettifiche -  Acquirente - Codice IVA"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 194)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(225, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Rettifiche - Ammontare delle operazioni in euro"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDato6
        '
        Me.txtDato6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDato6.Location = New System.Drawing.Point(254, 113)
        Me.txtDato6.MaxLength = 12
        Me.txtDato6.Name = "txtDato6"
        Me.txtDato6.Size = New System.Drawing.Size(92, 20)
        Me.txtDato6.TabIndex = 10
        Me.txtDato6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 220)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(175, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Rettifiche - Natura della transazione"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 246)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(179, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Rettifiche - Nomenclatura combinata"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 272)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(170, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Rettifiche - Valore statistico in euro"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdHelp9
        '
        Me.cmdHelp9.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp9.Image = CType(resources.GetObject("cmdHelp9.Image"), System.Drawing.Image)
        Me.cmdHelp9.Location = New System.Drawing.Point(300, 217)
        Me.cmdHelp9.Name = "cmdHelp9"
        Me.cmdHelp9.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelp9.TabIndex = 20
        Me.cmdHelp9.UseVisualStyleBackColor = False
        '
        'txtDato10
        '
        Me.txtDato10.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDato10.Location = New System.Drawing.Point(254, 243)
        Me.txtDato10.MaxLength = 8
        Me.txtDato10.Name = "txtDato10"
        Me.txtDato10.Size = New System.Drawing.Size(70, 20)
        Me.txtDato10.TabIndex = 22
        Me.txtDato10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDato9
        '
        Me.txtDato9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDato9.Location = New System.Drawing.Point(254, 217)
        Me.txtDato9.MaxLength = 1
        Me.txtDato9.Name = "txtDato9"
        Me.txtDato9.Size = New System.Drawing.Size(40, 20)
        Me.txtDato9.TabIndex = 19
        Me.txtDato9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdHelp10
        '
        Me.cmdHelp10.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp10.Image = CType(resources.GetObject("cmdHelp10.Image"), System.Drawing.Image)
        Me.cmdHelp10.Location = New System.Drawing.Point(330, 243)
        Me.cmdHelp10.Name = "cmdHelp10"
        Me.cmdHelp10.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelp10.TabIndex = 23
        Me.cmdHelp10.UseVisualStyleBackColor = False
        '
        'txtDato5
        '
        Me.txtDato5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDato5.Location = New System.Drawing.Point(254, 87)
        Me.txtDato5.MaxLength = 2
        Me.txtDato5.Name = "txtDato5"
        Me.txtDato5.Size = New System.Drawing.Size(33, 20)
        Me.txtDato5.TabIndex = 7
        Me.txtDato5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdHelp5
        '
        Me.cmdHelp5.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp5.Image = CType(resources.GetObject("cmdHelp5.Image"), System.Drawing.Image)
        Me.cmdHelp5.Location = New System.Drawing.Point(293, 87)
        Me.cmdHelp5.Name = "cmdHelp5"
        Me.cmdHelp5.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelp5.TabIndex = 8
        Me.cmdHelp5.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(12, 299)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 21)
        Me.cmdOK.TabIndex = 26
        Me.cmdOK.Text = "&Ok"
        Me.cmdOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(109, 299)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 21)
        Me.cmdCancel.TabIndex = 27
        Me.cmdCancel.Text = "&Annulla"
        Me.cmdCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(140, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Periodo di riferimento - Mese"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 36)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(157, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Periodo di riferimento - Trimestre"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.White
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 63)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(139, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Periodo di riferimento - Anno"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.White
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 168)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(92, 13)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Rettifiche - Segno"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbDato2
        '
        Me.cmbDato2.FormattingEnabled = True
        Me.cmbDato2.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbDato2.Location = New System.Drawing.Point(254, 6)
        Me.cmbDato2.MaxLength = 2
        Me.cmbDato2.Name = "cmbDato2"
        Me.cmbDato2.Size = New System.Drawing.Size(59, 21)
        Me.cmbDato2.TabIndex = 1
        '
        'cmbDato3
        '
        Me.cmbDato3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDato3.FormattingEnabled = True
        Me.cmbDato3.Items.AddRange(New Object() {"0", "1", "2", "3", "4"})
        Me.cmbDato3.Location = New System.Drawing.Point(254, 33)
        Me.cmbDato3.MaxLength = 1
        Me.cmbDato3.Name = "cmbDato3"
        Me.cmbDato3.Size = New System.Drawing.Size(59, 21)
        Me.cmbDato3.TabIndex = 3
        '
        'cmbDato4
        '
        Me.cmbDato4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDato4.FormattingEnabled = True
        Me.cmbDato4.Items.AddRange(New Object() {"09", "10", "11", "12", "13", "14", "15"})
        Me.cmbDato4.Location = New System.Drawing.Point(254, 60)
        Me.cmbDato4.MaxLength = 2
        Me.cmbDato4.Name = "cmbDato4"
        Me.cmbDato4.Size = New System.Drawing.Size(59, 21)
        Me.cmbDato4.TabIndex = 5
        '
        'cmbDato7
        '
        Me.cmbDato7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDato7.FormattingEnabled = True
        Me.cmbDato7.Items.AddRange(New Object() {"+", "-"})
        Me.cmbDato7.Location = New System.Drawing.Point(254, 165)
        Me.cmbDato7.MaxLength = 1
        Me.cmbDato7.Name = "cmbDato7"
        Me.cmbDato7.Size = New System.Drawing.Size(53, 21)
        Me.cmbDato7.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 142)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Denominazione (opzionale)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdHelp6
        '
        Me.cmdHelp6.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp6.Image = CType(resources.GetObject("cmdHelp6.Image"), System.Drawing.Image)
        Me.cmdHelp6.Location = New System.Drawing.Point(352, 113)
        Me.cmdHelp6.Name = "cmdHelp6"
        Me.cmdHelp6.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelp6.TabIndex = 11
        Me.cmdHelp6.UseVisualStyleBackColor = False
        '
        'txtDenominazione
        '
        Me.txtDenominazione.BackColor = System.Drawing.SystemColors.Window
        Me.txtDenominazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDenominazione.Location = New System.Drawing.Point(254, 139)
        Me.txtDenominazione.MaxLength = 50
        Me.txtDenominazione.Name = "txtDenominazione"
        Me.txtDenominazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDenominazione.Size = New System.Drawing.Size(275, 20)
        Me.txtDenominazione.TabIndex = 13
        '
        'cmdControlloVAT
        '
        Me.cmdControlloVAT.Image = CType(resources.GetObject("cmdControlloVAT.Image"), System.Drawing.Image)
        Me.cmdControlloVAT.Location = New System.Drawing.Point(394, 113)
        Me.cmdControlloVAT.Name = "cmdControlloVAT"
        Me.cmdControlloVAT.Size = New System.Drawing.Size(135, 20)
        Me.cmdControlloVAT.TabIndex = 37
        Me.cmdControlloVAT.Text = "&Controllo Codice IVA"
        Me.cmdControlloVAT.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'txtDato8
        '
        Me.txtDato8.DecimalDigits = 0
        Me.txtDato8.Location = New System.Drawing.Point(252, 191)
        Me.txtDato8.MaxLength = 13
        Me.txtDato8.Name = "txtDato8"
        Me.txtDato8.Size = New System.Drawing.Size(98, 20)
        Me.txtDato8.TabIndex = 17
        Me.txtDato8.Text = "0"
        Me.txtDato8.Value = 0
        Me.txtDato8.ValueType = Janus.Windows.GridEX.NumericEditValueType.Decimal
        '
        'txtDato11
        '
        Me.txtDato11.DecimalDigits = 0
        Me.txtDato11.Location = New System.Drawing.Point(254, 269)
        Me.txtDato11.MaxLength = 13
        Me.txtDato11.Name = "txtDato11"
        Me.txtDato11.Size = New System.Drawing.Size(98, 20)
        Me.txtDato11.TabIndex = 25
        Me.txtDato11.Text = "0"
        Me.txtDato11.Value = 0
        Me.txtDato11.ValueType = Janus.Windows.GridEX.NumericEditValueType.Decimal
        '
        'frmINTRA1Ter
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(540, 332)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtDato11)
        Me.Controls.Add(Me.txtDato8)
        Me.Controls.Add(Me.cmdControlloVAT)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdHelp6)
        Me.Controls.Add(Me.txtDenominazione)
        Me.Controls.Add(Me.cmbDato7)
        Me.Controls.Add(Me.cmbDato4)
        Me.Controls.Add(Me.cmbDato3)
        Me.Controls.Add(Me.cmbDato2)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdHelp5)
        Me.Controls.Add(Me.txtDato5)
        Me.Controls.Add(Me.cmdHelp10)
        Me.Controls.Add(Me.txtDato9)
        Me.Controls.Add(Me.txtDato10)
        Me.Controls.Add(Me.cmdHelp9)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtDato6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmINTRA1Ter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mod. INTRA-1 TER"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDato6 As TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdHelp9 As System.Windows.Forms.Button
    Friend WithEvents txtDato10 As TextBox
    Friend WithEvents txtDato9 As TextBox
    Friend WithEvents cmdHelp10 As System.Windows.Forms.Button
    Friend WithEvents txtDato5 As TextBox
    Friend WithEvents cmdHelp5 As System.Windows.Forms.Button
    Friend WithEvents cmdOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbDato2 As ComboBox
    Friend WithEvents cmbDato3 As ComboBox
    Friend WithEvents cmbDato4 As ComboBox
    Friend WithEvents cmbDato7 As ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdHelp6 As System.Windows.Forms.Button
    Friend WithEvents txtDenominazione As TextBox
    Friend WithEvents cmdControlloVAT As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtDato8 As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtDato11 As Janus.Windows.GridEX.EditControls.NumericEditBox
End Class
