' Stand-in for the ObjectListView library (namespace BrightIdeasSoftware), written from the
' program's calls: only the members CSearcher uses, on top of WinForms' ListView in Details view.
' Rows are OLVListItem built from model objects; filtering, sorting, selection as objects,
' column state, tooltips, in-place edit of a cell and a drag source.

Namespace BrightIdeasSoftware

    Public Class ObjectListView
        Inherits ListView

        Public Enum CellEditActivateMode
            None
            SingleClick
            DoubleClick
            F2Only
        End Enum

        Public Event BeforeSorting As EventHandler(Of BeforeSortingEventArgs)
        Public Event CellToolTipShowing As EventHandler(Of ToolTipShowingEventArgs)
        Public Event CellEditFinishing As EventHandler(Of CellEditEventArgs)

        Private ReadOnly _allColumns As New List(Of OLVColumn)
        Private _objects As New List(Of Object)
        Private _useFiltering As Boolean
        Private _modelFilter As IModelFilter
        Private _sortColumn As OLVColumn
        Private _sortOrder As SortOrder = SortOrder.None
        Private _resizing As Boolean

        Private ReadOnly _tip As New ToolTip()
        Private ReadOnly _tipTimer As New Timer With {.Interval = 500}
        Private _tipCell As New Point(-1, -1)     ' X = column index, Y = row index
        Private _tipPos As Point

        Private ReadOnly _editTimer As New Timer()
        Private _clickItem As OLVListItem
        Private _clickWasSelected As Boolean
        Private _editBox As TextBox
        Private _editItem As OLVListItem
        Private _editColumn As OLVColumn

        Public Property SecondarySortColumn As OLVColumn
        Public Property SecondarySortOrder As SortOrder = SortOrder.Ascending
        Public Property CellEditActivation As CellEditActivateMode = CellEditActivateMode.None
        Public Property DragSource As IDragSource

        Public Sub New()
            View = View.Details
            FullRowSelect = True
            AddHandler _tipTimer.Tick, AddressOf OnTipTimerTick
            AddHandler _editTimer.Tick, AddressOf OnEditTimerTick
            ' Mono's ListView checks each added row against all its rows, so filling it grows with
            ' the square of the rows; its private row list is swapped for one that asks the row.
            Dim rows = GetType(ListView.ListViewItemCollection).GetField("list", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If rows IsNot Nothing Then rows.SetValue(Items, New RowList(Me))
        End Sub

        ''' <summary>A row list where a row is held exactly when the row's ListView is its owner.</summary>
        Private NotInheritable Class RowList
            Inherits ArrayList
            Private ReadOnly _owner As ListView

            Public Sub New(owner As ListView)
                _owner = owner
            End Sub

            Public Overrides Function Contains(item As Object) As Boolean
                Return TypeOf item Is ListViewItem AndAlso DirectCast(item, ListViewItem).ListView Is _owner
            End Function
        End Class

        ' ---- models and columns ----

        Public ReadOnly Property AllColumns As List(Of OLVColumn)
            Get
                Return _allColumns
            End Get
        End Property

        Public Sub SetObjects(objects As IEnumerable)
            _objects = If(objects Is Nothing, New List(Of Object), objects.Cast(Of Object)().ToList())
            BuildRows()
        End Sub

        Public Sub RebuildColumns()
            For Each c In Columns.OfType(Of OLVColumn)()
                c.LastDisplayIndex = c.DisplayIndex
            Next
            ShowVisibleColumns()
            BuildRows()
        End Sub

        Private Sub ShowVisibleColumns()
            FinishCellEdit(True)
            Dim shown = _allColumns.Where(Function(c) c.IsVisible).ToArray()
            BeginUpdate()
            Try
                Columns.Clear()
                Columns.AddRange(shown)
                Dim order = shown.Select(Function(c, i) New With {c, i}).
                    OrderBy(Function(x) If(x.c.LastDisplayIndex < 0, Integer.MaxValue, x.c.LastDisplayIndex)).
                    ThenBy(Function(x) x.i).ToList()
                For n = 0 To order.Count - 1
                    order(n).c.DisplayIndex = n
                Next
            Finally
                EndUpdate()
            End Try
            If _sortColumn IsNot Nothing AndAlso Not _sortColumn.IsVisible Then _sortColumn = Nothing : _sortOrder = SortOrder.None
        End Sub

        Public Function GetModelObject(index As Integer) As Object
            If index < 0 OrElse index >= Items.Count Then Return Nothing
            Dim item = TryCast(Items(index), OLVListItem)
            Return If(item Is Nothing, Nothing, item.RowObject)
        End Function

        ' ---- filtering ----

        Public Property UseFiltering As Boolean
            Get
                Return _useFiltering
            End Get
            Set(value As Boolean)
                If value = _useFiltering Then Return
                _useFiltering = value
                BuildRows()
            End Set
        End Property

        Public Property ModelFilter As IModelFilter
            Get
                Return _modelFilter
            End Get
            Set(value As IModelFilter)
                _modelFilter = value
                BuildRows()
            End Set
        End Property

        Public ReadOnly Property IsFiltering As Boolean
            Get
                Return UseFiltering AndAlso ModelFilter IsNot Nothing
            End Get
        End Property

        ' ---- rows ----

        ''' <summary>Rebuilds the shown rows from the models: filter, then sort; keeps the selection.</summary>
        Private Sub BuildRows()
            FinishCellEdit(True)
            HideTip()
            Dim keep = SelectedObjects
            Dim rowCount = Items.Count
            ' Each shown model with its place in the model list and its sort values (read once).
            Dim second = If(SecondarySortColumn Is _sortColumn, Nothing, SecondarySortColumn)
            Dim sorting = _sortColumn IsNot Nothing AndAlso _sortOrder <> SortOrder.None
            Dim shown As New List(Of Tuple(Of Object, Integer, Object, Object))
            For i = 0 To _objects.Count - 1
                Dim m = _objects(i)
                If Not IsFiltering OrElse ModelFilter.Filter(m) Then
                    shown.Add(Tuple.Create(m, i, If(sorting, _sortColumn.GetValue(m), Nothing),
                                           If(sorting AndAlso second IsNot Nothing, second.GetValue(m), Nothing)))
                End If
            Next
            If sorting Then
                shown.Sort(Function(a, b)
                               Dim r = CompareValues(a.Item3, b.Item3, _sortOrder)
                               If r = 0 AndAlso second IsNot Nothing Then r = CompareValues(a.Item4, b.Item4, SecondarySortOrder)
                               Return If(r <> 0, r, a.Item2.CompareTo(b.Item2))
                           End Function)
            End If
            BeginUpdate()
            Try
                Items.Clear()
                Items.AddRange(shown.Select(Function(m) MakeItem(m.Item1)).ToArray())
            Finally
                EndUpdate()
            End Try
            SelectObjects(keep)
            ' Selected rows that went away, or a new number of rows, change what a selection is
            ' counted against: listeners of the selection are told.
            If SelectedRows().Count <> keep.Count OrElse Items.Count <> rowCount Then OnSelectedIndexChanged(EventArgs.Empty)
            ResizeFreeSpaceFillingColumns()
        End Sub

        Private Function MakeItem(model As Object) As OLVListItem
            Dim item As New OLVListItem(model)
            FillItem(item)
            Return item
        End Function

        Private Sub FillItem(item As OLVListItem)
            Dim count = Math.Max(1, Columns.Count)
            For i = 0 To count - 1
                Dim col = If(i < Columns.Count, TryCast(Columns(i), OLVColumn), Nothing)
                Dim text = If(col Is Nothing, "", col.GetText(item.RowObject))
                If i = 0 Then
                    item.Text = text
                ElseIf i < item.SubItems.Count Then
                    item.SubItems(i).Text = text
                Else
                    item.SubItems.Add(text)
                End If
            Next
            Dim first = If(Columns.Count > 0, TryCast(Columns(0), OLVColumn), Nothing)
            If first IsNot Nothing AndAlso first.ImageGetter IsNot Nothing Then
                Dim image = first.ImageGetter(item.RowObject)
                If TypeOf image Is String Then
                    item.ImageKey = CStr(image)
                ElseIf image IsNot Nothing AndAlso IsNumeric(image) Then
                    item.ImageIndex = CInt(image)
                Else
                    item.ImageIndex = -1
                End If
            End If
        End Sub

        Private Function ItemOf(model As Object) As OLVListItem
            Return Items.OfType(Of OLVListItem)().FirstOrDefault(Function(item) Equals(item.RowObject, model))
        End Function

        ' ---- selection ----

        Public ReadOnly Property SelectedObjects As IList
            Get
                Return SelectedRows().Select(Function(item) item.RowObject).ToList()
            End Get
        End Property

        Public Property SelectedObject As Object
            Get
                Dim item = SelectedItem
                Return If(item Is Nothing, Nothing, item.RowObject)
            End Get
            Set(value As Object)
                SelectObjects(If(value Is Nothing, Nothing, New Object() {value}))
            End Set
        End Property

        ' Mono's SelectedIndices stays empty until the handle exists, so ask the rows themselves.
        Private Function SelectedRows() As List(Of OLVListItem)
            Return Items.OfType(Of OLVListItem)().Where(Function(item) item.Selected).ToList()
        End Function

        Public Sub SelectObjects(models As IList)
            Dim wanted As New HashSet(Of Object)
            If models IsNot Nothing Then
                For Each m In models
                    If m IsNot Nothing Then wanted.Add(m)
                Next
            End If
            Dim first As ListViewItem = Nothing
            For Each item In Items.OfType(Of OLVListItem)()
                Dim pick = item.RowObject IsNot Nothing AndAlso wanted.Contains(item.RowObject)
                If item.Selected <> pick Then item.Selected = pick
                If pick AndAlso first Is Nothing Then first = item
            Next
            If first IsNot Nothing Then
                FocusedItem = first
                If IsHandleCreated Then first.EnsureVisible()
            End If
        End Sub

        Public Property SelectedItem As OLVListItem
            Get
                Return SelectedRows().FirstOrDefault()
            End Get
            Set(value As OLVListItem)
                SelectObjects(If(value Is Nothing, Nothing, New Object() {value.RowObject}))
            End Set
        End Property

        ' ---- sorting ----

        Private Shared Function CompareValues(x As Object, y As Object, order As SortOrder) As Integer
            Dim r As Integer
            If x Is Nothing OrElse y Is Nothing Then
                r = If(x Is Nothing, If(y Is Nothing, 0, -1), 1)
            ElseIf TypeOf x Is IComparable AndAlso x.GetType() Is y.GetType() Then
                r = DirectCast(x, IComparable).CompareTo(y)
            Else
                r = String.Compare(x.ToString(), y.ToString(), StringComparison.CurrentCulture)
            End If
            Return If(order = SortOrder.Descending, -r, r)
        End Function

        Protected Overrides Sub OnColumnClick(e As ColumnClickEventArgs)
            MyBase.OnColumnClick(e)
            Dim col = TryCast(Columns(e.Column), OLVColumn)
            If col Is Nothing Then Return
            Dim order = If(col Is _sortColumn AndAlso _sortOrder = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            Dim args As New BeforeSortingEventArgs With {.ColumnToSort = col, .SortOrder = order}
            RaiseEvent BeforeSorting(Me, args)
            If args.Canceled Then Return
            _sortColumn = args.ColumnToSort
            _sortOrder = If(_sortColumn Is Nothing, SortOrder.None, args.SortOrder)
            BuildRows()
        End Sub

        Public Sub Unsort()
            _sortColumn = Nothing
            _sortOrder = SortOrder.None
            BuildRows()
        End Sub

        ' ---- column widths: the free-space-filling column ----

        Friend Sub ResizeFreeSpaceFillingColumns()
            If _resizing OrElse View <> View.Details Then Return
            Dim cols = Columns.Cast(Of ColumnHeader)().ToList()
            Dim fillers = cols.OfType(Of OLVColumn)().Where(Function(c) c.FillsFreeSpace).ToList()
            If fillers.Count = 0 Then Return
            Dim free = ClientSize.Width - cols.Except(fillers).Sum(Function(c) c.Width)
            Dim bar = MonoVerticalScrollBar()
            If bar IsNot Nothing AndAlso bar.Visible Then free -= bar.Width
            Dim share = Math.Max(30, free \ fillers.Count)
            _resizing = True
            Try
                For Each c In fillers
                    If c.Width <> share Then c.Width = share
                Next
            Finally
                _resizing = False
            End Try
        End Sub

        ' Mono's ListView draws its own vertical scroll bar inside the client area (a private field);
        ' .NET's client area already leaves it out, so there this is Nothing.
        Private _monoBar As ScrollBar
        Private _monoBarLooked As Boolean

        Private Function MonoVerticalScrollBar() As ScrollBar
            If Not _monoBarLooked Then
                _monoBarLooked = True
                Dim f = GetType(ListView).GetField("v_scroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                _monoBar = If(f Is Nothing, Nothing, TryCast(f.GetValue(Me), ScrollBar))
                If _monoBar IsNot Nothing Then AddHandler _monoBar.VisibleChanged, Sub() ResizeFreeSpaceFillingColumns()
            End If
            Return _monoBar
        End Function

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ResizeFreeSpaceFillingColumns()
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(e As ColumnWidthChangedEventArgs)
            MyBase.OnColumnWidthChanged(e)
            ResizeFreeSpaceFillingColumns()
        End Sub

        ' ---- state ----

        Private Const StateMagic As String = "OLVState1"

        ''' <summary>
        ''' These bytes use this stub's own layout: a tag string, then width, display order and
        ''' visibility per column, then the sort column index and order. The library saves a
        ''' serialized ObjectListViewState instead, so state saved by the library does not carry
        ''' over to this stub.
        ''' </summary>
        Public Function SaveState() As Byte()
            Using ms As New IO.MemoryStream(), w As New IO.BinaryWriter(ms)
                w.Write(StateMagic)
                w.Write(_allColumns.Count)
                For Each c In _allColumns
                    w.Write(c.Width)
                    w.Write(If(c.ListView Is Me, c.DisplayIndex, c.LastDisplayIndex))
                    w.Write(c.IsVisible)
                Next
                w.Write(If(_sortColumn Is Nothing, -1, _allColumns.IndexOf(_sortColumn)))
                w.Write(CInt(_sortOrder))
                w.Flush()
                Return ms.ToArray()
            End Using
        End Function

        Public Function RestoreState(state As Byte()) As Boolean
            If state Is Nothing Then Return False
            Dim n = _allColumns.Count
            Dim widths(n - 1) As Integer, orders(n - 1) As Integer, visible(n - 1) As Boolean
            Dim sortIndex As Integer, order As Integer
            Try
                Using r As New IO.BinaryReader(New IO.MemoryStream(state))
                    If r.ReadString() <> StateMagic OrElse r.ReadInt32() <> n Then Return False
                    For i = 0 To n - 1
                        widths(i) = r.ReadInt32()
                        orders(i) = r.ReadInt32()
                        visible(i) = r.ReadBoolean()
                    Next
                    sortIndex = r.ReadInt32()
                    order = r.ReadInt32()
                End Using
            Catch ex As Exception
                Return False
            End Try
            If sortIndex < -1 OrElse sortIndex >= n OrElse Not [Enum].IsDefined(GetType(SortOrder), order) Then Return False
            If widths.Any(Function(w) w < 0) Then Return False
            For i = 0 To n - 1
                _allColumns(i).IsVisible = visible(i)
                _allColumns(i).Width = widths(i)
                _allColumns(i).LastDisplayIndex = orders(i)
            Next
            _sortColumn = If(sortIndex < 0, Nothing, _allColumns(sortIndex))
            _sortOrder = If(_sortColumn Is Nothing, SortOrder.None, CType(order, SortOrder))
            ShowVisibleColumns()
            BuildRows()
            Return True
        End Function

        ' ---- cells under the mouse ----

        ''' <summary>The cell at a point: X = column index, Y = row index; -1 when none.</summary>
        Private Function CellAt(pt As Point) As Point
            Dim item = GetItemAt(pt.X, pt.Y)
            If item Is Nothing Then Return New Point(-1, -1)
            Dim left = item.GetBounds(ItemBoundsPortion.Entire).Left
            For Each c In Columns.Cast(Of ColumnHeader)().OrderBy(Function(h) h.DisplayIndex)
                If pt.X >= left AndAlso pt.X < left + c.Width Then Return New Point(c.Index, item.Index)
                left += c.Width
            Next
            Return New Point(-1, item.Index)
        End Function

        Private Function CellBounds(item As ListViewItem, column As Integer) As Rectangle
            Dim row = item.GetBounds(ItemBoundsPortion.Entire)
            Dim col = Columns(column)
            Dim left = row.Left + Columns.Cast(Of ColumnHeader)().Where(Function(h) h.DisplayIndex < col.DisplayIndex).Sum(Function(h) h.Width)
            Dim width = col.Width
            If column = 0 AndAlso SmallImageList IsNot Nothing Then
                Dim skip = Math.Min(width - 20, SmallImageList.ImageSize.Width + 2)
                If skip > 0 Then left += skip : width -= skip
            End If
            Return New Rectangle(left, row.Top, width, row.Height)
        End Function

        ' ---- tooltips ----

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not ShowItemToolTips Then Return
            Dim cell = CellAt(e.Location)
            If cell = _tipCell Then Return
            _tipCell = cell
            _tipTimer.Stop()
            _tip.Hide(Me)
            If cell.X >= 0 Then
                _tipPos = e.Location
                _tipTimer.Start()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            HideTip()
        End Sub

        Private Sub HideTip()
            _tipTimer.Stop()
            _tip.Hide(Me)
            _tipCell = New Point(-1, -1)
        End Sub

        Private Sub OnTipTimerTick(sender As Object, e As EventArgs)
            _tipTimer.Stop()
            If _tipCell.Y < 0 OrElse _tipCell.Y >= Items.Count OrElse _tipCell.X >= Columns.Count Then Return
            Dim col = TryCast(Columns(_tipCell.X), OLVColumn)
            If col Is Nothing Then Return
            Dim model = GetModelObject(_tipCell.Y)
            Dim args As New ToolTipShowingEventArgs With {.Column = col, .Model = model, .Text = col.GetText(model)}
            RaiseEvent CellToolTipShowing(Me, args)
            If Not String.IsNullOrEmpty(args.Text) Then _tip.Show(args.Text, Me, _tipPos.X + 12, _tipPos.Y + 20, 5000)
        End Sub

        ' ---- in-place edit ----

        ''' <summary>A TextBox that keeps Enter and Escape for itself (no AcceptButton/CancelButton).</summary>
        Private Class EditBox
            Inherits TextBox

            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                If keyData = Keys.Enter OrElse keyData = Keys.Escape Then Return True
                Return MyBase.IsInputKey(keyData)
            End Function
        End Class

        Public Sub EditModel(model As Object)
            Dim item = ItemOf(model)
            If item IsNot Nothing AndAlso Columns.Count > 0 Then StartCellEdit(item, 0)
        End Sub

        Private Sub StartCellEdit(item As OLVListItem, column As Integer)
            FinishCellEdit(False)
            Dim col = TryCast(Columns(column), OLVColumn)
            If col Is Nothing Then Return
            HideTip()
            item.EnsureVisible()
            _editItem = item
            _editColumn = col
            _editBox = New EditBox With {.Bounds = CellBounds(item, column), .Text = col.GetText(item.RowObject)}
            AddHandler _editBox.KeyDown, AddressOf OnEditKeyDown
            AddHandler _editBox.LostFocus, AddressOf OnEditLostFocus
            Controls.Add(_editBox)
            _editBox.BringToFront()
            _editBox.Focus()
            _editBox.SelectAll()
        End Sub

        Private Sub OnEditKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
                e.Handled = True
                e.SuppressKeyPress = True
                FinishCellEdit(e.KeyCode = Keys.Escape)
            End If
        End Sub

        Private Sub OnEditLostFocus(sender As Object, e As EventArgs)
            FinishCellEdit(False)
        End Sub

        ''' <summary>Ends an open edit: raises CellEditFinishing and, unless cancelled, writes the value.</summary>
        Private Sub FinishCellEdit(cancel As Boolean)
            If _editBox Is Nothing Then Return
            Dim box = _editBox, item = _editItem, col = _editColumn
            _editBox = Nothing
            _editItem = Nothing
            _editColumn = Nothing
            Dim hadFocus = box.Focused
            RemoveHandler box.LostFocus, AddressOf OnEditLostFocus
            RemoveHandler box.KeyDown, AddressOf OnEditKeyDown
            Controls.Remove(box)
            If hadFocus Then Focus()
            Dim args As New CellEditEventArgs With {
                .Column = col, .RowObject = item.RowObject, .Value = col.GetValue(item.RowObject),
                .NewValue = box.Text, .Cancel = cancel}
            box.Dispose()
            RaiseEvent CellEditFinishing(Me, args)
            If args.Cancel Then Return
            col.PutValue(item.RowObject, args.NewValue)
            If item.ListView Is Me Then FillItem(item)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim item = TryCast(GetItemAt(e.X, e.Y), OLVListItem)
            _clickItem = item
            _clickWasSelected = item IsNot Nothing AndAlso item.Selected AndAlso SelectedRows().Count = 1
            _editTimer.Stop()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If CellEditActivation <> CellEditActivateMode.SingleClick OrElse e.Button <> MouseButtons.Left Then Return
            If Not _clickWasSelected OrElse ModifierKeys <> Keys.None Then Return
            Dim item = TryCast(GetItemAt(e.X, e.Y), OLVListItem)
            If item Is Nothing OrElse item IsNot _clickItem OrElse CellAt(e.Location).X <> 0 Then Return
            ' Wait out a double-click before editing.
            _editTimer.Interval = SystemInformation.DoubleClickTime
            _editTimer.Start()
        End Sub

        Private Sub OnEditTimerTick(sender As Object, e As EventArgs)
            _editTimer.Stop()
            If _clickItem IsNot Nothing AndAlso _clickItem.ListView Is Me AndAlso _clickItem.Selected Then StartCellEdit(_clickItem, 0)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            _editTimer.Stop()
            MyBase.OnMouseDoubleClick(e)
            If CellEditActivation <> CellEditActivateMode.DoubleClick OrElse e.Button <> MouseButtons.Left Then Return
            Dim item = TryCast(GetItemAt(e.X, e.Y), OLVListItem)
            ' Here only a double-click on the first column opens an edit, and every edit path
            ' opens column 0; the library edits the editable cell under the mouse.
            If item IsNot Nothing AndAlso CellAt(e.Location).X = 0 Then StartCellEdit(item, 0)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyData <> Keys.F2 OrElse CellEditActivation = CellEditActivateMode.None Then Return
            Dim item = SelectedItem
            If item IsNot Nothing AndAlso Columns.Count > 0 Then
                e.Handled = True
                StartCellEdit(item, 0)
            End If
        End Sub

        ' ---- drag ----

        Protected Overrides Sub OnItemDrag(e As ItemDragEventArgs)
            MyBase.OnItemDrag(e)
            If DragSource Is Nothing Then Return
            Dim data = DragSource.StartDrag(Me, e.Button, TryCast(e.Item, OLVListItem))
            ' The allowed effects are fixed to Copy or Move, and the drag source's EndDrag is not
            ' called. The library asks the drag source's GetAllowedEffects for the effects and
            ' passes the outcome of the drop to its EndDrag.
            If data IsNot Nothing Then DoDragDrop(data, DragDropEffects.Copy Or DragDropEffects.Move)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                _tipTimer.Dispose()
                _editTimer.Dispose()
                _tip.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
