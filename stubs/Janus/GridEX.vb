' Stand-in for Janus.Windows.GridEX.GridEX: a data grid built on WinForms DataGridView. It shows the rows of
' a DataTable, an array or a CollectionBase list (each row keeps its bound object as DataRow), takes its
' columns from the layout (DesignTimeLayout / layout files) or, when it has none, from the data source,
' and has a card view (one record, a caption and a value per column) for CardView / SingleCard / SingleRecord.
Imports System.IO
Imports System.Text

Namespace Janus.Windows.GridEX

    Public Class GridEX
        Inherits UserControl
        Implements ISupportInitialize

        Friend Class RowState
            Public Item As Object
            Public Checked As Boolean
        End Class

        ' Enter and Escape, outside cell editing, go to the GridEX's KeyDown (the lookup forms act on them).
        Private Class InnerGrid
            Inherits DataGridView
            Public Owner As GridEX
            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Dim k = keyData And Keys.KeyCode
                If (k = Keys.Enter OrElse k = Keys.Escape) AndAlso Not IsCurrentCellInEditMode Then Return False
                Return MyBase.IsInputKey(keyData)
            End Function
            Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
                Dim k = keyData And Keys.KeyCode
                If (k = Keys.Enter OrElse k = Keys.Escape) AndAlso Not IsCurrentCellInEditMode Then
                    Owner.OnKeyDown(New KeyEventArgs(keyData))
                    Return True
                End If
                Return MyBase.ProcessDialogKey(keyData)
            End Function
            Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
                If (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape) AndAlso Not IsCurrentCellInEditMode Then
                    Owner.OnKeyDown(e)
                    e.Handled = True
                    Return
                End If
                MyBase.OnKeyDown(e)
            End Sub
            Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
                If (e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape) AndAlso Not IsCurrentCellInEditMode Then Return True
                Return MyBase.ProcessDataGridViewKey(e)
            End Function

            ' A right-click on a selected row keeps the selection for the context menu (Mono's grid would
            ' select the clicked row alone).
            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                If e.Button = MouseButtons.Right AndAlso HitTest(e.X, e.Y).RowIndex >= 0 AndAlso Rows(HitTest(e.X, e.Y).RowIndex).Selected Then Return
                MyBase.OnMouseDown(e)
            End Sub

            ' The rows are added by hand (the grid is never data-bound). Mono's DataGridView re-binds when the
            ' form's BindingContext is first made and moves the current cell to the first row; skip that.
            Protected Overrides Sub OnBindingContextChanged(e As EventArgs)
            End Sub
        End Class

        Private ReadOnly _grid As New InnerGrid
        Private ReadOnly _cardPanel As New Panel
        Private ReadOnly _cardCaption As New Label
        Private ReadOnly _card As New InnerGrid
        Private ReadOnly _nav As New Panel
        Private ReadOnly _navLabel As New Label
        Private _root As GridEXTable
        Private _designRoot As GridEXTable
        Private _source As Object
        Private _layout As GridEXLayout
        Private _view As View = View.TableView
        Private _initializing As Boolean
        Private _loading As Boolean
        Private _allowEdit As InheritableBoolean = InheritableBoolean.True
        Private _selectionMode As SelectionMode = SelectionMode.SingleSelection
        Private _navTexts As String() = {"", ""}

        Public Event SelectionChanged As EventHandler
        Public Event FormattingRow As RowLoadEventHandler

        Public Sub New()
            _root = New GridEXTable With {.Owner = Me}
            Tables = New GridEXTableCollection(Me)
            SetupGrid(_grid)
            _grid.Dock = DockStyle.Fill
            _grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            _grid.RowHeadersWidth = 24
            SetupGrid(_card)
            _card.Dock = DockStyle.Fill
            _card.ColumnHeadersVisible = False
            _card.RowHeadersVisible = False
            _card.SelectionMode = DataGridViewSelectionMode.CellSelect
            _card.Columns.Add("Caption", "")
            _card.Columns.Add("Value", "")
            _card.Columns(0).ReadOnly = True
            _card.Columns(0).Width = 180
            _card.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            _cardCaption.Dock = DockStyle.Top
            _cardCaption.Height = 20
            _cardCaption.TextAlign = ContentAlignment.MiddleLeft
            _cardCaption.Visible = False
            Dim prev As New Button With {.Text = "<", .Dock = DockStyle.Left, .Width = 30}
            Dim nxt As New Button With {.Text = ">", .Dock = DockStyle.Right, .Width = 30}
            _navLabel.Dock = DockStyle.Fill
            _navLabel.TextAlign = ContentAlignment.MiddleCenter
            AddHandler prev.Click, Sub() MoveBy(-1)
            AddHandler nxt.Click, Sub() MoveBy(1)
            _nav.Controls.Add(_navLabel)
            _nav.Controls.Add(prev)
            _nav.Controls.Add(nxt)
            _nav.Dock = DockStyle.Bottom
            _nav.Height = 24
            _nav.Visible = False
            _cardPanel.Controls.Add(_card)
            _cardPanel.Controls.Add(_cardCaption)
            _cardPanel.Controls.Add(_nav)
            _cardPanel.Dock = DockStyle.Fill
            _cardPanel.Visible = False
            Controls.Add(_grid)
            Controls.Add(_cardPanel)
            AddHandler _grid.SelectionChanged, AddressOf Grid_SelectionChanged
            AddHandler _grid.CellValueChanged, AddressOf Grid_CellValueChanged
            AddHandler _card.CellValueChanged, AddressOf Card_CellValueChanged
        End Sub

        Private Sub SetupGrid(g As InnerGrid)
            g.Owner = Me
            g.AllowUserToAddRows = False
            g.AllowUserToDeleteRows = False
            g.AllowUserToResizeRows = False
            g.MultiSelect = False
            g.BackgroundColor = SystemColors.Window
            AddHandler g.DataError, Sub(s, e) e.ThrowException = False
            AddHandler g.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler g.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler g.MouseUp, Sub(s, e)
                                      Dim p = PointToClient(g.PointToScreen(e.Location))
                                      OnMouseUp(New MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta))
                                      If e.Button = MouseButtons.Right AndAlso _menu IsNot Nothing Then _menu.Show(g, e.Location)
                                  End Sub
            ' Check boxes and lists take effect at once, not when the cell is left.
            AddHandler g.CurrentCellDirtyStateChanged,
                Sub(s, e)
                    If g.IsCurrentCellDirty AndAlso (TypeOf g.CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf g.CurrentCell Is DataGridViewComboBoxCell) Then
                        g.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    End If
                End Sub
        End Sub

#Region "Properties"
        Public Property RootTable As GridEXTable
            Get
                Return _root
            End Get
            Set(value As GridEXTable)
                If _root IsNot Nothing Then _root.Owner = Nothing
                _root = If(value, New GridEXTable)
                _root.Owner = Me
                Rebuild()
            End Set
        End Property

        Public ReadOnly Property Tables As GridEXTableCollection

        Public Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value
                ' A table with no columns takes the source's: the grid's, and the designer's that a layout file
                ' replaced (the search forms keep its columns to compare with the grid's when they close).
                For Each t In {_root, _designRoot}
                    If t Is Nothing OrElse t.Columns.Count > 0 Then Continue For
                    For Each p As PropertyDescriptor In ItemProperties(value)
                        t.Columns.AddQuiet(New GridEXColumn With {.Key = p.Name, .Caption = p.Name, .DataMember = p.Name})
                    Next
                Next
                Rebuild()
            End Set
        End Property

        Public ReadOnly Property RowCount As Integer
            Get
                Return _grid.Rows.Count
            End Get
        End Property

        ' Position of the current row, -1 when there is none.
        Public ReadOnly Property Row As Integer
            Get
                Dim r = CurrentGridRow()
                Return If(r Is Nothing, -1, r.Index)
            End Get
        End Property

        ''' <summary>
        ''' In this stub, every view other than TableView shows the same single-record card. Janus's
        ''' CardView instead lays out several cards side by side.
        ''' </summary>
        Public Property View As View
            Get
                Return _view
            End Get
            Set(value As View)
                _view = value
                Dim card = value <> View.TableView
                _cardPanel.Visible = card
                _grid.Visible = Not card
                If card Then ShowCard()
            End Set
        End Property

        Public Property DesignTimeLayout As GridEXLayout
            Get
                Return _layout
            End Get
            Set(value As GridEXLayout)
                _layout = value
                RootTable = GridEXTable.FromLayout(If(value Is Nothing, Nothing, value.LayoutString))
            End Set
        End Property

        Public Property AllowEdit As InheritableBoolean
            Get
                Return _allowEdit
            End Get
            Set(value As InheritableBoolean)
                _allowEdit = value
                Rebuild()
            End Set
        End Property

        Public Property SelectionMode As SelectionMode
            Get
                Return _selectionMode
            End Get
            Set(value As SelectionMode)
                _selectionMode = value
                _grid.MultiSelect = value = SelectionMode.MultipleSelection
            End Set
        End Property

        Public Property AlternatingColors As Boolean
        ''' <summary>
        ''' Of this style only BackColor is applied, and only when AlternatingColors is set. Janus
        ''' also applies the other parts of a format style, such as its fore colour and font.
        ''' </summary>
        Public ReadOnly Property AlternatingRowFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property CardColumnHeaderFormatStyle As New GridEXFormatStyle
        Public ReadOnly Property CardCaptionFormatStyle As New GridEXFormatStyle
        ''' <summary>
        ''' Only stored and never read here, whereas Janus styles the grid's cell editors by it.
        ''' </summary>
        Public ReadOnly Property EditorsControlStyle As New GridEXEditorsControlStyle
        ''' <summary>
        ''' Only stored: this stub never draws a group-by box and never groups rows. Janus shows the
        ''' box above the grid when this is True and groups rows by the columns dropped on it.
        ''' </summary>
        Public Property GroupByBoxVisible As Boolean
        ''' <summary>
        ''' Never read here: the inner grid keeps its own selection colours whether or not it has
        ''' focus, whereas Janus uses this setting for how selected rows look while the grid lacks
        ''' focus.
        ''' </summary>
        Public Property HideSelection As HideSelection
        ''' <summary>
        ''' Never read: outside cell editing, Enter always goes to KeyDown through InnerGrid. Janus
        ''' decides from this setting what Enter does.
        ''' </summary>
        Public Property EnterKeyBehavior As EnterKeyBehavior
        ''' <summary>
        ''' Never read: Tab keeps the DataGridView's own handling, whereas Janus decides from this
        ''' setting whether Tab moves between cells or between controls.
        ''' </summary>
        Public Property TabKeyBehavior As TabKeyBehavior
        ''' <summary>
        ''' Never read: the inner grid keeps its default edit mode, starting on a keystroke or F2.
        ''' Janus uses AutoEdit to start editing as soon as a cell is entered.
        ''' </summary>
        Public Property AutoEdit As Boolean
        ''' <summary>
        ''' Never read: the card fills the control, whereas Janus sizes each card by CardWidth.
        ''' </summary>
        Public Property CardWidth As Integer
        Public Property CardCaptionPrefix As String = ""

        ' Only the record navigator's texts are read: <RecordNavigator>Εγγραφή:|Από</RecordNavigator>.
        Private _builtInTexts As String
        Public Property BuiltInTextsData As String
            Get
                Return _builtInTexts
            End Get
            Set(value As String)
                _builtInTexts = value
                Try
                    Dim doc As New Xml.XmlDocument
                    doc.LoadXml(value)
                    Dim n = doc.SelectSingleNode("//RecordNavigator")
                    If n IsNot Nothing Then _navTexts = (n.InnerText & "|").Split("|"c)
                Catch ex As Xml.XmlException
                End Try
            End Set
        End Property

        Private _recordNavigator As Boolean
        Public Property RecordNavigator As Boolean
            Get
                Return _recordNavigator
            End Get
            Set(value As Boolean)
                _recordNavigator = value
                _nav.Visible = value
            End Set
        End Property

        ' The grid shows its menu once the form has had the right-click's MouseUp (the search forms take the
        ' column to hide from it). Mono shows a control's own ContextMenu before it raises MouseUp, so the
        ' menu is kept here, not handed to the controls.
        Private _menu As ContextMenu
        Public Overrides Property ContextMenu As ContextMenu
            Get
                Return _menu
            End Get
            Set(value As ContextMenu)
                _menu = value
            End Set
        End Property

        Public ReadOnly Property SelectedItems As GridEXSelectedItemCollection
            Get
                Dim rows As New List(Of DataGridViewRow)
                If _view = View.TableView Then rows.AddRange(_grid.SelectedRows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.Index))
                If rows.Count = 0 AndAlso CurrentGridRow() IsNot Nothing Then rows.Add(CurrentGridRow())
                Return New GridEXSelectedItemCollection(rows.Select(Function(r) New GridEXSelectedItem(New GridEXRow(Me, r))).ToList())
            End Get
        End Property
#End Region

#Region "Rows"
        Public Function GetRow() As GridEXRow
            Dim r = CurrentGridRow()
            Return If(r Is Nothing, Nothing, New GridEXRow(Me, r))
        End Function

        Public Function GetRow(position As Integer) As GridEXRow
            Return New GridEXRow(Me, _grid.Rows(position))
        End Function

        Public Function GetRows() As GridEXRow()
            Return _grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) New GridEXRow(Me, r)).ToArray()
        End Function

        Public Function GetCheckedRows() As GridEXRow()
            _grid.EndEdit()
            Return _grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) GetChecked(r)).Select(Function(r) New GridEXRow(Me, r)).ToArray()
        End Function

        Public Sub UnCheckAllRecords()
            For Each r As DataGridViewRow In _grid.Rows
                SetChecked(r, False)
            Next
        End Sub

        ' Moves the current row to the first row (from startRow, in direction) whose column value equals value.
        Public Function Find(column As GridEXColumn, conditionOperator As ConditionOperator, value As Object,
                             Optional startRow As Integer = -1, Optional direction As Integer = 1) As Boolean
            ' conditionOperator is never read, so every search here tests equality through
            ' SameValue. Janus also honours its other operators, such as Contains or GreaterThan.
            If column Is Nothing Then Return False
            Dim stepBy = If(direction < 0, -1, 1)
            Dim i = If(startRow < 0, If(stepBy > 0, 0, _grid.Rows.Count - 1), startRow)
            While i >= 0 AndAlso i < _grid.Rows.Count
                Dim v = GetItemValue(CType(_grid.Rows(i).Tag, RowState).Item, column.DataMember)
                If SameValue(v, value) Then
                    MoveTo(i)
                    Return True
                End If
                i += stepBy
            End While
            Return False
        End Function

        ' Commits the cell being edited into the bound object.
        Public Sub UpdateData()
            _card.EndEdit()
            _grid.EndEdit()
        End Sub

        Public Sub ClearStructure()
            RootTable = New GridEXTable
        End Sub

        Public Function ColumnFromPoint(x As Integer, y As Integer) As GridEXColumn
            If _view = View.TableView Then
                Dim h = _grid.HitTest(x - _grid.Left, y - _grid.Top)
                If h.ColumnIndex >= 0 Then Return CType(_grid.Columns(h.ColumnIndex).Tag, GridEXColumn)
            Else
                Dim p = _card.PointToClient(PointToScreen(New Point(x, y)))
                Dim h = _card.HitTest(p.X, p.Y)
                If h.RowIndex >= 0 Then Return CType(_card.Rows(h.RowIndex).Tag, GridEXColumn)
            End If
            Return Nothing
        End Function

        Friend Function GetChecked(r As DataGridViewRow) As Boolean
            Return CType(r.Tag, RowState).Checked
        End Function

        Friend Sub SetChecked(r As DataGridViewRow, value As Boolean)
            CType(r.Tag, RowState).Checked = value
            For i = 0 To _root.Columns.Count - 1
                If _root.Columns(i).ActAsSelector AndAlso i < _grid.Columns.Count Then r.Cells(i).Value = value
            Next
        End Sub

        Private Function CurrentGridRow() As DataGridViewRow
            If _grid.CurrentCell IsNot Nothing Then Return _grid.Rows(_grid.CurrentCell.RowIndex)
            Return Nothing
        End Function

        Private Sub MoveTo(index As Integer)
            Dim first = _grid.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Visible)
            If first Is Nothing Then Return
            _grid.ClearSelection()
            _grid.CurrentCell = _grid.Rows(index).Cells(first.Index)
            _grid.Rows(index).Selected = True
        End Sub

        Private Sub MoveBy(delta As Integer)
            Dim r = CurrentGridRow()
            Dim i = If(r Is Nothing, 0, r.Index + delta)
            If i >= 0 AndAlso i < _grid.Rows.Count Then MoveTo(i)
        End Sub
#End Region

#Region "Layout files and field chooser"
        Public Sub LoadLayoutFile(stream As Stream)
            Dim xml = New StreamReader(stream, Encoding.UTF8).ReadToEnd()
            If _designRoot Is Nothing Then _designRoot = _root
            RootTable = GridEXTable.FromLayout(xml)
        End Sub

        Public Sub SaveLayoutFile(stream As Stream)
            If _grid.SortedColumn IsNot Nothing Then
                _root.SortColumn = _grid.SortedColumn.Index
                _root.SortDescending = _grid.SortOrder = SortOrder.Descending
            End If
            Dim bytes = Encoding.UTF8.GetBytes(_root.ToLayout())
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        ' A small window listing the columns offered in the field chooser; a tick shows the column.
        Public Sub ShowFieldChooser(owner As Form)
            Dim f As New Form With {.Text = "Στήλες", .FormBorderStyle = FormBorderStyle.SizableToolWindow,
                                    .ShowInTaskbar = False, .Size = New Size(220, 300), .StartPosition = FormStartPosition.CenterParent}
            Dim list As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
            Dim cols As New List(Of GridEXColumn)
            For i = 0 To _root.Columns.Count - 1
                Dim c = _root.Columns(i)
                If c.ShowInFieldChooser AndAlso Not c.ActAsSelector Then
                    cols.Add(c)
                    list.Items.Add(If(c.Caption <> "", c.Caption, "" & c.Key), c.Visible)
                End If
            Next
            AddHandler list.ItemCheck, Sub(s, e) cols(e.Index).Visible = e.NewValue = CheckState.Checked
            f.Controls.Add(list)
            f.Show(owner)
        End Sub
#End Region

#Region "Building the grid"
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Rebuild()
        End Sub

        ' Called by a column of the root table when it changes.
        Friend Sub ColumnChanged(column As GridEXColumn, isStructure As Boolean)
            If _loading Then Return
            If isStructure Then
                Rebuild()
            ElseIf _view <> View.TableView Then
                ShowCard()
            End If
        End Sub

        Private ReadOnly Property Editable As Boolean
            Get
                Return _allowEdit = InheritableBoolean.True
            End Get
        End Property

        Private Sub Rebuild()
            If _initializing Then Return
            Dim hadRows = _grid.Rows.Count > 0
            _loading = True
            Try
                _grid.Rows.Clear()
                _grid.Columns.Clear()
                For i = 0 To _root.Columns.Count - 1
                    Dim c = _root.Columns(i)
                    Dim dc As DataGridViewColumn
                    If c.IsCheckBox Then
                        dc = New DataGridViewCheckBoxColumn
                    ElseIf c.HasValueList Then
                        Dim cc As New DataGridViewComboBoxColumn
                        cc.Items.AddRange(c.ValueList.Select(Function(v) CObj(v.Text)).Distinct().ToArray())
                        dc = cc
                    Else
                        dc = New DataGridViewTextBoxColumn
                    End If
                    dc.Name = "c" & i
                    dc.HeaderText = c.Caption
                    If c.Width > 0 Then dc.Width = c.Width
                    dc.Visible = c.Visible
                    dc.DefaultCellStyle.Format = c.FormatString
                    dc.ReadOnly = Not c.Selectable OrElse Not (Editable OrElse c.ActAsSelector)
                    dc.SortMode = If(c.IsCheckBox, DataGridViewColumnSortMode.NotSortable, DataGridViewColumnSortMode.Automatic)
                    dc.Tag = c
                    c.GridColumn = dc
                    _grid.Columns.Add(dc)
                Next
                _grid.MultiSelect = _selectionMode = SelectionMode.MultipleSelection
                _grid.AlternatingRowsDefaultCellStyle.BackColor = If(AlternatingColors, AlternatingRowFormatStyle.BackColor, Color.Empty)
                If _grid.Columns.Count > 0 Then
                    For Each item In ListItems(_source)
                        Dim values(_grid.Columns.Count - 1) As Object
                        For i = 0 To values.Length - 1
                            values(i) = CellValue(item, _root.Columns(i))
                        Next
                        Dim index = _grid.Rows.Add(values)
                        _grid.Rows(index).Tag = New RowState With {.Item = item}
                    Next
                End If
                If _root.SortColumn >= 0 AndAlso _root.SortColumn < _grid.Columns.Count AndAlso _grid.Rows.Count > 1 Then
                    Try
                        _grid.Sort(_grid.Columns(_root.SortColumn), If(_root.SortDescending, ComponentModel.ListSortDirection.Descending, ComponentModel.ListSortDirection.Ascending))
                    Catch ex As Exception
                        ' Values that cannot be compared stay in source order.
                    End Try
                End If
                If _grid.Rows.Count > 0 Then MoveTo(0)
                For Each r As DataGridViewRow In _grid.Rows
                    RaiseEvent FormattingRow(Me, New RowLoadEventArgs(New GridEXRow(Me, r)))
                Next
            Finally
                _loading = False
            End Try
            If _view <> View.TableView Then ShowCard()
            If hadRows OrElse _grid.Rows.Count > 0 Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        ' The card: a caption and a value per visible column, for the current row.
        Private Sub ShowCard()
            If _initializing Then Return
            Dim wasLoading = _loading
            _loading = True
            Try
                _card.Rows.Clear()
                Dim r = CurrentGridRow()
                For i = 0 To _root.Columns.Count - 1
                    Dim c = _root.Columns(i)
                    If Not c.Visible Then Continue For
                    Dim index = _card.Rows.Add()
                    Dim cr = _card.Rows(index)
                    cr.Tag = c
                    cr.Cells(0).Value = c.Caption
                    Dim cell As DataGridViewCell
                    If c.IsCheckBox Then
                        cell = New DataGridViewCheckBoxCell
                    ElseIf c.HasValueList Then
                        Dim cc As New DataGridViewComboBoxCell
                        cc.Items.AddRange(c.ValueList.Select(Function(v) CObj(v.Text)).Distinct().ToArray())
                        cell = cc
                    Else
                        cell = New DataGridViewTextBoxCell
                        cell.Style.Format = If(c.FormatString = "" AndAlso c.EditType = EditType.CalendarCombo, "d", c.FormatString)
                    End If
                    cr.Cells(1) = cell
                    If r IsNot Nothing AndAlso i < r.Cells.Count Then cell.Value = r.Cells(i).Value
                    cell.ReadOnly = Not c.Selectable OrElse Not (Editable OrElse c.ActAsSelector)
                Next
                _card.Columns(0).DefaultCellStyle.BackColor = CardColumnHeaderFormatStyle.BackColor
                ' Of the card header style only BackColor and FontBold are read, and of the
                ' caption style only FontBold. Janus applies the rest of each format style as
                ' well.
                If CardColumnHeaderFormatStyle.FontBold = TriState.True Then _card.Columns(0).DefaultCellStyle.Font = New Font(Font, FontStyle.Bold)
                _cardCaption.Text = CardCaptionPrefix
                _cardCaption.Visible = CardCaptionPrefix <> ""
                If CardCaptionFormatStyle.FontBold = TriState.True Then _cardCaption.Font = New Font(Font, FontStyle.Bold)
                _navLabel.Text = String.Format("{0} {1} {2} {3}", _navTexts(0), If(r Is Nothing, 0, r.Index + 1), _navTexts(1), _grid.Rows.Count).Trim()
            Finally
                _loading = wasLoading
            End Try
        End Sub

        Private Sub Grid_SelectionChanged(sender As Object, e As EventArgs)
            ' The inner grid clears its selection while it is disposed: no selection change then.
            If _loading OrElse Disposing OrElse IsDisposed Then Return
            If _view <> View.TableView Then ShowCard()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Grid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            If _loading OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim c = CType(_grid.Columns(e.ColumnIndex).Tag, GridEXColumn)
            Dim state = CType(_grid.Rows(e.RowIndex).Tag, RowState)
            Dim value = _grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            If c.ActAsSelector Then
                state.Checked = value IsNot Nothing AndAlso Not TypeOf value Is DBNull AndAlso CBool(value)
            Else
                SetItemValue(state.Item, c.DataMember, FromCell(c, value))
            End If
        End Sub

        Private Sub Card_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            If _loading OrElse e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Return
            Dim r = CurrentGridRow()
            If r Is Nothing Then Return
            Dim i = _root.Columns.IndexOf(CType(_card.Rows(e.RowIndex).Tag, GridEXColumn))
            r.Cells(i).Value = _card.Rows(e.RowIndex).Cells(1).Value
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            If _view = View.TableView Then _grid.Focus() Else _card.Focus()
        End Sub
#End Region

#Region "Reading and writing the bound objects"
        Private Shared Function ListItems(source As Object) As List(Of Object)
            Dim items As New List(Of Object)
            If TypeOf source Is DataTable Then source = DirectCast(source, DataTable).DefaultView
            If TypeOf source Is IEnumerable Then
                For Each o In DirectCast(source, IEnumerable)
                    items.Add(o)
                Next
            End If
            Return items
        End Function

        ' The columns a data source offers: a table's columns, or the public properties of the list's item type.
        Private Shared Function ItemProperties(source As Object) As List(Of PropertyDescriptor)
            Dim result As New List(Of PropertyDescriptor)
            If TypeOf source Is DataTable Then source = DirectCast(source, DataTable).DefaultView
            Dim props As PropertyDescriptorCollection = Nothing
            If TypeOf source Is ITypedList Then
                props = DirectCast(source, ITypedList).GetItemProperties(Nothing)
            ElseIf TypeOf source Is IList Then
                Dim t As Type = Nothing
                If source.GetType().IsArray Then
                    t = source.GetType().GetElementType()
                Else
                    Try
                        Dim ip = source.GetType().GetProperty("Item", New Type() {GetType(Integer)})
                        If ip IsNot Nothing Then t = ip.PropertyType
                    Catch ex As Reflection.AmbiguousMatchException
                    End Try
                End If
                Dim list = DirectCast(source, IList)
                If (t Is Nothing OrElse t Is GetType(Object)) AndAlso list.Count > 0 AndAlso list(0) IsNot Nothing Then t = list(0).GetType()
                If t IsNot Nothing AndAlso t IsNot GetType(Object) Then props = TypeDescriptor.GetProperties(t)
            End If
            If props IsNot Nothing Then
                For Each p As PropertyDescriptor In props
                    If p.PropertyType Is GetType(String) OrElse Not GetType(IEnumerable).IsAssignableFrom(p.PropertyType) Then result.Add(p)
                Next
            End If
            Return result
        End Function

        Friend Shared Function GetItemValue(item As Object, member As String) As Object
            If item Is Nothing OrElse String.IsNullOrEmpty(member) Then Return Nothing
            Dim drv = TryCast(item, DataRowView)
            If drv IsNot Nothing Then
                Dim col = drv.Row.Table.Columns(member)
                Return If(col Is Nothing, Nothing, drv.Row(col))
            End If
            Dim p = TypeDescriptor.GetProperties(item).Find(member, True)
            If p Is Nothing Then Return Nothing
            Try
                Return p.GetValue(item)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Shared Sub SetItemValue(item As Object, member As String, value As Object)
            If item Is Nothing OrElse String.IsNullOrEmpty(member) Then Return
            Dim empty = value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value) = "")
            Dim drv = TryCast(item, DataRowView)
            If drv IsNot Nothing Then
                Dim col = drv.Row.Table.Columns(member)
                If col Is Nothing Then Return
                Dim v As Object = DBNull.Value
                If Not empty Then
                    Try
                        v = Convert.ChangeType(value, col.DataType, Globalization.CultureInfo.CurrentCulture)
                    Catch ex As Exception
                        v = DBNull.Value
                    End Try
                End If
                drv.Row(col) = v
                Return
            End If
            Dim p = TypeDescriptor.GetProperties(item).Find(member, True)
            If p Is Nothing OrElse p.IsReadOnly Then Return
            Try
                Dim t = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                p.SetValue(item, If(empty, Nothing, If(t Is GetType(Object), value, Convert.ChangeType(value, t, Globalization.CultureInfo.CurrentCulture))))
            Catch ex As Exception
            End Try
        End Sub

        ' What a grid cell shows for a column: value-list columns show the item's text.
        Private Shared Function CellValue(item As Object, c As GridEXColumn) As Object
            If c.ActAsSelector Then Return False
            Dim v = GetItemValue(item, c.DataMember)
            If c.IsCheckBox Then
                Try
                    Return v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso CBool(v)
                Catch ex As InvalidCastException
                    Return False
                End Try
            End If
            If c.HasValueList Then
                For Each li In c.ValueList
                    If SameValue(li.Value, v) Then Return li.Text
                Next
                If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
                Return If(c.LimitToList, Nothing, v.ToString())
            End If
            Return v
        End Function

        Private Shared Function FromCell(c As GridEXColumn, value As Object) As Object
            If c.HasValueList AndAlso value IsNot Nothing Then
                For Each li In c.ValueList
                    If li.Text = value.ToString() Then Return li.Value
                Next
            End If
            Return value
        End Function

        Friend Shared Function FormatValue(value As Object, c As GridEXColumn) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            If c.FormatString <> "" AndAlso TypeOf value Is IFormattable Then Return DirectCast(value, IFormattable).ToString(c.FormatString, Globalization.CultureInfo.CurrentCulture)
            Return value.ToString()
        End Function

        Private Shared Function SameValue(a As Object, b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing OrElse TypeOf a Is DBNull OrElse TypeOf b Is DBNull Then Return False
            If a.Equals(b) Then Return True
            ' A value of another type (Long for Integer, True for 1, "5" for 5) is compared as the first one's type.
            Try
                Return a.Equals(Convert.ChangeType(b, a.GetType(), Globalization.CultureInfo.CurrentCulture))
            Catch ex As Exception
                Return False
            End Try
        End Function
#End Region

    End Class

End Namespace
