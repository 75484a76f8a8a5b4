' Menu, mouse and key handlers for the playlist grid dgvPlayList: moving, deleting and selecting
' rows, copying an order number, and switching between standard and random order. Moves and
' deletes work on lstPlayListSel, a deep copy of the grid's data source, and rebind the grid from
' it. They then call SetData_プレイリスト_並替え時編集 to renumber the order before restoring the selection or
' scroll position. Deletes also remove rows from lstPlayListAll and merge it again with the
' current list. Option Compare Text makes the string = and <> tests below, such as the "P1" status
' and file-name matches, case-insensitive.
Option Compare Text

Imports WeifenLuo.WinFormsUI.Docking
Imports DataAccess
Imports Repository
Imports SystemCommon.CM_Utility
Imports SystemCommon
Imports UserControl

Partial Public Class F0006プレイリスト
    Inherits UC_Form

#Region "行移動"
    ''' <summary>
    ''' 選択行を移動(選択行が下記行番号に移動して他は繰り下げ)
    ''' </summary>
    ''' <param name="int移動先行番号"></param>
    ''' <returns></returns>
    Public Function 選択行移動(int移動先行番号 As Integer, Optional bln次に再生 As Boolean = False) As Boolean

        '選択行より上の行に選択行を移動
        Dim lstPlayListSel_Copy As List(Of String)
        ' The top visible row is kept so the scroll position can be restored after the list is
        ' rebuilt. The first scrolling row is that row (Mono leaves FirstDisplayedCell unset).
        Dim int再選択行番号 As Integer = dgvPlayList.FirstDisplayedScrollingRowIndex
        ' Counts the selected rows that lie above the first visible row; the play-next branch
        ' subtracts this count to keep the view steady.
        Dim int選択行より上の行数 As Integer = 0
        Dim intSelectRowsCount As Integer = dgvPlayList.SelectedRows.Count
        Dim int現在選択行 As Integer
        Dim int選択行並び順 As Integer

        '再生行を移動
        If IsNothing(dgvPlayList.CurrentRow) OrElse IsNothing(dgvPlayList.CurrentCell) Then
            CM_Log.WriteFormat("[ ERROR ]", "◆◆◆◆◆　アートイメージの処理でエラーとなるやつ　◆◆◆◆◆")
            Return False
        End If


        ' int現在選択行 starts at the current cell's row and is overwritten only when moved rows are
        ' inserted, so with no selection the current row is restored as it was.
        int現在選択行 = dgvPlayList.CurrentCell.RowIndex
        int選択行並び順 = CType(lstPlayListSel(dgvPlayList.CurrentRow.Index), MD_T_ミュージック).並び順

        '選択されたイテムを特定
        lstPlayListSel_Copy = New List(Of String)

        'ディープコピー
        lstPlayListSel = CM_Utility.DeepCopy_Entity(dgvPlayList.DataSource)
        ' int移動先行番号 is an order number (並び順), not a row index. A selected row that already holds
        ' that number is the anchor and is skipped, so selecting only the target row leaves
        ' nothing to move and returns False.
        If intSelectRowsCount > 0 Then
            For ii As Integer = 0 To intSelectRowsCount - 1
                If CType(lstPlayListSel(dgvPlayList.SelectedRows(ii).Index), MD_T_ミュージック).並び順 = int移動先行番号 Then Continue For
                lstPlayListSel_Copy.Add(lstPlayListSel(dgvPlayList.SelectedRows(ii).Index).フォルダファイル名)
                If dgvPlayList.SelectedRows(ii).Index < int再選択行番号 Then int選択行より上の行数 += 1
            Next

            '移動対象が無い場合は抜ける
            If lstPlayListSel_Copy.Count = 0 Then Return False
        End If

        Dim ListItem = lstPlayListSel

        If intSelectRowsCount > 0 Then
            ' Rows are split by file name, so any row sharing a file name with a selected row goes
            ' to the moved set, while the anchor row stays in the unselected set. Both sets are
            ' deep copies in their current order.
            Dim lstPlayListSel_Selected = CM_Utility.DeepCopy_Entity(ListItem.
                                            Where(Function(ii) lstPlayListSel_Copy.Contains(ii.フォルダファイル名) AndAlso ii.並び順 <> int移動先行番号).
                                            ToList)
            Dim lstPlayListSel_NoSelected = CM_Utility.DeepCopy_Entity(ListItem.
                                            Where(Function(ii) Not lstPlayListSel_Copy.Contains(ii.フォルダファイル名) OrElse ii.並び順 = int移動先行番号).
                                            ToList)
            '選択項目を移動（定義）
            For ii As Integer = 0 To lstPlayListSel_NoSelected.Count - 1
                ' The loop walks the unselected rows to the anchor. Each insert shifts the anchor
                ' down and ii advances with it, so moved rows keep their relative order: rows A,B
                ' moved to anchor T in X,T,Y give X,A,B,T,Y when False and X,T,A,B,Y when True.
                If CType(lstPlayListSel_NoSelected(ii), MD_T_ミュージック).並び順 = int移動先行番号 Then

                    Dim index As Integer = ii

                    Select Case bln次に再生
                        Case False
                            For Each Item In lstPlayListSel_Selected
                                lstPlayListSel_NoSelected.Insert(ii, Item)
                                ' The new current row is the first moved row: the anchor's old
                                ' index, or one below it when inserting after the anchor.
                                int現在選択行 = index
                                ii += 1
                            Next
                        Case True
                            ''再生中の選択項目が残るように！
                            For Each Item In lstPlayListSel_Selected
                                lstPlayListSel_NoSelected.Insert(ii + 1, Item)
                                int現在選択行 = index + 1
                                ii += 1
                            Next
                    End Select
                    ' Only the first row carrying the target number is used as the anchor.
                    Exit For
                End If
            Next

            '行移動を実施（定義）
            dgvPlayList.DataSource = New SortableBindingList(Of ET_ミュージックリスト)(lstPlayListSel_NoSelected)
        End If

        '並び順を再採番
        Call SetData_プレイリスト_並替え時編集()

        '選択行がはみ出あ場合は戻す
        If int現在選択行 > dgvPlayList.RowCount - 1 Then int現在選択行 = dgvPlayList.RowCount - 1

        '選択行を復元
        Select Case bln次に再生
            ' Without play-next the cursor follows the moved rows; with it only the scroll
            ' position is adjusted. For example, with top row 10 and three rows selected, two of
            ' them above row 10, and target 5, the new top is 10 + 3 - 2 = 11; a target after row
            ' 10 gives 10 - 2 = 8.
            Case False
                Call SetData_プレイリスト_選択行の復元(int現在選択行)
            Case True
                Dim selectedRow As Integer = int再選択行番号
                Select Case True
                    Case int移動先行番号 < int再選択行番号
                        selectedRow = int再選択行番号 + intSelectRowsCount
                    Case int移動先行番号 > int再選択行番号
                        selectedRow = int再選択行番号
                End Select
                dgvPlayList.FirstDisplayedScrollingRowIndex = selectedRow - int選択行より上の行数
        End Select

        ' True is also returned when no rows were selected, after the list has been renumbered.
        Return True
    End Function

    Private Sub tsmi再生中の曲を選択_Click(sender As Object, e As EventArgs) Handles tsmi再生中の曲を選択.Click
        Call SetData_再生中の曲を選択()
    End Sub

    ''' <summary>
    ''' With the flag set, the grid is left untouched and only the index is returned; otherwise the
    ''' playing row becomes current while the current column is kept.
    ''' </summary>
    Public Function SetData_再生中の曲を選択(Optional bln行選択せず行番号のみ取得 As Boolean = False) As Integer
        Dim intRowIndex As Integer = 0
        Dim searchresults As SortableBindingList(Of ET_ミュージックリスト) = CType(dgvPlayList.DataSource, SortableBindingList(Of ET_ミュージックリスト))

        '再生中のIDを取得（同じディレクトリの別の曲が選ばれているかも知れないので）
        Dim indexedList = searchresults.Select(Function(item, index) New With {.Item = item, .Index = index})

        ' Each item is paired with its position and the first "P1" row wins; FirstOrDefault yields
        ' 0 when nothing matches, so the return value alone does not separate row 0 from no
        ' playing row.
        intRowIndex = (
            From x In indexedList
            Where (CType(x.Item, MD_T_ミュージック).ファイル状態区分 = "P1")
            Select x.Index
        ).FirstOrDefault()


        '行選択
        ' 0 is also returned when no row plays, so the cell moves only when a row is marked "P1".
        If Not bln行選択せず行番号のみ取得 AndAlso Not IsNothing(dgvPlayList.CurrentCell) AndAlso searchresults.Any(Function(w) w.ファイル状態区分 = "P1") Then dgvPlayList.CurrentCell = dgvPlayList.Rows(intRowIndex).Cells(dgvPlayList.CurrentCell.ColumnIndex)

        Return intRowIndex
    End Function

    ''' <summary>
    ''' Only updates the label; the Checked state itself is read in dgvPlayList_MouseClick.
    ''' </summary>
    Sub tsmiヘッダソート_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiヘッダソート.CheckedChanged
        Select Case tsmiヘッダソート.Checked
            Case False : tsmiヘッダソート.Text = "ヘッダソート（OFF）"
            Case True : tsmiヘッダソート.Text = "ヘッダソート（ON）"
        End Select
    End Sub

    ''' <summary>
    ''' Layout is suspended around SelectAll so the grid lays out once afterwards.
    ''' </summary>
    Private Sub tsmiすべて選択_Click(sender As Object, e As EventArgs) Handles tsmiすべて選択.Click
        dgvPlayList.SuspendLayout()
        dgvPlayList.SelectAll()
        dgvPlayList.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Copies the current row's 並び順 cell as text; the range check covers a missing current cell or
    ''' a row index outside the grid.
    ''' </summary>
    Private Sub tsmi行Noコピー_Click(sender As Object, e As EventArgs) Handles tsmi行Noコピー.Click
        If Not IsNothing(dgvPlayList.CurrentCell) AndAlso dgvPlayList.CurrentCell.RowIndex > -1 AndAlso dgvPlayList.CurrentCell.RowIndex <= dgvPlayList.RowCount - 1 Then
            Clipboard.SetText(CType(dgvPlayList.GetCell(dgvPlayList.CurrentCell.RowIndex, "並び順").Value, String))
        End If
    End Sub

    Private Sub dgvPlayList_MouseClick(sender As Object, e As MouseEventArgs) Handles dgvPlayList.MouseClick
        Select Case e.Button

            Case MouseButtons.Left
                ' A left click on a column header sets the bound list's SortCancel only while
                ' header sorting is off; any other left click returns early.
                If Not dgvPlayList.IsColumnsHeader_MousePoint OrElse tsmiヘッダソート.Checked Then Exit Sub
                CType(dgvPlayList.DataSource, SortableBindingList(Of ET_ミュージックリスト)).SortCancel = True

            Case MouseButtons.Right
                Select Case True
                    ' A right-click on a header rebuilds the column-settings menu and shows it
                    ' below the pointer, shifted down by one scroll-bar height.
                    Case dgvPlayList.IsColumnsHeader_MousePoint
                        Call SetData_DgvSettingPlayList()
                        Dim MousePoint As New Point(dgvPlayList.MousePointScreen.X, dgvPlayList.MousePointScreen.Y + SystemInformation.HorizontalScrollBarHeight)
                        DgvSettingPlayList.Show(MousePoint)
                    ' On the 再生数 column the number editor is seeded with the cell's value and
                    ' opened above the pointer, offset by its own height.
                    Case Not IsNothing(dgvPlayList.CurrentCell) AndAlso dgvPlayList.Columns(dgvPlayList.CurrentCell.ColumnIndex).Name = "再生数"
                        Dim MousePoint As New Point(dgvPlayList.MousePointScreen.X, dgvPlayList.MousePointScreen.Y - FormContextMenuStrip再生数設定.Height - SystemInformation.HorizontalScrollBarHeight)
                        FormContextMenuStripContents再生数設定.SetControls_数値設定(
                            dgvPlayList.Columns(dgvPlayList.CurrentCell.ColumnIndex).Name,
                            CInt(dgvPlayList.Item(dgvPlayList.CurrentCell.ColumnIndex, dgvPlayList.CurrentRow.Index).Value),
                            dgvPlayList.Font, -1, -1)
                        FormContextMenuStrip再生数設定.Show(MousePoint)
                    ' Anywhere else the general context menu opens at the click point, in grid
                    ' coordinates.
                    Case Else
                        Dim LocalMousePosition As New Point(e.X, e.Y)
                        ContextMenuStrip1.Show(dgvPlayList, LocalMousePosition)
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Refreshes lstPlayListSel and opens the move popup above the pointer, passing the 1-based
    ''' current row and the row count.
    ''' </summary>
    Private Sub tsmi行移動_Click(sender As Object, e As EventArgs) Handles tsmi行移動.Click

        If IsNothing(dgvPlayList.CurrentCell) Then Exit Sub

        '現在の情報を再取得
        lstPlayListSel = CM_Utility.DeepCopy_Entity(dgvPlayList.DataSource)

        '表示設定
        FormContextMenuStripContents行移動設定.SetControls_行移動設定(dgvPlayList.CurrentRow.Index + 1, dgvPlayList.Rows.Count)

        '行移動設定画面表示
        Dim MousePoint As New Point(dgvPlayList.MousePointScreen.X, dgvPlayList.MousePointScreen.Y - FormContextMenuStrip行移動設定.Height - SystemInformation.HorizontalScrollBarHeight)
        FormContextMenuStrip行移動設定.Show(MousePoint)
    End Sub

    ''' <summary>
    ''' Turns on the player's random button and asks the player to set random values again.
    ''' </summary>
    Private Sub tsmiランダム化_Click(sender As Object, e As EventArgs) Handles tsmiランダム化.Click
        MainForm.frmDockミュージックプレイヤー.btnランダム.Checked = True
        MainForm.frmDockミュージックプレイヤー.SetData_ランダム値(True)
    End Sub

    ''' <summary>
    ''' Reorders the grid for the new check state, then renumbers 並び順 to match the displayed order.
    ''' </summary>
    Private Sub tsmiランダムリスト表示_CheckStateChanged(sender As Object, e As EventArgs) Handles tsmiランダムリスト表示.CheckStateChanged
        Call Display_ランダムリスト表示()
        Call SetData_プレイリスト_並替え時編集()
    End Sub

    ''' <summary>
    ''' ランダムリスト表示
    ''' </summary>
    Public Sub Display_ランダムリスト表示()
        ' An empty grid is left as it is. Otherwise a deep copy is sorted by the standard order
        ' key or by the random value and rebound; the title suffix is removed before it is added,
        ' so it appears at most once.
        If Not dgvPlayList.RowCount = 0 Then
            Dim SortListItem = CM_Utility.DeepCopy_Entity(CType(dgvPlayList.DataSource, IList(Of ET_ミュージックリスト)))
            Select Case tsmiランダムリスト表示.Checked
                Case False
                    '通常表示
                    dgvPlayList.DataSource = New SortableBindingList(Of ET_ミュージックリスト)(
                        SortListItem.OrderBy(Function(x) CType(x, MD_T_ミュージック).並び順標準).
                        ToList
                     )
                    Me.Text = Me.Text.Replace(" [ランダム]", "")
                Case True
                    'ランダム表示
                    dgvPlayList.DataSource = New SortableBindingList(Of ET_ミュージックリスト)(
                        SortListItem.OrderBy(Function(x) CType(x, MD_T_ミュージック).ランダム値).
                        ToList
                    )
                    Me.Text = Me.Text.Replace(" [ランダム]", "") & " [ランダム]"
            End Select

            '同期
            If MainForm.frmDockミュージックプレイヤー.アクティブリスト = Title Then
                Select Case tsmiランダムリスト表示.Checked
                    Case False : Call SetData_ランダムボタン同期(False)
                    Case True : Call SetData_ランダムボタン同期(True)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the title suffix, the player's random button and this menu's check mark in step for
    ''' the given state.
    ''' </summary>
    Public Sub SetData_ランダムボタン同期(blnChecked As Boolean)
        Select Case blnChecked
            Case False
                Me.Text = Me.Text.Replace(" [ランダム]", "")
                MainForm.frmDockミュージックプレイヤー.btnランダム.Checked = False
                tsmiランダムリスト表示.Checked = False
            Case True
                Me.Text = Me.Text.Replace(" [ランダム]", "") & " [ランダム]"
                MainForm.frmDockミュージックプレイヤー.btnランダム.Checked = True
                tsmiランダムリスト表示.Checked = True
        End Select
    End Sub
#End Region

#Region "行削除"
    Private Sub tsmiプレイリストから削除_Click(sender As Object, e As EventArgs) Handles tsmiプレイリストから削除.Click
        Call RowDelete_プレイリスト選択行削除()
    End Sub

    ''' <summary>
    ''' Marking the key handled keeps the grid from running its own Delete handling, so only the
    ''' confirmed deletion runs.
    ''' </summary>
    Private Sub dgvPlayList_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvPlayList.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                e.Handled = True
                Call RowDelete_プレイリスト選択行削除()
        End Select
    End Sub

    ''' <summary>
    ''' Deletion happens only when rows are selected and the prompt is not cancelled; in every other
    ''' case the list is still renumbered and the current row restored.
    ''' </summary>
    Public Sub RowDelete_プレイリスト選択行削除()
        '再生行を移動
        If IsNothing(dgvPlayList.CurrentCell) Then Exit Sub

        '現在の情報を再取得
        lstPlayListSel = CM_Utility.DeepCopy_Entity(dgvPlayList.DataSource)
        ' The old current row index is clamped afterwards to the shorter list, becoming -1 if the
        ' list is empty.
        Dim int選択行index As Integer = dgvPlayList.CurrentCell.RowIndex

        '選択行を削除
        If dgvPlayList.SelectedRows.Count > 0 AndAlso MsgBox("プレイリストから選択された曲を行削除します。" & vbCrLf & "※お手持ちの実際のファイルは削除されません。", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "プレイリストより選択された曲を行削除") <> MsgBoxResult.Cancel Then

            '選択されたイテムを特定
            Dim lstListItemSel As New List(Of Integer)

            For ii As Integer = 0 To dgvPlayList.SelectedRows.Count - 1
                lstListItemSel.Add(dgvPlayList.SelectedRows(ii).Index)
            Next

            ' Indices are handled from the bottom up, so each removal leaves the lower indices
            ' still to be handled pointing at their original rows.
            lstListItemSel = lstListItemSel.OrderByDescending(Function(o) o).ToList

            '削除項目を設定
            For Each Item In lstListItemSel
                ' A row is identified by four keys: list ID, list song ID, file name and duplicate
                ' branch number. The first match in lstPlayListAll and the first in lstPlayListSel
                ' are removed.
                For ii As Integer = 0 To lstPlayListSel.Count - 1
                    If lstPlayListSel(ii).リストID <> lstPlayListSel(Item).リストID Then Continue For
                    If lstPlayListSel(ii).リスト曲ID <> lstPlayListSel(Item).リスト曲ID Then Continue For
                    If lstPlayListSel(ii).フォルダファイル名 <> lstPlayListSel(Item).フォルダファイル名 Then Continue For
                    If lstPlayListSel(ii).ファイル重複枝番 <> lstPlayListSel(Item).ファイル重複枝番 Then Continue For

                    '総合プレイリストから削除
                    For iii As Integer = 0 To lstPlayListAll.Count - 1
                        If lstPlayListAll(iii).リストID <> lstPlayListSel(Item).リストID Then Continue For
                        If lstPlayListAll(iii).リスト曲ID <> lstPlayListSel(Item).リスト曲ID Then Continue For
                        If lstPlayListAll(iii).フォルダファイル名 <> lstPlayListSel(Item).フォルダファイル名 Then Continue For
                        If lstPlayListAll(iii).ファイル重複枝番 <> lstPlayListSel(Item).ファイル重複枝番 Then Continue For
                        lstPlayListAll.RemoveAt(iii)
                        Exit For
                    Next

                    'プレイリストから削除
                    lstPlayListSel.RemoveAt(ii)
                    Exit For
                Next
            Next
            ' Here the grid is bound to lstPlayListSel itself, not wrapped in a
            ' SortableBindingList as in the move.
            dgvPlayList.DataSource = lstPlayListSel
            Call Merge_PlayListAll()
        End If

        '並び順を再採番
        Call SetData_プレイリスト_並替え時編集()

        '選択行がはみ出あ場合は戻す
        If int選択行index > dgvPlayList.RowCount - 1 Then int選択行index = dgvPlayList.RowCount - 1

        '選択行を復元
        Call SetData_プレイリスト_選択行の復元(int選択行index)
    End Sub

    ''' <summary>
    ''' Both lists are turned into DataTables and merged by T_プレイリスト.Find_PlayListAll_Merge; a deep
    ''' copy of the result replaces lstPlayListAll. Always returns True.
    ''' </summary>
    Public Function Merge_PlayListAll()
        Dim dtt_01_PLL As DataTable = CM_Utility.Convert_IListToDataTable(lstPlayListAll, True)
        Dim dtt_02_CUR As DataTable = CM_Utility.Convert_IListToDataTable(lstPlayListSel, True)
        Me.lstPlayListAll = CM_Utility.DeepCopy_Entity(T_プレイリスト.Find_PlayListAll_Merge(dtt_01_PLL, dtt_02_CUR, Nothing))
        Return True
    End Function

    Private Sub dgvPlayList_SelectionChanged(sender As Object, e As EventArgs) Handles dgvPlayList.SelectionChanged
        Call SetData_ミュージックメドレー設定リスト()
    End Sub

    ''' <summary>
    ''' The medley settings window receives the grid's rows and current selection only while it is
    ''' visible; otherwise a selection change does nothing here.
    ''' </summary>
    Public Sub SetData_ミュージックメドレー設定リスト()
        Select Case MainForm.frmDockミュージックメドレー設定.Visible
            Case True
                Call MainForm.frmDockミュージックメドレー設定.SetData_メドレー設定リスト_From_MusicList(dgvPlayList.DataSource, dgvPlayList.SelectedRows)
        End Select
    End Sub
#End Region

End Class
