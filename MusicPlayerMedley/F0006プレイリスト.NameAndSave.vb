' Manages the playlist screen's column-settings pop-up, loading and filtering of playlists by
' name, renaming and deleting playlists, and saving them to the database. The pop-up is filled
' from dgvPlayList's columns, edited, then written back to dgvPlayList or reset from a snapshot
' kept in lstDataGridViewSetColClone. Playlist rows are cached in lstPlayListAll, and the rows for
' the chosen name are copied into lstPlayListSel, which the grid shows. Saving goes through
' UpDate_プレイリスト, which rewrites the name list, the playlist rows and the grid column layout in one
' transaction. Option Compare Text makes every = comparison on names below, such as リスト名 and 内容,
' ignore case.
Option Compare Text

Partial Public Class F0006プレイリスト
    Inherits UserControl.UC_Form

#Region "定義：変数"

#End Region

#Region "定義：メソッド"
    ''' <summary>
    ''' Builds one pop-up entry per playlist column, three excepted, storing zero-based DisplayIndex
    ''' in 列順実値 and one-based values in 列順 and 列順元値; e.g. DisplayIndex 2 gives 列順実値 2 and 列順 3.
    ''' </summary>
    Public Sub SetData_DgvSettingPlayList()
        Try
            Dim lstデータグリッド列 As New SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順)
            Dim buf表示非表示ソート順Popup As Repository.ET_グリッド設定_表示非表示ソート順
            For Each dgvCol As DataGridViewColumn In dgvPlayList.Columns
                buf表示非表示ソート順Popup = Nothing
                buf表示非表示ソート順Popup = New Repository.ET_グリッド設定_表示非表示ソート順
                buf表示非表示ソート順Popup.列ID = dgvCol.Name
                ' A blank or whitespace header falls back to the column name, so every entry has a
                ' visible label.
                buf表示非表示ソート順Popup.列名 = IIf(dgvCol.HeaderText.Trim() <> "", dgvCol.HeaderText, dgvCol.Name)
                buf表示非表示ソート順Popup.列順実値 = dgvCol.DisplayIndex
                buf表示非表示ソート順Popup.列順元値 = dgvCol.DisplayIndex + 1
                buf表示非表示ソート順Popup.列順 = buf表示非表示ソート順Popup.列順実値 + 1
                buf表示非表示ソート順Popup.列幅 = dgvCol.Width
                buf表示非表示ソート順Popup.表示 = dgvCol.Visible
                ' メンバ順 is the enum value found from the column name; the 設定 click uses it to match
                ' entries back to grid columns.
                buf表示非表示ソート順Popup.メンバ順 = SystemCommon.CM_Utility.Search_EnumValue(Of Repository.ET_ミュージックリスト.メンバ順)(dgvCol.Name)
                Select Case dgvCol.Name
                    ' These three columns are kept out of the pop-up, so the user cannot show or
                    ' reorder them; the 設定 click hides them.
                    Case "ファイル状態区分", "フォルダファイル名", "ランダム値"
                    Case Else
                        lstデータグリッド列.Add(buf表示非表示ソート順Popup)
                End Select
            Next
            ' Ordering by 列順 lists the columns in the order they appear on screen.
            lstデータグリッド列 = New SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順)(lstデータグリッド列.OrderBy(Function(o) o.列順).ToList())
            lstDataGridViewSetColClone = Nothing
            lstDataGridViewSetColClone = New SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順)
            ' This copy is what the キャンセル click rebinds, so it must be taken before the user edits
            ' the bound list.
            lstDataGridViewSetColClone = DirectCast(SystemCommon.CM_Utility.DeepCopy_Entity(Of Repository.ET_グリッド設定_表示非表示ソート順)(lstデータグリッド列), SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順))
            DgvSettingPlayList.DataGridView.DataSource = lstデータグリッド列
            DgvSettingPlayList.DataGridView.Refresh()
        Catch ex As Exception
            ' Errors are logged and shown, not rethrown, so the pop-up may keep its previous data.
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' A header sort changes row order, so the order numbers are rebuilt from the new row order.
    ''' </summary>
    Private Sub DgvSettingPlayList_DataGridView_Sorted(sender As Object, e As EventArgs)
        SetData_DgvSettingPlayList_DataGridView_並替え時編集()
    End Sub
    Private Sub DgvSettingPlayList_DataGridView_DragDrop(sender As Object, e As DragEventArgs)
        ' The drop is refused only when the playlist grid has no current cell; renumbering runs
        ' either way.
        If IsNothing(dgvPlayList.CurrentCell) Then
            e.Effect = DragDropEffects.None
        End If
        SetData_DgvSettingPlayList_DataGridView_並替え時編集()
    End Sub
    ''' <summary>
    ''' Numbers the entries in their current list order: the first gets 列順実値 0 and 列順 1, the next 1
    ''' and 2, and so on. An empty grid leaves at once.
    ''' </summary>
    Public Sub SetData_DgvSettingPlayList_DataGridView_並替え時編集()
        If DgvSettingPlayList.DataGridView.RowCount = 0 Then Exit Sub
        If IsNothing(DgvSettingPlayList.DataGridView.CurrentCell) Then
            ' A current cell is set when none exists, so the grid has a cell selected before it is
            ' rebound.
            DgvSettingPlayList.DataGridView.CurrentCell = DgvSettingPlayList.DataGridView.Rows(0).Cells(0)
        End If
        Dim lstデータグリッド列 As SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順) = DirectCast(DgvSettingPlayList.DataGridView.DataSource, SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順))
        Dim i As Integer = 0
        For Each dataItem In lstデータグリッド列
            dataItem.列順実値 = i
            dataItem.列順 = dataItem.列順実値 + 1
            i += 1
        Next
        ' Rebinding and refreshing makes the grid show the new numbers.
        DgvSettingPlayList.DataGridView.DataSource = lstデータグリッド列
        DgvSettingPlayList.DataGridView.Refresh()
    End Sub
    ''' <summary>
    ''' Applies the pop-up to the playlist grid: header text, visibility, width and display position
    ''' are copied from the entry whose メンバ順 matches each column.
    ''' </summary>
    Private Sub btnDgvSettingPlayList_CtrlRowTop1_設定_Click(sender As Object, e As EventArgs)
        DgvSettingPlayList.Visible = False

        Dim lstデータグリッド列 As SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順) = DirectCast(DgvSettingPlayList.DataGridView.DataSource, SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順))
        ' Sorting into a new list leaves the order of the pop-up's bound list unchanged.
        lstデータグリッド列 = New SystemCommon.SortableBindingList(Of Repository.ET_グリッド設定_表示非表示ソート順)(lstデータグリッド列.OrderBy(Function(o) o.メンバ順).ToList())

        For Each dgvCol As DataGridViewColumn In dgvPlayList.Columns
            Select Case dgvCol.Name
                Case "ファイル状態区分", "フォルダファイル名", "ランダム値"
                    dgvCol.Visible = False
                Case Else
                    lstデータグリッド列.Where(Function(x) x.メンバ順 = SystemCommon.CM_Utility.Search_EnumValue(Of Repository.ET_ミュージックリスト.メンバ順)(dgvCol.Name)).ToList.ForEach(Sub(x)
                                                                                                                                                                            dgvCol.HeaderText = x.列名
                                                                                                                                                                            dgvCol.Visible = x.表示
                                                                                                                                                                            dgvCol.Width = x.列幅
                                                                                                                                                                            dgvCol.DisplayIndex = x.列順実値
                                                                                                                                                                        End Sub)
            End Select
        Next
        ' Setting DisplayIndex on one column shifts the others, so positions are set again in
        ' ascending 列順実値 order, letting each column end at its own target.
        For Each x As Repository.ET_グリッド設定_表示非表示ソート順 In lstデータグリッド列.OrderBy(Function(o) o.列順実値).ToList
            dgvPlayList.Columns(x.列ID).DisplayIndex = x.列順実値
        Next
        dgvPlayList.Refresh()
    End Sub
    Private Sub btnDgvSettingPlayList_CtrlRowTop1_キャンセル_Click(sender As Object, e As EventArgs)
        ' Rebinds the snapshot taken when the pop-up was filled, dropping the edits made since.
        DgvSettingPlayList.DataGridView.DataSource = lstDataGridViewSetColClone
        DgvSettingPlayList.Visible = False
    End Sub
    ''' <summary>
    ''' Each text change reloads every playlist from the database and shows the rows whose name
    ''' equals the trimmed text.
    ''' </summary>
    Private Sub txtプレイリスト名_TextChanged(sender As Object, e As EventArgs) Handles txtプレイリスト名.TextChanged
        ' Layout is suspended while the data source is swapped and resumed at the end.
        Me.dgvPlayList.SuspendLayout()
        Me.lstPlayListSel = Me.GetData_PlayListAll(Me.txtプレイリスト名.Text.Trim, True)
        Me.dgvPlayList.DataSource = lstPlayListSel
        ' Only when this list is the player's active one: random play is turned off, random values
        ' are restored, and the player gets the new rows.
        If MainForm.frmDockミュージックプレイヤー.アクティブリスト = Title Then
            '--------------------
            'ランダムを解除
            '--------------------
            MainForm.frmDockミュージックプレイヤー.btnランダム.Checked = False
            Me.tsmiランダムリスト表示.Checked = False
            Me.Display_ランダムリスト表示()
            '--------------------
            'ランダム値を戻す
            '--------------------
            MainForm.frmDockミュージックプレイヤー.SetData_ランダム値(False)
            If Not IsNothing(Me.dgvPlayList.CurrentRow) Then
                Dim int現プレイヤーIndex As Integer = Me.dgvPlayList.CurrentRow.Index
                ' Row 0 is taken as unset, so the row whose FullPath equals the player's current
                ' source is used instead; FirstOrDefault gives 0 when none matches. If the playing
                ' song is the fifth row, the index becomes 4.
                If int現プレイヤーIndex = 0 Then
                    Dim strMediaPlayer現在の曲のフルパス As String = MainForm.frmDockミュージックプレイヤー.Player(MainForm.frmDockミュージックプレイヤー.PIndex)?.Source?.OriginalString

                    int現プレイヤーIndex = (Me.lstPlayListSel.Select(Function(item, index) New With {Key .Item = item, .Index = index}).
                        ToList.Where(Function(s) s.Item.FullPath = strMediaPlayer現在の曲のフルパス).Select(Function(s) s.Index)).FirstOrDefault
                End If
                ' The player's active list is replaced by the grid's new data source, starting
                ' from the index found above.
                MainForm.frmDockミュージックプレイヤー.SetData_アクティブリスト(Title, dgvPlayList.DataSource, int現プレイヤーIndex)
            End If

        End If
        Me.dgvPlayList.ResumeLayout()
    End Sub
    ''' <summary>
    ''' When blnデータベース取得 is True, lstPlayListAll is first reloaded; otherwise it must already have
    ''' been filled by an earlier call.
    ''' </summary>
    Public Function GetData_PlayListAll(ByVal strプレイリスト名 As String, Optional ByVal blnデータベース取得 As Boolean = False) As SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト)
        Dim lstBuf As SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト)
        If blnデータベース取得 Then
            lstPlayListAll = Nothing
            ' The cached full list is replaced by a copy of what T_プレイリスト.Find(Nothing) returns.
            lstPlayListAll = Repository.ET_ミュージックリスト.DeepCopy_ListData(Of Repository.ET_ミュージックリスト)(Me.T_プレイリスト.Find(Nothing))
        End If
        ' The filter depends on the name passed in. When that name is blank the result is empty.
        If Not String.IsNullOrWhiteSpace(strプレイリスト名) Then
            ' Returns a copy of the matching rows, not the cached rows themselves.
            lstBuf = Repository.ET_ミュージックリスト.DeepCopy_ListData(Of Repository.ET_ミュージックリスト)(
            lstPlayListAll.Where(Function(s) s.リスト名 = strプレイリスト名).ToList())
        Else
            lstBuf = New SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト)
        End If
        Return lstBuf
    End Function
    ''' <summary>
    ''' Returns the first リストID of rows with that name, or Nothing when the cache has no rows for
    ''' it; with Nothing, UpDate_プレイリスト applies no リストID filter and writes rows for all playlists.
    ''' </summary>
    Public Function GetData_プレイリストID_From_PlayListAll(ByVal strプレイリスト名 As String) As String
        Dim strBuf As String
        strBuf = Me.lstPlayListAll.Where(Function(s) s.リスト名 = strプレイリスト名).Select(Function(s) s.リストID).FirstOrDefault()
        Return strBuf
    End Function
    Private Sub AutoCompleteプレイリスト名_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles AutoCompleteプレイリスト名.CellValueChanged
        Rename_プレイリスト名()
    End Sub
    ''' <summary>
    ''' Renames a playlist after its name cell is edited; returns False on an empty new name or an
    ''' error.
    ''' </summary>
    Public Function Rename_プレイリスト名() As Boolean
        Try
            Dim 変更名 As String
            '----------------------
            '数値化変換のための情報取得
            '----------------------
            Dim int_変更_行Index As Integer = Me.AutoCompleteプレイリスト名.DataGridView.CurrentCell.RowIndex
            Dim int_変更_列Index As Integer = Me.AutoCompleteプレイリスト名.DataGridView.CurrentCell.ColumnIndex
            ' The cell's Tag holds the name before the edit; a missing Tag throws and ends in the
            ' Catch with False.
            Dim strBefValue As String = Me.AutoCompleteプレイリスト名.DataGridView.Rows(int_変更_行Index).Cells(int_変更_列Index).Tag.ToString
            変更名 = Me.AutoCompleteプレイリスト名.DataGridView.Rows(int_変更_行Index).Cells(int_変更_列Index).Value
            ' An empty new name puts the old name back in the cell.
            If String.IsNullOrEmpty(変更名) Then
                Me.AutoCompleteプレイリスト名.DataGridView.Rows(int_変更_行Index).Cells(int_変更_列Index).Value = strBefValue
                Return False
            End If

            If Me.AutoCompleteプレイリスト名.DataGridView.Columns(Me.AutoCompleteプレイリスト名.DataGridView.CurrentCell.ColumnIndex).Name = "内容" Then

                ' The old name's rows come from the cache without a database reload, and each one
                ' gets the new name.
                lstPlayListSel = Me.GetData_PlayListAll(strBefValue)
                For i = 0 To lstPlayListSel.Count - 1
                    lstPlayListSel(i).リスト名 = 変更名
                Next
                Me.Merge_PlayListAll()
                Me.dgvPlayList.DataSource = lstPlayListSel

                ' The ID is looked up by the new name, so the name list entry must already hold
                ' it; only that playlist's rows are rewritten.
                Dim str更新リストID As String = Me.AutoCompleteプレイリスト名.lstAutoComplete.Where(Function(s) s.内容 = 変更名).Select(Function(s) s.リストID).FirstOrDefault()
                Me.UpDate_プレイリスト(str更新リストID)
            End If
            Return True

        Catch ex As Exception
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try
    End Function
    Private Sub AutoCompleteプレイリスト名_DragDropAfter(sender As Object, e As DragEventArgs) Handles AutoCompleteプレイリスト名.DragDropAfter
        ' After a name is dragged to a new place, the name at the drop row goes into the text box,
        ' which fires the reload in TextChanged.
        Me.txtプレイリスト名.Text = Me.AutoCompleteプレイリスト名.lstAutoComplete(Me.AutoCompleteプレイリスト名.DataGridView.Drop先RowIndex).内容
    End Sub
    ''' <summary>
    ''' Removes every row of the deleted playlist from both lists, then saves with that ID so only
    ''' its rows are deleted and none are inserted.
    ''' </summary>
    Private Sub AutoCompleteプレイリスト名_RowDeleteAfter(ByVal int削除リストID As Integer) Handles AutoCompleteプレイリスト名.RowDeleteAfter
        '-------------------------
        'プレイリストから削除
        '-------------------------
        For i = 0 To Me.lstPlayListSel.Count - 1
            ' The For bound is fixed when the loop starts, so after a removal the index can pass
            ' the end; this guard stops the loop.
            If i > Me.lstPlayListSel.Count - 1 Then
                Exit For
            End If
            If Me.lstPlayListSel(i).リストID = int削除リストID Then
                Me.lstPlayListSel.RemoveAt(i)
                ' Stepping back one rechecks the same index, which now holds the row that followed
                ' the removed one.
                i -= 1
            End If
        Next
        For i = 0 To Me.lstPlayListAll.Count - 1
            If i > Me.lstPlayListAll.Count - 1 Then
                Exit For
            End If
            If Me.lstPlayListAll(i).リストID = int削除リストID Then
                Me.lstPlayListAll.RemoveAt(i)
                i -= 1
            End If
        Next
        '-------------------------
        'プレイリストから削除
        '-------------------------

        Me.UpDate_プレイリスト(int削除リストID)
        ' Clearing the name fires TextChanged, which leaves the grid with an empty list.
        Me.txtプレイリスト名.Text = ""
    End Sub
    ''' <summary>
    ''' A name not yet in the name list is only registered; a known name has its songs saved.
    ''' </summary>
    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        '----------------
        '削除⇒再作成
        '----------------
        If Me.AutoCompleteプレイリスト名.lstAutoComplete.Where(
            Function(w) w.内容 = Me.txtプレイリスト名.Text.Trim).Count = 0 Then

            'AutoCompleteプレイリストに追加
            If Not Me.AddRow_プレイリスト名_To_UpDate_プレイリスト名_T_AutoComplete() Then Exit Sub
            ' A new playlist has no songs yet, so nothing else is saved.
            MsgBox("プレイリスト名を追加しました。" & vbNewLine & "プレイリストに、ミュージックリストから曲を追加してください。", MsgBoxStyle.Information, "プレイリスト名の追加")
            Exit Sub
        Else
            'プレイリスト一覧表から、データを戻して更新
            Me.Merge_PlayListAll()

            ' Merge_PlayListAll runs first so that the cache holds the edited rows before they are
            ' written.
            If Me.UpDate_プレイリスト(Me.GetData_プレイリストID_From_PlayListAll(Me.txtプレイリスト名.Text.Trim)) Then
                MsgBox("プレイリストに曲を保存しました。", MsgBoxStyle.Information, "プレイリストに曲を保存")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counts name list entries equal to the given name; 0 means the name is unused.
    ''' </summary>
    Public Function 検証処理_プレイリスト名存在チェック(ByVal strプレイリスト名 As Object) As Integer
        Return Me.AutoCompleteプレイリスト名.lstAutoComplete.Where(Function(s) s.内容 = strプレイリスト名).ToList.Count
    End Function
    ''' <summary>
    ''' Adds the text box's trimmed name to the name list, then rewrites the stored name rows in
    ''' their own transaction.
    ''' </summary>
    Public Function AddRow_プレイリスト名_To_UpDate_プレイリスト名_T_AutoComplete() As Boolean
        'AutoCompleteプレイリストに１行追加
        Me.AutoCompleteプレイリスト名.AddRow_内容("プレイリスト.txtプレイリスト名", Me.txtプレイリスト名.Text.Trim)

        '----- トランザクション開始
        Dim tran As System.Data.IDbTransaction = DA_SQLServer.BeginTransaction()
        Try
            'プレイリスト名の更新(AutoComplete)
            If Not Me.UpDate_プレイリスト名_T_AutoComplete(tran) Then
                ' A failed rewrite is rolled back and reported as False to the caller.
                tran.Rollback()
                Return False
            End If
            tran.Commit()
        Catch ex As Exception
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            tran.Rollback()
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Rewrites the playlist names (T_AutoComplete rows of プレイリスト.txtプレイリスト名) from the name
    ''' pop-up's list, inside the caller's transaction. False when the delete fails.
    ''' </summary>
    Public Function UpDate_プレイリスト名_T_AutoComplete(tran As System.Data.IDbTransaction) As Boolean
        ' Every stored row for this control ID is deleted, then the list's rows with that ID are
        ' bulk inserted; an empty list skips the insert.
        Dim dctKey As New Dictionary(Of String, String) From {{"コントロールID", "プレイリスト.txtプレイリスト名"}}
        If T_AutoComplete.Delete_T_AutoComplete(dctKey, tran) < 0 Then Return False
        Dim lst As New List(Of UserControl.MD_T_AutoComplete)(Me.AutoCompleteプレイリスト名.lstAutoComplete.Where(Function(w) w.コントロールID = dctKey("コントロールID")))
        If lst.Count > 0 Then T_AutoComplete.Insert_BulkCopy_T_AutoComplete(lst, tran)
        Return True
    End Function
    ''' <summary>
    ''' Rewrites the name rows, the playlist rows and the playlist grid's column layout in one
    ''' transaction; any failure rolls all three back.
    ''' </summary>
    Public Function UpDate_プレイリスト(ByVal Optional str更新リストID As String = Nothing) As Boolean
        '----- トランザクション開始
        Dim tran As System.Data.IDbTransaction = DA_SQLServer.BeginTransaction()
        Try
            'プレイリスト名の更新(AutoComplete)
            If Me.UpDate_プレイリスト名_T_AutoComplete(tran) = False Then
                tran.Rollback()
                Return False
            End If

            Dim lst_T_プレイリスト As New List(Of Repository.MD_T_プレイリスト)
            ' The cached rows are converted into table rows before being written.
            Me.lstPlayListAll.DeepCopy_EntityToEntity(Of Repository.ET_ミュージックリスト, Repository.MD_T_プレイリスト)(lst_T_プレイリスト)

            Dim dict_主キー As New Dictionary(Of String, String)
            If Not IsNothing(str更新リストID) Then
                dict_主キー("リストID") = str更新リストID
                ' Given an ID such as "3", the delete key and the rows to insert are both limited
                ' to playlist 3; without an ID the key stays empty and all rows are kept.
                lst_T_プレイリスト = lst_T_プレイリスト.Where(Function(s) s.リストID = str更新リストID).ToList
            End If
            ' A failed delete (-1) rolls back and returns False, before the insert.
            If Me.T_プレイリスト.Delete_T_プレイリスト(dict_主キー, tran) = -1 Then
                tran.Rollback()
                Return False
            End If
            If lst_T_プレイリスト.Count > 0 Then Me.T_プレイリスト.Insert_BulkCopy_T_プレイリスト(lst_T_プレイリスト, tran)

            '▼列設定反映
            Dim lstデータグリッド列 As New List(Of Repository.MD_M_グリッド列設定)
            Dim buf列設定 As Repository.MD_M_グリッド列設定
            ' One settings row per column, hidden ones included; 列順 here is the zero-based
            ' DisplayIndex, unlike the one-based 列順 in the pop-up.
            For i = 0 To Me.dgvPlayList.Columns.Count - 1
                buf列設定 = New Repository.MD_M_グリッド列設定
                buf列設定.グリッド名 = Me.dgvPlayList.Name
                buf列設定.項目名 = Me.dgvPlayList.Columns(i).Name
                buf列設定.列順 = Me.dgvPlayList.Columns(i).DisplayIndex
                buf列設定.列幅 = Me.dgvPlayList.Columns(i).Width
                buf列設定.表示 = Me.dgvPlayList.Columns(i).Visible
                lstデータグリッド列.Add(buf列設定)
                buf列設定 = Nothing
            Next
            Dim dict主キー As New Dictionary(Of String, String)
            dict主キー.Add("グリッド名", Me.dgvPlayList.Name)
            ' Column rows are replaced for this grid's name only.
            If M_グリッド列設定.Delete_M_グリッド列設定(dict主キー, tran) = -1 Then
                tran.Rollback()
                Return False
            End If
            M_グリッド列設定.Insert_BulkCopy_M_グリッド列設定(lstデータグリッド列, tran)

            tran.Commit()
            Return True
        Catch ex As Exception
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            tran.Rollback()
            Return False
        End Try
    End Function
#End Region

End Class
