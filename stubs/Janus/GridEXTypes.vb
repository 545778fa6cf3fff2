' Stand-in for Janus.Windows.GridEX: the column, table, row, cell, layout and enum types that the Client's
' grids use (see GridEX.vb for the control). Only the members the Client calls are here.
Imports System.Xml

Namespace Janus.Windows.GridEX

    Public Enum InheritableBoolean
        [False]
        [True]
    End Enum

    Public Enum SelectionMode
        SingleSelection
        MultipleSelection
    End Enum

    ' Table is the same view as TableView (frm_SearchKteo toggles with Table, the others with TableView).
    Public Enum View
        TableView = 0
        Table = 0
        CardView = 1
        SingleCard = 2
        SingleRecord = 3
    End Enum

    Public Enum HideSelection
        Highlight
        HighlightInactive
    End Enum

    Public Enum TabKeyBehavior
        ControlNavigation
        ControlToControl
        NextColumn
        NextControl
    End Enum

    Public Enum EnterKeyBehavior
        None
        TabToNextColumn
        MoveToNextCell
    End Enum

    Public Enum TextAlignment
        Near
        Center
        Far
    End Enum

    Public Enum ConditionOperator
        Equal
    End Enum

    Public Enum EditType
        TextBox
        DropDownList
        Combo
        CalendarCombo
        CheckBox
    End Enum

    Public Enum ColumnType
        Text
        CheckBox
    End Enum

    Public Enum TriState
        [Default]
        [False]
        [True]
    End Enum

    Public Enum ButtonAppearance
        Regular
    End Enum

    Public Enum NumericEditFormatMask
        General
        Number
    End Enum

    ' ZeroValue (the default): an empty box has the value 0; NullText: it has DBNull.
    Public Enum NumericEditNullBehavior
        ZeroValue
        NullText
    End Enum

    Public Class GridEXFormatStyle
        Public Property BackColor As Color = Color.Empty
        Public Property FontBold As TriState = TriState.Default
    End Class

    Public Class GridEXEditorsControlStyle
        Public Property ButtonAppearance As ButtonAppearance
    End Class

    ' A saved grid layout: the XML that the designers hold inline or in their .resx.
    Public Class GridEXLayout
        Public Property LayoutString As String
    End Class

    Public Class GridEXValueListItem
        Public Sub New(value As Object, text As Object)
            Me.Value = value
            Me.Text = If(text Is Nothing, "", text.ToString())
        End Sub
        Public ReadOnly Property Value As Object
        Public ReadOnly Property Text As String
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class GridEXValueListItemCollection
        Inherits List(Of GridEXValueListItem)
    End Class

    Public Class GridEXColumn
        Friend Table As GridEXTable
        Friend GridColumn As DataGridViewColumn
        Private _dataMember As String = ""
        Private _visible As Boolean = True
        Private _width As Integer = 100
        Private _caption As String = ""
        Private _format As String = ""

        Public Property Key As Object = ""
        Public Property ShowInFieldChooser As Boolean = True
        Public Property EditType As EditType = EditType.TextBox
        Public Property ColumnType As ColumnType = ColumnType.Text
        Public Property HasValueList As Boolean
        Public Property LimitToList As Boolean
        Public ReadOnly Property ValueList As New GridEXValueListItemCollection
        ' From the layout XML.
        Friend ActAsSelector As Boolean
        Friend Selectable As Boolean = True

        Public Property DataMember As String
            Get
                Return _dataMember
            End Get
            Set(value As String)
                _dataMember = If(value, "")
                Changed(True)
            End Set
        End Property

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
                If GridColumn IsNot Nothing Then GridColumn.HeaderText = _caption
                Changed(False)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If GridColumn IsNot Nothing Then GridColumn.Visible = value
                Changed(False)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                If GridColumn IsNot Nothing AndAlso value > 0 Then GridColumn.Width = value
            End Set
        End Property

        Public Property FormatString As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = If(value, "")
                If GridColumn IsNot Nothing AndAlso GridColumn.DefaultCellStyle.Format <> _format Then GridColumn.DefaultCellStyle.Format = _format
                Changed(False)
            End Set
        End Property

        Friend ReadOnly Property IsCheckBox As Boolean
            Get
                Return ActAsSelector OrElse ColumnType = ColumnType.CheckBox OrElse EditType = EditType.CheckBox
            End Get
        End Property

        Private Sub Changed(isStructure As Boolean)
            If Table IsNot Nothing AndAlso Table.Owner IsNot Nothing Then Table.Owner.ColumnChanged(Me, isStructure)
        End Sub
    End Class

    Public Class GridEXColumnCollection
        Private ReadOnly _table As GridEXTable
        Private ReadOnly _list As New List(Of GridEXColumn)

        Friend Sub New(table As GridEXTable)
            _table = table
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As GridEXColumn
            Get
                Return _list(index)
            End Get
        End Property

        ' By key; Nothing when no column has that key.
        Default Public ReadOnly Property Item(key As String) As GridEXColumn
            Get
                For Each c In _list
                    If String.Equals("" & c.Key, key, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Public Function Add(caption As String) As GridEXColumn
            Dim c As New GridEXColumn
            c.Caption = caption
            c.Key = caption
            Return Add(c)
        End Function

        Public Function Add(column As GridEXColumn) As GridEXColumn
            column.Table = _table
            _list.Add(column)
            If _table.Owner IsNot Nothing Then _table.Owner.ColumnChanged(column, True)
            Return column
        End Function

        Friend Sub AddQuiet(column As GridEXColumn)
            column.Table = _table
            _list.Add(column)
        End Sub

        Friend Function IndexOf(column As GridEXColumn) As Integer
            Return _list.IndexOf(column)
        End Function
    End Class

    Public Class GridEXTable
        Friend Owner As GridEX
        Friend SortColumn As Integer = -1
        Friend SortDescending As Boolean

        Public Sub New()
            Columns = New GridEXColumnCollection(Me)
        End Sub

        Public ReadOnly Property Columns As GridEXColumnCollection

        ' Reads <GridEXLayoutData><RootTable><Columns><ColumnN>…</ColumnN></Columns><SortKeys>…</SortKeys></RootTable>.
        Friend Shared Function FromLayout(xml As String) As GridEXTable
            Dim t As New GridEXTable
            If String.IsNullOrEmpty(xml) Then Return t
            Dim doc As New XmlDocument
            doc.LoadXml(xml)
            Dim root = doc.SelectSingleNode("/GridEXLayoutData/RootTable")
            If root Is Nothing Then Return t
            Dim cols As New List(Of KeyValuePair(Of Integer, GridEXColumn))
            Dim colsNode = root.SelectSingleNode("Columns")
            If colsNode IsNot Nothing Then
                For Each n As XmlNode In colsNode.ChildNodes
                    If n.NodeType <> XmlNodeType.Element Then Continue For
                    Dim c As New GridEXColumn
                    c.Key = Text(n, "Key", If(n.Attributes("ID") IsNot Nothing, n.Attributes("ID").Value, ""))
                    c.Caption = Text(n, "Caption", "")
                    c.DataMember = Text(n, "DataMember", "")
                    c.Width = CInt(Text(n, "Width", "100"))
                    c.Visible = Text(n, "Visible", "True") <> "False"
                    c.ShowInFieldChooser = Text(n, "ShowInFieldChooser", "True") <> "False"
                    c.FormatString = Text(n, "FormatString", "")
                    c.ActAsSelector = Text(n, "ActAsSelector", "False") = "True"
                    c.Selectable = Text(n, "Selectable", "True") <> "False"
                    If Text(n, "ColumnType", "") = "CheckBox" Then c.ColumnType = ColumnType.CheckBox
                    If Text(n, "EditType", "") = "CheckBox" Then c.EditType = EditType.CheckBox
                    cols.Add(New KeyValuePair(Of Integer, GridEXColumn)(CInt(Text(n, "Position", cols.Count.ToString())), c))
                Next
            End If
            ' By Position (OrderBy keeps equal positions in file order).
            For Each x In cols.OrderBy(Function(p) p.Key)
                t.Columns.AddQuiet(x.Value)
            Next
            Dim sk = root.SelectSingleNode("SortKeys")
            If sk IsNot Nothing AndAlso sk.FirstChild IsNot Nothing Then
                t.SortColumn = CInt(Text(sk.FirstChild, "ColIndex", "-1"))
                t.SortDescending = Text(sk.FirstChild, "SortOrder", "") = "Descending"
            End If
            Return t
        End Function

        Friend Function ToLayout() As String
            Dim sb As New Text.StringBuilder("<GridEXLayoutData><RootTable><Columns Collection=""true"">")
            For i = 0 To Columns.Count - 1
                Dim c = Columns(i)
                sb.AppendFormat("<Column{0} ID=""{1}"">", i, Esc("" & c.Key))
                sb.AppendFormat("<Caption>{0}</Caption><DataMember>{1}</DataMember><Key>{2}</Key><Position>{3}</Position>",
                                Esc(c.Caption), Esc(c.DataMember), Esc("" & c.Key), i)
                If c.FormatString <> "" Then sb.AppendFormat("<FormatString>{0}</FormatString>", Esc(c.FormatString))
                If Not c.Visible Then sb.Append("<Visible>False</Visible>")
                If Not c.ShowInFieldChooser Then sb.Append("<ShowInFieldChooser>False</ShowInFieldChooser>")
                If Not c.Selectable Then sb.Append("<Selectable>False</Selectable>")
                If c.ColumnType = ColumnType.CheckBox Then sb.Append("<ColumnType>CheckBox</ColumnType>")
                If c.EditType = EditType.CheckBox Then sb.Append("<EditType>CheckBox</EditType>")
                sb.AppendFormat("<Width>{0}</Width>", c.Width)
                If c.ActAsSelector Then sb.Append("<ActAsSelector>True</ActAsSelector>")
                sb.AppendFormat("</Column{0}>", i)
            Next
            sb.Append("</Columns><GroupCondition ID="""" />")
            If SortColumn >= 0 Then
                sb.AppendFormat("<SortKeys Collection=""true""><SortKey0 ID=""SortKey0""><ColIndex>{0}</ColIndex>{1}</SortKey0></SortKeys>",
                                SortColumn, If(SortDescending, "<SortOrder>Descending</SortOrder>", ""))
            End If
            sb.Append("</RootTable></GridEXLayoutData>")
            Return sb.ToString()
        End Function

        Private Shared Function Text(n As XmlNode, name As String, def As String) As String
            Dim c = n.SelectSingleNode(name)
            Return If(c Is Nothing, def, c.InnerText)
        End Function

        Private Shared Function Esc(s As String) As String
            Return Security.SecurityElement.Escape(If(s, ""))
        End Function
    End Class

    Public Class GridEXTableCollection
        Private ReadOnly _grid As GridEX
        Friend Sub New(grid As GridEX)
            _grid = grid
        End Sub
        ' The Client's grids have only the root table.
        Default Public ReadOnly Property Item(index As Integer) As GridEXTable
            Get
                If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
                Return _grid.RootTable
            End Get
        End Property
    End Class

    ' One row of the grid; DataRow is the bound object (a DataRowView for a DataTable).
    Public Class GridEXRow
        Friend ReadOnly Grid As GridEX
        Friend ReadOnly Row As DataGridViewRow

        Friend Sub New(grid As GridEX, row As DataGridViewRow)
            Me.Grid = grid
            Me.Row = row
        End Sub

        Public ReadOnly Property DataRow As Object
            Get
                Return CType(Row.Tag, GridEX.RowState).Item
            End Get
        End Property

        Public ReadOnly Property Cells As GridEXCellCollection
            Get
                Return New GridEXCellCollection(Me)
            End Get
        End Property

        Public Property IsChecked As Boolean
            Get
                Return Grid.GetChecked(Row)
            End Get
            Set(value As Boolean)
                Grid.SetChecked(Row, value)
            End Set
        End Property
    End Class

    Public Class GridEXCellCollection
        Private ReadOnly _row As GridEXRow
        Friend Sub New(row As GridEXRow)
            _row = row
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As GridEXCell
            Get
                Return New GridEXCell(_row, _row.Grid.RootTable.Columns(index))
            End Get
        End Property

        Default Public ReadOnly Property Item(key As String) As GridEXCell
            Get
                Dim c = _row.Grid.RootTable.Columns(key)
                If c Is Nothing Then Throw New ArgumentException("No column with key " & key)
                Return New GridEXCell(_row, c)
            End Get
        End Property
    End Class

    Public Class GridEXCell
        Private ReadOnly _row As GridEXRow
        Friend Sub New(row As GridEXRow, column As GridEXColumn)
            _row = row
            Me.Column = column
        End Sub

        Public ReadOnly Property Column As GridEXColumn

        Public ReadOnly Property Value As Object
            Get
                If Column.ActAsSelector Then Return _row.IsChecked
                Return GridEX.GetItemValue(_row.DataRow, Column.DataMember)
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return GridEX.FormatValue(Value, Column)
            End Get
        End Property
    End Class

    Public Class GridEXSelectedItem
        Private ReadOnly _row As GridEXRow
        Friend Sub New(row As GridEXRow)
            _row = row
        End Sub
        Public Function GetRow() As GridEXRow
            Return _row
        End Function
    End Class

    Public Class GridEXSelectedItemCollection
        Private ReadOnly _items As List(Of GridEXSelectedItem)
        Friend Sub New(items As List(Of GridEXSelectedItem))
            _items = items
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As GridEXSelectedItem
            Get
                Return _items(index)
            End Get
        End Property
    End Class

    Public Class RowLoadEventArgs
        Inherits EventArgs
        Friend Sub New(row As GridEXRow)
            Me.Row = row
        End Sub
        Public ReadOnly Property Row As GridEXRow
    End Class

    Public Delegate Sub RowLoadEventHandler(sender As Object, e As RowLoadEventArgs)

End Namespace
