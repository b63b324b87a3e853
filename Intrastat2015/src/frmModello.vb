#Region "Imports"

Imports System.Math
Imports Intrastat2015.Controlli.Validità
Imports Intrastat2015.Controlli.ControlliRiga
Imports Intrastat2015.Controlli.Operazioni
Imports Intrastat2015.Modelli.Configurazione
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports Janus.Windows.GridEX
Imports Janus.Windows.EditControls
Imports Janus.Windows.UI.Dialogs
Imports System.IO

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmModello
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declares the form's controls as Friend WithEvents fields so that methods in this partial
    ''' class can subscribe to their events with Handles clauses, and so that other code in the same
    ''' assembly can reach them by name. There are Janus command-bar commands, Janus ribbon status
    ''' panels, standard labels, a combo box and a progress bar. These lines declare the fields but
    ''' create none of the objects, so each field stays Nothing until an instance is assigned.
    ''' Assigning a new instance to a WithEvents field moves its Handles subscriptions to that
    ''' instance, and assigning Nothing drops them.
    ''' </summary>
    Friend WithEvents stbPanelRight As Janus.Windows.Ribbon.LabelCommand
    ''' <summary>
    ''' stbPanelLeftAna and stbPanelRight are ribbon LabelCommand objects, not CommandBars UICommand
    ''' objects like most fields below, so their handlers must match LabelCommand's event
    ''' signatures.
    ''' </summary>
    Friend WithEvents stbPanelLeftAna As Janus.Windows.Ribbon.LabelCommand
    Friend WithEvents UiGroupBox12 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents UiCommand2 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' SEZIONI_DOGANALI, PROVINCE and ANA_CLI_FOR break from the cmd prefix used by other commands,
    ''' so a search by prefix will not find them.
    ''' </summary>
    Friend WithEvents SEZIONI_DOGANALI As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The names cmdEliminaDichiarazioni1 and cmdEliminaDichiarazioni2 differ only by a trailing
    ''' digit, as do cmdInviaFile, cmdInviaFile1 and cmdInviaFile2. Each is a separate field, so a
    ''' Handles clause or a property set on one does not reach the others.
    ''' </summary>
    Friend WithEvents cmdEliminaDichiarazioni1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEliminaDichiarazioni2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEliminaModello As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' SelectedIndex is -1 and SelectedItem is Nothing until a choice is made or set in code.
    ''' Reading the selection before then must allow for both.
    ''' </summary>
    Friend WithEvents cmbTipoCompilazione As System.Windows.Forms.ComboBox
    Friend WithEvents PROVINCE1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents PROVINCE As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand4 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents MenuAbout1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents MenuAbout As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand5 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInviaFile1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInviaFile2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInviaFile As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ANA_CLI_FOR1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ANA_CLI_FOR As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand7 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand6 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents File2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents lblNRiferimento As System.Windows.Forms.Label
    ''' <summary>
    ''' Separators are also declared as UICommand, so code that loops over commands meets them too
    ''' and must skip them where a real action is expected.
    ''' </summary>
    Friend WithEvents Separator6 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand9 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand8 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand11 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand10 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand12 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The four PIVA check labels are declared in the order 3, 1, 2, 4. Declaration order has no
    ''' effect on layout or events, so code should address each label by its name.
    ''' </summary>
    Friend WithEvents lblControlloPIVA3 As System.Windows.Forms.Label
    Friend WithEvents lblControlloPIVA1 As System.Windows.Forms.Label
    Friend WithEvents lblControlloPIVA2 As System.Windows.Forms.Label
    Friend WithEvents lblControlloPIVA4 As System.Windows.Forms.Label
    Friend WithEvents UiCommand13 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator7 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand14 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator8 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommand15 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInserisciFT As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInserisciCliFor As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator9 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInserisciFT1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdInserisciFor1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Value must stay between Minimum and Maximum, or setting it throws
    ''' ArgumentOutOfRangeException. Clamp the value when the step count is not known in advance.
    ''' </summary>
    Friend WithEvents pgbTempo As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' stbPanelLeftTempo is a ContainerControlCommand, unlike the LabelCommand status panels, so it
    ''' is the kind of panel that can host a control rather than only text.
    ''' </summary>
    Friend WithEvents stbPanelLeftTempo As Janus.Windows.Ribbon.ContainerControlCommand
    Friend WithEvents cmdEliminaQuadro1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEliminaQuadro As Janus.Windows.UI.CommandBars.UICommand

#Region "Declarations"

#End Region

End Class
