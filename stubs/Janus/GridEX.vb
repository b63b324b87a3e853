' Stand-in for the Janus GridEX grid control (Janus.Windows.GridEX), built on the WinForms DataGridView.
' The rows always live in a DataTable shown through a DataView: the caller's table after SetDataBinding,
' otherwise an own table with one Object column per grid column, filled by AddItem. RowCount, Row,
' SelectedItems and Cells(i) work on that view (display order, filter applied, hidden columns counted).

Namespace Janus.Windows.GridEX

    Public Enum BoundMode
        Bound
        Unbound
    End Enum
    Public Enum ConditionOperator
        Contains
    End Enum
    Public Enum EnterKeyBehavior
        Standard
        CurrentCellOnly
        NextCell
        TabToNextCell
    End Enum
    Public Enum FilterRowButtonStyle
        ConditionOperatorDropDown
    End Enum
    Public Enum FilterRowUpdateMode
        WhenValueChanges
    End Enum
    Public Enum FitColumnsMode
        SizingColumns
    End Enum
    Public Enum FormatMode
        UseStringFormat
    End Enum
    Public Enum GridEXBuiltInText
        GroupByBoxInfo
        EmptyGridText
    End Enum
    Public Enum HideSelection
        HighlightInactive
    End Enum
    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum
    Public Enum NumericEditValueType
        [Double]
        [Integer]
        [Decimal]
        [Long]
        BigInteger
    End Enum
    Public Enum SortIndicator
        Ascending
    End Enum
    Public Enum TextAlignment
        Near
        Center
        Far
    End Enum
    Public Enum VisualStyle
        Office2003
        Office2007
    End Enum

    ''' <summary>Design-time column layout: one line per column, "Key|Width|Visible|Format", where Format is
    ''' empty, "Check" (editable check box) or a String.Format pattern shown right-aligned.</summary>
    Public Class GridEXLayout
        Public Property LayoutString As String
    End Class

    Public Class GridEXFilterCondition
        Friend Column As GridEXColumn, Value As Object
        ''' <summary>
        ''' The op argument is ignored in this stub, so every condition acts as Contains, whereas
        ''' the Janus filter condition keeps and applies the operator it is given.
        ''' </summary>
        Public Sub New(ByVal column As GridEXColumn, ByVal op As ConditionOperator, ByVal value As Object)
            Me.Column = column : Me.Value = value
        End Sub
    End Class

    Public Class GridEXFormatStyle
        Private Grid As GridEX, mAlign As TextAlignment
        Friend Sub New(ByVal g As GridEX)
            Grid = g
        End Sub
        Public Property TextAlignment As TextAlignment
            Get
                Return mAlign
            End Get
            Set(ByVal value As TextAlignment)
                mAlign = value
                Grid.ColumnHeadersDefaultCellStyle.Alignment = GridEX.Allinea(value)
            End Set
        End Property
    End Class

    Public Class GridEXColumn
        Friend Grid As GridEX, Col As DataGridViewColumn, Check As Boolean
        Private mDataMember, mFormat As String, mWidth As Integer = 100
        Public ReadOnly Property Key As String
        ''' <summary>
        ''' SortIndicator and FormatMode are stored but never read in this stub, so setting
        ''' SortIndicator neither sorts the column nor shows a sort glyph as it does in Janus.
        ''' </summary>
        Public Property SortIndicator As SortIndicator
        Public Property FormatMode As FormatMode

        Friend Sub New(ByVal g As GridEX, ByVal k As String, ByVal casella As Boolean)
            Grid = g : Key = k : Check = casella
            Col = If(casella, New DataGridViewCheckBoxColumn(), DirectCast(New DataGridViewTextBoxColumn(), DataGridViewColumn))
            Col.HeaderText = k
            Col.ReadOnly = Not (casella AndAlso g.AllowEdit = InheritableBoolean.True)
        End Sub
        Public Property Visible As Boolean
            Get
                Return Col.Visible
            End Get
            Set(ByVal value As Boolean)
                Col.Visible = value : Grid.Adatta()
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return mWidth
            End Get
            Set(ByVal value As Integer)
                mWidth = Math.Max(value, 5) : Col.Width = mWidth : Grid.Adatta()
            End Set
        End Property
        Public Property DataMember As String
            Get
                Return mDataMember
            End Get
            Set(ByVal value As String)
                mDataMember = value : Col.DataPropertyName = Grid.Campo(Me)
            End Set
        End Property
        Public Property TextAlignment As TextAlignment
            Get
                Return If(Col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight, TextAlignment.Far, TextAlignment.Near)
            End Get
            Set(ByVal value As TextAlignment)
                Col.DefaultCellStyle.Alignment = GridEX.Allinea(value)
            End Set
        End Property
        Public Property FormatString As String
            Get
                Return mFormat
            End Get
            Set(ByVal value As String)
                mFormat = value : Grid.Invalidate()
            End Set
        End Property
        Public Property AllowSort As Boolean
            Get
                Return Col.SortMode <> DataGridViewColumnSortMode.NotSortable
            End Get
            Set(ByVal value As Boolean)
                Col.SortMode = If(value, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
            End Set
        End Property
        Friend ReadOnly Property Index As Integer
            Get
                Return Grid.RootTable.Columns.Lista.IndexOf(Me)
            End Get
        End Property
        ''' <summary>Display text of a cell value: FormatString applied (it-IT culture), Nothing and DBNull blank.</summary>
        Friend Function Testo(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If Not String.IsNullOrEmpty(mFormat) Then Return String.Format(Globalization.CultureInfo.CurrentCulture, mFormat, v)
            Return Convert.ToString(v, Globalization.CultureInfo.CurrentCulture)
        End Function
    End Class

    Public Class GridEXColumnCollection
        Private Grid As GridEX
        Friend Lista As New List(Of GridEXColumn)
        Friend Sub New(ByVal g As GridEX)
            Grid = g
        End Sub
        Public Function Add(ByVal key As String) As GridEXColumn
            Return Grid.NuovaColonna(key, False)
        End Function
        Public Sub Clear()
            Lista.Clear()
            Grid.Slega()
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As GridEXColumn
            Get
                Return Lista.Find(Function(c) c.Key = key)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXColumn
            Get
                Return Lista(index)
            End Get
        End Property
    End Class

    Public Class GridEXTable
        Private Grid As GridEX, mFiltro As GridEXFilterCondition, mLines As Integer = 1
        Public ReadOnly Property Columns As GridEXColumnCollection
        Public ReadOnly Property HeaderFormatStyle As GridEXFormatStyle
        Friend Sub New(ByVal g As GridEX)
            Grid = g : Columns = New GridEXColumnCollection(g) : HeaderFormatStyle = New GridEXFormatStyle(g)
        End Sub
        Public Property HeaderLines As Integer
            Get
                Return mLines
            End Get
            Set(ByVal value As Integer)
                mLines = value
                Grid.ColumnHeadersHeight = 8 + value * Grid.Font.Height
            End Set
        End Property
        ''' <summary>Contains filter: keeps the rows whose value in the column contains the text, ignoring
        ''' case. An empty text shows every row.</summary>
        Public Property FilterCondition As GridEXFilterCondition
            Get
                Return mFiltro
            End Get
            Set(ByVal value As GridEXFilterCondition)
                mFiltro = value
                Grid.Filtra()
            End Set
        End Property
    End Class

    Public Class GridEXCell
        Private Grid As GridEX, Riga As DataRow, Indice As Integer
        Friend Sub New(ByVal g As GridEX, ByVal r As DataRow, ByVal i As Integer)
            Grid = g : Riga = r : Indice = i
        End Sub
        ''' <summary>The raw value (DBNull of a bound field included); an unset cell of an AddItem row is Nothing.</summary>
        Public Property Value As Object
            Get
                Dim campo As String = Grid.Campo(Grid.RootTable.Columns(Indice))
                If Not Riga.Table.Columns.Contains(campo) Then Return Nothing
                Dim v As Object = Riga(campo)
                If IsDBNull(v) AndAlso Not Grid.Legato Then Return Nothing
                Return v
            End Get
            Set(ByVal value As Object)
                Riga(Grid.Campo(Grid.RootTable.Columns(Indice))) = If(value, DBNull.Value)
            End Set
        End Property
    End Class

    Public Class GridEXCellCollection
        Private Grid As GridEX, Riga As DataRow
        Friend Sub New(ByVal g As GridEX, ByVal r As DataRow)
            Grid = g : Riga = r
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXCell
            Get
                Return New GridEXCell(Grid, Riga, index)
            End Get
        End Property
    End Class

    Public Class GridEXRow
        Friend Riga As DataRow
        Public ReadOnly Property Cells As GridEXCellCollection
        Friend Sub New(ByVal g As GridEX, ByVal r As DataRow)
            Riga = r : Cells = New GridEXCellCollection(g, r)
        End Sub
        Public Sub BeginEdit()
            Riga.BeginEdit()
        End Sub
        Public Sub EndEdit()
            Riga.EndEdit()
        End Sub
    End Class

    Public Class GridEXSelectedItem
        Private Grid As GridEX
        Friend Sub New(ByVal g As GridEX)
            Grid = g
        End Sub
        ''' <summary>The current row, or Nothing when the grid shows no rows.</summary>
        Public Function GetRow() As GridEXRow
            If Grid.RowCount = 0 Then Return Nothing
            Return Grid.RigaVista(If(Grid.Corrente < Grid.RowCount, Grid.Corrente, 0))
        End Function
    End Class

    Public Class GridEXSelectedItemCollection
        Private Grid As GridEX
        Friend Sub New(ByVal g As GridEX)
            Grid = g
        End Sub
        ''' <summary>
        ''' The index is ignored in this stub: every index gives the current row, and Count is at
        ''' most one, whereas Janus returns the selected row at that position.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXSelectedItem
            Get
                Return New GridEXSelectedItem(Grid)
            End Get
        End Property
        ''' <summary>One for the current row, none when the grid shows no rows.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return If(Grid.RowCount = 0, 0, 1)
            End Get
        End Property
    End Class

    Public Class RowActionEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As GridEXRow
        Friend Sub New(ByVal r As GridEXRow)
            Row = r
        End Sub
    End Class

    Public Class GridEX
        Inherits DataGridView

        Private Tabella As New DataTable, Vista As DataView, mAllowEdit As InheritableBoolean
        Private Vuoto As String = "", mAutoResize As Boolean
        Friend Legato As Boolean, Corrente As Integer
        Public ReadOnly Property RootTable As GridEXTable
        Public ReadOnly Property SelectedItems As GridEXSelectedItemCollection
        Public Event RowDoubleClick(ByVal sender As Object, ByVal e As RowActionEventArgs)

        ' Settings kept only so the designer code can set them.
        Public Property BoundMode As BoundMode
        Public Property AcceptsEscape As Boolean
        Public Property AllowColumnDrag As Boolean
        Public Property CenterSingleCard As Boolean
        Public Property ColumnSetHeaders As InheritableBoolean
        Public Property DynamicFiltering As Boolean
        Public Property EnterKeyBehavior As EnterKeyBehavior
        Public Property FilterRowButtonStyle As FilterRowButtonStyle
        Public Property FilterRowUpdateMode As FilterRowUpdateMode
        Public Property GroupByBoxVisible As Boolean
        Public Property HideSelection As HideSelection
        Public Property RecordNavigator As Boolean
        Public Property SettingsKey As String
        Public Property UseCompatibleTextRendering As Boolean
        Public Property VisualStyle As VisualStyle

        Public Sub New()
            RootTable = New GridEXTable(Me) : SelectedItems = New GridEXSelectedItemCollection(Me)
            AutoGenerateColumns = False : AllowUserToAddRows = False : AllowUserToDeleteRows = False
            AllowUserToResizeRows = False : MultiSelect = False : SelectionMode = DataGridViewSelectionMode.FullRowSelect
            RowHeadersWidth = 22 : BackgroundColor = SystemColors.Window
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            Vista = New DataView(Tabella) : DataSource = Vista
        End Sub

        Friend Shared Function Allinea(ByVal a As TextAlignment) As DataGridViewContentAlignment
            Return If(a = TextAlignment.Far, DataGridViewContentAlignment.MiddleRight, If(a = TextAlignment.Center, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleLeft))
        End Function

        ''' <summary>The field a column shows: DataMember or Key in a bound table, "c" + position in the own table.</summary>
        Friend Function Campo(ByVal c As GridEXColumn) As String
            If Not Legato Then Return "c" & c.Index
            Return If(String.IsNullOrEmpty(c.DataMember), c.Key, c.DataMember)
        End Function

        Friend Function NuovaColonna(ByVal key As String, ByVal casella As Boolean) As GridEXColumn
            Dim c As New GridEXColumn(Me, key, casella)
            RootTable.Columns.Lista.Add(c)
            If Not Legato Then Tabella.Columns.Add("c" & c.Index, GetType(Object))
            c.Col.DataPropertyName = Campo(c)
            c.Col.SortMode = DataGridViewColumnSortMode.Automatic
            Columns.Add(c.Col)
            Adatta()
            Return c
        End Function

        ''' <summary>Drops the rows and any binding; the grid goes back to an own empty table.</summary>
        Friend Sub Slega()
            Legato = False
            Tabella = New DataTable()
            Columns.Clear()
            For Each c In RootTable.Columns.Lista
                Tabella.Columns.Add("c" & c.Index, GetType(Object))
                c.Col.DataPropertyName = Campo(c)
                Columns.Add(c.Col)
            Next
            Mostra()
        End Sub

        Private Sub Mostra()
            Vista = New DataView(Tabella)
            DataSource = Vista
            Filtra()
        End Sub

        Public Sub SetDataBinding(ByVal dataSource As Object, ByVal dataMember As String)
            Legato = True
            If TypeOf dataSource Is DataSet Then
                Tabella = DirectCast(dataSource, DataSet).Tables(dataMember)
            ElseIf TypeOf dataSource Is DataView Then
                Tabella = DirectCast(dataSource, DataView).Table
            Else
                Tabella = DirectCast(dataSource, DataTable)
            End If
            For Each c In RootTable.Columns.Lista
                c.Col.DataPropertyName = If(Tabella.Columns.Contains(Campo(c)), Tabella.Columns(Campo(c)).ColumnName, "")
            Next
            Mostra()
        End Sub

        Friend Sub Filtra()
            Dim f = RootTable.FilterCondition, filtro As String = ""
            If f IsNot Nothing AndAlso f.Column IsNot Nothing AndAlso Convert.ToString(f.Value) <> "" AndAlso Tabella.Columns.Contains(Campo(f.Column)) Then
                Dim testo As New System.Text.StringBuilder()
                For Each ch As Char In Convert.ToString(f.Value)
                    testo.Append(If("*%[]".IndexOf(ch) >= 0, "[" & ch & "]", If(ch = "'"c, "''", ch.ToString())))
                Next
                filtro = "Convert([" & Tabella.Columns(Campo(f.Column)).ColumnName & "], 'System.String') LIKE '%" & testo.ToString() & "%'"
            End If
            Vista.RowFilter = filtro
            Corrente = 0
            If RowCount > 0 Then Row = 0
            Invalidate()
        End Sub

        Public Function AddItem(ByVal ParamArray values() As Object) As GridEXRow
            Dim r As DataRow = Tabella.NewRow()
            For i = 0 To Math.Min(values.Length, RootTable.Columns.Lista.Count) - 1
                Dim campo As String = Me.Campo(RootTable.Columns(i))
                If Tabella.Columns.Contains(campo) Then r(campo) = If(values(i), DBNull.Value)
            Next
            Tabella.Rows.Add(r)
            Return New GridEXRow(Me, r)
        End Function

        ''' <summary>
        ''' The table argument is ignored in this stub: an empty row always goes into the grid's own
        ''' table, as AddItem with no values would do, whereas Janus adds the row to the table
        ''' passed in.
        ''' </summary>
        Public Function AddItem(ByVal table As GridEXTable) As GridEXRow
            Return AddItem(New Object() {})
        End Function

        Public Sub ClearItems()
            If Legato Then Slega() Else Tabella.Rows.Clear()
            Corrente = 0
        End Sub

        ''' <summary>Rows shown, after the filter.</summary>
        Public Shadows ReadOnly Property RowCount As Integer
            Get
                Return Vista.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return New DataView(Tabella).Count
            End Get
        End Property

        Friend Function RigaVista(ByVal i As Integer) As GridEXRow
            Return New GridEXRow(Me, Vista(i).Row)
        End Function

        ''' <summary>Makes row i (display order) the current and only selected row; out of range is ignored.</summary>
        Public Property Row As Integer
            Get
                Return Corrente
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= RowCount Then Exit Property
                Corrente = value
                If value < Rows.Count Then
                    For Each c As DataGridViewColumn In Columns
                        If c.Visible Then CurrentCell = Rows(value).Cells(c.Index) : Exit For
                    Next
                    ClearSelection()
                    Rows(value).Selected = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' In this stub, True makes only the check-box columns editable and every text column stays
        ''' read-only, whereas Janus lets the user edit the cells of all columns when AllowEdit is
        ''' True.
        ''' </summary>
        Public Property AllowEdit As InheritableBoolean
            Get
                Return mAllowEdit
            End Get
            Set(ByVal value As InheritableBoolean)
                mAllowEdit = value
                For Each c In RootTable.Columns.Lista
                    c.Col.ReadOnly = Not (c.Check AndAlso value = InheritableBoolean.True)
                Next
            End Set
        End Property

        ''' <summary>The Del key deletes the selected bound row (DataRow.Delete: its state becomes Deleted).</summary>
        Public Property AllowDelete As InheritableBoolean
            Get
                Return If(AllowUserToDeleteRows, InheritableBoolean.True, InheritableBoolean.False)
            End Get
            Set(ByVal value As InheritableBoolean)
                AllowUserToDeleteRows = (value = InheritableBoolean.True)
            End Set
        End Property

        Public Property AlternatingColors As Boolean
            Get
                Return AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
            End Get
            Set(ByVal value As Boolean)
                AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.AliceBlue, Color.Empty)
            End Set
        End Property

        ''' <summary>The column widths become shares of the grid width (done here: Mono's Fill mode counts hidden columns).</summary>
        Public Property ColumnAutoResize As Boolean
            Get
                Return mAutoResize
            End Get
            Set(ByVal value As Boolean)
                mAutoResize = value : Adatta()
            End Set
        End Property

        Friend Sub Adatta()
            Dim visibili = RootTable.Columns.Lista.FindAll(Function(c) c.Visible), totale As Integer = 0
            If Not mAutoResize OrElse visibili.Count = 0 Then Exit Sub
            visibili.ForEach(Sub(c) totale += c.Width)
            Dim spazio As Integer = ClientSize.Width - If(RowHeadersVisible, RowHeadersWidth, 0) - SystemInformation.VerticalScrollBarWidth - 2
            visibili.ForEach(Sub(c) c.Col.Width = Math.Max(5, spazio * c.Width \ totale))
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            Adatta()
        End Sub

        ''' <summary>
        ''' Only EmptyGridText is kept in this stub: setting any other built-in text does nothing
        ''' and reading it gives an empty string, whereas Janus stores each text it is given.
        ''' </summary>
        Public Property BuiltInTexts(ByVal testo As GridEXBuiltInText) As String
            Get
                Return If(testo = GridEXBuiltInText.EmptyGridText, Vuoto, "")
            End Get
            Set(ByVal value As String)
                If testo = GridEXBuiltInText.EmptyGridText Then Vuoto = value : Invalidate()
            End Set
        End Property

        ''' <summary>Only the EmptyGridInfo text of the XML is used: it is shown while the grid has no rows.</summary>
        Public WriteOnly Property BuiltInTextsData As String
            Set(ByVal value As String)
                Dim m = System.Text.RegularExpressions.Regex.Match(If(value, ""), "<EmptyGridInfo>(.*?)</EmptyGridInfo>")
                If m.Success Then Vuoto = System.Net.WebUtility.HtmlDecode(m.Groups(1).Value)
            End Set
        End Property

        ''' <summary>Creates the columns written in the layout (see GridEXLayout); anything else gives none.</summary>
        Public WriteOnly Property DesignTimeLayout As GridEXLayout
            Set(ByVal value As GridEXLayout)
                RootTable.Columns.Clear()
                Dim testo As String = If(value Is Nothing, Nothing, value.LayoutString)
                If testo Is Nothing OrElse testo.TrimStart().StartsWith("<") Then Exit Property
                For Each riga In testo.Split(New Char() {ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                    Dim p() As String = (riga.Trim() & "|||").Split("|"c)
                    Dim c = NuovaColonna(p(0), p(3) = "Check")
                    If p(1) <> "" Then c.Width = CInt(p(1))
                    c.Visible = (p(2) <> "False")
                    If p(3) <> "" AndAlso p(3) <> "Check" Then c.FormatString = p(3) : c.TextAlignment = TextAlignment.Far
                Next
            End Set
        End Property

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If CurrentCell IsNot Nothing Then Corrente = CurrentCell.RowIndex
        End Sub

        ' A check-box click is written to the row at once, so the code reads it without leaving the cell.
        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If e.RowIndex < 0 OrElse e.RowIndex >= RowCount OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim cella = TryCast(Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewCheckBoxCell)
            If cella Is Nothing OrElse cella.ReadOnly OrElse Not IsCurrentCellInEditMode Then Exit Sub
            RigaVista(e.RowIndex).Cells(e.ColumnIndex).Value = CBool(cella.EditingCellFormattedValue)
            EndEdit()
        End Sub

        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If e.ColumnIndex < 0 OrElse e.ColumnIndex >= RootTable.Columns.Lista.Count Then Exit Sub
            Dim c = RootTable.Columns(e.ColumnIndex)
            If Not c.Check AndAlso Not String.IsNullOrEmpty(c.FormatString) Then e.Value = c.Testo(e.Value) : e.FormattingApplied = True
        End Sub

        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            If e.RowIndex >= 0 AndAlso e.RowIndex < RowCount Then RaiseEvent RowDoubleClick(Me, New RowActionEventArgs(RigaVista(e.RowIndex)))
        End Sub

        ' Enter and Esc reach the form's accept and cancel buttons, as in a list box.
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            Dim f As Form = FindForm()
            If f IsNot Nothing AndAlso Not IsCurrentCellInEditMode Then
                If keyData = Keys.Enter AndAlso f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() : Return True
                If keyData = Keys.Escape AndAlso f.CancelButton IsNot Nothing Then f.CancelButton.PerformClick() : Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If RowCount = 0 AndAlso Vuoto <> "" Then
                Dim r As New Rectangle(0, ColumnHeadersHeight, Width, Math.Max(Height - ColumnHeadersHeight, 0))
                TextRenderer.DrawText(e.Graphics, Vuoto, Font, r, SystemColors.GrayText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
            End If
        End Sub

    End Class

End Namespace
