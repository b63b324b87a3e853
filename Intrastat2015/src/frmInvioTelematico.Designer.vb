<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInvioTelematico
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
    'Non modificarla utilizzando l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim rptcListaModelli_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInvioTelematico))
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.rptcListaModelli = New Janus.Windows.GridEX.GridEX
        Me.fraPiede = New Janus.Windows.EditControls.UIGroupBox
        Me.txtNRiferimento = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdTelematico = New Janus.Windows.EditControls.UIButton
        Me.udProgressivo = New System.Windows.Forms.DomainUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpData = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label1 = New System.Windows.Forms.Label
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox
        Me.cmdStampa = New Janus.Windows.EditControls.UIButton
        Me.chkModelliInviati = New Janus.Windows.EditControls.UICheckBox
        Me.cmdRichiamaModelli = New Janus.Windows.EditControls.UIButton
        Me.UiGroupBox4 = New Janus.Windows.EditControls.UIGroupBox
        Me.udTrimestre = New System.Windows.Forms.DomainUpDown
        Me.lblAnno1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.udMese = New System.Windows.Forms.DomainUpDown
        Me.optPeriodo2 = New Janus.Windows.EditControls.UIRadioButton
        Me.optPeriodo1 = New Janus.Windows.EditControls.UIRadioButton
        Me.lblCodiceUA = New System.Windows.Forms.Label
        Me.FolderBrowserDialogFileTelematico = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdCambioAzienda = New Janus.Windows.EditControls.UIButton
        Me.ToolTipInvio = New System.Windows.Forms.ToolTip(Me.components)
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument
        Me.chkEntratel = New Janus.Windows.EditControls.UICheckBox
        Me.chkConDelegato = New Janus.Windows.EditControls.UICheckBox
        Me.cmbCodiceUA = New Janus.Windows.EditControls.UIComboBox
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.rptcListaModelli, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fraPiede, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPiede.SuspendLayout()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.Controls.Add(Me.rptcListaModelli)
        Me.UiGroupBox1.Location = New System.Drawing.Point(3, 112)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(861, 348)
        Me.UiGroupBox1.TabIndex = 1
        Me.UiGroupBox1.Text = "Modelli disponibili"
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'rptcListaModelli
        '
        Me.rptcListaModelli.AccessibleRole = System.Windows.Forms.AccessibleRole.Document
        Me.rptcListaModelli.AllowColumnDrag = False
        Me.rptcListaModelli.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.rptcListaModelli.AlternatingColors = True
        Me.rptcListaModelli.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.rptcListaModelli.ColumnAutoResize = True
        rptcListaModelli_DesignTimeLayout.LayoutString = resources.GetString("rptcListaModelli_DesignTimeLayout.LayoutString")
        Me.rptcListaModelli.DesignTimeLayout = rptcListaModelli_DesignTimeLayout
        Me.rptcListaModelli.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rptcListaModelli.DynamicFiltering = True
        Me.rptcListaModelli.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.CurrentCellOnly
        Me.rptcListaModelli.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcListaModelli.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcListaModelli.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaModelli.GroupByBoxVisible = False
        Me.rptcListaModelli.Location = New System.Drawing.Point(3, 16)
        Me.rptcListaModelli.Name = "rptcListaModelli"
        Me.rptcListaModelli.RecordNavigator = True
        Me.rptcListaModelli.SettingsKey = "rptcListaModelli"
        Me.rptcListaModelli.Size = New System.Drawing.Size(855, 329)
        Me.rptcListaModelli.TabIndex = 1
        Me.rptcListaModelli.UseCompatibleTextRendering = True
        Me.rptcListaModelli.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'fraPiede
        '
        Me.fraPiede.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPiede.Controls.Add(Me.txtNRiferimento)
        Me.fraPiede.Controls.Add(Me.Label5)
        Me.fraPiede.Controls.Add(Me.cmdTelematico)
        Me.fraPiede.Controls.Add(Me.udProgressivo)
        Me.fraPiede.Controls.Add(Me.Label2)
        Me.fraPiede.Controls.Add(Me.dtpData)
        Me.fraPiede.Controls.Add(Me.Label1)
        Me.fraPiede.Location = New System.Drawing.Point(3, 466)
        Me.fraPiede.Name = "fraPiede"
        Me.fraPiede.Size = New System.Drawing.Size(718, 51)
        Me.fraPiede.TabIndex = 2
        Me.fraPiede.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'txtNRiferimento
        '
        Me.txtNRiferimento.Location = New System.Drawing.Point(332, 21)
        Me.txtNRiferimento.Name = "txtNRiferimento"
        Me.txtNRiferimento.Size = New System.Drawing.Size(68, 20)
        Me.txtNRiferimento.TabIndex = 3
        Me.txtNRiferimento.Text = "0"
        Me.txtNRiferimento.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTipInvio.SetToolTip(Me.txtNRiferimento, "Numero di riferimento di partenza")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(223, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "N. di Rif. di partenza:"
        Me.ToolTipInvio.SetToolTip(Me.Label5, "Numero di riferimento di partenza" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dei modelli che si stanno per inviare")
        '
        'cmdTelematico
        '
        Me.cmdTelematico.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTelematico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTelematico.Image = CType(resources.GetObject("cmdTelematico.Image"), System.Drawing.Image)
        Me.cmdTelematico.Location = New System.Drawing.Point(567, 14)
        Me.cmdTelematico.Name = "cmdTelematico"
        Me.cmdTelematico.Size = New System.Drawing.Size(145, 28)
        Me.cmdTelematico.TabIndex = 6
        Me.cmdTelematico.Text = "Crea File"
        Me.cmdTelematico.ToolTipText = "Crea File"
        Me.cmdTelematico.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'udProgressivo
        '
        Me.udProgressivo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.udProgressivo.Items.Add("01")
        Me.udProgressivo.Items.Add("02")
        Me.udProgressivo.Items.Add("03")
        Me.udProgressivo.Items.Add("04")
        Me.udProgressivo.Items.Add("05")
        Me.udProgressivo.Items.Add("06")
        Me.udProgressivo.Items.Add("07")
        Me.udProgressivo.Items.Add("08")
        Me.udProgressivo.Items.Add("09")
        Me.udProgressivo.Items.Add("10")
        Me.udProgressivo.Items.Add("11")
        Me.udProgressivo.Items.Add("12")
        Me.udProgressivo.Items.Add("13")
        Me.udProgressivo.Items.Add("14")
        Me.udProgressivo.Items.Add("15")
        Me.udProgressivo.Items.Add("16")
        Me.udProgressivo.Items.Add("17")
        Me.udProgressivo.Items.Add("18")
        Me.udProgressivo.Items.Add("19")
        Me.udProgressivo.Items.Add("20")
        Me.udProgressivo.Items.Add("21")
        Me.udProgressivo.Items.Add("22")
        Me.udProgressivo.Items.Add("23")
        Me.udProgressivo.Items.Add("24")
        Me.udProgressivo.Items.Add("25")
        Me.udProgressivo.Items.Add("26")
        Me.udProgressivo.Items.Add("27")
        Me.udProgressivo.Items.Add("28")
        Me.udProgressivo.Items.Add("29")
        Me.udProgressivo.Items.Add("30")
        Me.udProgressivo.Items.Add("31")
        Me.udProgressivo.Items.Add("32")
        Me.udProgressivo.Items.Add("33")
        Me.udProgressivo.Items.Add("34")
        Me.udProgressivo.Items.Add("35")
        Me.udProgressivo.Items.Add("36")
        Me.udProgressivo.Items.Add("37")
        Me.udProgressivo.Items.Add("38")
        Me.udProgressivo.Items.Add("39")
        Me.udProgressivo.Items.Add("40")
        Me.udProgressivo.Items.Add("41")
        Me.udProgressivo.Items.Add("42")
        Me.udProgressivo.Items.Add("43")
        Me.udProgressivo.Items.Add("44")
        Me.udProgressivo.Items.Add("45")
        Me.udProgressivo.Items.Add("46")
        Me.udProgressivo.Items.Add("47")
        Me.udProgressivo.Items.Add("48")
        Me.udProgressivo.Items.Add("49")
        Me.udProgressivo.Items.Add("50")
        Me.udProgressivo.Items.Add("51")
        Me.udProgressivo.Items.Add("52")
        Me.udProgressivo.Items.Add("53")
        Me.udProgressivo.Items.Add("54")
        Me.udProgressivo.Items.Add("55")
        Me.udProgressivo.Items.Add("56")
        Me.udProgressivo.Items.Add("57")
        Me.udProgressivo.Items.Add("58")
        Me.udProgressivo.Items.Add("59")
        Me.udProgressivo.Items.Add("60")
        Me.udProgressivo.Items.Add("61")
        Me.udProgressivo.Items.Add("62")
        Me.udProgressivo.Items.Add("63")
        Me.udProgressivo.Items.Add("64")
        Me.udProgressivo.Items.Add("65")
        Me.udProgressivo.Items.Add("66")
        Me.udProgressivo.Items.Add("67")
        Me.udProgressivo.Items.Add("68")
        Me.udProgressivo.Items.Add("69")
        Me.udProgressivo.Items.Add("70")
        Me.udProgressivo.Items.Add("71")
        Me.udProgressivo.Items.Add("72")
        Me.udProgressivo.Items.Add("73")
        Me.udProgressivo.Items.Add("74")
        Me.udProgressivo.Items.Add("75")
        Me.udProgressivo.Items.Add("76")
        Me.udProgressivo.Items.Add("77")
        Me.udProgressivo.Items.Add("78")
        Me.udProgressivo.Items.Add("79")
        Me.udProgressivo.Items.Add("80")
        Me.udProgressivo.Items.Add("81")
        Me.udProgressivo.Items.Add("82")
        Me.udProgressivo.Items.Add("83")
        Me.udProgressivo.Items.Add("84")
        Me.udProgressivo.Items.Add("85")
        Me.udProgressivo.Items.Add("86")
        Me.udProgressivo.Items.Add("87")
        Me.udProgressivo.Items.Add("88")
        Me.udProgressivo.Items.Add("89")
        Me.udProgressivo.Items.Add("90")
        Me.udProgressivo.Items.Add("91")
        Me.udProgressivo.Items.Add("92")
        Me.udProgressivo.Items.Add("93")
        Me.udProgressivo.Items.Add("94")
        Me.udProgressivo.Items.Add("95")
        Me.udProgressivo.Items.Add("96")
        Me.udProgressivo.Items.Add("97")
        Me.udProgressivo.Items.Add("98")
        Me.udProgressivo.Items.Add("99")
        Me.udProgressivo.Location = New System.Drawing.Point(502, 22)
        Me.udProgressivo.Name = "udProgressivo"
        Me.udProgressivo.ReadOnly = True
        Me.udProgressivo.Size = New System.Drawing.Size(43, 20)
        Me.udProgressivo.TabIndex = 5
        Me.udProgressivo.Text = "01"
        Me.udProgressivo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTipInvio.SetToolTip(Me.udProgressivo, "Numero del file del giorno")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(406, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Progressivo invio:"
        Me.ToolTipInvio.SetToolTip(Me.Label2, "Numero del file del giorno")
        '
        'dtpData
        '
        Me.dtpData.CustomFormat = "dd/MM/yyyy"
        Me.dtpData.DateFormat = Janus.Windows.CalendarCombo.DateFormat.DayMonthYear
        Me.dtpData.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.dtpData.Location = New System.Drawing.Point(125, 20)
        Me.dtpData.Name = "dtpData"
        Me.dtpData.Size = New System.Drawing.Size(92, 20)
        Me.dtpData.TabIndex = 1
        Me.dtpData.Value = New Date(2015, 1, 1, 0, 0, 0, 0)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Data generazione file:"
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox2.Controls.Add(Me.cmbCodiceUA)
        Me.UiGroupBox2.Controls.Add(Me.chkConDelegato)
        Me.UiGroupBox2.Controls.Add(Me.chkModelliInviati)
        Me.UiGroupBox2.Controls.Add(Me.chkEntratel)
        Me.UiGroupBox2.Controls.Add(Me.cmdStampa)
        Me.UiGroupBox2.Controls.Add(Me.cmdRichiamaModelli)
        Me.UiGroupBox2.Controls.Add(Me.UiGroupBox4)
        Me.UiGroupBox2.Controls.Add(Me.lblCodiceUA)
        Me.UiGroupBox2.Location = New System.Drawing.Point(6, 12)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(858, 94)
        Me.UiGroupBox2.TabIndex = 0
        Me.UiGroupBox2.Text = "Selezione Modelli"
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'cmdStampa
        '
        Me.cmdStampa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStampa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStampa.Image = CType(resources.GetObject("cmdStampa.Image"), System.Drawing.Image)
        Me.cmdStampa.Location = New System.Drawing.Point(721, 37)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(117, 28)
        Me.cmdStampa.TabIndex = 5
        Me.cmdStampa.Text = "Stampa elenco"
        Me.cmdStampa.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'chkModelliInviati
        '
        Me.chkModelliInviati.Location = New System.Drawing.Point(373, 63)
        Me.chkModelliInviati.Name = "chkModelliInviati"
        Me.chkModelliInviati.Size = New System.Drawing.Size(120, 17)
        Me.chkModelliInviati.TabIndex = 0
        Me.chkModelliInviati.Text = "Elenca modelli inviati"
        Me.chkModelliInviati.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'cmdRichiamaModelli
        '
        Me.cmdRichiamaModelli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRichiamaModelli.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRichiamaModelli.Image = CType(resources.GetObject("cmdRichiamaModelli.Image"), System.Drawing.Image)
        Me.cmdRichiamaModelli.Location = New System.Drawing.Point(239, 56)
        Me.cmdRichiamaModelli.Name = "cmdRichiamaModelli"
        Me.cmdRichiamaModelli.Size = New System.Drawing.Size(117, 28)
        Me.cmdRichiamaModelli.TabIndex = 5
        Me.cmdRichiamaModelli.Text = "Aggiorna elenco"
        Me.cmdRichiamaModelli.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'UiGroupBox4
        '
        Me.UiGroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox4.Controls.Add(Me.udTrimestre)
        Me.UiGroupBox4.Controls.Add(Me.lblAnno1)
        Me.UiGroupBox4.Controls.Add(Me.Label4)
        Me.UiGroupBox4.Controls.Add(Me.udMese)
        Me.UiGroupBox4.Controls.Add(Me.optPeriodo2)
        Me.UiGroupBox4.Controls.Add(Me.optPeriodo1)
        Me.UiGroupBox4.Location = New System.Drawing.Point(239, 9)
        Me.UiGroupBox4.Name = "UiGroupBox4"
        Me.UiGroupBox4.Size = New System.Drawing.Size(296, 38)
        Me.UiGroupBox4.TabIndex = 3
        Me.UiGroupBox4.Text = "Periodo"
        Me.UiGroupBox4.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'udTrimestre
        '
        Me.udTrimestre.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.udTrimestre.Items.Add("01")
        Me.udTrimestre.Items.Add("02")
        Me.udTrimestre.Items.Add("03")
        Me.udTrimestre.Items.Add("04")
        Me.udTrimestre.Location = New System.Drawing.Point(155, 12)
        Me.udTrimestre.Name = "udTrimestre"
        Me.udTrimestre.ReadOnly = True
        Me.udTrimestre.Size = New System.Drawing.Size(43, 20)
        Me.udTrimestre.TabIndex = 3
        Me.udTrimestre.Text = "01"
        Me.udTrimestre.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udTrimestre.Visible = False
        '
        'lblAnno1
        '
        Me.lblAnno1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblAnno1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAnno1.Location = New System.Drawing.Point(245, 12)
        Me.lblAnno1.Name = "lblAnno1"
        Me.lblAnno1.Size = New System.Drawing.Size(43, 18)
        Me.lblAnno1.TabIndex = 5
        Me.lblAnno1.Text = "2015"
        Me.lblAnno1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(204, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Anno:"
        '
        'udMese
        '
        Me.udMese.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.udMese.Items.Add("01")
        Me.udMese.Items.Add("02")
        Me.udMese.Items.Add("03")
        Me.udMese.Items.Add("04")
        Me.udMese.Items.Add("05")
        Me.udMese.Items.Add("06")
        Me.udMese.Items.Add("07")
        Me.udMese.Items.Add("08")
        Me.udMese.Items.Add("09")
        Me.udMese.Items.Add("10")
        Me.udMese.Items.Add("11")
        Me.udMese.Items.Add("12")
        Me.udMese.Location = New System.Drawing.Point(155, 11)
        Me.udMese.Name = "udMese"
        Me.udMese.ReadOnly = True
        Me.udMese.Size = New System.Drawing.Size(43, 20)
        Me.udMese.TabIndex = 4
        Me.udMese.Text = "01"
        Me.udMese.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'optPeriodo2
        '
        Me.optPeriodo2.Location = New System.Drawing.Point(69, 10)
        Me.optPeriodo2.Name = "optPeriodo2"
        Me.optPeriodo2.Size = New System.Drawing.Size(72, 20)
        Me.optPeriodo2.TabIndex = 2
        Me.optPeriodo2.Text = "Trimestrale"
        Me.optPeriodo2.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'optPeriodo1
        '
        Me.optPeriodo1.Checked = True
        Me.optPeriodo1.Location = New System.Drawing.Point(6, 13)
        Me.optPeriodo1.Name = "optPeriodo1"
        Me.optPeriodo1.Size = New System.Drawing.Size(67, 16)
        Me.optPeriodo1.TabIndex = 1
        Me.optPeriodo1.TabStop = True
        Me.optPeriodo1.Text = "Mensile"
        Me.optPeriodo1.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'lblCodiceUA
        '
        Me.lblCodiceUA.AutoSize = True
        Me.lblCodiceUA.Location = New System.Drawing.Point(6, 47)
        Me.lblCodiceUA.Name = "lblCodiceUA"
        Me.lblCodiceUA.Size = New System.Drawing.Size(115, 13)
        Me.lblCodiceUA.TabIndex = 1
        Me.lblCodiceUA.Text = "Codice utente abilitato:"
        '
        'FolderBrowserDialogFileTelematico
        '
        Me.FolderBrowserDialogFileTelematico.Description = "Cartella destinazione file telematico"
        '
        'cmdCambioAzienda
        '
        Me.cmdCambioAzienda.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCambioAzienda.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCambioAzienda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCambioAzienda.Image = CType(resources.GetObject("cmdCambioAzienda.Image"), System.Drawing.Image)
        Me.cmdCambioAzienda.Location = New System.Drawing.Point(727, 480)
        Me.cmdCambioAzienda.Name = "cmdCambioAzienda"
        Me.cmdCambioAzienda.Size = New System.Drawing.Size(130, 28)
        Me.cmdCambioAzienda.TabIndex = 3
        Me.cmdCambioAzienda.Text = "Elenco Aziende"
        Me.cmdCambioAzienda.ToolTipText = "Elenco Aziende"
        Me.cmdCambioAzienda.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'ToolTipInvio
        '
        Me.ToolTipInvio.ToolTipTitle = "Telematico (file pronto per la firma e la spedizione all'agenzia delle dogane trami" & _
            "te Intr@web online)"
        '
        'printDocument
        '
        Me.printDocument.CardColumnsPerPage = 7
        Me.printDocument.ExpandFarColumn = False
        Me.printDocument.FitColumns = Janus.Windows.GridEX.FitColumnsMode.SizingColumns
        Me.printDocument.GridEX = Me.rptcListaModelli
        Me.printDocument.PrintCellBackground = False
        '
        'chkEntratel
        '
        Me.chkEntratel.Location = New System.Drawing.Point(9, 23)
        Me.chkEntratel.Name = "chkEntratel"
        Me.chkEntratel.Size = New System.Drawing.Size(126, 19)
        Me.chkEntratel.TabIndex = 6
        Me.chkEntratel.Text = "Entratel/Fisconline"
        Me.chkEntratel.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'chkConDelegato
        '
        Me.chkConDelegato.Enabled = False
        Me.chkConDelegato.Location = New System.Drawing.Point(128, 23)
        Me.chkConDelegato.Name = "chkConDelegato"
        Me.chkConDelegato.Size = New System.Drawing.Size(105, 19)
        Me.chkConDelegato.TabIndex = 7
        Me.chkConDelegato.Text = "Con delegato"
        Me.chkConDelegato.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'cmbCodiceUA
        '
        Me.cmbCodiceUA.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbCodiceUA.Location = New System.Drawing.Point(9, 64)
        Me.cmbCodiceUA.Name = "cmbCodiceUA"
        Me.cmbCodiceUA.Size = New System.Drawing.Size(205, 20)
        Me.cmbCodiceUA.TabIndex = 8
        Me.cmbCodiceUA.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'frmInvioTelematico
        '
        Me.AcceptButton = Me.cmdRichiamaModelli
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdCambioAzienda
        Me.ClientSize = New System.Drawing.Size(869, 520)
        Me.Controls.Add(Me.cmdCambioAzienda)
        Me.Controls.Add(Me.UiGroupBox2)
        Me.Controls.Add(Me.fraPiede)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(714, 502)
        Me.Name = "frmInvioTelematico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invio telematico"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.rptcListaModelli, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fraPiede, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPiede.ResumeLayout(False)
        Me.fraPiede.PerformLayout()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.UiGroupBox2.PerformLayout()
        CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox4.ResumeLayout(False)
        Me.UiGroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents rptcListaModelli As Janus.Windows.GridEX.GridEX
    Friend WithEvents fraPiede As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpData As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents udProgressivo As System.Windows.Forms.DomainUpDown
    Friend WithEvents cmdTelematico As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblCodiceUA As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox4 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents optPeriodo2 As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents optPeriodo1 As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents lblAnno1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents udMese As System.Windows.Forms.DomainUpDown
    Friend WithEvents udTrimestre As System.Windows.Forms.DomainUpDown
    Friend WithEvents cmdRichiamaModelli As Janus.Windows.EditControls.UIButton
    Friend WithEvents FolderBrowserDialogFileTelematico As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdCambioAzienda As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtNRiferimento As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkModelliInviati As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents ToolTipInvio As System.Windows.Forms.ToolTip
    Friend WithEvents cmdStampa As Janus.Windows.EditControls.UIButton
    Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument
    Friend WithEvents chkEntratel As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkConDelegato As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cmbCodiceUA As Janus.Windows.EditControls.UIComboBox
End Class
