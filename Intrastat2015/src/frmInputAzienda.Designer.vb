<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputAzienda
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
        Me.components = New System.ComponentModel.Container()
        Dim rptcLista_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInputAzienda))
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.rptcLista = New Janus.Windows.GridEX.GridEX()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmdRiepilogoTrimetri = New Janus.Windows.EditControls.UIButton()
        Me.cmdFaq = New Janus.Windows.EditControls.UIButton()
        Me.txtImportCEE = New Janus.Windows.EditControls.UIButton()
        Me.cmdTelematico = New Janus.Windows.EditControls.UIButton()
        Me.cmdEliminaAzienda = New Janus.Windows.EditControls.UIButton()
        Me.cmdHelp = New Janus.Windows.EditControls.UIButton()
        Me.cmdNoteOnLine = New Janus.Windows.EditControls.UIButton()
        Me.cmdGestioneIntrastat = New Janus.Windows.EditControls.UIButton()
        Me.cmdCreaNuova = New Janus.Windows.EditControls.UIButton()
        Me.cmdAnnulla = New Janus.Windows.EditControls.UIButton()
        Me.ToolTipDoppioClick = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdRiepilogoAnno = New Janus.Windows.EditControls.UIButton()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.rptcLista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.Controls.Add(Me.rptcLista)
        Me.UiGroupBox1.Location = New System.Drawing.Point(4, 1)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(617, 289)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.Text = "Selezione Azienda"
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'rptcLista
        '
        Me.rptcLista.AcceptsEscape = False
        Me.rptcLista.AllowColumnDrag = False
        Me.rptcLista.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcLista.AlternatingColors = True
        Me.rptcLista.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
        Me.rptcLista.CenterSingleCard = False
        Me.rptcLista.ColumnAutoResize = True
        Me.rptcLista.ColumnSetHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        rptcLista_DesignTimeLayout.LayoutString = resources.GetString("rptcLista_DesignTimeLayout.LayoutString")
        Me.rptcLista.DesignTimeLayout = rptcLista_DesignTimeLayout
        Me.rptcLista.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rptcLista.DynamicFiltering = True
        Me.rptcLista.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.Standard
        Me.rptcLista.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcLista.FilterRowUpdateMode = Janus.Windows.GridEX.FilterRowUpdateMode.WhenValueChanges
        Me.rptcLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcLista.GroupByBoxVisible = False
        Me.rptcLista.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.rptcLista.Location = New System.Drawing.Point(3, 16)
        Me.rptcLista.Name = "rptcLista"
        Me.rptcLista.SettingsKey = "rptcLista"
        Me.rptcLista.Size = New System.Drawing.Size(611, 270)
        Me.rptcLista.TabIndex = 0
        Me.rptcLista.UseCompatibleTextRendering = True
        Me.rptcLista.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox2.Controls.Add(Me.cmdRiepilogoAnno)
        Me.UiGroupBox2.Controls.Add(Me.cmdRiepilogoTrimetri)
        Me.UiGroupBox2.Controls.Add(Me.cmdFaq)
        Me.UiGroupBox2.Controls.Add(Me.txtImportCEE)
        Me.UiGroupBox2.Controls.Add(Me.cmdTelematico)
        Me.UiGroupBox2.Controls.Add(Me.cmdEliminaAzienda)
        Me.UiGroupBox2.Controls.Add(Me.cmdHelp)
        Me.UiGroupBox2.Controls.Add(Me.cmdNoteOnLine)
        Me.UiGroupBox2.Controls.Add(Me.cmdGestioneIntrastat)
        Me.UiGroupBox2.Controls.Add(Me.cmdCreaNuova)
        Me.UiGroupBox2.Controls.Add(Me.cmdAnnulla)
        Me.UiGroupBox2.Location = New System.Drawing.Point(4, 288)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(614, 111)
        Me.UiGroupBox2.TabIndex = 1
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cmdRiepilogoTrimetri
        '
        Me.cmdRiepilogoTrimetri.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRiepilogoTrimetri.Image = CType(resources.GetObject("cmdRiepilogoTrimetri.Image"), System.Drawing.Image)
        Me.cmdRiepilogoTrimetri.Location = New System.Drawing.Point(340, 18)
        Me.cmdRiepilogoTrimetri.Name = "cmdRiepilogoTrimetri"
        Me.cmdRiepilogoTrimetri.Size = New System.Drawing.Size(160, 24)
        Me.cmdRiepilogoTrimetri.TabIndex = 10
        Me.cmdRiepilogoTrimetri.Text = "&Verifica periodicità"
        Me.cmdRiepilogoTrimetri.ToolTipText = "Calcota trimestri precedenti"
        Me.cmdRiepilogoTrimetri.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdFaq
        '
        Me.cmdFaq.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFaq.Image = CType(resources.GetObject("cmdFaq.Image"), System.Drawing.Image)
        Me.cmdFaq.Location = New System.Drawing.Point(508, 78)
        Me.cmdFaq.Name = "cmdFaq"
        Me.cmdFaq.Size = New System.Drawing.Size(100, 24)
        Me.cmdFaq.TabIndex = 8
        Me.cmdFaq.Text = "&Faq"
        Me.cmdFaq.ToolTipText = "Faq"
        Me.cmdFaq.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'txtImportCEE
        '
        Me.txtImportCEE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtImportCEE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImportCEE.Image = CType(resources.GetObject("txtImportCEE.Image"), System.Drawing.Image)
        Me.txtImportCEE.Location = New System.Drawing.Point(8, 78)
        Me.txtImportCEE.Name = "txtImportCEE"
        Me.txtImportCEE.Size = New System.Drawing.Size(160, 24)
        Me.txtImportCEE.TabIndex = 3
        Me.txtImportCEE.Text = "Importa File"
        Me.txtImportCEE.ToolTipText = "Importa File"
        Me.txtImportCEE.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdTelematico
        '
        Me.cmdTelematico.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdTelematico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTelematico.Image = CType(resources.GetObject("cmdTelematico.Image"), System.Drawing.Image)
        Me.cmdTelematico.Location = New System.Drawing.Point(8, 48)
        Me.cmdTelematico.Name = "cmdTelematico"
        Me.cmdTelematico.Size = New System.Drawing.Size(160, 24)
        Me.cmdTelematico.TabIndex = 2
        Me.cmdTelematico.Text = "Crea File"
        Me.cmdTelematico.ToolTipText = "Crea File"
        Me.cmdTelematico.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdEliminaAzienda
        '
        Me.cmdEliminaAzienda.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEliminaAzienda.Image = CType(resources.GetObject("cmdEliminaAzienda.Image"), System.Drawing.Image)
        Me.cmdEliminaAzienda.Location = New System.Drawing.Point(174, 48)
        Me.cmdEliminaAzienda.Name = "cmdEliminaAzienda"
        Me.cmdEliminaAzienda.Size = New System.Drawing.Size(160, 24)
        Me.cmdEliminaAzienda.TabIndex = 4
        Me.cmdEliminaAzienda.Text = "&Elimina Azienda"
        Me.cmdEliminaAzienda.ToolTipText = "Elimina Azienda"
        Me.cmdEliminaAzienda.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.Location = New System.Drawing.Point(506, 48)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(100, 24)
        Me.cmdHelp.TabIndex = 6
        Me.cmdHelp.Text = "&Help in linea"
        Me.cmdHelp.ToolTipText = "Help in linea"
        Me.cmdHelp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdNoteOnLine
        '
        Me.cmdNoteOnLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNoteOnLine.Image = CType(resources.GetObject("cmdNoteOnLine.Image"), System.Drawing.Image)
        Me.cmdNoteOnLine.Location = New System.Drawing.Point(400, 78)
        Me.cmdNoteOnLine.Name = "cmdNoteOnLine"
        Me.cmdNoteOnLine.Size = New System.Drawing.Size(100, 24)
        Me.cmdNoteOnLine.TabIndex = 7
        Me.cmdNoteOnLine.Text = "&Note di rilasco"
        Me.cmdNoteOnLine.ToolTipText = "Note di rilasco"
        Me.cmdNoteOnLine.Visible = False
        Me.cmdNoteOnLine.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdGestioneIntrastat
        '
        Me.cmdGestioneIntrastat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGestioneIntrastat.Enabled = False
        Me.cmdGestioneIntrastat.Image = CType(resources.GetObject("cmdGestioneIntrastat.Image"), System.Drawing.Image)
        Me.cmdGestioneIntrastat.Location = New System.Drawing.Point(8, 18)
        Me.cmdGestioneIntrastat.Name = "cmdGestioneIntrastat"
        Me.cmdGestioneIntrastat.Size = New System.Drawing.Size(160, 24)
        Me.cmdGestioneIntrastat.TabIndex = 0
        Me.cmdGestioneIntrastat.Text = "&Gestione INTRASTAT"
        Me.cmdGestioneIntrastat.ToolTipText = "Gestione INTRASTAT"
        Me.cmdGestioneIntrastat.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdCreaNuova
        '
        Me.cmdCreaNuova.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCreaNuova.Image = CType(resources.GetObject("cmdCreaNuova.Image"), System.Drawing.Image)
        Me.cmdCreaNuova.Location = New System.Drawing.Point(174, 18)
        Me.cmdCreaNuova.Name = "cmdCreaNuova"
        Me.cmdCreaNuova.Size = New System.Drawing.Size(160, 24)
        Me.cmdCreaNuova.TabIndex = 1
        Me.cmdCreaNuova.Text = "&Crea Nuova Azienda"
        Me.cmdCreaNuova.ToolTipText = "Crea Nuova Azienda"
        Me.cmdCreaNuova.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAnnulla.Image = CType(resources.GetObject("cmdAnnulla.Image"), System.Drawing.Image)
        Me.cmdAnnulla.Location = New System.Drawing.Point(506, 18)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(100, 24)
        Me.cmdAnnulla.TabIndex = 5
        Me.cmdAnnulla.Text = "&Esci"
        Me.cmdAnnulla.ToolTipText = "Esci"
        Me.cmdAnnulla.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cmdRiepilogoAnno
        '
        Me.cmdRiepilogoAnno.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRiepilogoAnno.Image = CType(resources.GetObject("cmdRiepilogoAnno.Image"), System.Drawing.Image)
        Me.cmdRiepilogoAnno.Location = New System.Drawing.Point(340, 48)
        Me.cmdRiepilogoAnno.Name = "cmdRiepilogoAnno"
        Me.cmdRiepilogoAnno.Size = New System.Drawing.Size(160, 24)
        Me.cmdRiepilogoAnno.TabIndex = 11
        Me.cmdRiepilogoAnno.Text = "&Stampa riepilogo anno"
        Me.cmdRiepilogoAnno.ToolTipText = "Calcota trimestri precedenti"
        Me.cmdRiepilogoAnno.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'frmInputAzienda
        '
        Me.AcceptButton = Me.cmdGestioneIntrastat
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdAnnulla
        Me.ClientSize = New System.Drawing.Size(622, 411)
        Me.Controls.Add(Me.UiGroupBox2)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(630, 438)
        Me.Name = "frmInputAzienda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Intrastat 2015 - Selezione Azienda"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.rptcLista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents rptcLista As Janus.Windows.GridEX.GridEX
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cmdCreaNuova As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdAnnulla As Janus.Windows.EditControls.UIButton
    Friend WithEvents ToolTipDoppioClick As System.Windows.Forms.ToolTip
    Friend WithEvents cmdGestioneIntrastat As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdHelp As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdNoteOnLine As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdEliminaAzienda As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdTelematico As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtImportCEE As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdFaq As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdRiepilogoTrimetri As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdRiepilogoAnno As Janus.Windows.EditControls.UIButton
End Class
