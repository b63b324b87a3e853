<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmINTRA2Ter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmINTRA2Ter))
        Me.txtDato6 = New System.Windows.Forms.TextBox()
        Me.cmdHelp10 = New System.Windows.Forms.Button()
        Me.txtDato11 = New System.Windows.Forms.TextBox()
        Me.txtDato10 = New System.Windows.Forms.TextBox()
        Me.cmdHelp11 = New System.Windows.Forms.Button()
        Me.txtDato5 = New System.Windows.Forms.TextBox()
        Me.cmdHelp5 = New System.Windows.Forms.Button()
        Me.cmdOK = New Janus.Windows.EditControls.UIButton()
        Me.cmdCancel = New Janus.Windows.EditControls.UIButton()
        Me.cmbDato2 = New System.Windows.Forms.ComboBox()
        Me.cmbDato3 = New System.Windows.Forms.ComboBox()
        Me.cmbDato4 = New System.Windows.Forms.ComboBox()
        Me.cmbDato7 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmdHelp6 = New System.Windows.Forms.Button()
        Me.txtDenominazione = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdControlloVAT = New Janus.Windows.EditControls.UIButton()
        Me.txtDato9 = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txtDato8 = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txtDato12 = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.SuspendLayout()
        '
        'txtDato6
        '
        Me.txtDato6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDato6.Location = New System.Drawing.Point(251, 113)
        Me.txtDato6.MaxLength = 12
        Me.txtDato6.Name = "txtDato6"
        Me.txtDato6.Size = New System.Drawing.Size(92, 20)
        Me.txtDato6.TabIndex = 10
        Me.txtDato6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdHelp10
        '
        Me.cmdHelp10.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp10.Image = CType(resources.GetObject("cmdHelp10.Image"), System.Drawing.Image)
        Me.cmdHelp10.Location = New System.Drawing.Point(297, 244)
        Me.cmdHelp10.Name = "cmdHelp10"
        Me.cmdHelp10.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelp10.TabIndex = 22
        Me.cmdHelp10.UseVisualStyleBackColor = False
        '
        'txtDato11
        '
        Me.txtDato11.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDato11.Location = New System.Drawing.Point(251, 270)
        Me.txtDato11.MaxLength = 8
        Me.txtDato11.Name = "txtDato11"
        Me.txtDato11.Size = New System.Drawing.Size(70, 20)
        Me.txtDato11.TabIndex = 24
        Me.txtDato11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDato10
        '
        Me.txtDato10.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDato10.Location = New System.Drawing.Point(251, 244)
        Me.txtDato10.MaxLength = 1
        Me.txtDato10.Name = "txtDato10"
        Me.txtDato10.Size = New System.Drawing.Size(40, 20)
        Me.txtDato10.TabIndex = 21
        Me.txtDato10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdHelp11
        '
        Me.cmdHelp11.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp11.Image = CType(resources.GetObject("cmdHelp11.Image"), System.Drawing.Image)
        Me.cmdHelp11.Location = New System.Drawing.Point(327, 270)
        Me.cmdHelp11.Name = "cmdHelp11"
        Me.cmdHelp11.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelp11.TabIndex = 25
        Me.cmdHelp11.UseVisualStyleBackColor = False
        '
        'txtDato5
        '
        Me.txtDato5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDato5.Location = New System.Drawing.Point(251, 87)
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
        Me.cmdHelp5.Location = New System.Drawing.Point(290, 86)
        Me.cmdHelp5.Name = "cmdHelp5"
        Me.cmdHelp5.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelp5.TabIndex = 8
        Me.cmdHelp5.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(12, 325)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 21)
        Me.cmdOK.TabIndex = 28
        Me.cmdOK.Text = "&Ok"
        Me.cmdOK.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(109, 325)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 21)
        Me.cmdCancel.TabIndex = 29
        Me.cmdCancel.Text = "&Annulla"
        Me.cmdCancel.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'cmbDato2
        '
        Me.cmbDato2.FormattingEnabled = True
        Me.cmbDato2.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbDato2.Location = New System.Drawing.Point(251, 6)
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
        Me.cmbDato3.Location = New System.Drawing.Point(251, 33)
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
        Me.cmbDato4.Location = New System.Drawing.Point(251, 60)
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
        Me.cmbDato7.Location = New System.Drawing.Point(251, 165)
        Me.cmbDato7.MaxLength = 1
        Me.cmbDato7.Name = "cmbDato7"
        Me.cmbDato7.Size = New System.Drawing.Size(53, 21)
        Me.cmbDato7.TabIndex = 15
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.White
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 142)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(134, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Denominazione (opzionale)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.White
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 168)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(92, 13)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Rettifiche - Segno"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.White
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 63)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(139, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Periodo di riferimento - Anno"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.White
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 36)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(157, 13)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Periodo di riferimento - Trimestre"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.White
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(12, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(140, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Periodo di riferimento - Mese"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.White
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(12, 294)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(170, 13)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "Rettifiche - Valore statistico in euro"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.White
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(12, 268)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(179, 13)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Rettifiche - Nomenclatura combinata"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.White
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(12, 242)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(175, 13)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "Rettifiche - Natura della transazione"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.White
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(12, 194)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(225, 13)
        Me.Label23.TabIndex = 16
        Me.Label23.Text = "Rettifiche - Ammontare delle operazioni in euro"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.White
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(12, 116)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(167, 13)
        Me.Label24.TabIndex = 9
        Me.Label24.Text = "Rettifiche -  Fornitore - Codice IVA"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.White
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 90)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(136, 13)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "Rettifiche - Fornitore - Stato"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdHelp6
        '
        Me.cmdHelp6.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp6.Image = CType(resources.GetObject("cmdHelp6.Image"), System.Drawing.Image)
        Me.cmdHelp6.Location = New System.Drawing.Point(349, 113)
        Me.cmdHelp6.Name = "cmdHelp6"
        Me.cmdHelp6.Size = New System.Drawing.Size(20, 20)
        Me.cmdHelp6.TabIndex = 11
        Me.cmdHelp6.UseVisualStyleBackColor = False
        '
        'txtDenominazione
        '
        Me.txtDenominazione.BackColor = System.Drawing.SystemColors.Window
        Me.txtDenominazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDenominazione.Location = New System.Drawing.Point(251, 139)
        Me.txtDenominazione.MaxLength = 50
        Me.txtDenominazione.Name = "txtDenominazione"
        Me.txtDenominazione.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDenominazione.Size = New System.Drawing.Size(275, 20)
        Me.txtDenominazione.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 216)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(233, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Rettifiche - Ammontare delle operazioni in valuta"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdControlloVAT
        '
        Me.cmdControlloVAT.Image = CType(resources.GetObject("cmdControlloVAT.Image"), System.Drawing.Image)
        Me.cmdControlloVAT.Location = New System.Drawing.Point(391, 113)
        Me.cmdControlloVAT.Name = "cmdControlloVAT"
        Me.cmdControlloVAT.Size = New System.Drawing.Size(135, 20)
        Me.cmdControlloVAT.TabIndex = 37
        Me.cmdControlloVAT.Text = "&Controllo Codice IVA"
        Me.cmdControlloVAT.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'txtDato9
        '
        Me.txtDato9.DecimalDigits = 0
        Me.txtDato9.Location = New System.Drawing.Point(251, 218)
        Me.txtDato9.MaxLength = 13
        Me.txtDato9.Name = "txtDato9"
        Me.txtDato9.Size = New System.Drawing.Size(98, 20)
        Me.txtDato9.TabIndex = 19
        Me.txtDato9.Text = "0"
        Me.txtDato9.Value = 0
        Me.txtDato9.ValueType = Janus.Windows.GridEX.NumericEditValueType.Integer
        '
        'txtDato8
        '
        Me.txtDato8.DecimalDigits = 0
        Me.txtDato8.Location = New System.Drawing.Point(251, 192)
        Me.txtDato8.MaxLength = 13
        Me.txtDato8.Name = "txtDato8"
        Me.txtDato8.Size = New System.Drawing.Size(98, 20)
        Me.txtDato8.TabIndex = 17
        Me.txtDato8.Text = "0"
        Me.txtDato8.Value = 0
        Me.txtDato8.ValueType = Janus.Windows.GridEX.NumericEditValueType.Integer
        '
        'txtDato12
        '
        Me.txtDato12.DecimalDigits = 0
        Me.txtDato12.Location = New System.Drawing.Point(249, 296)
        Me.txtDato12.MaxLength = 13
        Me.txtDato12.Name = "txtDato12"
        Me.txtDato12.Size = New System.Drawing.Size(98, 20)
        Me.txtDato12.TabIndex = 27
        Me.txtDato12.Text = "0"
        Me.txtDato12.Value = 0
        Me.txtDato12.ValueType = Janus.Windows.GridEX.NumericEditValueType.Integer
        '
        'frmINTRA2Ter
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(541, 357)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtDato12)
        Me.Controls.Add(Me.txtDato9)
        Me.Controls.Add(Me.txtDato8)
        Me.Controls.Add(Me.cmdControlloVAT)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdHelp6)
        Me.Controls.Add(Me.txtDenominazione)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.cmbDato7)
        Me.Controls.Add(Me.cmbDato4)
        Me.Controls.Add(Me.cmbDato3)
        Me.Controls.Add(Me.cmbDato2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdHelp5)
        Me.Controls.Add(Me.txtDato5)
        Me.Controls.Add(Me.cmdHelp11)
        Me.Controls.Add(Me.txtDato10)
        Me.Controls.Add(Me.txtDato11)
        Me.Controls.Add(Me.cmdHelp10)
        Me.Controls.Add(Me.txtDato6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmINTRA2Ter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mod. INTRA-2 TER"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDato6 As System.Windows.Forms.TextBox
    Friend WithEvents cmdHelp10 As System.Windows.Forms.Button
    Friend WithEvents txtDato11 As System.Windows.Forms.TextBox
    Friend WithEvents txtDato10 As System.Windows.Forms.TextBox
    Friend WithEvents cmdHelp11 As System.Windows.Forms.Button
    Friend WithEvents txtDato5 As System.Windows.Forms.TextBox
    Friend WithEvents cmdHelp5 As System.Windows.Forms.Button
    Friend WithEvents cmdOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmbDato2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDato3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDato4 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDato7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmdHelp6 As System.Windows.Forms.Button
    Friend WithEvents txtDenominazione As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdControlloVAT As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtDato9 As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtDato8 As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtDato12 As Janus.Windows.GridEX.EditControls.NumericEditBox
End Class
