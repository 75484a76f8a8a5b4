''' <summary>
''' Keeps a list of earlier entries for one target input control and shows them in a grid inside a
''' top-most popup placed just below that control. Setting 対象コントロール hooks that control's click, key
''' and focus events: a click, Enter or Down sizes the popup to its content through Grid_サイズ調整 and
''' shows it, and losing focus to anything but the popup hides it again. Picking a row copies its 内容
''' into the control's text, and clicking the 削除 column removes the row and raises RowDeleteAfter.
''' AddRow_内容 inserts new text at the top or bumps an existing entry, renumbers 順序 and rebinds the
''' grid. Grid_サイズ調整 and AddRow_内容 re-read lstAutoComplete from the grid's DataSource before using
''' it, so the grid binding decides which list they work on.
''' </summary>
<System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design", GetType(System.ComponentModel.Design.IDesigner))>
Public Class UC_AutoComplete
    ''' <summary>
    ''' Backing list bound to the grid; AddRow_内容 replaces it with a newly sorted list on every add.
    ''' </summary>
    Dim AutoCompleteList As New SystemCommon.SortableBindingList(Of ET_AutoComplete)
    ''' <summary>
    ''' Starts as a bare Control so width and position reads work before a real target is set; the
    ''' popup's width and screen position come from this control.
    ''' </summary>
    Dim _対象コントロール As New Control
    ''' <summary>
    ''' The setter rebinds the grid so the new list shows at once.
    ''' </summary>
    Public Property lstAutoComplete As SystemCommon.SortableBindingList(Of ET_AutoComplete)
        Get
            Return AutoCompleteList
        End Get
        Set(value As SystemCommon.SortableBindingList(Of ET_AutoComplete))
            AutoCompleteList = value
            dgvAutoComplete.DataSource = AutoCompleteList
        End Set
    End Property
    Public Property 対象コントロール As Control
        Get
            Return _対象コントロール
        End Get
        Set(value As Control)
            ' Sizes the 内容 column to the target's width as a starting point, then hooks the events
            ' that open and close the popup. The handlers are added each time this setter runs.
            _対象コントロール = value
            ' Columns are found by name here and throughout, so their order in the grid does not
            ' matter.
            For i = 0 To dgvAutoComplete.ColumnCount - 1
                Select Case dgvAutoComplete.Columns(i).Name
                    Case "内容"
                        dgvAutoComplete.Columns(i).Width = 対象コントロール.Width
                End Select
            Next

            AddHandler 対象コントロール.Click, AddressOf 対象コントロール_Click
            AddHandler 対象コントロール.Enter, AddressOf 対象コントロール_Enter
            AddHandler 対象コントロール.Leave, AddressOf 対象コントロール_Leave
            AddHandler 対象コントロール.LostFocus, AddressOf 対象コントロール_LostFocus
            AddHandler 対象コントロール.KeyDown, AddressOf 対象コントロール_KeyDown
        End Set
    End Property
    Public Property AllowUserToOrderRows As Boolean
        Get
            Return Me.dgvAutoComplete.AllowUserToOrderRows
        End Get
        Set(value As Boolean)
            Me.dgvAutoComplete.AllowUserToOrderRows = value
        End Set
    End Property
    Public Property AllowDropAnotherGrid As Boolean
        Get
            Return Me.dgvAutoComplete.AllowDropAnotherGrid
        End Get
        Set(value As Boolean)
            Me.dgvAutoComplete.AllowDropAnotherGrid = value
        End Set
    End Property
    Public Property AllowUserToDeleteRows As Boolean
        Get
            Return Me.dgvAutoComplete.AllowUserToDeleteRows
        End Get
        Set(value As Boolean)
            Me.dgvAutoComplete.AllowUserToDeleteRows = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this only swaps the field; the new grid gets no list binding and no SetGrid_Default
    ''' styling from this setter.
    ''' </summary>
    Public Property DataGridView As UC_DataGridView
        Get
            Return Me.dgvAutoComplete
        End Get
        Set(value As UC_DataGridView)
            Me.dgvAutoComplete = value
        End Set
    End Property
    ''' <summary>
    ''' 【UserControl】内容の手動リネーム可かどうかを示します。列「内容」を手入力で編集可能になります。
    ''' </summary>
    <System.ComponentModel.Description("【UserControl】内容の手動リネーム可かどうかを示します。列「内容」を手入力で編集可能になります。")>
    Public Property 内容リネーム可否 As Boolean
        Get
            ' Editable means the 内容 column is not ReadOnly; with no 内容 column the result is False.
            For i = 0 To dgvAutoComplete.ColumnCount - 1
                Select Case dgvAutoComplete.Columns(i).Name
                    Case "内容"
                        Return IIf(dgvAutoComplete.Columns(i).ReadOnly = True, False, True)
                End Select
            Next
            Return False
        End Get
        Set(value As Boolean)
            ' Inverse of the getter: True clears ReadOnly on 内容, False sets it. Nothing happens if
            ' the column does not exist.
            For i = 0 To dgvAutoComplete.ColumnCount - 1
                Select Case dgvAutoComplete.Columns(i).Name
                    Case "内容"
                        dgvAutoComplete.Columns(i).ReadOnly = IIf(value = False, True, False)
                End Select
            Next
        End Set
    End Property
    ''' <summary>
    ''' Row cap for the popup height in Grid_サイズ調整. With 0 or less, the height is not set while rows
    ''' exist.
    ''' </summary>
    Public Property 最大表示行数 As Integer = 10
    ''' <summary>
    ''' When True, deleting a row asks Yes/No first; only an explicit No keeps the row.
    ''' </summary>
    Public Property 削除前確認メッセージ表示 As Boolean = False
    ''' <summary>
    ''' 【UserControl】追加アイテムが既にリストに存在していた場合に、
    ''' そのアイテムをリストの先頭表示にするかを示します。
    ''' </summary>
    <System.ComponentModel.Description("【UserControl】追加アイテムが既にリストに存在していた場合に、" & vbCrLf & "そのアイテムをリストの先頭表示にするかを示します。")>
    Public Property 追加時の更新アイテム先頭表示 As Boolean = True
    ''' <summary>
    ''' 【UserControl】列を表示するかどうかを示します。
    ''' </summary>
    <System.ComponentModel.Description("【UserControl】列を表示するかどうかを示します。")>
    Public Property VisibleColumnsHeader As Boolean = True
    ''' <summary>
    ''' 【UserControl】列「順序」を表示するかどうかを示します。
    ''' </summary>
    <System.ComponentModel.Description("【UserControl】列「順序」を表示するかどうかを示します。")>
    Public Property Visible順序 As Boolean = False
    ''' <summary>
    ''' 【UserControl】列「選択回数」を表示するかどうかを示します。
    ''' </summary>
    <System.ComponentModel.Description("【UserControl】列「選択回数」を表示するかどうかを示します。")>
    Public Property Visible選択回数 As Boolean = False


    Public Sub New()


        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.AutoSize = True
        dgvAutoComplete.Dock = DockStyle.Fill
        dgvAutoComplete.AllowUserToDeleteRows = False
        SetGrid_Default()
        ' Binds the grid to the initially empty list so later reads of DataSource return a list.
        dgvAutoComplete.DataSource = lstAutoComplete
    End Sub

    Private Sub UC_AutoComplete_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Applies the look and per-column settings, reading VisibleColumnsHeader, Visible順序,
    ''' Visible選択回数 and 内容リネーム可否 at the time of the call.
    ''' </summary>
    Public Sub SetGrid_Default()
        dgvAutoComplete.ColumnHeadersVisible = VisibleColumnsHeader
        dgvAutoComplete.DefaultCellStyle.SelectionBackColor = Color.CornflowerBlue
        dgvAutoComplete.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)

        dgvAutoComplete.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        dgvAutoComplete.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgvAutoComplete.AllowUserToOrderRows = True
        dgvAutoComplete.AllowDropAnotherGrid = False
        dgvAutoComplete.AllowDragRowsDragDropImageColomn = True

        dgvAutoComplete.AllowUserToAddRows = False
        dgvAutoComplete.AllowUserToResizeRows = False
        dgvAutoComplete.RowHeadersVisible = False

        dgvAutoComplete.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvAutoComplete.MultiSelect = False
        dgvAutoComplete.行選択_先頭行To最終行 = True
        dgvAutoComplete.行選択_最終行To先頭行 = True

        dgvAutoComplete.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgvAutoComplete.BackColor = Color.White

        For i = 0 To dgvAutoComplete.ColumnCount - 1
            Select Case dgvAutoComplete.Columns(i).Name
                Case "内容"
                    ' 内容リネーム可否 reads this same column's ReadOnly, so this branch keeps whatever
                    ' editability 内容 already has. Every other column is made read-only.
                    If 内容リネーム可否 Then
                        dgvAutoComplete.Columns(i).ReadOnly = False
                    Else
                        dgvAutoComplete.Columns(i).ReadOnly = True
                    End If
                Case Else
                    dgvAutoComplete.Columns(i).ReadOnly = True
            End Select

            Select Case dgvAutoComplete.Columns(i).Name
                Case "ドラッグアンドドロップ", "削除", "順序"
                    dgvAutoComplete.Columns(i).HeaderText = ""
            End Select

            Select Case dgvAutoComplete.Columns(i).Name
                Case "内容"
                    dgvAutoComplete.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "削除"
                    dgvAutoComplete.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case "順序"
                    dgvAutoComplete.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select

            ' コントロールID is always hidden. 順序 and 選択回数 are only ever hidden here, so a True flag
            ' leaves their current visibility as it is.
            Select Case dgvAutoComplete.Columns(i).Name
                Case "コントロールID"
                    dgvAutoComplete.Columns(i).Visible = False
                Case "順序"
                    If Visible順序 = False Then dgvAutoComplete.Columns(i).Visible = False
                Case "選択回数"
                    If Visible選択回数 = False Then dgvAutoComplete.Columns(i).Visible = False
            End Select

            ' Fixed widths for the narrow icon-style columns; the others keep their widths until
            ' Grid_サイズ調整 sets 内容.
            Select Case dgvAutoComplete.Columns(i).Name
                Case "ドラッグアンドドロップ"
                    dgvAutoComplete.Columns(i).Width = 24
                Case "削除"
                    dgvAutoComplete.Columns(i).Width = 36
                Case Else

            End Select

            Select Case dgvAutoComplete.Columns(i).Name
                Case "削除"
                    dgvAutoComplete.Columns(i).Resizable = DataGridViewTriState.NotSet
            End Select

            Select Case dgvAutoComplete.Columns(i).Name
                Case "削除"
                    dgvAutoComplete.Columns(i).Resizable = DataGridViewTriState.NotSet
            End Select

        Next
    End Sub
    ''' <summary>
    ''' Sizes the popup to its content: 内容 becomes as wide as the widest text plus 36, or the
    ''' target's width if that is larger, and the other visible columns add their widths. For
    ''' example, text 150 wide gives 186, which beats a 120-wide target; with drag 24 and 削除 36
    ''' visible the sum is 246, plus two border widths.
    ''' </summary>
    Public Sub Grid_サイズ調整()

        ' Re-read so the measurement covers exactly what the grid is showing.
        lstAutoComplete = dgvAutoComplete.DataSource

        Dim size As Size
        Dim widths As New List(Of Integer)
        For rowindex As Integer = 0 To lstAutoComplete.Count - 1
            size = TextRenderer.MeasureText(lstAutoComplete(rowindex).内容, dgvAutoComplete.DefaultCellStyle.Font)
            widths.Add(size.Width + 36)
        Next

        ' Largest measured width, or 0 for an empty list, in which case 内容 takes the target's
        ' width.
        Dim v = widths.OrderByDescending(Function(l) l).ToList.FirstOrDefault

        ' s holds 内容's width plus the widths of the other visible columns.
        Dim s As New List(Of Integer)
        For i As Integer = 0 To dgvAutoComplete.ColumnCount - 1
            Select Case dgvAutoComplete.Columns(i).Name
                Case "内容"
                    If 対象コントロール.Width < v Then

                        s.Add(v)
                        dgvAutoComplete.Columns(i).Width = v

                    Else
                        s.Add(対象コントロール.Width)
                        dgvAutoComplete.Columns(i).Width = 対象コントロール.Width

                    End If
                Case Else
                    If dgvAutoComplete.Columns(i).Visible Then
                        s.Add(dgvAutoComplete.Columns(i).Width)
                    End If
            End Select
        Next

        If VisibleColumnsHeader Then
            Me.Width = s.Sum + SystemInformation.BorderSize.Width * 2

        Else

            ' Without headers the width is summed again over visible columns only. When 内容 is
            ' visible the two sums are equal and the width is set; when 内容 is hidden this sum is
            ' smaller and the width is left unchanged.
            Dim sVisibleColumns As New List(Of Integer)
            For i As Integer = 0 To dgvAutoComplete.ColumnCount - 1
                If dgvAutoComplete.Columns(i).Visible Then
                    sVisibleColumns.Add(dgvAutoComplete.Columns(i).Width)
                End If
            Next

            If sVisibleColumns.Sum >= s.Sum Then
                Me.Width = sVisibleColumns.Sum + SystemInformation.BorderSize.Width * 2

            End If


        End If


        ' With rows the height covers up to 最大表示行数 of them; with none it is one row template tall.
        If dgvAutoComplete.Rows.Count > 0 Then

            ' The height fits the rows, up to 最大表示行数 of them. For example, 5 rows
            ' of 21 give 105 plus two border heights, plus the header height when shown. With more
            ' rows the height fits 最大表示行数 rows and the width grows by the scroll bar.
            If 最大表示行数 > 0 Then
                Me.Height = dgvAutoComplete.RowTemplate.Height * Math.Min(最大表示行数, lstAutoComplete.Count) + SystemInformation.BorderSize.Height * 2

                If VisibleColumnsHeader Then
                    Me.Height = Me.Height + dgvAutoComplete.ColumnHeadersHeight
                End If

            End If

            ' More rows than the cap means a vertical scroll bar, so its width is added to keep
            ' the columns from being squeezed.
            If 最大表示行数 < lstAutoComplete.Count Then

                Me.Width = Me.Width + SystemInformation.VerticalScrollBarWidth


            End If

        Else
            Me.Height = dgvAutoComplete.RowTemplate.Height

        End If
    End Sub

    ''' <summary>
    ''' The size is recomputed on every key press. Enter or Down opens the list and activates the
    ''' popup so that following keys can go to it.
    ''' </summary>
    Private Sub 対象コントロール_KeyDown(sender As Object, e As KeyEventArgs)

        Grid_サイズ調整()

        Select Case e.KeyCode
            Case Keys.Enter, Keys.Down
                Display_AutoComplete一覧表示()
                Me.Activate()

        End Select
    End Sub
    Private Sub 対象コントロール_Click(sender As Object, e As EventArgs)
        Display_AutoComplete一覧表示()
    End Sub
    ''' <summary>
    ''' Runs the show pass twice: the first shows the popup, returns focus to the target and hides
    ''' it again; the second leaves it visible with focus on the target. The popup sits 2 pixels
    ''' left of the control and its top 2 pixels above the control's bottom: a control at screen
    ''' (100, 200) and 23 high gives (98, 221).
    ''' </summary>
    Public Sub Display_AutoComplete一覧表示()
        Grid_サイズ調整()
        For i As Integer = 0 To 1

            Dim p As Point = 対象コントロール.PointToScreen(New Point(0, 0))
            Me.Location = New Point(p.X - 2, p.Y - 2 + 対象コントロール.Height)
            Me.Show()
            対象コントロール.Focus()
            If i = 0 Then
                Me.Visible = False
            End If

        Next
    End Sub

    Private Sub 対象コントロール_Enter(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' Hides only when focus has really left the target. The current cell's value is saved to its
    ''' Tag and any edit is committed before hiding.
    ''' </summary>
    Private Sub 対象コントロール_Leave(sender As Object, e As EventArgs)
        If 対象コントロール.Focused = False Then

            SetData_入力前値()
            DataGridView.EndEdit()
            Me.Visible = False
        End If

    End Sub
    Private Sub 対象コントロール_LostFocus(sender As Object, e As EventArgs)
        ' Mono raises no Leave when the box's pane is hidden, and on Tab raises it while the box still has
        ' the focus: focus that goes anywhere but this popup hides it as Leave does.
        If Not Me.ContainsFocus Then 対象コントロール_Leave(sender, e)
    End Sub
    ''' <summary>
    ''' The same close step as the target's Leave, for when the popup itself loses focus and the
    ''' target did not take it.
    ''' </summary>
    Private Sub UC_AutoComplete_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus

        If 対象コントロール.Focused = False Then
            SetData_入力前値()
            DataGridView.EndEdit()
            Me.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Nothing happens when either argument is Nothing or only blanks. Otherwise the entry is added
    ''' or bumped, the list is re-sorted by 順序 and rebound, and focus returns to the target.
    ''' </summary>
    Public Sub AddRow_内容(strコントロールID As String, str内容 As String)
        ' Always True, so Case booL制御 below acts as Case True.
        Dim booL制御 As Boolean = True
        If IsNothing(strコントロールID) = False AndAlso strコントロールID.Trim <> "" Then
            If IsNothing(str内容) = False AndAlso str内容.Trim <> "" Then

                Dim _strコントロールID As String = strコントロールID
                Dim _str内容 As String = str内容
                dgvAutoComplete.BringToFront()
                ' Works on the list the grid is actually bound to.
                lstAutoComplete = dgvAutoComplete.DataSource
                Dim intNextリストID As Integer
                ' An empty list gives 1, the same as the per-ID formula below would.
                If lstAutoComplete.Count = 0 Then
                    intNextリストID = 1
                Else
                    ' IDs count per control ID: the next one is the highest リストID for that ID
                    ' plus 1, so 1, 2 and 5 give 6. The first row for a control ID gets 1.
                    intNextリストID = lstAutoComplete.Where(Function(w) w.コントロールID = _strコントロールID).Select(Function(m) m.リストID).DefaultIfEmpty(0).Max() + 1
                End If
                ' The duplicate test matches 内容 within the same control ID.
                If lstAutoComplete.Where(Function(w) w.コントロールID = _strコントロールID AndAlso w.内容 = _str内容).Count = 0 Then

                    Dim Row As New ET_AutoComplete
                    Row.リストID = intNextリストID
                    Row.コントロールID = _strコントロールID
                    Row.内容 = _str内容

                    ' The new row goes first, then 順序 is renumbered 0..n-1 over all rows of every
                    ' control ID, so rows with 順序 0 and 1 become 1 and 2 and the new row is 0.
                    lstAutoComplete.Insert(0, Row)
                    For i = 0 To lstAutoComplete.Count - 1
                        lstAutoComplete(i).順序 = i
                    Next

                Else

                    ' For an existing entry 選択回数 rises by one. With False the order is kept. With
                    ' True the entry gets 順序 0 and the other rows of the same control ID get 1, 2,
                    ' … in list order (A, B, C with B added gives B 0, A 1, C 2). Rows of other
                    ' IDs keep their 順序 and may tie with these.
                    Select Case 追加時の更新アイテム先頭表示
                        Case False

                            lstAutoComplete.Where(Function(w) w.コントロールID = _strコントロールID And w.内容 = _str内容).ToList.ForEach(Sub(f)

                                                                                                                        f.選択回数 += 1
                                                                                                                    End Sub)
                        Case booL制御
                            Dim intUp順序 As Integer = 0
                            lstAutoComplete.Where(Function(w) w.コントロールID = _strコントロールID And w.内容 = _str内容).ToList.ForEach(Sub(f)
                                                                                                                        f.順序 = intUp順序
                                                                                                                        f.選択回数 += 1
                                                                                                                    End Sub)
                            lstAutoComplete.Where(Function(w) w.コントロールID = _strコントロールID And w.内容 <> _str内容).ToList.ForEach(Sub(f)
                                                                                                                                               intUp順序 += 1
                                                                                                                                               f.順序 = intUp順序
                                                                                                                                           End Sub)
                    End Select

                End If

                ' Rebuilds the list sorted by 順序 and rebinds it. OrderBy is stable, so rows with
                ' equal 順序 keep their previous relative order.
                lstAutoComplete = New SystemCommon.SortableBindingList(Of ET_AutoComplete)(lstAutoComplete.OrderBy(Function(o) o.順序).ToList)
                dgvAutoComplete.DataSource = lstAutoComplete

                Grid_サイズ調整()
                対象コントロール.Focus()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Both calls check the current cell's column: a click on コントロールID, 内容 or 選択回数 copies the text,
    ''' a click on 削除 deletes, and no column does both.
    ''' </summary>
    Private Sub dgvAutoComplete_Click(sender As Object, e As EventArgs) Handles dgvAutoComplete.Click
        SelectRow_AutoCompleteItem()
        RowDelete_dgvAutoComplete選択行削除()
    End Sub
    ''' <summary>
    ''' Carries the リストID of the removed row, which the handler can use to remove the same entry
    ''' from its own store.
    ''' </summary>
    Public Event RowDeleteAfter(int削除リストID As Integer)
    Public Overridable Sub RowDelete_dgvAutoComplete選択行削除()
        If IsNothing(dgvAutoComplete.CurrentCell) = False Then
            If dgvAutoComplete.CurrentCell.RowIndex > -1 Then
                Dim intカレントセル_行 As Integer = dgvAutoComplete.CurrentCell.RowIndex
                Dim intカレントセル_列 As Integer = dgvAutoComplete.CurrentCell.ColumnIndex
                Dim int削除対象のリストID As Integer = -1

                Select Case dgvAutoComplete.Columns(intカレントセル_列).Name
                    Case "削除"


                        ' OrElse skips the message box when no confirmation is wanted. Any answer
                        ' other than No goes on to delete.
                        If 削除前確認メッセージ表示 = False OrElse MsgBox("削除しますか？" & vbCrLf & "[" & dgvAutoComplete.GetCell(intカレントセル_行, "内容").Value & "]",
                           MsgBoxStyle.Question + MsgBoxStyle.YesNo, "削除前の確認") <> MsgBoxResult.No Then

                            ' The grid row index is used as the list index, which holds while the
                            ' grid shows the bound list in its own order.
                            int削除対象のリストID = lstAutoComplete(intカレントセル_行).リストID
                            ' Removed from the bound list, which the grid follows (Mono's grid does not
                            ' pass its own row removal on to the list).
                            lstAutoComplete.RemoveAt(intカレントセル_行)
                            Grid_サイズ調整()

                            RaiseEvent RowDeleteAfter(int削除対象のリストID)
                        End If


                End Select

                ' Keeps the popup shown after any grid click, whether or not a row was deleted.
                Me.Show()
            End If
        End If
    End Sub

    <System.ComponentModel.Description("【UserEvent】UC_DataGridView.CellClickイベントを発生します。")>
    Public Event MouseMoveBefore(sender As Object, e As MouseEventArgs)
    Private Sub dgvAutoComplete_MouseMoveBefore(sender As Object, e As MouseEventArgs) Handles dgvAutoComplete.MouseMoveBefore
        RaiseEvent MouseMoveBefore(sender, e)

        ' While the left button is held, the current row's text is copied again as the mouse moves
        ' over the grid.
        If e.Button = MouseButtons.Left Then
            SelectRow_AutoCompleteItem()
        End If
    End Sub
    ''' <summary>
    ''' Moving the selection, for example with the arrow keys, copies the new row's text into the
    ''' target right away.
    ''' </summary>
    Private Sub dgvAutoComplete_SelectionChanged(sender As Object, e As EventArgs) Handles dgvAutoComplete.SelectionChanged
        SelectRow_AutoCompleteItem()

    End Sub
    ''' <summary>
    ''' Copies the current row's 内容 into the target's text when the current cell is in コントロールID, 内容
    ''' or 選択回数. It does nothing when there is no current cell or no list.
    ''' </summary>
    Public Sub SelectRow_AutoCompleteItem()
        If IsNothing(dgvAutoComplete.CurrentCell) = False Then
            If dgvAutoComplete.CurrentCell.RowIndex > -1 Then
                If IsNothing(lstAutoComplete) = False Then
                    Dim intカレントセル_行 As Integer = dgvAutoComplete.CurrentCell.RowIndex
                    Dim intカレントセル_列 As Integer = dgvAutoComplete.CurrentCell.ColumnIndex

                    Select Case dgvAutoComplete.Columns(intカレントセル_列).Name
                        Case "コントロールID", "内容", "選択回数"
                            対象コントロール.Text = lstAutoComplete(intカレントセル_行).内容
                            ' Wraps the counter: once it reaches 999999999 it is reset to 1, so it
                            ' stays within Integer range.
                            If dgvAutoComplete.GetCell(intカレントセル_行, "選択回数").Value >= 999999999 Then
                                dgvAutoComplete.GetCell(intカレントセル_行, "選択回数").Value = 1
                            End If

                    End Select

                End If
            End If
        End If
    End Sub

    Public Event KeyDownAfter(sender As Object, e As KeyEventArgs)
    ''' <summary>
    ''' Enter and Escape both hide the popup. Only Enter is marked handled, so the grid does no
    ''' further Enter processing. KeyDownAfter is raised for every key, after any hiding.
    ''' </summary>
    Private Sub dgvAutoComplete_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvAutoComplete.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Escape

                Me.Visible = False
                If e.KeyCode = Keys.Enter Then
                    e.Handled = True
                End If
        End Select


        RaiseEvent KeyDownAfter(sender, e)



    End Sub
    ''' <summary>
    ''' Returns a new list of the entries whose 内容 equals the given name, across all control IDs; it
    ''' is empty when none match.
    ''' </summary>
    Public Function IsExist_Autocompleteプレイリスト(strプレイリスト名 As String) As SystemCommon.SortableBindingList(Of ET_AutoComplete)
        Return New SystemCommon.SortableBindingList(Of ET_AutoComplete)(lstAutoComplete.Where(Function(w) w.内容 = strプレイリスト名).ToList)
    End Function
    ''' <summary>
    ''' Stores the current cell's value in that cell's Tag as the value before input. It is called
    ''' on validation and when the target or popup loses focus.
    ''' </summary>
    Public Sub SetData_入力前値()
        If IsNothing(dgvAutoComplete.CurrentCell) = False Then

            dgvAutoComplete.Rows(dgvAutoComplete.CurrentCell.RowIndex).Cells(dgvAutoComplete.CurrentCell.ColumnIndex).Tag = dgvAutoComplete.Rows(dgvAutoComplete.CurrentCell.RowIndex).Cells(dgvAutoComplete.CurrentCell.ColumnIndex).Value
        End If
    End Sub


    <System.ComponentModel.Description("【UserEvent】UC_DataGridView.CellClickイベントを発生します。")>
    Public Event CellClick(sender As Object, e As DataGridViewCellEventArgs)
    Private Sub dgvAutoComplete_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAutoComplete.CellClick
        RaiseEvent CellClick(sender, e)

    End Sub

    <System.ComponentModel.Description("【UserEvent】UC_DataGridView.CellContentClickイベントを発生します。")>
    Public Event CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
    Private Sub dgvAutoComplete_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAutoComplete.CellContentClick

        RaiseEvent CellContentClick(sender, e)

    End Sub
    <System.ComponentModel.Description("【UserEvent】UC_DataGridView.CellContentClickイベントを発生します。")>
    Public Event CellLeave(sender As Object, e As DataGridViewCellEventArgs)
    Private Sub dgvAutoComplete_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAutoComplete.CellLeave
        RaiseEvent CellLeave(sender, e)

    End Sub
    <System.ComponentModel.Description("【UserEvent】UC_DataGridView.CellValidatingイベントを発生します。")>
    Public Event CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
    ''' <summary>
    ''' Subscribers run before the Tag is updated, so during their handler the Tag still holds the
    ''' value saved at the last call.
    ''' </summary>
    Private Sub dgvAutoComplete_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvAutoComplete.CellValidating
        RaiseEvent CellValidating(sender, e)
        SetData_入力前値()
    End Sub
    <System.ComponentModel.Description("【UserEvent】UC_DataGridView.CellValueChangedイベントを発生します。")>
    Public Event CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
    Private Sub dgvAutoComplete_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAutoComplete.CellValueChanged
        RaiseEvent CellValueChanged(sender, e)
    End Sub

    <System.ComponentModel.Description("【UserEvent】UC_DataGridView.DragDropAfterイベントを発生します。")>
    Public Event DragDropAfter(sender As Object, e As DragEventArgs)
    ''' <summary>
    ''' Passed on unchanged so the owner can react after rows are reordered by drag and drop.
    ''' </summary>
    Private Sub dgvAutoComplete_DragDropAfter(sender As Object, e As DragEventArgs) Handles dgvAutoComplete.DragDropAfter
        RaiseEvent DragDropAfter(sender, e)
    End Sub
End Class
