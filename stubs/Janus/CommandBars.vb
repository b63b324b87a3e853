' Stand-in for the Janus command bars (command manager, menu bar, tool bar, context menu and their commands),
' built on MenuStrip, ToolStrip items and ContextMenuStrip.
Namespace Janus.Windows.UI.CommandBars

    Public Enum CommandBarType
        ToolBar
        Menu
        MenuBar
    End Enum

    Public Enum CommandStyle
        Image
    End Enum

    Public Enum CommandType
        Command
        ContainerCommand
        Separator
    End Enum

    Public Enum View
        MenuOnlyText
    End Enum

    Public Delegate Sub CommandEventHandler(ByVal sender As Object, ByVal e As CommandEventArgs)

    Public Class CommandEventArgs
        Inherits EventArgs
        Public ReadOnly Property Command As UICommand

        Public Sub New(ByVal command As UICommand)
            Me.Command = command
        End Sub
    End Class

    ''' <summary>
    ''' A command. In the manager it is a master (text, image, shortcut, enabled state, children); in a bar or a menu
    ''' it is an instance that takes from the master of the same Key whatever it does not set itself.
    ''' </summary>
    Public Class UICommand
        Inherits System.ComponentModel.Component
        Public Property Key As String
        Public Property Name As String
        Public Property Text As String
        Public Property ToolTipText As String
        Public Property ImageIndex As Integer = -1
        Public Property ImageKey As String
        Public Property Shortcut As Shortcut
        Public Property CommandType As CommandType
        Public ReadOnly Property Commands As New UICommandCollection
        ' The menu and tool-bar items built from this master, kept in step with its enabled state.
        Friend ReadOnly Items As New List(Of ToolStripItem)
        Private _enabled As InheritableBoolean

        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub

        Public Property Enabled As InheritableBoolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As InheritableBoolean)
                _enabled = value
                For Each it As ToolStripItem In Items
                    it.Enabled = IsEnabled
                Next
            End Set
        End Property

        Public Property IsEnabled As Boolean
            Get
                Return _enabled <> InheritableBoolean.False
            End Get
            Set(ByVal value As Boolean)
                Enabled = If(value, InheritableBoolean.True, InheritableBoolean.False)
            End Set
        End Property
    End Class

    Public Class UICommandCollection
        Inherits List(Of UICommand)

        ''' <summary>The command with this key, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(ByVal key As String) As UICommand
            Get
                Return Find(Function(c) c.Key = key)
            End Get
        End Property
    End Class

    Public Class UICommandBarCollection
        Inherits List(Of UICommandBar)
    End Class

    Public Class UIContextMenuCollection
        Inherits List(Of UIContextMenu)
    End Class

    Public Class UICommandManager
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize
        Public Property BottomRebar As UIRebar
        Public Property TopRebar As UIRebar
        Public Property LeftRebar As UIRebar
        Public Property RightRebar As UIRebar
        Public Property BuiltInTextsData As String
        Public Property Id As Guid
        Public Property ImageList As ImageList
        Public Property VisualStyle As VisualStyle
        Public ReadOnly Property Commands As New UICommandCollection
        Public ReadOnly Property CommandBars As New UICommandBarCollection
        Public ReadOnly Property ContextMenus As New UIContextMenuCollection
        Public ReadOnly Property EditContextMenu As New UIContextMenu
        Private _container As ContainerControl

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>The form whose keys fire the commands' shortcuts.</summary>
        Public Property ContainerControl As ContainerControl
            Get
                Return _container
            End Get
            Set(ByVal value As ContainerControl)
                _container = value
                Dim f As Form = TryCast(value, Form)
                If f IsNot Nothing Then
                    f.KeyPreview = True
                    AddHandler f.KeyDown, AddressOf Tasto
                End If
            End Set
        End Property

        ' A shortcut acts as one click on the first item shown for its command, so CommandClick is raised once.
        Private Sub Tasto(ByVal sender As Object, ByVal e As KeyEventArgs)
            For Each c As UICommand In Commands
                If c.Shortcut <> Shortcut.None AndAlso CType(c.Shortcut, Keys) = e.KeyData AndAlso c.IsEnabled AndAlso c.Items.Count > 0 Then
                    c.Items(0).PerformClick()
                    e.Handled = True
                    e.SuppressKeyPress = True
                    Exit Sub
                End If
            Next
        End Sub

        Public Sub SetContextMenu(ByVal control As Control, ByVal menu As UIContextMenu)
            control.ContextMenuStrip = menu.Strip
        End Sub

        ''' <summary>
        ''' Builds the item of a bar or menu instance: text, image, tooltip, shortcut and enabled state come from the
        ''' master of the same key unless the instance sets them; a container lists its own children, or else the
        ''' master's. A click on an enabled leaf calls fire once with the instance.
        ''' </summary>
        Friend Function Voce(ByVal inst As UICommand, ByVal menu As Boolean, ByVal fire As Action(Of UICommand)) As ToolStripItem
            If inst.CommandType = CommandType.Separator Then Return New ToolStripSeparator
            Dim m As UICommand = If(Commands(inst.Key), inst)
            Dim figli As UICommandCollection = If(inst.Commands.Count > 0, inst.Commands, m.Commands)
            Dim it As ToolStripItem
            If figli.Count > 0 OrElse m.CommandType = CommandType.ContainerCommand Then
                Dim dd As ToolStripDropDownItem
                If menu Then dd = New ToolStripMenuItem Else dd = New ToolStripDropDownButton
                For Each f As UICommand In figli
                    dd.DropDownItems.Add(Voce(f, True, fire))
                Next
                it = dd
            Else
                ' Tool-bar buttons show the command's name: the pictures the stand-in has are blank.
                If menu Then it = New ToolStripMenuItem Else it = New ToolStripButton With {.DisplayStyle = ToolStripItemDisplayStyle.Text}
                AddHandler it.Click, Sub() If m.IsEnabled Then fire(inst)
                Dim sc As Shortcut = If(inst.Shortcut <> Shortcut.None, inst.Shortcut, m.Shortcut)
                If menu AndAlso sc <> Shortcut.None Then CType(it, ToolStripMenuItem).ShortcutKeyDisplayString = New KeysConverter().ConvertToString(CType(sc, Keys))
            End If
            it.Name = inst.Name
            it.Text = If(String.IsNullOrEmpty(inst.Text), m.Text, inst.Text)
            If ImageList IsNot Nothing Then
                If m.ImageIndex >= 0 AndAlso m.ImageIndex < ImageList.Images.Count Then it.Image = ImageList.Images(m.ImageIndex)
                If Not String.IsNullOrEmpty(m.ImageKey) AndAlso ImageList.Images.ContainsKey(m.ImageKey) Then it.Image = ImageList.Images(m.ImageKey)
            End If
            Dim tip As String = If(String.IsNullOrEmpty(inst.ToolTipText), m.ToolTipText, inst.ToolTipText)
            If Not String.IsNullOrEmpty(tip) Then it.ToolTipText = tip
            it.Enabled = m.IsEnabled
            m.Items.Add(it)
            Return it
        End Function

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A menu bar or tool bar showing its command instances; built at EndInit.</summary>
    Public Class UICommandBar
        Inherits MenuStrip
        Implements System.ComponentModel.ISupportInitialize
        Public Property CommandManager As UICommandManager
        Public Property CommandBarType As CommandBarType
        Public Property CommandsStyle As CommandStyle
        Public Property Key As String
        Public Property RowIndex As Integer
        Public Property FullRow As Boolean
        Public Property AllowClose As InheritableBoolean
        Public Property LockCommandBar As InheritableBoolean
        Public Property ShowAddRemoveButton As InheritableBoolean
        Public Property ShowCustomizeButton As InheritableBoolean
        Public Property ShowToolTips As InheritableBoolean
        Public Property Animation As DropDownAnimation
        Public Property VisualStyle As VisualStyle
        Public ReadOnly Property Commands As New UICommandCollection
        Public Event CommandClick As CommandEventHandler

        Public Sub New()
            Me.Dock = DockStyle.None
        End Sub

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Font = Control.DefaultFont
            Items.Clear()
            For Each c As UICommand In Commands
                Items.Add(CommandManager.Voce(c, CommandBarType <> CommandBarType.ToolBar, AddressOf Fire))
            Next
        End Sub

        Private Sub Fire(ByVal c As UICommand)
            RaiseEvent CommandClick(Me, New CommandEventArgs(c))
        End Sub
    End Class

    ''' <summary>The right-click menu of the controls given to UICommandManager.SetContextMenu; built at EndInit.</summary>
    Public Class UIContextMenu
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize
        Public Property CommandManager As UICommandManager
        Public Property Key As String
        Public Property View As View
        Public Property VisualStyle As VisualStyle
        Public ReadOnly Property Commands As New UICommandCollection
        Friend ReadOnly Strip As New ContextMenuStrip
        Public Event CommandClick As CommandEventHandler

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Strip.Items.Clear()
            For Each c As UICommand In Commands
                Strip.Items.Add(CommandManager.Voce(c, True, AddressOf Fire))
            Next
        End Sub

        Private Sub Fire(ByVal c As UICommand)
            RaiseEvent CommandClick(Me, New CommandEventArgs(c))
        End Sub
    End Class

    ''' <summary>The band holding the command bars, one row each in the order added.</summary>
    Public Class UIRebar
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize
        Public Property CommandManager As UICommandManager
        Public Property VisualStyle As VisualStyle
        Public ReadOnly Property CommandBars As New UICommandBarCollection

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim y As Integer = 0
            For Each b As UICommandBar In CommandBars
                b.Location = New Point(0, y)
                y += b.Height
            Next
        End Sub

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
