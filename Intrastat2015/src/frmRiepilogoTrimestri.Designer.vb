<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRiepilogoTrimestri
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
        Dim rptcListaTabella_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRiepilogoTrimestri))
        Me.rptcListaTabella = New Janus.Windows.GridEX.GridEX
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.cmdStampa = New Janus.Windows.EditControls.UIButton
        Me.cmdRiepilogoTrimetri = New Janus.Windows.EditControls.UIButton
        Me.lblAnno1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.udMese = New System.Windows.Forms.DomainUpDown
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument
        CType(Me.rptcListaTabella, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rptcListaTabella
        '
        Me.rptcListaTabella.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.rptcListaTabella.AlternatingColors = True
        Me.rptcListaTabella.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rptcListaTabella.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.rptcListaTabella.ColumnAutoResize = True
        rptcListaTabella_DesignTimeLayout.LayoutString = resources.GetString("rptcListaTabella_DesignTimeLayout.LayoutString")
        Me.rptcListaTabella.DesignTimeLayout = rptcListaTabella_DesignTimeLayout
        Me.rptcListaTabella.FilterRowButtonStyle = Janus.Windows.GridEX.FilterRowButtonStyle.ConditionOperatorDropDown
        Me.rptcListaTabella.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.rptcListaTabella.GroupByBoxVisible = False
        Me.rptcListaTabella.Location = New System.Drawing.Point(12, 79)
        Me.rptcListaTabella.Name = "rptcListaTabella"
        Me.rptcListaTabella.SettingsKey = "rptcListaTabella"
        Me.rptcListaTabella.Size = New System.Drawing.Size(829, 163)
        Me.rptcListaTabella.TabIndex = 2
        Me.rptcListaTabella.UseCompatibleTextRendering = True
        Me.rptcListaTabella.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.Controls.Add(Me.cmdStampa)
        Me.UiGroupBox1.Controls.Add(Me.cmdRiepilogoTrimetri)
        Me.UiGroupBox1.Controls.Add(Me.lblAnno1)
        Me.UiGroupBox1.Controls.Add(Me.Label2)
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        Me.UiGroupBox1.Controls.Add(Me.udMese)
        Me.UiGroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(829, 62)
        Me.UiGroupBox1.TabIndex = 3
        Me.UiGroupBox1.Text = "Periodo di consultazione"
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cmdStampa
        '
        Me.cmdStampa.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdStampa.Image = CType(resources.GetObject("cmdStampa.Image"), System.Drawing.Image)
        Me.cmdStampa.Location = New System.Drawing.Point(358, 19)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(131, 34)
        Me.cmdStampa.TabIndex = 9
        Me.cmdStampa.Text = "Stampa"
        Me.cmdStampa.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdRiepilogoTrimetri
        '
        Me.cmdRiepilogoTrimetri.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRiepilogoTrimetri.Image = CType(resources.GetObject("cmdRiepilogoTrimetri.Image"), System.Drawing.Image)
        Me.cmdRiepilogoTrimetri.Location = New System.Drawing.Point(221, 19)
        Me.cmdRiepilogoTrimetri.Name = "cmdRiepilogoTrimetri"
        Me.cmdRiepilogoTrimetri.Size = New System.Drawing.Size(131, 34)
        Me.cmdRiepilogoTrimetri.TabIndex = 8
        Me.cmdRiepilogoTrimetri.Text = "Aggiorna"
        Me.cmdRiepilogoTrimetri.ToolTipText = "Calcota trimestri precedenti"
        Me.cmdRiepilogoTrimetri.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'lblAnno1
        '
        Me.lblAnno1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblAnno1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAnno1.Location = New System.Drawing.Point(160, 23)
        Me.lblAnno1.Name = "lblAnno1"
        Me.lblAnno1.Size = New System.Drawing.Size(43, 20)
        Me.lblAnno1.TabIndex = 7
        Me.lblAnno1.Text = "2015"
        Me.lblAnno1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(119, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Anno:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Mese:"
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
        Me.udMese.Location = New System.Drawing.Point(61, 23)
        Me.udMese.Name = "udMese"
        Me.udMese.ReadOnly = True
        Me.udMese.Size = New System.Drawing.Size(43, 20)
        Me.udMese.TabIndex = 4
        Me.udMese.Text = "01"
        Me.udMese.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'printDocument
        '
        Me.printDocument.GridEX = Me.rptcListaTabella
        Me.printDocument.PrintCellBackground = False
        '
        'frmRiepilogoTrimestri
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(853, 254)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Controls.Add(Me.rptcListaTabella)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmRiepilogoTrimestri"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Verifica periodicità"
        CType(Me.rptcListaTabella, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rptcListaTabella As Janus.Windows.GridEX.GridEX
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblAnno1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents udMese As System.Windows.Forms.DomainUpDown
    Friend WithEvents cmdRiepilogoTrimetri As Janus.Windows.EditControls.UIButton
    Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument
    Friend WithEvents cmdStampa As Janus.Windows.EditControls.UIButton
End Class
