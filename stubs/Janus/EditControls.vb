' Stand-in for the Janus edit controls (button, check box, option button, combo box, group box), built on the
' matching System.Windows.Forms controls.
Namespace Janus.Windows.EditControls

    Public Enum ComboStyle
        Combo
        DropDownList
    End Enum

    ''' <summary>A push button; as a Button it serves as the form's accept or cancel button.</summary>
    Public Class UIButton
        Inherits Button
        ''' <summary>
        ''' VisualStyle is stored but never used to draw this stub button, whereas the Janus control
        ''' paints itself in the chosen style; the same holds for the VisualStyle of the check box,
        ''' option button, group box and combo box below.
        ''' </summary>
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Private tip As ToolTip
        Private _toolTipText As String

        Public Sub New()
            TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub

        Public Property ToolTipText As String
            Get
                Return _toolTipText
            End Get
            Set(ByVal value As String)
                _toolTipText = value
                If tip Is Nothing Then tip = New ToolTip
                tip.SetToolTip(Me, value)
            End Set
        End Property
    End Class

    Public Class UICheckBox
        Inherits CheckBox
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
    End Class

    Public Class UIRadioButton
        Inherits RadioButton
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
    End Class

    Public Class UIGroupBox
        Inherits GroupBox
        Implements System.ComponentModel.ISupportInitialize
        Public Property VisualStyle As Janus.Windows.UI.Dock.PanelVisualStyle

        Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A combo box whose items carry a display text and a value.</summary>
    Public Class UIComboBox
        Inherits ComboBox
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Shadows ReadOnly Property Items As UIComboBoxItemCollection

        Public Sub New()
            Items = New UIComboBoxItemCollection(MyBase.Items)
        End Sub

        Public Property ComboStyle As ComboStyle
            Get
                Return If(DropDownStyle = ComboBoxStyle.DropDownList, ComboStyle.DropDownList, ComboStyle.Combo)
            End Get
            Set(ByVal value As ComboStyle)
                DropDownStyle = If(value = ComboStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>The value of the selected item, or Nothing when none is selected.</summary>
        Public Shadows ReadOnly Property SelectedValue As Object
            Get
                If SelectedIndex < 0 Then Return Nothing
                Return CType(SelectedItem, UIComboBoxItem).Value
            End Get
        End Property
    End Class

    Public Class UIComboBoxItemCollection
        Private ReadOnly list As ComboBox.ObjectCollection

        Friend Sub New(ByVal list As ComboBox.ObjectCollection)
            Me.list = list
        End Sub

        Public Sub Add(ByVal text As Object, ByVal value As Object)
            list.Add(New UIComboBoxItem With {.Text = CStr(text), .Value = value})
        End Sub

        Public Sub Clear()
            list.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property
    End Class

    Friend Class UIComboBoxItem
        Public Text As String
        Public Value As Object

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class
End Namespace
