Option Compare Text

Imports Repository
Imports SystemCommon

Partial Public Class F0003ミュージックリスト
    Inherits UserControl.UC_Form

    ''' <summary>
    ''' This title identifies the list as the player's active list.
    ''' </summary>
    Public Const Title As String = "ミュージックリスト"

    'エンティティ
    Public lstDirInfo As List(Of ET_DirectoryInfo)
    Public lstMusicListAll As SortableBindingList(Of ET_ミュージックリスト)
    Public lstMusicListSel As SortableBindingList(Of ET_ミュージックリスト)

    '行移動設定メニュー
    Public FormContextMenuStrip行移動設定 As UserControl.UC_FormContextMenuStrip
    Public FormContextMenuStripContents行移動設定 As UC_FormContextMenuStripContents

#Region "イベント(ミュージックリスト)"

    Private Sub dgvMusicList_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMusicList.CellDoubleClick
        'ダブルクリック事象とする場合は条件を追加する。
        If e.RowIndex <> -1 Then
            Play_再生()
        End If
    End Sub

    Public Sub Play_再生()

        Try

            If IsNothing(dgvMusicList.CurrentRow) = True Then
                Exit Sub
            End If

            ' The grid stays disabled until Finally, which also runs on every Exit Sub.
            dgvMusicList.Enabled = False

            SetData_DirectoryInfo()

            '----これより下はファイル存在チェック後、処理する必要がある。----
            Dim strFolderFileName As String = dgvMusicList.GetCell(dgvMusicList.CurrentRow.Index, "フォルダファイル名").Value.ToString()
            ' Under Option Compare Text, the = operator compares these paths without regard to
            ' case.
            Dim intCount As Integer = lstDirInfo.Where(Function(s) s.IsEnabled = True AndAlso s.FolderPath = strFolderFileName).Count()

            If intCount = 0 Then
                dgvMusicList.DataSource(dgvMusicList.CurrentRow.Index).ファイル状態区分 = "×"
            ElseIf intCount > 0 Then
                dgvMusicList.DataSource(dgvMusicList.CurrentRow.Index).ファイル状態区分 = ""
            End If
            dgvMusicList.Refresh()

            ' A missing file stops here; Finally still re-enables the grid.
            If dgvMusicList.DataSource(dgvMusicList.CurrentRow.Index).ファイル状態区分 = "×" Then
                Exit Sub
            End If

            'メドレーの状態を確認する。
            MainForm.frmDockミュージックプレイヤー.btn再生.Checked = True

            'アクティブリスト情報の設定
            MainForm.frmDockミュージックプレイヤー.SetData_アクティブリスト(Title, dgvMusicList.DataSource, dgvMusicList.CurrentRow.Index)
            MainForm.frmDockミュージックプレイヤー.SetData_アクティブリスト_ファイル状態表示()

            Dim blnメドレー As Boolean = MainForm.frmDockミュージックプレイヤー.btnメドレー.Checked
            If blnメドレー = False Then

                MainForm.frmDockミュージックプレイヤー.Play_曲移動(F0004ミュージックプレイヤー.曲移動方法.任意行, dgvMusicList.CurrentRow.Index)

            ElseIf blnメドレー = True Then

                ' While a medley is on, the chosen song interrupts the medley instead of a plain
                ' move.
                MainForm.frmDockミュージックプレイヤー.Play_メドレー中の割込再生(F0004ミュージックプレイヤー.曲移動方法.任意行, dgvMusicList.CurrentRow.Index)

            End If

            'ランダムボタン同期
            If Me.Text.Contains(" [ランダム]") = True Then
                SetData_ランダムボタン同期(True)
            Else
                SetData_ランダムボタン同期(False)
            End If

        Finally
            dgvMusicList.Enabled = True
        End Try

    End Sub

    Private Sub dgvMusicList_DragDropAfter(sender As Object, e As DragEventArgs) Handles dgvMusicList.DragDropAfter

        SetData_ミュージックリスト_並替え時編集()

    End Sub

    Private Sub dgvMusicList_Sorted(sender As Object, e As EventArgs) Handles dgvMusicList.Sorted

        SetData_ミュージックリスト_並替え時編集()
        ' -1 restores the row from the stored key alone.
        SetData_ミュージックリスト_選択行の復元(-1)

    End Sub

    Public Sub SetData_ミュージックリスト_並替え時編集()

        If dgvMusicList.RowCount = 0 Then
            Exit Sub
        End If

        Dim lstミュージックリスト As SortableBindingList(Of ET_ミュージックリスト) = dgvMusicList.DataSource
        Dim int並び順 As Integer = 1
        For Each ET_ In lstミュージックリスト

            If ET_.ファイル状態区分 = "×" Then
                ET_.ファイル状態表示 = My.Resources.注意
            End If

            ' While the current cell is in 並び順, the numbers are left as they are, so sorting by
            ' that column keeps the existing numbering.
            If dgvMusicList.CurrentCell.OwningColumn.Name <> "並び順" Then

                ' 並び順 becomes the 1-based position in the list; the third row gets 3.
                ET_.並び順 = int並び順
                ' 並び順標準 is updated only outside the random and search views, so it keeps the
                ' standard order.
                If Me.Text.Contains(" [ランダム]") = False AndAlso Me.Text.Contains(" [検索]") = False Then
                    ET_.並び順標準 = int並び順
                End If

            End If

            int並び順 = int並び順 + 1

        Next

        ' lstMusicListAll is replaced only in the standard view, so random or search results never
        ' overwrite the full list.
        If Me.Text.Contains(" [ランダム]") = False AndAlso Me.Text.Contains(" [検索]") = False Then
            Me.lstMusicListAll = lstミュージックリスト
        End If

        'データソース「lst_ミュージックリスト」（Column「並び順」「並び順標準」更新）
        dgvMusicList.DataSource = lstミュージックリスト

        'アクティブリスト情報の設定
        ' The player is handed the new order only when this list is the active one, together with
        ' the playing row's index.
        If MainForm.frmDockミュージックプレイヤー.アクティブリスト = Title Then
            MainForm.frmDockミュージックプレイヤー.SetData_アクティブリスト(Title, dgvMusicList.DataSource, SetData_再生中の曲を選択(True))
        End If

        dgvMusicList.Refresh()

    End Sub

    ''' <summary>
    ''' A row index other than -1 overwrites the stored key with that row's four key fields. A match
    ''' needs all four fields, and the first match becomes the current cell in the same column.
    ''' </summary>
    Public Sub SetData_ミュージックリスト_選択行の復元(Optional iRow指定行 As Integer = -1)
        'グリッド選択行キーの復元

        '単一行を指定し復元可能
        If iRow指定行 <> -1 Then
            グリッド選択行キー.Item("リストID") = dgvMusicList.DataSource(iRow指定行).リストID
            グリッド選択行キー.Item("リスト曲ID") = dgvMusicList.DataSource(iRow指定行).リスト曲ID
            グリッド選択行キー.Item("フォルダファイル名") = dgvMusicList.DataSource(iRow指定行).フォルダファイル名
            グリッド選択行キー.Item("ファイル重複枝番") = dgvMusicList.DataSource(iRow指定行).ファイル重複枝番
        End If

        '複数行選択→キーを元に自動復元
        If グリッド選択行キー.Count = 0 Then
            Exit Sub
        End If

        If IsNothing(dgvMusicList.CurrentCell) = True Then
            Exit Sub
        End If

        Dim lstMusicList As SortableBindingList(Of ET_ミュージックリスト) = dgvMusicList.DataSource
        For intIndex = 0 To lstMusicList.Count - 1

            If lstMusicList.Item(intIndex).リストID = グリッド選択行キー.Item("リストID") AndAlso
                lstMusicList.Item(intIndex).リスト曲ID = グリッド選択行キー.Item("リスト曲ID") AndAlso
                lstMusicList.Item(intIndex).フォルダファイル名 = グリッド選択行キー.Item("フォルダファイル名") AndAlso
                lstMusicList.Item(intIndex).ファイル重複枝番 = グリッド選択行キー.Item("ファイル重複枝番") Then

                dgvMusicList.CurrentCell = dgvMusicList.Rows(intIndex).Cells(dgvMusicList.CurrentCell.ColumnIndex)
                Exit Sub

            End If

        Next

    End Sub

#Region "イベント(コンテクストメニュー)"

    Private Sub tsmiタイトル名コピー_Click(sender As Object, e As EventArgs) Handles tsmiタイトル名コピー.Click

        'グリッドからタイトルをクリップボードにコピー
        If IsNothing(dgvMusicList.CurrentCell) = False AndAlso
                dgvMusicList.CurrentCell.RowIndex > -1 AndAlso dgvMusicList.CurrentCell.RowIndex <= dgvMusicList.RowCount - 1 Then

            Dim strTitle As String = dgvMusicList.GetCell(dgvMusicList.CurrentCell.RowIndex, "タイトル").Value
            ' Nothing compares equal to "" in VB, so the first test already rules out a missing
            ' title.
            If strTitle <> "" AndAlso IsNothing(strTitle) = False Then
                Clipboard.SetText(strTitle)
            End If

        End If

    End Sub

    Private Sub tsmi次に再生_Click(sender As Object, e As EventArgs) Handles tsmi次に再生.Click

        Dim intリストと再生曲が選択時の行INDEX As Integer = SetData_再生中の曲を選択(True)
        Dim blnはい As Boolean = True
        ' FirstOrDefault returns 0 both when no row is playing and when the playing row is the
        ' first one, so row 0 is checked to tell the two apart. Otherwise index + 1 is the
        ' playing row's 1-based 並び順, and the selection is inserted right after it.
        If (intリストと再生曲が選択時の行INDEX = 0 AndAlso (dgvMusicList.RowCount = 0 OrElse dgvMusicList.DataSource(0).ファイル状態区分 <> "P1")) = blnはい Then
            Exit Sub
        ElseIf (intリストと再生曲が選択時の行INDEX >= 0) = blnはい Then
            '再生中の曲の次の曲行へ移動し
            選択行移動(intリストと再生曲が選択時の行INDEX + 1, True)
        End If

    End Sub

    Private Sub tsmi再生_Click(sender As Object, e As EventArgs) Handles tsmi再生.Click

        '再生

        Play_再生()

    End Sub

    Public Function 選択行移動(int移動先行番号 As Integer, Optional bln次に再生 As Boolean = False) As Boolean

        Dim strドラッグ操作利用の_選択行のフォルダファイル名一覧 As New List(Of String)

        Dim boolSucess As Boolean

        ' The first visible row is taken before the list is rebuilt, so the scroll position can be
        ' restored afterwards. The first scrolling row is that row (Mono leaves FirstDisplayedCell unset).
        Dim intFirstDisplayedCell_RowIndex As Integer = dgvMusicList.FirstDisplayedScrollingRowIndex
        Dim intスクロールバー表示_先頭行位置より上行の選択行数 As Integer = 0

        Dim int選択行数 As Integer = dgvMusicList.SelectedRows.Count
        If IsNothing(dgvMusicList.CurrentRow) = True OrElse
            IsNothing(dgvMusicList.CurrentCell) = True Then

            CM_Log.WriteFormat("[ ERROR ]", "◆◆◆◆◆　アートイメージの処理でエラーとなるやつ　◆◆◆◆◆")
            Return False

        Else

            '選択行のFile一覧を取得し
            Me.lstMusicListSel = CM_Utility.DeepCopy_Entity(dgvMusicList.DataSource)

            '▼選択時の状態を保持する変数
            Dim int移動元RowIndex As Integer = dgvMusicList.CurrentCell.RowIndex
            Dim int移動元並び順 As Integer = lstMusicListSel.Item(dgvMusicList.CurrentRow.Index).並び順
            Dim intスクロールバー復元_選択位置RowIndex As Integer = dgvMusicList.CurrentCell.RowIndex

            If int選択行数 > 0 Then

                'ドラッグ操作利用時
                For int利用選択RowIndex_For_0スタートに注意 As Integer = 0 To int選択行数 - 1

                    ' A selected row whose 並び順 equals the target stays put as the anchor. If that
                    ' leaves nothing to move, the function returns False.
                    If Me.lstMusicListSel.Item(dgvMusicList.SelectedRows.Item(int利用選択RowIndex_For_0スタートに注意).Index).並び順 <> int移動先行番号 Then

                        '▼入れ替え対象の選択行
                        strドラッグ操作利用の_選択行のフォルダファイル名一覧.Add(Me.lstMusicListSel.Item(dgvMusicList.SelectedRows.Item(int利用選択RowIndex_For_0スタートに注意).Index).フォルダファイル名)

                        ' Selected rows above the first visible row leave that area once they are
                        ' moved. This count pulls the scroll position back by the same number.
                        If dgvMusicList.SelectedRows.Item(int利用選択RowIndex_For_0スタートに注意).Index < intFirstDisplayedCell_RowIndex Then
                            intスクロールバー表示_先頭行位置より上行の選択行数 += 1
                        End If

                    End If

                Next

                If strドラッグ操作利用の_選択行のフォルダファイル名一覧.Count = 0 Then
                    Return False
                End If

            End If

            '選択行移動
            If int選択行数 > 0 Then

                '選択行を抽出した一覧と非選択行を抽出した一覧にわけ
                '非選択行一覧に選択行一覧を挿入する。
                Dim lst選択行 As IList(Of ET_ミュージックリスト) = CM_Utility.DeepCopy_Entity((From s In lstMusicListSel Where (strドラッグ操作利用の_選択行のフォルダファイル名一覧.Contains(s.フォルダファイル名) AndAlso s.並び順 <> int移動先行番号) Select s).ToList)
                ' Rows are split by フォルダファイル名, so every row sharing that name, except the
                ' target row, moves with the selection. Moved rows keep their list order, not the
                ' order they were selected in.
                Dim lst非選択行 As IList(Of ET_ミュージックリスト) = CM_Utility.DeepCopy_Entity((From s In lstMusicListSel Where (strドラッグ操作利用の_選択行のフォルダファイル名一覧.Contains(s.フォルダファイル名) = False OrElse s.並び順 = int移動先行番号) Select s).ToList)

                For index As Integer = 0 To lst非選択行.Count - 1

                    ' Rows are found by their old 並び順, so the target must be a 並び順 value, not a
                    ' row index. Normally the selected rows go before the target; for "play next"
                    ' they go after it. With the target at index 2 and selected A, B, a normal
                    ' move gives A(2), B(3), target(4), and "play next" gives target(2), A(3),
                    ' B(4).
                    If lst非選択行.Item(index).並び順 = int移動先行番号 Then

                        Dim int移動先Index As Integer = index

                        If bln次に再生 = False Then

                            For Each et In lst選択行

                                lst非選択行.Insert(index, et)
                                int移動元RowIndex = int移動先Index
                                index = index + 1

                            Next

                        ElseIf bln次に再生 = True Then

                            For Each et In lst選択行

                                lst非選択行.Insert(index + 1, et)
                                int移動元RowIndex = int移動先Index + 1
                                index = index + 1

                            Next

                        End If

                        Exit For

                    End If

                Next

                dgvMusicList.DataSource = New SortableBindingList(Of ET_ミュージックリスト)(lst非選択行)

            End If

            SetData_ミュージックリスト_並替え時編集()

            ' The first moved row is clamped to the last row so it stays in range.
            If int移動元RowIndex > dgvMusicList.RowCount - 1 Then
                int移動元RowIndex = dgvMusicList.RowCount - 1
            End If

            If bln次に再生 = False Then
                SetData_ミュージックリスト_選択行の復元(int移動元RowIndex)
            ElseIf bln次に再生 = True Then

                '選択時の行位置をCurrentCell
                dgvMusicList.CurrentCell = dgvMusicList.Rows(intスクロールバー復元_選択位置RowIndex).Cells(dgvMusicList.CurrentCell.ColumnIndex)

                'A1 - スクロールバー表示位置維持
                Dim int新スクロールバー表示_先頭行位置_初期 As Integer = -1
                'まず移動元_選択行が末尾側の時
                If int移動先行番号 < intFirstDisplayedCell_RowIndex Then
                    ' When the target lies above the first visible row, the inserted rows push it
                    ' down by the selection count. For example, first visible row 20 with 3 rows
                    ' moved gives 23, less any selected rows that came from above row 20.
                    int新スクロールバー表示_先頭行位置_初期 = intFirstDisplayedCell_RowIndex + int選択行数

                    'まず移動元_選択行が先頭側の時
                ElseIf int移動先行番号 > intFirstDisplayedCell_RowIndex Then
                    int新スクロールバー表示_先頭行位置_初期 = intFirstDisplayedCell_RowIndex
                End If

                Try
                    ' If the target equals the first visible row, the start value stays -1. The
                    ' grid rejects a negative index, and the exception is only logged.
                    dgvMusicList.FirstDisplayedScrollingRowIndex = int新スクロールバー表示_先頭行位置_初期 - intスクロールバー表示_先頭行位置より上行の選択行数
                Catch ex As Exception
                    CM_Log.WriteFormat("[ ERROR ]", "dgvMusicList.FirstDisplayedScrollingRowIndex　　　：" & dgvMusicList.FirstDisplayedScrollingRowIndex)
                    CM_Log.WriteFormat("[ ERROR ]", "int移動元RowIndex　　　　　　　　　　　　　　　　 ：" & intスクロールバー復元_選択位置RowIndex)
                    CM_Log.WriteFormat("[ ERROR ]", "intスクロールバー戻し位置　　　　　　　　　　　　 ：" & int新スクロールバー表示_先頭行位置_初期)
                    CM_Log.WriteFormat("[ ERROR ]", "intスクロールバー表示_先頭行位置　　　　　　　　　：" & intFirstDisplayedCell_RowIndex)
                    CM_Log.WriteFormat("[ ERROR ]", "intスクロールバー表示_先頭行位置より上行の選択行数：" & intスクロールバー表示_先頭行位置より上行の選択行数)
                    CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                End Try

            End If

            boolSucess = True
        End If

        Return boolSucess

    End Function

    Private Sub tsmi再生中の曲を選択_Click(sender As Object, e As EventArgs) Handles tsmi再生中の曲を選択.Click

        '再生中の曲を選択

        SetData_再生中の曲を選択(False)

    End Sub

    ''' <summary>
    ''' Returns the index of the first row marked "P1", or 0 when there is none. The cell moves
    ''' there only when the argument is False, a current cell exists and a row is marked "P1".
    ''' </summary>
    Public Function SetData_再生中の曲を選択(Optional bln行選択せず行番号のみ取得 As Boolean = False) As Integer

        Dim lst As SortableBindingList(Of ET_ミュージックリスト) = dgvMusicList.DataSource

        Dim intRowIndexNo As Integer = lst.Select(Function(item, index) New With {.Item = item, .Index = index}).
                                          Where(Function(w) w.Item.ファイル状態区分 = "P1").
                                          Select(Function(s) s.Index).FirstOrDefault

        If bln行選択せず行番号のみ取得 = False Then
            If IsNothing(dgvMusicList.CurrentCell) = False AndAlso lst.Any(Function(w) w.ファイル状態区分 = "P1") Then
                dgvMusicList.CurrentCell = dgvMusicList.Rows(intRowIndexNo).Cells(dgvMusicList.CurrentCell.ColumnIndex)
            End If
        End If

        Return intRowIndexNo

    End Function

#End Region

    Public Sub tsmiヘッダソート_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiヘッダソート.CheckedChanged

        Dim blnはい As Boolean = True

        Select Case tsmiヘッダソート.Checked

            Case False
                tsmiヘッダソート.Text = "ヘッダソート（OFF）"

            Case blnはい
                tsmiヘッダソート.Text = "ヘッダソート（ON）"

        End Select

    End Sub

    Private Sub tsmiすべて選択_Click(sender As Object, e As EventArgs) Handles tsmiすべて選択.Click

        dgvMusicList.SuspendLayout()
        dgvMusicList.SelectAll()
        ' Selecting every row also refreshes the medley and artwork lists, which follow the
        ' selection.
        dgvMusicList.ResumeLayout()

        'ミュージックメドレー設定リスト
        SetData_ミュージックメドレー設定リスト()

        'アートワークリスト
        SetData_アートワークリスト()

    End Sub

    Private Sub tsmi行Noコピー_Click(sender As Object, e As EventArgs) Handles tsmi行Noコピー.Click

        If IsNothing(dgvMusicList.CurrentCell) = False AndAlso
                dgvMusicList.CurrentCell.RowIndex > -1 AndAlso dgvMusicList.CurrentCell.RowIndex <= dgvMusicList.RowCount - 1 Then

            Clipboard.SetText(dgvMusicList.GetCell(dgvMusicList.CurrentCell.RowIndex, "並び順").Value)

        End If

    End Sub

    Private Sub tsmi行移動_Click(sender As Object, e As EventArgs) Handles tsmi行移動.Click

        '選択位置にかかわらず、マウス位置からメニュー『行移動設定』を表示する
        If IsNothing(dgvMusicList.CurrentCell) = True Then
        Else

            '今回はディープコピーでやってみる
            Me.lstMusicListSel = CM_Utility.DeepCopy_Entity(dgvMusicList.DataSource)

            ' The menu receives the 1-based current position and the total row count.
            FormContextMenuStripContents行移動設定.SetControls_行移動設定(dgvMusicList.CurrentRow.Index + 1, dgvMusicList.Rows.Count)

            Dim pointContext As Point

            ' The menu is raised by its own height plus the scrollbar height so it opens above the
            ' cursor.
            pointContext = New Point(dgvMusicList.MousePointScreen.X, dgvMusicList.MousePointScreen.Y - FormContextMenuStrip行移動設定.Height - SystemInformation.HorizontalScrollBarHeight)

            FormContextMenuStrip行移動設定.Show(pointContext)

        End If

    End Sub

#End Region

#Region "イベント(選択行・削除・プレイリスト追加)"

    ''' <summary>
    ''' The Delete key removes the selected rows, as the menu item does.
    ''' </summary>
    Private Sub dgvMusicList_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvMusicList.KeyDown
        If e.KeyCode = Keys.Delete Then e.Handled = True : RowDelete_ミュージックリスト選択行削除()
    End Sub

    ''' <summary>
    ''' When a selection by keys or mouse ends, the medley settings and artwork panes follow it.
    ''' </summary>
    Private Sub dgvMusicList_KeyUp_MouseUp(sender As Object, e As EventArgs) Handles dgvMusicList.KeyUp, dgvMusicList.MouseUp
        SetData_ミュージックメドレー設定リスト()
        SetData_アートワークリスト()
    End Sub

    Private Sub tsmiミュージックリスト削除_Click(sender As Object, e As EventArgs) Handles tsmiミュージックリスト削除.Click
        RowDelete_ミュージックリスト選択行削除()
    End Sub

    ''' <summary>
    ''' After an OK/Cancel prompt, removes the selected rows from the shown list and from
    ''' lstMusicListAll (matched by file and its duplicate number). The files stay on disk; the table
    ''' changes when the list is saved.
    ''' </summary>
    Public Sub RowDelete_ミュージックリスト選択行削除()
        If dgvMusicList.SelectedRows.Count = 0 OrElse MsgBox("ミュージックリストから選択された曲を行削除します。" & vbCrLf & "※お手持ちの実際のファイルは削除されません。", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "ミュージックリストより選択された曲を行削除") = MsgBoxResult.Cancel Then Exit Sub
        Dim lst As SortableBindingList(Of ET_ミュージックリスト) = dgvMusicList.DataSource
        Dim lst削除 = dgvMusicList.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) lst(r.Index)).ToList
        Dim lst削除キー = lst削除.Select(Function(s) s.フォルダファイル名 & "|" & s.ファイル重複枝番).ToList
        lst削除.ForEach(Sub(s) lst.Remove(s))
        lstMusicListAll = New SortableBindingList(Of ET_ミュージックリスト)(lstMusicListAll.Where(Function(w) Not lst削除キー.Contains(w.フォルダファイル名 & "|" & w.ファイル重複枝番)).ToList)
        dgvMusicList.DataSource = lst
        SetData_ミュージックリスト_並替え時編集()
        MainForm.SetData_ステータスバー()
    End Sub

    ''' <summary>
    ''' The medley settings pane shows the segments of the songs selected here, while it is visible.
    ''' </summary>
    Public Sub SetData_ミュージックメドレー設定リスト()
        If MainForm.frmDockミュージックメドレー設定.Visible Then MainForm.frmDockミュージックメドレー設定.SetData_メドレー設定リスト_From_MusicList(dgvMusicList.DataSource, dgvMusicList.SelectedRows)
    End Sub

    ''' <summary>
    ''' The artwork pane shows the artwork of the songs selected here, while it is visible.
    ''' </summary>
    Public Sub SetData_アートワークリスト()
        If MainForm.frmDockアートワーク.Visible Then MainForm.frmDockアートワーク.SetData_アートワークリスト_From_MusicList(dgvMusicList.DataSource, dgvMusicList.SelectedRows)
    End Sub

    ''' <summary>
    ''' Appends copies of the selected rows, in list order, to the playlist named in the playlist pane,
    ''' numbering each as a row dropped there, and saves that playlist. Nothing is added while the
    ''' name is not a registered playlist, as with a drop.
    ''' </summary>
    Public Sub RowAdd_プレイリストへ追加()
        Dim frm As F0006プレイリスト = MainForm.frmDockプレイリスト
        Dim strプレイリスト名 As String = frm.txtプレイリスト名.Text.Trim
        If dgvMusicList.SelectedRows.Count = 0 OrElse frm.検証処理_プレイリスト名存在チェック(strプレイリスト名) = 0 Then Exit Sub
        Dim lstMusicList As SortableBindingList(Of ET_ミュージックリスト) = dgvMusicList.DataSource
        Dim lstPlayList As SortableBindingList(Of ET_ミュージックリスト) = frm.dgvPlayList.DataSource
        For Each m In CM_Utility.DeepCopy_Entity(dgvMusicList.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(o) o.Index).Select(Function(r) lstMusicList(r.Index)).ToList)
            lstPlayList.Add(m)
            frm.SetData_プレイリスト_曲追加後編集(lstPlayList.Count - 1)
            frm.SetData_プレイリスト_並替え時編集()
        Next
        frm.UpDate_プレイリスト(frm.GetData_プレイリストID_From_PlayListAll(strプレイリスト名))
        MainForm.SetData_ステータスバー()
    End Sub

    Public Sub SetData_ファイル状態表示()
        SetData_ファイル状態表示(dgvMusicList, MainForm.frmDockミュージックプレイヤー)
    End Sub

    ''' <summary>
    ''' Marks the rows of a song list the player is on: "P1" and the 再生 icon for the playing song,
    ''' "P2" and 再生2 for the background player's song (the previous medley song). A row matches on
    ''' リストID, リスト曲ID, file and duplicate number, so only the list being played is marked. Old play
    ''' marks are cleared; "×" and "UP" stay. The playlist pane marks its grid the same way.
    ''' </summary>
    Public Shared Sub SetData_ファイル状態表示(dgv As UserControl.UC_DataGridView, frmPlayer As F0004ミュージックプレイヤー)
        Dim lst = TryCast(dgv.DataSource, SortableBindingList(Of ET_ミュージックリスト))
        If IsNothing(lst) OrElse IsNothing(frmPlayer.Player) Then Return
        For Each m In lst
            If m.ファイル状態区分 = "P1" OrElse m.ファイル状態区分 = "P2" Then m.ファイル状態区分 = "" : m.ファイル状態表示 = CM_Const.NullContent.NullImage
            If m.ファイル状態区分 = "×" Then Continue For
            For Each p In {frmPlayer.PIndexBkGround, frmPlayer.PIndex}
                If p >= frmPlayer.Player.Count OrElse IsNothing(frmPlayer.Player(p)) OrElse IsNothing(frmPlayer.Player(p).Source) Then Continue For
                Dim k = frmPlayer.Player(p).再生曲キー
                If IsNothing(k) OrElse k.Count = 0 Then Continue For
                If CDbl(k("リストID")) = m.リストID AndAlso CDbl(k("リスト曲ID")) = m.リスト曲ID AndAlso k("フォルダファイル名") = m.フォルダファイル名 AndAlso CDbl(k("ファイル重複枝番")) = m.ファイル重複枝番 Then
                    m.ファイル状態区分 = If(p = frmPlayer.PIndex, "P1", "P2")
                    m.ファイル状態表示 = If(p = frmPlayer.PIndex, My.Resources.再生, My.Resources.再生2)
                End If
            Next
        Next
        dgv.Refresh()
    End Sub

#End Region

End Class
