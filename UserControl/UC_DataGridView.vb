Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' DataGridView with row drag-and-drop (within the grid and between grids), files and other data
''' dropped in, type-ahead search by key input, row wrap-around with the arrow keys, and the mouse
''' position / hit-test of the last mouse move.
''' </summary>
Public Class UC_DataGridView
    Inherits DataGridView

    ''' <summary>
    ''' What happens to this grid's rows when they are dropped onto another grid.
    ''' </summary>
    Public Enum DropAnotherGrid_DropedMyRowMode
        ''' <summary>Rows cannot be dropped onto another grid (also the value of False / Nothing).</summary>
        禁止 = 0
        ''' <summary>The other grid receives a copy of the rows at the drop row; these rows stay.</summary>
        Copy
        ''' <summary>Only the rows' text (cells separated by tabs) is dragged; no grid takes the rows.</summary>
        TextCopy
        ''' <summary>As Copy, appended at the end of the other grid, which scrolls to them.</summary>
        TopEnd
        ''' <summary>As Copy, and the other grid scrolls so that the first copied row is at the top.</summary>
        TopMove
        ''' <summary>The rows move: they leave this grid and go into the other grid at the drop row.</summary>
        行移動
    End Enum

#Region "Properties"
    Private _AllowUserToOrderRows As Boolean
    Private _AllowDropAnotherGrid As Boolean

    <Description("【UserControl】行のドラッグアンドドロップで、グリッド内の行の並べ替えを許可します。")>
    Public Property AllowUserToOrderRows As Boolean
        Get
            Return _AllowUserToOrderRows
        End Get
        Set(value As Boolean)
            _AllowUserToOrderRows = value
            If value Then Me.AllowDrop = True
        End Set
    End Property
    <Description("【UserControl】他のグリッドから行データのドロップを許可します。")>
    Public Property AllowDropAnotherGrid As Boolean
        Get
            Return _AllowDropAnotherGrid
        End Get
        Set(value As Boolean)
            _AllowDropAnotherGrid = value
            If value Then Me.AllowDrop = True
        End Set
    End Property
    <Description("【UserControl】他のグリッドにドロップされた自分の行の扱い。")>
    Public Property AllowDropAnotherGrid_DropedMyRowMode As DropAnotherGrid_DropedMyRowMode
    ''' <summary>True: a drag started on a drag-and-drop image column (the handle) drags the rows, and
    ''' other cells keep the normal mouse selection. Without a handle column any cell starts the drag.</summary>
    Public Property AllowDragRowsDragDropImageColomn As Boolean
    ''' <summary>Dragging one of several selected rows drags all selected rows.</summary>
    Public Property AllowDragRowsMulti As Boolean
    ''' <summary>Set True in DragDropBefore to stop the drop there (no row move, no DragDropAfter).</summary>
    Public Property イベント中断 As Boolean
    ''' <summary>Up on the first row goes to the last row.</summary>
    Public Property 行選択_先頭行To最終行 As Boolean
    ''' <summary>Down on the last row goes to the first row.</summary>
    Public Property 行選択_最終行To先頭行 As Boolean
    ''' <summary>Typed characters select the next row whose current-column text starts with them.</summary>
    Public Property U_Search_キー入力検索使用 As Boolean
    ''' <summary>Ends a type-ahead word one second after the last key.</summary>
    Public Property TimerSearch_キー入力検索 As Timer

    ''' <summary>Formats of the data last dragged onto the grid (DataFormats names).</summary>
    Public Property DragDataFormats As List(Of String) = New List(Of String)
    ''' <summary>Files of the last drop; empty when no files were dropped.</summary>
    Public Property Drag元Files As String() = New String() {}
    Public Property Drag元DataGridView As DataGridView
    Public Property Drag元Row As DataGridViewRow
    Public Property Drag元Row複数 As List(Of DataGridViewRow)
    Public Property Drag元RowIndex As Integer
    Public Property Drag元ColIndex As Integer
    Public Property Drop先HitTest As HitTestInfo
    Public Property Drop先RowIndex As Integer
    Public Property Drop先Mousepoint As Point
    ''' <summary>True when the last drop added or moved rows; False when it added nothing (for example
    ''' the same data dropped a second time, or a row already in this grid's list).</summary>
    Public Property bln検証結果_ドラッグ行移動_シャロコピーデータ重複追加の防止チェック As Boolean

    ''' <summary>スクリーン座標（モニタ左上が0,0）</summary>
    Public Property MousePointScreen As Point
    ''' <summary>クライアント座標（グリッド左上が0,0）</summary>
    Public Property MousePointClient As Point
    Public Property MousePointHitTest As HitTestInfo
    Public Property MousePointHitTestColumnsName As String = ""

    ''' <summary>True when the mouse is on a column header.</summary>
    Public ReadOnly Property IsColumnsHeader_MousePoint As Boolean
        Get
            Return MousePointHitTest IsNot Nothing AndAlso MousePointHitTest.Type = DataGridViewHitTestType.ColumnHeader
        End Get
    End Property

    Public ReadOnly Property IsVisible_VerticalScrollBar As Boolean
        Get
            Return Me.VerticalScrollBar.Visible
        End Get
    End Property
#End Region

#Region "Events"
    <Description("【UserEvent】MouseMoveイベントの発生前に、発生します。")>
    Public Event MouseMoveBefore(sender As Object, e As MouseEventArgs)
    <Description("【UserEvent】ドロップ時、行の移動・追加の前に発生します。")>
    Public Event DragDropBefore(sender As Object, e As DragEventArgs)
    <Description("【UserEvent】ドロップ時、行の移動・追加の後に発生します。")>
    Public Event DragDropAfter(sender As Object, e As DragEventArgs)
#End Region

    Public Function GetCell(rowIndex As Integer, columnName As String) As DataGridViewCell
        Return Me.Rows(rowIndex).Cells(columnName)
    End Function

    ''' <summary>Size of all visible rows and columns with the visible headers.</summary>
    Public Function SizeSum_DisplayRowsColumns() As Size
        ' Summed by hand: Mono's Columns.GetColumnsWidth(Visible) gives 0.
        Dim w As Integer = Me.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Sum(Function(c) c.Width)
        Dim h As Integer = Me.Rows.GetRowsHeight(DataGridViewElementStates.Visible)
        If Me.RowHeadersVisible Then w += Me.RowHeadersWidth
        If Me.ColumnHeadersVisible Then h += Me.ColumnHeadersHeight
        Return New Size(w, h)
    End Function

    ''' <summary>True when the given grid is this grid (the drag stayed inside one grid).</summary>
    Public Function 検証処理_ドラッグ行移動_移動元と移動先グリッドハッシュ相違チェック(dgv As UC_DataGridView) As Boolean
        Return dgv IsNot Nothing AndAlso dgv.GetHashCode() = Me.GetHashCode()
    End Function

#Region "Mouse"
    Private dragBox As Rectangle = Rectangle.Empty

    Private Sub SetData_MousePoint(p As Point)
        MousePointScreen = Cursor.Position
        MousePointClient = p
        MousePointHitTest = Me.HitTest(p.X, p.Y)
        MousePointHitTestColumnsName = If(MousePointHitTest.ColumnIndex >= 0, Me.Columns(MousePointHitTest.ColumnIndex).Name, "")
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        SetData_MousePoint(e.Location)
        RaiseEvent MouseMoveBefore(Me, e)
        If e.Button = MouseButtons.Left AndAlso dragBox <> Rectangle.Empty AndAlso Not dragBox.Contains(e.Location) Then
            dragBox = Rectangle.Empty
            pendingMouseDown = Nothing
            DoDragDrop_行ドラッグ()
            Return
        End If
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>A press on one of several selected rows: the base click (which would select that row
    ''' alone) waits for the mouse-up, so that a drag takes all selected rows.</summary>
    Private pendingMouseDown As MouseEventArgs

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        SetData_MousePoint(e.Location)
        dragBox = Rectangle.Empty
        pendingMouseDown = Nothing
        Dim hit = MousePointHitTest
        If e.Button = MouseButtons.Left AndAlso hit.Type = DataGridViewHitTestType.Cell AndAlso IsDragStart(hit.ColumnIndex) Then
            Drag元RowIndex = hit.RowIndex
            Drag元ColIndex = hit.ColumnIndex
            Drag元Row = Me.Rows(hit.RowIndex)
            Drag元Row複数 = New List(Of DataGridViewRow) From {Drag元Row}
            Dim sz = SystemInformation.DragSize
            dragBox = New Rectangle(e.X - sz.Width \ 2, e.Y - sz.Height \ 2, sz.Width, sz.Height)
            If AllowDragRowsMulti AndAlso Drag元Row.Selected AndAlso Me.SelectedRows.Count > 1 Then
                Drag元Row複数 = Me.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(r) r.Index).ToList
                pendingMouseDown = e
                Return
            End If
        End If
        ' A right click on a selected row keeps the selection, as on Windows (Mono's grid would select that row alone).
        If e.Button = MouseButtons.Right AndAlso hit.RowIndex >= 0 AndAlso Me.Rows(hit.RowIndex).Selected Then Return
        BaseMouseDown(e)
    End Sub

    ''' <summary>The grid's own press. Mono's bound grid first moves the list position, which selects the pressed row
    ''' alone, and then toggles that row for Ctrl: a ctrl+click keeps the rows selected before it and toggles the
    ''' pressed row, as the grid does on Windows.</summary>
    Private Sub BaseMouseDown(e As MouseEventArgs)
        Dim hit = Me.HitTest(e.X, e.Y)
        If e.Button <> MouseButtons.Left OrElse ModifierKeys <> Keys.Control OrElse hit.RowIndex < 0 OrElse Not Me.MultiSelect OrElse Me.SelectionMode <> DataGridViewSelectionMode.FullRowSelect Then
            MyBase.OnMouseDown(e)
            Return
        End If
        Dim was = Me.SelectedRows.Cast(Of DataGridViewRow).ToList, pressed = Me.Rows(hit.RowIndex), selected = Not pressed.Selected
        MyBase.OnMouseDown(e)
        was.ForEach(Sub(r) r.Selected = True)
        pressed.Selected = selected
    End Sub

    ''' <summary>The grid raises Click (and MouseClick) before MouseUp: a held-back press reaches it first, so that
    ''' their handlers see the pressed row as the current one.</summary>
    Protected Overrides Sub OnClick(e As EventArgs)
        PressPendingMouseDown()
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        dragBox = Rectangle.Empty
        PressPendingMouseDown()
        MyBase.OnMouseUp(e)
    End Sub

    Private Sub PressPendingMouseDown()
        If pendingMouseDown IsNot Nothing Then BaseMouseDown(pendingMouseDown)
        pendingMouseDown = Nothing
    End Sub

    Private Function IsDragStart(colIndex As Integer) As Boolean
        If Not AllowUserToOrderRows AndAlso AllowDropAnotherGrid_DropedMyRowMode = DropAnotherGrid_DropedMyRowMode.禁止 Then Return False
        Dim hasHandle = AllowDragRowsDragDropImageColomn AndAlso
            Me.Columns.Cast(Of DataGridViewColumn).Any(Function(c) c.Visible AndAlso TypeOf c Is UC_DataGridViewDragDropImageColumn)
        Return Not hasHandle OrElse TypeOf Me.Columns(colIndex) Is UC_DataGridViewDragDropImageColumn
    End Function

    Private Sub DoDragDrop_行ドラッグ()
        If Drag元Row Is Nothing OrElse Drag元Row.DataGridView IsNot Me Then Exit Sub
        Dim data As New DataObject()
        data.SetData(GetType(DataGridViewRow).FullName, Drag元Row)
        If AllowDropAnotherGrid_DropedMyRowMode = DropAnotherGrid_DropedMyRowMode.TextCopy Then
            data.SetText(String.Join(vbCrLf, Drag元Row複数.Select(
                Function(r) String.Join(vbTab, r.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.Visible).Select(Function(c) Convert.ToString(c.FormattedValue))))))
        End If
        Me.DoDragDrop(data, DragDropEffects.Copy Or DragDropEffects.Move)
    End Sub
#End Region

#Region "Drop"
    Private lastDropData As IDataObject

    ''' <summary>The effect a drop of this data would have here (None = refused).</summary>
    Private Function GetDropEffect(data As IDataObject) As DragDropEffects
        Dim row = TryCast(data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
        If row IsNot Nothing Then
            If row.DataGridView Is Me Then Return If(AllowUserToOrderRows, DragDropEffects.Move, DragDropEffects.None)
            Dim src = TryCast(row.DataGridView, UC_DataGridView)
            If src Is Nothing OrElse Not AllowDropAnotherGrid Then Return DragDropEffects.None
            Select Case src.AllowDropAnotherGrid_DropedMyRowMode
                Case DropAnotherGrid_DropedMyRowMode.禁止, DropAnotherGrid_DropedMyRowMode.TextCopy
                    Return DragDropEffects.None
                Case DropAnotherGrid_DropedMyRowMode.行移動
                    Return DragDropEffects.Move
                Case Else
                    Return DragDropEffects.Copy
            End Select
        End If
        If data.GetDataPresent(DataFormats.FileDrop) OrElse data.GetDataPresent(DataFormats.Html) Then Return DragDropEffects.Copy
        Return DragDropEffects.None
    End Function

    Protected Overrides Sub OnDragEnter(e As DragEventArgs)
        DragDataFormats = e.Data.GetFormats().ToList
        e.Effect = GetDropEffect(e.Data)
        MyBase.OnDragEnter(e)
    End Sub

    Protected Overrides Sub OnDragOver(e As DragEventArgs)
        e.Effect = GetDropEffect(e.Data)
        MyBase.OnDragOver(e)
    End Sub

    Protected Overrides Sub OnDragDrop(e As DragEventArgs)
        DragDataFormats = e.Data.GetFormats().ToList
        Drag元Files = If(TryCast(e.Data.GetData(DataFormats.FileDrop), String()), New String() {})
        Drop先Mousepoint = Me.PointToClient(New Point(e.X, e.Y))
        Drop先HitTest = Me.HitTest(Drop先Mousepoint.X, Drop先Mousepoint.Y)
        Drop先RowIndex = Drop先HitTest.RowIndex
        bln検証結果_ドラッグ行移動_シャロコピーデータ重複追加の防止チェック = False

        イベント中断 = False
        RaiseEvent DragDropBefore(Me, e)
        If イベント中断 Then
            イベント中断 = False
            Exit Sub
        End If

        Dim row = TryCast(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
        If row IsNot Nothing AndAlso GetDropEffect(e.Data) <> DragDropEffects.None Then
            Dim src As UC_DataGridView = row.DataGridView
            Drag元DataGridView = src
            Drag元Row = row
            Drag元RowIndex = row.Index
            Dim rows As List(Of DataGridViewRow) = src.Drag元Row複数
            If rows Is Nothing OrElse Not rows.Contains(row) Then rows = New List(Of DataGridViewRow) From {row}
            If e.Data IsNot lastDropData Then
                lastDropData = e.Data
                If src Is Me Then
                    RowMove_行移動(rows)
                Else
                    RowAdd_他グリッドから(src, rows)
                End If
            End If
        End If

        MyBase.OnDragDrop(e)
        RaiseEvent DragDropAfter(Me, e)
    End Sub

    ''' <summary>The list the grid is bound to, or Nothing when it is not bound.</summary>
    Private Function BoundList() As IList
        If TypeOf Me.DataSource Is IListSource Then Return DirectCast(Me.DataSource, IListSource).GetList()
        Return TryCast(Me.DataSource, IList)
    End Function

    ''' <summary>Moves the rows within this grid so that the first takes the place of the drop row
    ''' (below the rows: to the end).</summary>
    Private Sub RowMove_行移動(rows As List(Of DataGridViewRow))
        Dim list = BoundList()
        Dim count = If(list Is Nothing, Me.Rows.Count, list.Count)
        Dim target = If(Drop先RowIndex >= 0 AndAlso Drop先RowIndex < count, Drop先RowIndex, count - 1)
        Dim indexes = rows.Select(Function(r) r.Index).OrderBy(Function(i) i).ToList
        If indexes.Count = 1 AndAlso indexes(0) = target Then Exit Sub
        target = Math.Min(target, count - indexes.Count)
        If list IsNot Nothing Then
            Dim items = indexes.Select(Function(i) list(i)).ToList
            For i = indexes.Count - 1 To 0 Step -1
                list.RemoveAt(indexes(i))
            Next
            For i = 0 To items.Count - 1
                list.Insert(target + i, items(i))
            Next
        Else
            Dim moving = indexes.Select(Function(i) Me.Rows(i)).ToList
            For Each r In moving
                Me.Rows.Remove(r)
            Next
            For i = 0 To moving.Count - 1
                Me.Rows.Insert(target + i, moving(i))
            Next
        End If
        SelectRows(target, indexes.Count)
        bln検証結果_ドラッグ行移動_シャロコピーデータ重複追加の防止チェック = True
    End Sub

    ''' <summary>Adds rows dragged from another grid as the source grid's mode says.</summary>
    Private Sub RowAdd_他グリッドから(src As UC_DataGridView, rows As List(Of DataGridViewRow))
        Dim mode = src.AllowDropAnotherGrid_DropedMyRowMode
        Dim list = BoundList()
        Dim srcList = src.BoundList()
        Dim count = If(list Is Nothing, Me.Rows.Count, list.Count)
        Dim target = If(Drop先RowIndex >= 0 AndAlso Drop先RowIndex < count, Drop先RowIndex, count)
        If mode = DropAnotherGrid_DropedMyRowMode.TopEnd Then target = count
        Dim added As Integer = 0
        For Each r In rows.OrderBy(Function(x) x.Index).ToList
            If list IsNot Nothing Then
                Dim item = r.DataBoundItem
                If item Is Nothing Then Continue For
                If mode = DropAnotherGrid_DropedMyRowMode.行移動 Then
                    If list.Contains(item) Then Continue For
                    If srcList IsNot Nothing Then srcList.Remove(item) Else src.Rows.Remove(r)
                Else
                    ' A shallow copy: the new row does not share the source row's object.
                    item = GetType(Object).GetMethod("MemberwiseClone", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(item, Nothing)
                End If
                list.Insert(target + added, item)
            Else
                Dim nr As DataGridViewRow
                If mode = DropAnotherGrid_DropedMyRowMode.行移動 Then
                    src.Rows.Remove(r)
                    nr = r
                Else
                    nr = DirectCast(r.Clone(), DataGridViewRow)
                    For c = 0 To Math.Min(r.Cells.Count, nr.Cells.Count) - 1
                        nr.Cells(c).Value = r.Cells(c).Value
                    Next
                End If
                Me.Rows.Insert(target + added, nr)
            End If
            added += 1
        Next
        If added = 0 Then Exit Sub
        SelectRows(target, added)
        Select Case mode
            Case DropAnotherGrid_DropedMyRowMode.TopMove, DropAnotherGrid_DropedMyRowMode.TopEnd
                Me.FirstDisplayedScrollingRowIndex = target
        End Select
        bln検証結果_ドラッグ行移動_シャロコピーデータ重複追加の防止チェック = True
    End Sub

    ''' <summary>Makes the first of the rows current and selects them all.</summary>
    Private Sub SelectRows(first As Integer, count As Integer)
        If first < 0 OrElse first >= Me.Rows.Count Then Exit Sub
        Dim col = If(Me.CurrentCell IsNot Nothing AndAlso Me.Columns(Me.CurrentCell.ColumnIndex).Visible, Me.CurrentCell.ColumnIndex,
                     Me.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Index).DefaultIfEmpty(-1).First)
        If col < 0 Then Exit Sub
        Me.CurrentCell = Me.Rows(first).Cells(col)
        Me.ClearSelection()
        For i = first To Math.Min(first + count, Me.Rows.Count) - 1
            Me.Rows(i).Selected = True
        Next
    End Sub
#End Region

#Region "Keys"
    Private searchWord As String = ""

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Not U_Search_キー入力検索使用 OrElse Char.IsControl(e.KeyChar) OrElse Me.IsCurrentCellInEditMode Then Exit Sub
        If Me.CurrentCell Is Nothing Then Exit Sub
        If TimerSearch_キー入力検索 Is Nothing Then
            TimerSearch_キー入力検索 = New Timer With {.Interval = 1000}
            AddHandler TimerSearch_キー入力検索.Tick, Sub()
                                                   TimerSearch_キー入力検索.Stop()
                                                   searchWord = ""
                                               End Sub
        End If
        TimerSearch_キー入力検索.Stop()
        searchWord &= e.KeyChar
        TimerSearch_キー入力検索.Start()
        e.Handled = True
        Search_キー入力検索(searchWord)
    End Sub

    ''' <summary>Selects the first row, from the current row on (wrapping round), whose current-column
    ''' text starts with the word. A single character starts at the next row, so repeating it steps on.</summary>
    Private Function Search_キー入力検索(word As String) As Boolean
        If Me.CurrentCell Is Nothing OrElse Me.Rows.Count = 0 Then Return False
        Dim col = Me.CurrentCell.ColumnIndex
        Dim start = Me.CurrentCell.RowIndex + If(word.Length = 1, 1, 0)
        For n = 0 To Me.Rows.Count - 1
            Dim i = (start + n) Mod Me.Rows.Count
            If Not Me.Rows(i).Visible Then Continue For
            If Convert.ToString(Me.Rows(i).Cells(col).FormattedValue).StartsWith(word, StringComparison.CurrentCultureIgnoreCase) Then
                Me.CurrentCell = Me.Rows(i).Cells(col)
                Return True
            End If
        Next
        Return False
    End Function

    Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
        ' A key a KeyDown handler has handled is not the grid's to process (Mono's OnKeyDown would still delete rows on Delete).
        If e.Handled Then Return True
        If Me.CurrentCell IsNot Nothing AndAlso Me.Rows.Count > 1 AndAlso e.Modifiers = Keys.None Then
            Dim col = Me.CurrentCell.ColumnIndex
            If e.KeyCode = Keys.Up AndAlso 行選択_先頭行To最終行 AndAlso Me.CurrentCell.RowIndex = 0 Then
                Me.CurrentCell = Me.Rows(Me.Rows.Count - 1).Cells(col)
                Return True
            End If
            If e.KeyCode = Keys.Down AndAlso 行選択_最終行To先頭行 AndAlso Me.CurrentCell.RowIndex = Me.Rows.Count - 1 Then
                Me.CurrentCell = Me.Rows(0).Cells(col)
                Return True
            End If
        End If
        Return MyBase.ProcessDataGridViewKey(e)
    End Function
#End Region

End Class
