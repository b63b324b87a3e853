<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGestioneModello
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGestioneModello))
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtPartitaIVA = New System.Windows.Forms.TextBox()
        Me.optPersona2 = New Janus.Windows.EditControls.UIRadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UiGroupBox5 = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtRagioneSociale = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.optPersona1 = New Janus.Windows.EditControls.UIRadioButton()
        Me.UiGroupBox4 = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.txtCognome = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmdHelp1 = New System.Windows.Forms.Button()
        Me.txtDelegatoRagioneSociale = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDelegatoPartitaIVA = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkEntratel = New Janus.Windows.EditControls.UICheckBox()
        Me.UiGroupBox3 = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdIntra1 = New Janus.Windows.EditControls.UIButton()
        Me.UiGroupBox6 = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdIntra2 = New Janus.Windows.EditControls.UIButton()
        Me.cmdCambioAzienda = New Janus.Windows.EditControls.UIButton()
        Me.cmdAggiornaDatiAna = New Janus.Windows.EditControls.UIButton()
        Me.UiGroupBox8 = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtProgressivoSede = New System.Windows.Forms.TextBox()
        Me.lblProgressivoSede = New System.Windows.Forms.Label()
        Me.cmdHelp2 = New System.Windows.Forms.Button()
        Me.txtSezioneDoganale = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCodiceUA = New System.Windows.Forms.TextBox()
        Me.lblCodiceUA = New System.Windows.Forms.Label()
        Me.cmdRiepilogoTrimetri = New Janus.Windows.EditControls.UIButton()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.UiGroupBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox5.SuspendLayout()
        CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox4.SuspendLayout()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        CType(Me.UiGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox3.SuspendLayout()
        CType(Me.UiGroupBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox6.SuspendLayout()
        CType(Me.UiGroupBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Controls.Add(Me.txtPartitaIVA)
        Me.UiGroupBox1.Controls.Add(Me.optPersona2)
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        Me.UiGroupBox1.Controls.Add(Me.UiGroupBox5)
        Me.UiGroupBox1.Controls.Add(Me.optPersona1)
        Me.UiGroupBox1.Controls.Add(Me.UiGroupBox4)
        Me.UiGroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(808, 217)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.Text = "SOGGETTO OBBLIGATO"
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'txtPartitaIVA
        '
        Me.txtPartitaIVA.Location = New System.Drawing.Point(22, 34)
        Me.txtPartitaIVA.MaxLength = 11
        Me.txtPartitaIVA.Name = "txtPartitaIVA"
        Me.txtPartitaIVA.Size = New System.Drawing.Size(76, 20)
        Me.txtPartitaIVA.TabIndex = 1
        '
        'optPersona2
        '
        Me.optPersona2.Location = New System.Drawing.Point(6, 140)
        Me.optPersona2.Name = "optPersona2"
        Me.optPersona2.Size = New System.Drawing.Size(198, 15)
        Me.optPersona2.TabIndex = 4
        Me.optPersona2.Text = "Soggetto diverso da persona fisica"
        Me.optPersona2.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Partita IVA:"
        '
        'UiGroupBox5
        '
        Me.UiGroupBox5.Controls.Add(Me.txtRagioneSociale)
        Me.UiGroupBox5.Controls.Add(Me.Label4)
        Me.UiGroupBox5.Location = New System.Drawing.Point(6, 151)
        Me.UiGroupBox5.Name = "UiGroupBox5"
        Me.UiGroupBox5.Size = New System.Drawing.Size(790, 58)
        Me.UiGroupBox5.TabIndex = 5
        Me.UiGroupBox5.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'txtRagioneSociale
        '
        Me.txtRagioneSociale.Enabled = False
        Me.txtRagioneSociale.Location = New System.Drawing.Point(16, 24)
        Me.txtRagioneSociale.MaxLength = 100
        Me.txtRagioneSociale.Multiline = True
        Me.txtRagioneSociale.Name = "txtRagioneSociale"
        Me.txtRagioneSociale.Size = New System.Drawing.Size(768, 21)
        Me.txtRagioneSociale.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(166, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Denominazione/Ragione Sociale:"
        '
        'optPersona1
        '
        Me.optPersona1.Checked = True
        Me.optPersona1.Location = New System.Drawing.Point(6, 61)
        Me.optPersona1.Name = "optPersona1"
        Me.optPersona1.Size = New System.Drawing.Size(98, 15)
        Me.optPersona1.TabIndex = 2
        Me.optPersona1.TabStop = True
        Me.optPersona1.Text = "Persona Fisica"
        Me.optPersona1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'UiGroupBox4
        '
        Me.UiGroupBox4.Controls.Add(Me.txtNome)
        Me.UiGroupBox4.Controls.Add(Me.txtCognome)
        Me.UiGroupBox4.Controls.Add(Me.Label3)
        Me.UiGroupBox4.Controls.Add(Me.Label2)
        Me.UiGroupBox4.Location = New System.Drawing.Point(6, 74)
        Me.UiGroupBox4.Name = "UiGroupBox4"
        Me.UiGroupBox4.Size = New System.Drawing.Size(790, 60)
        Me.UiGroupBox4.TabIndex = 3
        Me.UiGroupBox4.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(448, 24)
        Me.txtNome.MaxLength = 50
        Me.txtNome.Multiline = True
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(336, 21)
        Me.txtNome.TabIndex = 3
        '
        'txtCognome
        '
        Me.txtCognome.Location = New System.Drawing.Point(16, 24)
        Me.txtCognome.MaxLength = 100
        Me.txtCognome.Multiline = True
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(426, 21)
        Me.txtCognome.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(445, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Nome:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Cognome:"
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Controls.Add(Me.cmdHelp1)
        Me.UiGroupBox2.Controls.Add(Me.txtDelegatoRagioneSociale)
        Me.UiGroupBox2.Controls.Add(Me.Label6)
        Me.UiGroupBox2.Controls.Add(Me.txtDelegatoPartitaIVA)
        Me.UiGroupBox2.Controls.Add(Me.Label5)
        Me.UiGroupBox2.Location = New System.Drawing.Point(12, 235)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(808, 104)
        Me.UiGroupBox2.TabIndex = 1
        Me.UiGroupBox2.Text = "SOGGETTO DELEGATO"
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cmdHelp1
        '
        Me.cmdHelp1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp1.Image = CType(resources.GetObject("cmdHelp1.Image"), System.Drawing.Image)
        Me.cmdHelp1.Location = New System.Drawing.Point(104, 32)
        Me.cmdHelp1.Name = "cmdHelp1"
        Me.cmdHelp1.Size = New System.Drawing.Size(24, 20)
        Me.cmdHelp1.TabIndex = 3
        Me.cmdHelp1.UseVisualStyleBackColor = False
        '
        'txtDelegatoRagioneSociale
        '
        Me.txtDelegatoRagioneSociale.Location = New System.Drawing.Point(22, 73)
        Me.txtDelegatoRagioneSociale.MaxLength = 100
        Me.txtDelegatoRagioneSociale.Multiline = True
        Me.txtDelegatoRagioneSociale.Name = "txtDelegatoRagioneSociale"
        Me.txtDelegatoRagioneSociale.Size = New System.Drawing.Size(774, 21)
        Me.txtDelegatoRagioneSociale.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 57)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(166, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Denominazione/Ragione Sociale:"
        '
        'txtDelegatoPartitaIVA
        '
        Me.txtDelegatoPartitaIVA.Location = New System.Drawing.Point(22, 32)
        Me.txtDelegatoPartitaIVA.MaxLength = 11
        Me.txtDelegatoPartitaIVA.Name = "txtDelegatoPartitaIVA"
        Me.txtDelegatoPartitaIVA.Size = New System.Drawing.Size(76, 20)
        Me.txtDelegatoPartitaIVA.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Partita IVA:"
        '
        'chkEntratel
        '
        Me.chkEntratel.Location = New System.Drawing.Point(11, 14)
        Me.chkEntratel.Name = "chkEntratel"
        Me.chkEntratel.Size = New System.Drawing.Size(257, 19)
        Me.chkEntratel.TabIndex = 5
        Me.chkEntratel.Text = "Invio file con Entratel o Fisconline"
        Me.chkEntratel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'UiGroupBox3
        '
        Me.UiGroupBox3.Controls.Add(Me.Label7)
        Me.UiGroupBox3.Controls.Add(Me.cmdIntra1)
        Me.UiGroupBox3.Location = New System.Drawing.Point(12, 400)
        Me.UiGroupBox3.Name = "UiGroupBox3"
        Me.UiGroupBox3.Size = New System.Drawing.Size(206, 89)
        Me.UiGroupBox3.TabIndex = 3
        Me.UiGroupBox3.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(17, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(173, 26)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Cessioni intracomunitarie"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdIntra1
        '
        Me.cmdIntra1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIntra1.Image = CType(resources.GetObject("cmdIntra1.Image"), System.Drawing.Image)
        Me.cmdIntra1.Location = New System.Drawing.Point(19, 21)
        Me.cmdIntra1.Name = "cmdIntra1"
        Me.cmdIntra1.Size = New System.Drawing.Size(168, 36)
        Me.cmdIntra1.TabIndex = 1
        Me.cmdIntra1.Text = "Modello INTRA-1"
        Me.cmdIntra1.ToolTipText = "Gestione modello intrastat 1 (vendite)"
        Me.cmdIntra1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'UiGroupBox6
        '
        Me.UiGroupBox6.Controls.Add(Me.Label8)
        Me.UiGroupBox6.Controls.Add(Me.cmdIntra2)
        Me.UiGroupBox6.Location = New System.Drawing.Point(232, 400)
        Me.UiGroupBox6.Name = "UiGroupBox6"
        Me.UiGroupBox6.Size = New System.Drawing.Size(206, 89)
        Me.UiGroupBox6.TabIndex = 4
        Me.UiGroupBox6.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(17, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(173, 26)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Acquisti intracomunitari"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdIntra2
        '
        Me.cmdIntra2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIntra2.Image = CType(resources.GetObject("cmdIntra2.Image"), System.Drawing.Image)
        Me.cmdIntra2.Location = New System.Drawing.Point(17, 21)
        Me.cmdIntra2.Name = "cmdIntra2"
        Me.cmdIntra2.Size = New System.Drawing.Size(173, 36)
        Me.cmdIntra2.TabIndex = 1
        Me.cmdIntra2.Text = "Modello INTRA-2"
        Me.cmdIntra2.ToolTipText = "Gestione modello intrastat 2 (acquisti)"
        Me.cmdIntra2.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdCambioAzienda
        '
        Me.cmdCambioAzienda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCambioAzienda.Image = CType(resources.GetObject("cmdCambioAzienda.Image"), System.Drawing.Image)
        Me.cmdCambioAzienda.Location = New System.Drawing.Point(635, 448)
        Me.cmdCambioAzienda.Name = "cmdCambioAzienda"
        Me.cmdCambioAzienda.Size = New System.Drawing.Size(185, 36)
        Me.cmdCambioAzienda.TabIndex = 6
        Me.cmdCambioAzienda.Text = "Elenco Aziende"
        Me.cmdCambioAzienda.ToolTipText = "Elenco Aziende"
        Me.cmdCambioAzienda.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdAggiornaDatiAna
        '
        Me.cmdAggiornaDatiAna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAggiornaDatiAna.Image = CType(resources.GetObject("cmdAggiornaDatiAna.Image"), System.Drawing.Image)
        Me.cmdAggiornaDatiAna.Location = New System.Drawing.Point(635, 406)
        Me.cmdAggiornaDatiAna.Name = "cmdAggiornaDatiAna"
        Me.cmdAggiornaDatiAna.Size = New System.Drawing.Size(185, 36)
        Me.cmdAggiornaDatiAna.TabIndex = 5
        Me.cmdAggiornaDatiAna.Text = "Aggiorna dati anagrafici dei modelli importati"
        Me.cmdAggiornaDatiAna.ToolTipText = "Serve ad aggiornare la ragione sociale delle aziende importate da files esterni"
        Me.cmdAggiornaDatiAna.UseCompatibleTextRendering = True
        Me.cmdAggiornaDatiAna.Visible = False
        Me.cmdAggiornaDatiAna.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'UiGroupBox8
        '
        Me.UiGroupBox8.Controls.Add(Me.chkEntratel)
        Me.UiGroupBox8.Controls.Add(Me.txtProgressivoSede)
        Me.UiGroupBox8.Controls.Add(Me.lblProgressivoSede)
        Me.UiGroupBox8.Controls.Add(Me.cmdHelp2)
        Me.UiGroupBox8.Controls.Add(Me.txtSezioneDoganale)
        Me.UiGroupBox8.Controls.Add(Me.Label10)
        Me.UiGroupBox8.Controls.Add(Me.txtCodiceUA)
        Me.UiGroupBox8.Controls.Add(Me.lblCodiceUA)
        Me.UiGroupBox8.Location = New System.Drawing.Point(12, 345)
        Me.UiGroupBox8.Name = "UiGroupBox8"
        Me.UiGroupBox8.Size = New System.Drawing.Size(808, 46)
        Me.UiGroupBox8.TabIndex = 2
        Me.UiGroupBox8.Text = "Informazioni utente abilitato"
        Me.UiGroupBox8.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'txtProgressivoSede
        '
        Me.txtProgressivoSede.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtProgressivoSede.Location = New System.Drawing.Point(766, 13)
        Me.txtProgressivoSede.MaxLength = 3
        Me.txtProgressivoSede.Name = "txtProgressivoSede"
        Me.txtProgressivoSede.Size = New System.Drawing.Size(35, 20)
        Me.txtProgressivoSede.TabIndex = 10
        '
        'lblProgressivoSede
        '
        Me.lblProgressivoSede.AutoSize = True
        Me.lblProgressivoSede.Location = New System.Drawing.Point(667, 17)
        Me.lblProgressivoSede.Name = "lblProgressivoSede"
        Me.lblProgressivoSede.Size = New System.Drawing.Size(93, 13)
        Me.lblProgressivoSede.TabIndex = 9
        Me.lblProgressivoSede.Text = "Progressivo Sede:"
        '
        'cmdHelp2
        '
        Me.cmdHelp2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp2.Image = CType(resources.GetObject("cmdHelp2.Image"), System.Drawing.Image)
        Me.cmdHelp2.Location = New System.Drawing.Point(633, 13)
        Me.cmdHelp2.Name = "cmdHelp2"
        Me.cmdHelp2.Size = New System.Drawing.Size(24, 20)
        Me.cmdHelp2.TabIndex = 8
        Me.cmdHelp2.UseVisualStyleBackColor = False
        '
        'txtSezioneDoganale
        '
        Me.txtSezioneDoganale.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSezioneDoganale.Location = New System.Drawing.Point(573, 13)
        Me.txtSezioneDoganale.MaxLength = 6
        Me.txtSezioneDoganale.Name = "txtSezioneDoganale"
        Me.txtSezioneDoganale.Size = New System.Drawing.Size(54, 20)
        Me.txtSezioneDoganale.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(441, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(126, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Codice sezione doganale"
        '
        'txtCodiceUA
        '
        Me.txtCodiceUA.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCodiceUA.Location = New System.Drawing.Point(395, 13)
        Me.txtCodiceUA.MaxLength = 4
        Me.txtCodiceUA.Name = "txtCodiceUA"
        Me.txtCodiceUA.Size = New System.Drawing.Size(40, 20)
        Me.txtCodiceUA.TabIndex = 5
        '
        'lblCodiceUA
        '
        Me.lblCodiceUA.AutoSize = True
        Me.lblCodiceUA.Location = New System.Drawing.Point(274, 16)
        Me.lblCodiceUA.Name = "lblCodiceUA"
        Me.lblCodiceUA.Size = New System.Drawing.Size(115, 13)
        Me.lblCodiceUA.TabIndex = 4
        Me.lblCodiceUA.Text = "Codice utente abilitato:"
        '
        'cmdRiepilogoTrimetri
        '
        Me.cmdRiepilogoTrimetri.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRiepilogoTrimetri.Image = CType(resources.GetObject("cmdRiepilogoTrimetri.Image"), System.Drawing.Image)
        Me.cmdRiepilogoTrimetri.Location = New System.Drawing.Point(444, 447)
        Me.cmdRiepilogoTrimetri.Name = "cmdRiepilogoTrimetri"
        Me.cmdRiepilogoTrimetri.Size = New System.Drawing.Size(185, 36)
        Me.cmdRiepilogoTrimetri.TabIndex = 9
        Me.cmdRiepilogoTrimetri.Text = "&Verifica periodicità"
        Me.cmdRiepilogoTrimetri.ToolTipText = "Calcota trimestri precedenti"
        Me.cmdRiepilogoTrimetri.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'frmGestioneModello
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(826, 500)
        Me.Controls.Add(Me.cmdRiepilogoTrimetri)
        Me.Controls.Add(Me.UiGroupBox8)
        Me.Controls.Add(Me.cmdCambioAzienda)
        Me.Controls.Add(Me.cmdAggiornaDatiAna)
        Me.Controls.Add(Me.UiGroupBox6)
        Me.Controls.Add(Me.UiGroupBox3)
        Me.Controls.Add(Me.UiGroupBox2)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGestioneModello"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Elenchi riepilogativi intracomunitari dei beni e dei servizi 2015"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        CType(Me.UiGroupBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox5.ResumeLayout(False)
        Me.UiGroupBox5.PerformLayout()
        CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox4.ResumeLayout(False)
        Me.UiGroupBox4.PerformLayout()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.UiGroupBox2.PerformLayout()
        CType(Me.UiGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox3.ResumeLayout(False)
        CType(Me.UiGroupBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox6.ResumeLayout(False)
        CType(Me.UiGroupBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox8.ResumeLayout(False)
        Me.UiGroupBox8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiGroupBox4 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents optPersona2 As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents optPersona1 As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox5 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPartitaIVA As System.Windows.Forms.TextBox
    Friend WithEvents txtCognome As System.Windows.Forms.TextBox
    Friend WithEvents txtRagioneSociale As System.Windows.Forms.TextBox
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents txtDelegatoRagioneSociale As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDelegatoPartitaIVA As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox3 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cmdIntra1 As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox6 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdIntra2 As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiGroupBox8 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtProgressivoSede As System.Windows.Forms.TextBox
    Friend WithEvents lblProgressivoSede As System.Windows.Forms.Label
    Friend WithEvents cmdHelp2 As System.Windows.Forms.Button
    Friend WithEvents txtSezioneDoganale As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCodiceUA As System.Windows.Forms.TextBox
    Friend WithEvents lblCodiceUA As System.Windows.Forms.Label
    Friend WithEvents cmdAggiornaDatiAna As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdCambioAzienda As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdHelp1 As System.Windows.Forms.Button
    Friend WithEvents chkEntratel As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cmdRiepilogoTrimetri As Janus.Windows.EditControls.UIButton
End Class
