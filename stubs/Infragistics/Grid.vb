' Stand-in for Infragistics.Win.UltraWinGrid's UltraCombo (no registry serves it): a drop-down list over a
' DataTable's DefaultView, whose rows follow the view's current filter and sort. Only the members SyveRen
' calls; layout settings are kept as values.
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinGrid
    Public Enum AutoFitStyle
        None
        ResizeAllColumns
        ExtendLastColumn
    End Enum
    Public Enum CellClickAction
        [Default]
        EditAndSelectText
        RowSelect
    End Enum
    Public Enum HeaderClickAction
        [Default]
        SortSingle
        SortMulti
    End Enum
    Public Enum ScrollBounds
        [Default]
        ScrollToFill
        ScrollToLastItem
    End Enum
    Public Enum ScrollStyle
        [Default]
        Immediate
        Deferred
    End Enum
    Public Enum ViewStyleBand
        [Default]
        OutlookGroupBy
        Vertical
    End Enum
    Public Enum UltraComboStyle
        DropDown
        DropDownList
    End Enum
    Public Enum UltraComboAction
        Dropdown
        CloseDropdown
    End Enum

    Public Module Resources
        Public ReadOnly Customizer As New Infragistics.Shared.ResourceCustomizer
    End Module

    Public Class ColumnHeader
        Public Property Caption As String
        Public Property Appearance As New Appearance
    End Class

    Public Class UltraGridColumn
        Public ReadOnly Property Key As String
        Public Property Header As New ColumnHeader
        Public Property Width As Integer = 100
        Public Property MaxWidth As Integer
        Public Property LockedWidth As Boolean
        Public Property Hidden As Boolean
        Public Property CellAppearance As New Appearance
        Public Property ValueBasedAppearance As ConditionValueAppearance
        Public Property DataType As Type
        Public Sub New(ByVal key As String, ByVal dataType As Type)
            Me.Key = key
            Me.DataType = dataType
            Header.Caption = key
        End Sub
    End Class

    Public Class ColumnsCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, UltraGridColumn)
        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
        Protected Overrides Function GetKeyForItem(ByVal item As UltraGridColumn) As String
            Return item.Key
        End Function
    End Class

    Public Class UltraGridBand
        Public ReadOnly Property Columns As New ColumnsCollection
        Public Property ColHeadersVisible As Boolean = True
    End Class

    Public Class UltraGridOverride
        Public Property ActiveCellAppearance As New Appearance
        Public Property CardAreaAppearance As New Appearance
        Public Property GroupByRowAppearance As New Appearance
        Public Property TemplateAddRowAppearance As New Appearance
        Public Property CellClickAction As CellClickAction
        Public Property HeaderClickAction As HeaderClickAction
        Public Property RowSelectors As DefaultableBoolean
    End Class

    Public Class UltraGridLayout
        Public ReadOnly Property Bands As New List(Of UltraGridBand) From {New UltraGridBand}
        Public Property Override As New UltraGridOverride
        Public Property AutoFitStyle As AutoFitStyle
        Public Property CaptionVisible As DefaultableBoolean
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
        Public Property ViewStyleBand As ViewStyleBand
    End Class

    Public Class UltraGridCell
        Private ReadOnly _row As UltraGridRow, _column As String
        Public Sub New(ByVal row As UltraGridRow, ByVal column As String)
            _row = row
            _column = column
        End Sub
        Public Property Value As Object
            Get
                Return _row.DataRow(_column)
            End Get
            Set(value As Object)
                _row.DataRow(_column) = value
            End Set
        End Property
        Public ReadOnly Property Text As String
            Get
                Return Convert.ToString(Value)
            End Get
        End Property
    End Class

    Public Class CellsCollection
        Private ReadOnly _row As UltraGridRow
        Public Sub New(ByVal row As UltraGridRow)
            _row = row
        End Sub
        Default Public ReadOnly Property Item(ByVal column As String) As UltraGridCell
            Get
                If Not _row.DataRow.Table.Columns.Contains(column) Then Throw New ArgumentException("Colonna inesistente: " & column)
                Return New UltraGridCell(_row, column)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridCell
            Get
                Return New UltraGridCell(_row, _row.DataRow.Table.Columns(index).ColumnName)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _row.DataRow.Table.Columns.Count
            End Get
        End Property
    End Class

    ''' <summary>A row of the combo's list, on one DataRow.</summary>
    Public Class UltraGridRow
        Private ReadOnly _combo As UltraCombo
        Public ReadOnly Property DataRow As DataRow
        Public ReadOnly Property Cells As CellsCollection
        Public Sub New(ByVal combo As UltraCombo, ByVal row As DataRow)
            _combo = combo
            DataRow = row
            Cells = New CellsCollection(Me)
        End Sub
        Public ReadOnly Property ListObject As Object
            Get
                Return DataRow
            End Get
        End Property
        Public ReadOnly Property Index As Integer
            Get
                Return _combo.Rows.IndexOf(Me)
            End Get
        End Property
        ''' <summary>The row's own selection mark in the drop-down; the combo's SelectedRow is apart from it.</summary>
        Public Property Selected As Boolean
        Public Overrides Function ToString() As String
            Return _combo.DisplayText(Me)
        End Function
    End Class

    Public Class RowEnumerator
        Inherits ListEnumerator(Of UltraGridRow)
        Public Sub New(ByVal rows As IList)
            MyBase.New(rows)
        End Sub
    End Class

    Public Class RowsCollection
        Inherits List(Of UltraGridRow)
        Public Shadows Function GetEnumerator() As RowEnumerator
            Return New RowEnumerator(Me)
        End Function
    End Class

    Public Class RowSelectedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As UltraGridRow
        Public Sub New(ByVal row As UltraGridRow)
            Me.Row = row
        End Sub
    End Class
    Public Delegate Sub RowSelectedEventHandler(ByVal sender As Object, ByVal e As RowSelectedEventArgs)

    Public Class CheckedListSettings
        Public Property CheckStateMember As String
    End Class

    ''' <summary>
    ''' A drop-down list over DataSource (a DataTable, listed through its DefaultView, or a DataView). Value is the
    ''' ValueMember cell of the selected row; setting a value that no visible row holds leaves no row selected.
    ''' </summary>
    Public Class UltraCombo
        Inherits ComboBox
        Implements ISupportInitialize
        Private _dataSource As Object
        Private _selected As DataRow
        Private ReadOnly _rowCache As New Dictionary(Of DataRow, UltraGridRow)
        Private _syncing As Boolean
        Public Property DisplayMember As String
        Public Property ValueMember As String
        Public Property StyleSetName As String = ""
        Public Property Appearance As New Appearance
        Public Property CalcManager As Object
        Public Property CharacterCasing As CharacterCasing
        Public ReadOnly Property CheckedListSettings As New CheckedListSettings
        Public ReadOnly Property DisplayLayout As New UltraGridLayout
        Public Event RowSelected As RowSelectedEventHandler
        Public Event ValueChanged As EventHandler
        Public Sub New()
            MyBase.DropDownStyle = ComboBoxStyle.DropDownList
        End Sub
        ''' <summary>
        ''' DropDownStyle is only kept as a value here. The underlying list always stays a drop-down
        ''' list, so no free text can be typed. The library's DropDown style lets the user type text
        ''' that no row holds.
        ''' </summary>
        Public Shadows Property DropDownStyle As UltraComboStyle
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                _selected = Nothing
                _rowCache.Clear()
            End Set
        End Property
        Private ReadOnly Property View As DataView
            Get
                If TypeOf _dataSource Is DataTable Then Return CType(_dataSource, DataTable).DefaultView
                Return TryCast(_dataSource, DataView)
            End Get
        End Property
        ''' <summary>Builds the columns from the data source and lists its rows.</summary>
        Public Sub DataBind()
            Dim cols = DisplayLayout.Bands(0).Columns
            If View IsNot Nothing Then
                For Each c As DataColumn In View.Table.Columns
                    If Not cols.Contains(c.ColumnName) Then cols.Add(New UltraGridColumn(c.ColumnName, c.DataType))
                Next
            End If
            SyncItems()
        End Sub
        ''' <summary>The rows the view shows now, in its order.</summary>
        Public ReadOnly Property Rows As RowsCollection
            Get
                Dim r As New RowsCollection
                If View Is Nothing Then Return r
                For Each drv As DataRowView In View
                    Dim row As UltraGridRow = Nothing
                    If Not _rowCache.TryGetValue(drv.Row, row) Then
                        row = New UltraGridRow(Me, drv.Row)
                        _rowCache(drv.Row) = row
                    End If
                    r.Add(row)
                Next
                Return r
            End Get
        End Property
        Friend Function DisplayText(ByVal row As UltraGridRow) As String
            Dim m As String = If(String.IsNullOrEmpty(DisplayMember), ValueMember, DisplayMember)
            If String.IsNullOrEmpty(m) OrElse Not row.DataRow.Table.Columns.Contains(m) Then Return Convert.ToString(row.DataRow(0))
            Return Convert.ToString(row.DataRow(m))
        End Function
        Public Property SelectedRow As UltraGridRow
            Get
                If _selected Is Nothing OrElse _selected.RowState = DataRowState.Deleted OrElse _selected.RowState = DataRowState.Detached Then Return Nothing
                Return Rows.FirstOrDefault(Function(r) r.DataRow Is _selected)
            End Get
            Set(value As UltraGridRow)
                Dim newRow As DataRow = If(value Is Nothing, Nothing, value.DataRow)
                If newRow Is _selected Then Return
                _selected = newRow
                SyncItems()
                RaiseEvent RowSelected(Me, New RowSelectedEventArgs(SelectedRow))
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Value As Object
            Get
                Dim r = SelectedRow
                If r Is Nothing OrElse String.IsNullOrEmpty(ValueMember) Then Return Nothing
                Return r.DataRow(ValueMember)
            End Get
            Set(value As Object)
                ' A value of another type (an enum for an integer column) is compared as the column's type.
                Dim t As Type = If(View Is Nothing OrElse String.IsNullOrEmpty(ValueMember) OrElse Not View.Table.Columns.Contains(ValueMember), Nothing, View.Table.Columns(ValueMember).DataType)
                If TypeOf value Is [Enum] AndAlso t IsNot Nothing Then value = Convert.ChangeType(value, t)
                SelectedRow = Rows.FirstOrDefault(Function(r) Object.Equals(r.DataRow(ValueMember), value) OrElse (value IsNot Nothing AndAlso Convert.ToString(r.DataRow(ValueMember)) = Convert.ToString(value) AndAlso Convert.ToString(value).Length > 0))
            End Set
        End Property
        Public Overrides Property Text As String
            Get
                Dim r = SelectedRow
                Return If(r Is Nothing, "", DisplayText(r))
            End Get
            Set(value As String)
                Dim r = Rows.FirstOrDefault(Function(x) String.Equals(DisplayText(x), value, StringComparison.OrdinalIgnoreCase))
                If r IsNot Nothing Then SelectedRow = r
            End Set
        End Property
        ''' <summary>Lists the visible rows in the drop-down and shows the selected one.</summary>
        Private Sub SyncItems()
            _syncing = True
            Try
                Dim rows As RowsCollection = Me.Rows
                Items.Clear()
                For Each r In rows
                    Items.Add(r)
                Next
                Dim sel = rows.FirstOrDefault(Function(r) r.DataRow Is _selected)
                SelectedIndex = If(sel Is Nothing, -1, Items.IndexOf(sel))
            Finally
                _syncing = False
            End Try
        End Sub
        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            SyncItems()
            MyBase.OnDropDown(e)
        End Sub
        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not _syncing Then SelectedRow = TryCast(SelectedItem, UltraGridRow)
        End Sub
        Public Sub PerformAction(ByVal action As UltraComboAction)
            DroppedDown = (action = UltraComboAction.Dropdown)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinCalcManager
    ''' <summary>No formulas are computed: the manager only keeps its containing control.</summary>
    Public Class UltraCalcManager
        Inherits Component
        Implements ISupportInitialize
        Public Property ContainingControl As Control
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinSchedule
    Public Module Resources
        Public ReadOnly Customizer As New Infragistics.Shared.ResourceCustomizer
    End Module
End Namespace
