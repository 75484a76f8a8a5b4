' Option Compare Text makes every = and Select Case string test in this file ignore letter case,
' including the column-name matches and the selected-row key comparison. The code drives two
' grids. The first is a column-settings grid that lists the medley grid's user columns in display
' order. The user can reorder them by sort or drag-and-drop, then either apply the layout or
' restore a snapshot taken when the list was built. The second is the medley grid itself. It
' copies the player position into start/end times, and it saves pre-edit times at CellBeginEdit so
' that validation can put them back. It also stores a row key on click and uses it to reselect
' that row after each sort.
Option Compare Text

Imports System.Deployment.Internal.CodeSigning
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Imports SystemCommon
Imports SystemCommon.Com_Mgr
Imports SystemCommon.CM_Utility
Imports Repository

Partial Public Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form


    Public Sub SetData_DgvSettingMusicMedley()

        Try

            Dim lstCol As New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)

            For Each rowCol As DataGridViewColumn In dgvMusicMedley.Columns

                Dim rc As ET_グリッド設定_表示非表示ソート順
                rc = Nothing

                rc = New ET_グリッド設定_表示非表示ソート順
                rc.列ID = rowCol.Name
                ' IIf evaluates both branches; a blank or all-space header falls back to the
                ' column's Name.
                rc.列名 = CStr(IIf(rowCol.HeaderText.Trim <> "", rowCol.HeaderText, rowCol.Name))
                ' 列順実値 is the zero-based DisplayIndex, while 列順 and 列順元値 are one-based; e.g.
                ' DisplayIndex 3 gives 3, 4 and 4.
                rc.列順実値 = rowCol.DisplayIndex
                rc.列順元値 = rowCol.DisplayIndex + 1
                rc.列順 = rc.列順実値 + 1
                rc.列幅 = rowCol.Width
                rc.表示 = rowCol.Visible
                ' The member order is looked up from the column name in the ET_ミュージックメドレー設定.メンバ順
                ' enum and later restores member order when settings are applied.
                rc.メンバ順 = Search_EnumValue(Of ET_ミュージックメドレー設定.メンバ順)(rowCol.Name)

                ' Key columns, pre-edit value columns and the 編集中 flag are left out of the list,
                ' so the user can never show or move them.
                Select Case rowCol.Name
                    Case "リストID",
                         "リスト名",
                         "ファイル重複枝番",
                         "フォルダファイル名",
                         "メドレー開始時間_入力前値",
                         "メドレー終了時間_入力前値",
                         "編集中"
                        '処理無し
                    Case Else
                        lstCol.Add(rc)
                End Select

            Next rowCol

            ' Sorting by 列順 makes the list follow the on-screen column order rather than the
            ' Columns collection order.
            Dim rst = From rs In lstCol Order By rs.列順

            lstCol = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(rst.ToList)

            lstDataGridViewSetColClone = Nothing '後処理


            lstDataGridViewSetColClone = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
            ' The settings grid is bound to lstCol, and the cancel button assigns this snapshot
            ' back to it.
            lstDataGridViewSetColClone = CM_Utility.DeepCopy_Entity(lstCol)

            DgvSettingMusicMedley.DataGridView.DataSource = lstCol
            DgvSettingMusicMedley.DataGridView.Refresh()


        Catch ex As Exception
            ' Errors are logged and shown but not rethrown, so the settings grid keeps whatever it
            ' was bound to before.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)

        End Try

    End Sub


    ''' <summary>
    ''' ドラッグアンドドロップ用のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DgvSettingMusicMedley_DataGridView_Sorted(sender As Object, e As EventArgs)

        SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()
    End Sub

    Private Sub DgvSettingMusicMedley_DataGridView_DragDrop(sender As Object, e As DragEventArgs)

        ' With no current cell the drop effect is set to None, but renumbering below still runs.
        If IsNothing(dgvMusicMedley.CurrentCell) Then

            e.Effect = DragDropEffects.None

        End If

        SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()

    End Sub

    Public Sub SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()

        ' An empty list has nothing to number. After a sort on 列順元値 the numbering follows the
        ' original order again.
        If DgvSettingMusicMedley.DataGridView.RowCount = 0 Then
            Exit Sub
        End If

        If IsNothing(DgvSettingMusicMedley.DataGridView.CurrentCell) Then
            ' Gives the grid a current cell; the RowCount check above guarantees row 0 exists.
            DgvSettingMusicMedley.DataGridView.CurrentCell = DgvSettingMusicMedley.DataGridView.Rows(0).Cells(0)
        End If

        Dim lstGridCol = CType(DgvSettingMusicMedley.DataGridView.DataSource, SortableBindingList(Of ET_グリッド設定_表示非表示ソート順))
        Dim iCount As Integer = 0

        ' Renumbers by position in the bound list, e.g. the third item gets 列順実値 2 and 列順 3.
        For Each rowData In lstGridCol

            rowData.列順実値 = iCount
            rowData.列順 = rowData.列順実値 + 1

            iCount += 1

        Next

        ' Reassigning the same list and refreshing makes the grid show the new numbers.
        DgvSettingMusicMedley.DataGridView.DataSource = lstGridCol
        DgvSettingMusicMedley.DataGridView.Refresh()

    End Sub

    Private Sub btnDgvSettingMusicMedley_CtrlRowTop1_設定_Click(sender As Object, e As EventArgs)

        DgvSettingMusicMedley.Visible = False

        Dim lstGrid As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順) = DgvSettingMusicMedley.DataGridView.DataSource

        'メンバ順に並び直し
        Dim prst = From rs In lstGrid Order By rs.メンバ順

        ' Putting the list into member order here does not affect the result, because the final
        ' DisplayIndex pass below sorts by 列順実値 again.
        lstGrid = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(prst.ToList)

        For Each col As DataGridViewColumn In dgvMusicMedley.Columns

            Select Case col.Name
                Case "リストID",
                     "リスト名",
                     "ファイル重複枝番",
                     "フォルダファイル名",
                     "メドレー開始時間_入力前値",
                     "メドレー終了時間_入力前値",
                     "編集中"
                    ' Helper columns are hidden on every apply, whatever the settings say.
                    col.Visible = False
                Case Else
                    ' Matches setting rows to the column by メンバ名; with Option Compare Text the
                    ' match ignores case.
                    Dim rst = From rs In lstGrid
                              Where col.Name = rs.メンバ名

                    rst.ToList.ForEach(
                    Sub(rs)
                        col.DisplayIndex = rs.列順実値
                        col.Width = rs.列幅
                        col.Visible = rs.表示
                    End Sub)

            End Select

        Next col
        ' Setting one column's DisplayIndex shifts the others, so indexes are applied again in
        ' ascending 列順実値 order to make the final order match the list.
        For Each rs As ET_グリッド設定_表示非表示ソート順 In lstGrid.OrderBy(Function(o) o.列順実値).ToList
            dgvMusicMedley.Columns(rs.列ID).DisplayIndex = rs.列順実値
        Next rs

        dgvMusicMedley.Refresh()

    End Sub

    Private Sub btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル_Click(sender As Object, e As EventArgs)

        ' Rebinds the snapshot; the medley grid's columns are untouched because apply did not run.
        DgvSettingMusicMedley.DataGridView.DataSource = lstDataGridViewSetColClone
        DgvSettingMusicMedley.Visible = False

    End Sub

    Private Sub dgvMusicMedley_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMusicMedley.CellClick

        With dgvMusicMedley

            ' An empty list exits before CurrentRow is read.
            If CType(.DataSource, SortableBindingList(Of ET_ミュージックメドレー設定)).Count = 0 Then Exit Sub

            グリッド選択行キー("リストID") = CStr(.DataSource(.CurrentRow.Index).リストID)
            グリッド選択行キー("フォルダファイル名") = CStr(.DataSource(.CurrentRow.Index).フォルダファイル名)
            グリッド選択行キー("ファイル重複枝番") = CStr(.DataSource(.CurrentRow.Index).ファイル重複枝番)
            グリッド選択行キー("メドレー番号") = CStr(.DataSource(.CurrentRow.Index).メドレー番号)

            ' Only the time-set and add-row columns trigger work, and each path ends by merging
            ' into the full song list.
            Select Case .Columns(.CurrentCell.ColumnIndex).Name
                Case "メドレー開始時間設定",
                      "メドレー終了時間設定"

                    SetData_メドレー時間_fromプレイヤー()

                    Merge_ミュージックメドレー全曲リスト()

                Case "メドレー追加"

                    AddRow_メドレー追加()

                    Merge_ミュージックメドレー全曲リスト()

            End Select
        End With

    End Sub

    Public Function SetData_メドレー時間_fromプレイヤー() As Boolean

        Dim P_Index As F0004ミュージックプレイヤー.PlayerInstance = MainForm.frmDockミュージックプレイヤー.PIndex

        ' The player position is copied only when the player's loaded source is the selected row's
        ' file; otherwise nothing changes and True is still returned.
        If Not IsNothing(MainForm.frmDockミュージックプレイヤー.Player(P_Index)) _
            AndAlso Not IsNothing(MainForm.frmDockミュージックプレイヤー.Player(P_Index).Source) _
            AndAlso MainForm.frmDockミュージックプレイヤー.Player(P_Index).Source.OriginalString = lstMusicMedleySel(dgvMusicMedley.CurrentRow.Index).フォルダファイル名 Then

            '選択行とプレイヤーが同じ場合
            With dgvMusicMedley

                Select Case .Columns(.CurrentCell.ColumnIndex).Name
                    Case "メドレー開始時間設定"

                        ' Fractions of a second are dropped, e.g. a position of 1 min 23.5 s is
                        ' written as "00:01:23".
                        .GetCell(dgvMusicMedley.CurrentRow.Index, "メドレー開始時間").Value = MainForm.frmDockミュージックプレイヤー.Player(P_Index).Position.ToString("hh':'mm':'ss")

                    Case "メドレー終了時間設定"

                        .GetCell(dgvMusicMedley.CurrentRow.Index, "メドレー終了時間").Value = MainForm.frmDockミュージックプレイヤー.Player(P_Index).Position.ToString("hh':'mm':'ss")

                End Select

                MainForm.frmDockミュージックプレイヤー.bln再生中_フェードイン前_非メドレー時間 = True

            End With
        End If

        ' The result is always True.
        Return True

    End Function

    Private Sub dgvMusicMedley_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvMusicMedley.CellBeginEdit

        With dgvMusicMedley
            ' Saves the current times before editing; 検証処理_メドレー時間設定 restores these on a rejected
            ' or unparsable value.
            .GetCell(e.RowIndex, "メドレー開始時間_入力前値").Value = .GetCell(e.RowIndex, "メドレー開始時間").Value
            .GetCell(e.RowIndex, "メドレー終了時間_入力前値").Value = .GetCell(e.RowIndex, "メドレー終了時間").Value

            ' 編集中 stays True until CellEndEdit clears it.
            .GetCell(e.RowIndex, "編集中").Value = True
        End With

    End Sub

    Private Sub dgvMusicMedley_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMusicMedley.CellEndEdit
        With Me

            ' The validation result is not checked, so the edit flag is cleared and the merge runs
            ' even after a revert.
            Call 検証処理_メドレー時間設定(e.RowIndex, e.ColumnIndex)

            .dgvMusicMedley.GetCell(e.RowIndex, "編集中").Value = False

            Call Merge_ミュージックメドレー全曲リスト()

        End With
    End Sub

    Private Function 検証処理_メドレー時間設定(iRow As Integer, iCol As Integer) As Boolean

        ' Rejects an empty list or a row index outside it, such as -1 for a header row.
        If lstMusicMedleySel.Count = 0 Then Return False
        If lstMusicMedleySel.Count - 1 < iRow Then Return False
        If iRow < 0 Then Return False

        Try
            ' CDate throws on text that is not a time. The catch then logs, shows the error, puts
            ' back the values saved at CellBeginEdit and returns False.
            Dim dtm開始時間 As Date = CDate(lstMusicMedleySel(iRow).メドレー開始時間)
            Dim dtm終了時間 As Date = CDate(lstMusicMedleySel(iRow).メドレー終了時間)
            Dim dtm曲の長さ As Date = CDate(lstMusicMedleySel(iRow).曲全長時間)
            Dim dtm項目値 As Date

            ' The edited column decides which bound is checked; other columns pass with True.
            Select Case dgvMusicMedley.Columns(iCol).Name
                Case "メドレー開始時間",
                     "メドレー開始時間設定"

                    dtm項目値 = CDate(lstMusicMedleySel(iRow).メドレー開始時間)

                    ' Only time-of-day is compared; a start equal to or after the end is rejected,
                    ' e.g. start 00:03:00 with end 00:02:30 is reverted.
                    If dtm終了時間.TimeOfDay <= dtm項目値.TimeOfDay Then
                        lstMusicMedleySel(iRow).メドレー開始時間 = CStr(dgvMusicMedley.GetCell(iRow, "メドレー開始時間_入力前値").Value)
                        Return False
                    ElseIf dtm曲の長さ.TimeOfDay < dtm項目値.TimeOfDay Then
                        lstMusicMedleySel(iRow).メドレー開始時間 = CStr(dgvMusicMedley.GetCell(iRow, "メドレー開始時間_入力前値").Value)
                        Return False
                    End If

                Case "メドレー終了時間",
                     "メドレー終了時間設定"

                    dtm項目値 = CDate(lstMusicMedleySel(iRow).メドレー終了時間)

                    ' An end at or before the start is reverted; an end equal to the song length
                    ' is still allowed.
                    If dtm開始時間.TimeOfDay >= dtm項目値.TimeOfDay Then
                        lstMusicMedleySel(iRow).メドレー終了時間 = CStr(dgvMusicMedley.GetCell(iRow, "メドレー終了時間_入力前値").Value)
                        Return False
                    ElseIf dtm曲の長さ.TimeOfDay < dtm項目値.TimeOfDay Then
                        lstMusicMedleySel(iRow).メドレー終了時間 = CStr(dgvMusicMedley.GetCell(iRow, "メドレー終了時間_入力前値").Value)
                        Return False
                    End If
            End Select

            Return True

        Catch ex As Exception

            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            ' Both times are restored, because either parse may have thrown.
            lstMusicMedleySel(iRow).メドレー開始時間 = CStr(dgvMusicMedley.GetCell(iRow, "メドレー開始時間_入力前値").Value)
            lstMusicMedleySel(iRow).メドレー終了時間 = CStr(dgvMusicMedley.GetCell(iRow, "メドレー終了時間_入力前値").Value)

            Return False

        End Try


    End Function

    'ソートのたび選択行を復元する
    Private Sub dgvMusicMedley_Sorted(sender As Object, e As EventArgs) Handles dgvMusicMedley.Sorted

        SetData_選択行の復元()

    End Sub

    Public Sub SetData_選択行の復元()
        ' With no stored key (no row clicked yet) there is nothing to restore.
        If グリッド選択行キー.Count = 0 Then Exit Sub

        Dim lst_S1 = CType(dgvMusicMedley.DataSource, SortableBindingList(Of ET_ミュージックメドレー設定))

        ' Each row is compared on all four stored keys; if none matches, the selection is
        ' unchanged, and if several match, the last one wins.
        For i1 As Integer = 0 To lst_S1.Count - 1
            If lst_S1(i1).リストID = グリッド選択行キー("リストID") AndAlso
               lst_S1(i1).フォルダファイル名 = グリッド選択行キー("フォルダファイル名") AndAlso
               lst_S1(i1).ファイル重複枝番 = グリッド選択行キー("ファイル重複枝番") AndAlso
               lst_S1(i1).メドレー番号 = グリッド選択行キー("メドレー番号") Then

                ' Keeps the current column and moves only the row.
                dgvMusicMedley.CurrentCell = dgvMusicMedley.Rows(i1).Cells(dgvMusicMedley.CurrentCell.ColumnIndex)
            End If
        Next

    End Sub

End Class
