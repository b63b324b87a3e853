' Stand-in for the Janus UI settings, tab control, status bars and date combo, built on TabControl, StatusStrip and
' DateTimePicker.
Namespace Janus.Windows.UI

    Public Enum VisualStyle
        Office2003
        Office2007
        OfficeXP
        Office2010
    End Enum

    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum DropDownAnimation
        [Default]
        Slide
    End Enum
End Namespace

Namespace Janus.Windows.UI.Dock

    Public Enum PanelVisualStyle
        Office2003
        Office2007
    End Enum
End Namespace

Namespace Janus.Windows.UI.Dialogs

    ' The program imports this namespace but uses none of its types; this one only makes the namespace exist.
    Public Enum DialogsPlaceholder
        None
    End Enum
End Namespace

Namespace Janus.Windows.UI.Tab

    Public Enum TabVisualStyle
        Office2003
    End Enum

    Public Class UITab
        Inherits TabControl
        Implements System.ComponentModel.ISupportInitialize
        Public Property FirstTabOffset As Integer
        ''' <summary>
        ''' FirstTabOffset and VisualStyle are only stored and nothing here draws with them, whereas
        ''' the Janus tab control changes its tab placement and look by them.
        ''' </summary>
        Public Property VisualStyle As TabVisualStyle
        Public Event SelectedTabChanged As EventHandler

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent SelectedTabChanged(Me, e)
        End Sub

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UITabPage
        Inherits TabPage
    End Class
End Namespace

Namespace Janus.Windows.UI.StatusBar

    Public Enum StatusBarPanelType
        Text
        ProgressTaskBar
    End Enum

    Public Class UIStatusBar
        Inherits StatusStrip
        Public Property VisualStyle As VisualStyle
        Public ReadOnly Property Panels As UIStatusBarPanelCollection

        Public Sub New()
            Panels = New UIStatusBarPanelCollection(Me)
        End Sub
    End Class

    Public Class UIStatusBarPanelCollection
        Inherits List(Of UIStatusBarPanel)
        Private ReadOnly bar As UIStatusBar

        Friend Sub New(ByVal bar As UIStatusBar)
            Me.bar = bar
        End Sub

        ''' <summary>
        ''' Only this AddRange puts panels on the bar. Add, Insert and Remove, inherited from List,
        ''' change the list without showing or hiding a panel, unlike the Janus collection, where an
        ''' added panel is displayed.
        ''' </summary>
        Public Shadows Sub AddRange(ByVal panels As UIStatusBarPanel())
            MyBase.AddRange(panels)
            bar.Items.AddRange(panels)
        End Sub
    End Class

    ''' <summary>A status-bar panel shown as a progress bar (the only panel type the program uses).</summary>
    Public Class UIStatusBarPanel
        Inherits ToolStripProgressBar
        ''' <summary>
        ''' AutoSize, BorderColor and PanelType are only stored. Every panel is drawn as a 300-pixel
        ''' progress bar, even a Text panel, which in Janus shows text.
        ''' </summary>
        Public Shadows Property AutoSize As StatusBarPanelAutoSize
        Public Property BorderColor As Color
        Public Property Key As String
        Public Property PanelType As StatusBarPanelType

        Public Sub New()
            Width = 300
        End Sub

        Public Property ProgressBarMinValue As Integer
            Get
                Return Minimum
            End Get
            Set(ByVal value As Integer)
                Minimum = value
            End Set
        End Property

        Public Property ProgressBarMaxValue As Integer
            Get
                Return Maximum
            End Get
            Set(ByVal value As Integer)
                Maximum = value
            End Set
        End Property

        Public Property ProgressBarValue As Integer
            Get
                Return Value
            End Get
            Set(ByVal v As Integer)
                Value = Math.Max(Minimum, Math.Min(Maximum, v))
            End Set
        End Property
    End Class
End Namespace

Namespace Janus.Windows.Ribbon

    ''' <summary>A status bar with commands on the left and on the right.</summary>
    Public Class RibbonStatusBar
        Inherits StatusStrip
        Public Property ShowToolTips As Boolean
        Public Property UseCompatibleTextRendering As Boolean
        Public ReadOnly Property SuperTipComponent As New SuperTipSettings
        Public ReadOnly Property LeftPanelCommands As CommandBaseCollection
        Public ReadOnly Property RightPanelCommands As CommandBaseCollection

        Public Sub New()
            LeftPanelCommands = New CommandBaseCollection(Me, False)
            RightPanelCommands = New CommandBaseCollection(Me, True)
        End Sub
    End Class

    Public Class SuperTipSettings
        Public Property AutoPopDelay As Integer
        Public Property ImageList As ImageList
    End Class

    Public Class CommandBaseCollection
        Private ReadOnly bar As RibbonStatusBar
        Private ReadOnly destra As Boolean

        Friend Sub New(ByVal bar As RibbonStatusBar, ByVal destra As Boolean)
            Me.bar = bar
            Me.destra = destra
        End Sub

        ''' <summary>Adds the commands' items; the right panel starts after a spring that pushes it to the right.</summary>
        Public Sub AddRange(ByVal commands As CommandBase())
            If destra Then bar.Items.Add(New ToolStripStatusLabel With {.Spring = True})
            For Each c As CommandBase In commands
                bar.Items.Add(c.Item)
            Next
        End Sub
    End Class

    Public MustInherit Class CommandBase
        Inherits System.ComponentModel.Component
        Public Property Key As String
        Public Property Name As String
        Friend MustOverride ReadOnly Property Item As ToolStripItem

        Public Overridable Property Visible As Boolean
            Get
                Return Item.Visible
            End Get
            Set(ByVal value As Boolean)
                Item.Visible = value
            End Set
        End Property
    End Class

    Public Class LabelCommand
        Inherits CommandBase
        Private ReadOnly label As New ToolStripStatusLabel

        Friend Overrides ReadOnly Property Item As ToolStripItem
            Get
                Return label
            End Get
        End Property

        Public Property Text As String
            Get
                Return label.Text
            End Get
            Set(ByVal value As String)
                label.Text = value
            End Set
        End Property

        Public Property ImageKey As String
            Get
                Return label.ImageKey
            End Get
            Set(ByVal value As String)
                label.ImageKey = value
            End Set
        End Property
    End Class

    ''' <summary>Hosts a control (the save progress bar) in the status bar.</summary>
    Public Class ContainerControlCommand
        Inherits CommandBase
        Private ReadOnly host As New ToolStripControlHost(New Panel With {.Height = 16})
        Private _control As Control

        Friend Overrides ReadOnly Property Item As ToolStripItem
            Get
                Return host
            End Get
        End Property

        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(ByVal value As Control)
                _control = value
                value.Dock = DockStyle.Fill
                host.Control.Controls.Add(value)
            End Set
        End Property

        Public Property ControlWidth As Integer
            Get
                Return host.Width
            End Get
            Set(ByVal value As Integer)
                host.AutoSize = False
                host.Width = value
            End Set
        End Property
    End Class
End Namespace

Namespace Janus.Windows.CalendarCombo

    Public Enum DateFormat
        ShortDate
        Custom
        DDMMYY
        DayMonthYear
    End Enum

    Public Enum VisualStyle
        Office2003
        Office2007
        XP
    End Enum

    Public Class DropDownCalendarSettings
        Public Property VisualStyle As VisualStyle
    End Class

    ''' <summary>A date box with a drop-down calendar; Value and ValueChanged are the picker's own.</summary>
    Public Class CalendarCombo
        Inherits DateTimePicker
        Private _dateFormat As DateFormat
        Public ReadOnly Property DropDownCalendar As New DropDownCalendarSettings

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        ''' <summary>ShortDate shows the culture's short date; the other formats show CustomFormat.</summary>
        Public Property DateFormat As DateFormat
            Get
                Return _dateFormat
            End Get
            Set(ByVal value As DateFormat)
                _dateFormat = value
                Format = If(value = Global.Janus.Windows.CalendarCombo.DateFormat.ShortDate, DateTimePickerFormat.Short, DateTimePickerFormat.Custom)
            End Set
        End Property
    End Class
End Namespace
