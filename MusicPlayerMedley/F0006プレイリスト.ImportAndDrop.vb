' Exports the playlist-name input history to a tab-separated file and imports it back into the
' autocomplete table, and drives the playlist grid's drag-drop, selection, sorting and playback.
' Export writes the entries of AutoCompleteプレイリスト名.lstAutoComplete under header names that Import
' maps back by name. Import replaces this control's rows in one transaction and reports the
' outcome as a dictionary keyed by check name. Dropped rows receive list, song and
' duplicate-branch numbers and are appended to lstPlayListAll; SetData_プレイリスト_並替え時編集 then
' renumbers the grid, merges, and refreshes the player's active list, and sorting runs the same
' renumbering before restoring the row remembered in グリッド選択行キー. Option Compare Text makes the =
' and Select Case string comparisons below case-insensitive.
Option Compare Text

Imports DataAccess
Imports Repository
Imports SystemCommon
Imports System.IO

Partial Public Class F0006プレイリスト
    Inherits UserControl.UC_Form

#Region " ◆ データ入力（今のリファクタリングに含めるべきか保留） "
    ''' <summary>
    ''' プレイリスト編集情報（プレイリスト名の入力履歴）をCSVファイルへエクスポートします。
    ''' 列は Import_AutoComplete_プレイリスト が読むヘッダー名です。
    ''' </summary>
    ''' <param name="出力フォルダ名">出力先フォルダへの物理パス（末尾に区切り文字）</param>
    ''' <param name="出力ファイル名">出力するCSVファイル</param>
    Public Function Export_AutoComplete_プレイリスト(ByVal 出力フォルダ名 As String, ByVal 出力ファイル名 As String) As Boolean
        ' The whole text is built in memory before the file is opened, so a failure while reading
        ' the entries leaves any existing file untouched.
        Try
            Dim sbCsvString As New System.Text.StringBuilder()
            'CSVヘッダー
            sbCsvString.AppendLine(String.Join(vbTab, {"コントロールID", "リストID", "内容", "順序", "選択回数"}))
            'CSVデータ
            For Each md In AutoCompleteプレイリスト名.lstAutoComplete
                ' Each entry becomes one tab-separated line in header order, with the numeric
                ' fields written through ToString.
                sbCsvString.AppendLine(String.Join(vbTab, {md.コントロールID, md.リストID.ToString, md.内容, md.順序.ToString, md.選択回数.ToString}))
            Next

            'フォルダがなければ、フォルダを作成
            If Not Directory.Exists(出力フォルダ名) Then
                Directory.CreateDirectory(出力フォルダ名)
            End If

            'ファイル書込み
            Using sw As New StreamWriter(出力フォルダ名 & 出力ファイル名, False, System.Text.Encoding.UTF8)
                sw.WriteLine(sbCsvString.ToString())
            End Using

            Return True

        Catch ex As Exception
            ' Err.Number is read inside the Catch, where VB fills it from the caught exception.
            ' The error is both logged and shown, and False tells the caller the export did not
            ' complete.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number.ToString & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number.ToString & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' プレイリスト編集情報をCSVファイルからインポートします。
    ''' </summary>
    ''' <param name="入力フォルダ名">ストアするCSVファイルのデータへの物理パス</param>
    ''' <param name="入力ファイル名">インポートするCSVファイル</param>
    ''' <returns> Dictionary(Of String, Boolean)[検証名, True(妥当)/False(不当)]を返します</returns>
    ''' <remarks></remarks>
    Public Function Import_AutoComplete_プレイリスト(ByVal 入力フォルダ名 As String, _
                                               ByVal 入力ファイル名 As String) As Dictionary(Of String,  _
                                                                                        Boolean)
        ' Each return path sets at most one key. ファイル存在チェック, 入力データ０件チェック and データ型不正チェック are only
        ' ever set to False, and 更新結果 is set to True or False. An exception other than
        ' InvalidCastException that reaches the outer Catch returns the dictionary with no key.
        Dim rtn_検証結果 As New Dictionary(Of String, Boolean)
        With rtn_検証結果

            Try

                'フォルダ・ファイル存在チェックで例外が発生した場合は処理続行不能のため処理終了
                If File.Exists(入力フォルダ名 & 入力ファイル名) = False Then
                    rtn_検証結果("ファイル存在チェック") = False
                    Return rtn_検証結果
                End If

                'ファイルを読み込む
                Dim aryData入力情報 As List(Of [String]()) =
                   CM_Utility.GetData_TxtFileToArray(入力フォルダ名 & 入力ファイル名, vbTab, False, True)

                ' Row 0 is the header, so a count of 0 or 1 means there are no data rows. A file
                ' holding only the header line gives Count 1 and stops here with nothing deleted.
                If aryData入力情報.Count <= 1 Then
                    CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                    CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodBase.GetCurrentMethod().Name)
                    CM_Log.WriteFormat("[ WARN  ]", "[ 入力データ０件エラー ] CSVファイルをインポート時エラー。")
                    CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                    rtn_検証結果("入力データ０件チェック") = False
                    Return rtn_検証結果 '処理中断
                End If

                'ヘッダ以降、明細行数分繰り返します
                Dim B_AutoComplete As New List(Of UserControl.MD_T_AutoComplete)
                Dim A_AutoComplete As New UserControl.MD_T_AutoComplete

                Dim iRow As Integer
                ' Each data row is matched column by column against the header row. The file's
                ' column order may therefore differ from the export order, and columns with
                ' unknown names are ignored.
                For iRow = 1 To aryData入力情報.Count - 1

                    'データ行格納用クラスを再インスタンス化
                    A_AutoComplete = Nothing
                    ' A fresh object is needed for each row because B_AutoComplete stores
                    ' references; reusing one instance would leave every list entry holding the
                    ' last row's values.
                    A_AutoComplete = New UserControl.MD_T_AutoComplete

                    Dim iCol As Integer
                    ' The loop runs over the header's length, so a data row with fewer fields than
                    ' the header raises an exception that ends in the outer Catch.
                    For iCol = 0 To aryData入力情報(0).Length - 1

                        '取得したヘッダ行を１列ずつ取り込み
                        Dim strColName As String = aryData入力情報(0)(iCol)

                        Select Case strColName
                            Case "コントロールID"
                                A_AutoComplete.コントロールID = aryData入力情報(iRow)(iCol)
                            Case "リストID"
                                A_AutoComplete.リストID = aryData入力情報(iRow)(iCol)
                            Case "内容"
                                A_AutoComplete.内容 = aryData入力情報(iRow)(iCol)
                            Case "順序"
                                A_AutoComplete.順序 = aryData入力情報(iRow)(iCol)
                            Case "選択回数"
                                A_AutoComplete.選択回数 = aryData入力情報(iRow)(iCol)
                            Case Else
                        End Select
                    Next

                    'データ行単位の入力値チェック
                    If IsNumeric(A_AutoComplete.リストID) = False _
                        OrElse IsNumeric(A_AutoComplete.順序) = False _
                        OrElse IsNumeric(A_AutoComplete.選択回数) = False Then

                        ' The first row that fails the numeric check stops the whole import before
                        ' the transaction starts, so nothing is deleted or inserted. The log
                        ' records the row index and the three values.
                        CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                        CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodBase.GetCurrentMethod().Name)
                        CM_Log.WriteFormat("[ WARN  ]", "[ データ型不正エラー ] CSVファイルをインポート時エラー。※正）数値")
                        CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                        CM_Log.WriteFormat("[ WARN  ]", "　" & "データ行：" & iRow & "　リストID：" & A_AutoComplete.リストID _
                                            & "　順序：" & A_AutoComplete.順序 & "　選択回数：" & A_AutoComplete.選択回数)
                        rtn_検証結果("データ型不正チェック") = False
                        Return rtn_検証結果 '処理中断
                    End If


                    'データ行単位のデータ移送
                    B_AutoComplete.Add(A_AutoComplete)
                Next


                'トランザクション処理実行
                If B_AutoComplete.Count > 0 Then
                    ' The delete and the bulk insert share Tran, so either both take effect on
                    ' Commit or neither does after Rollback.
                    Dim Tran As IDbTransaction = DA_SQLServer.BeginTransaction
                    Try

                        'トランザクション処理(DELETE & INSERT)---------------------------------
                        'プレイリスト編集情報の全件削除
                        Dim dic_AutoComplete_Key As New Dictionary(Of String, String)
                        ' Only entries of this control ID are deleted; entries of other controls
                        ' in the same table are kept. A failed delete (-1) goes to the catch
                        ' below, before the insert.
                        dic_AutoComplete_Key("コントロールID") = "プレイリスト.txtプレイリスト名"
                        If T_AutoComplete.Delete_T_AutoComplete(dic_AutoComplete_Key, Tran) = -1 Then Throw New Exception("T_AutoCompleteの削除に失敗しました。")

                        'プレイリスト編集情報全件インサート
                        T_AutoComplete.Insert_BulkCopy_T_AutoComplete(B_AutoComplete, Tran)
                        '---------------------------------------------------------------------

                        'トランザクション処理(COMMIT)---------------------------------
                        Tran.Commit()
                        '-------------------------------------------------------------

                        rtn_検証結果("更新結果") = True

                        Return rtn_検証結果 '処理中断

                    Catch ex As Exception

                        CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)

                        MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)

                        ' Rollback runs only after the message box is closed, so the transaction
                        ' stays open while the dialog is shown.
                        Tran.Rollback()
                        rtn_検証結果("更新結果") = False

                        Return rtn_検証結果 '処理中断
                    End Try

                End If

                rtn_検証結果("入力データ０件チェック") = False
                Return rtn_検証結果

            Catch ex As Exception

                CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                ' A text in a number column fails on reading the row, before anything is deleted.
                If TypeOf ex Is InvalidCastException Then rtn_検証結果("データ型不正チェック") = False : Return rtn_検証結果
                ' Any other exception is shown to the user, and the dictionary is returned with no
                ' key set.
                MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)

                Return rtn_検証結果

            End Try
        End With
    End Function
#End Region


#Region " ◆ グリッドコントロール"
    ''' <summary>
    ''' Cancels the drop by setting the grid's イベント中断 flag when the trimmed name is not among the
    ''' autocomplete entries. SetData_プレイリスト_曲追加後編集 later looks up the same name with First, which
    ''' throws when nothing matches.
    ''' </summary>
    Private Sub dgvPlayList_DragDropBefore(sender As Object, e As DragEventArgs) Handles dgvPlayList.DragDropBefore
        '未登録文字列の場合は処理中断
        If AutoCompleteプレイリスト名.IsExist_Autocompleteプレイリスト(txtプレイリスト名.Text.Trim).Count = 0 Then
            dgvPlayList.イベント中断 = True
            Exit Sub
        End If
    End Sub
    Private Sub dgvPlayList_DragDropAfter(sender As Object, e As DragEventArgs) Handles dgvPlayList.DragDropAfter
        ' Dropping is switched off while the rows are processed. The Finally block switches it
        ' back on, and it also runs on the early Exit Sub below.
        dgvPlayList.AllowDrop = False
        Try

            '「ドラッグ行移動」機能のシャロコピー重複追加防止チェック処理
            If Not dgvPlayList.bln検証結果_ドラッグ行移動_シャロコピーデータ重複追加の防止チェック Then Exit Sub

            ' The drag data carries one DataGridViewRow, whose DataGridView is the grid it came
            ' from. Numbering runs only when that grid is set and the hash check on it returns
            ' False.
            Dim MovingRow As DataGridViewRow = CType(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)

            If IsNothing(MovingRow.DataGridView) = False _
                AndAlso dgvPlayList.検証処理_ドラッグ行移動_移動元と移動先グリッドハッシュ相違チェック(DirectCast(MovingRow.DataGridView, UserControl.UC_DataGridView)) = False Then

                '末尾行選択時にCurrentRowの値取得を行った上でShallowCopy処理を通す(20230315)
                If IsNothing(dgvPlayList.CurrentRow) = False _
                   AndAlso dgvPlayList.CurrentRow.Index > -1 Then
                    ' The grid leaves the dropped rows selected. Each new row in turn receives its IDs
                    ' and joins the full list (the next row's リスト曲ID follows it); a merge before every
                    ' row has its IDs would keep the rows still without them. The renumbering below merges.
                    For Each intRow In dgvPlayList.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index).OrderBy(Function(i) i).ToList
                        SetData_プレイリスト_曲追加後編集(intRow)
                        lstPlayListAll.Add(lstPlayListSel(intRow))
                    Next

                    dgvPlayList.Refresh()
                End If
            End If

            ' Runs for every drop that passed the duplicate check, whether or not rows were
            ' numbered, so 並び順 and the merge always follow the grid's new order.
            SetData_プレイリスト_並替え時編集()
        Finally
            dgvPlayList.AllowDrop = True
        End Try
    End Sub
    Public Sub SetData_プレイリスト_曲追加後編集(ByVal 移動先RowIndex As Integer)

        '再描画
        Me.dgvPlayList.Refresh()
        ' Refresh and DoEvents let pending window messages run before DataSource is read; the
        ' dropped row is then expected at 移動先RowIndex in that list.
        Application.DoEvents()

        'プレイリスト曲ID
        lstPlayListSel = DirectCast(Me.dgvPlayList.DataSource, SortableBindingList(Of ET_ミュージックリスト))
        'リストID
        Dim listId = (From ET_AutoComplete In AutoCompleteプレイリスト名.lstAutoComplete
                      Where ET_AutoComplete.内容 = Me.txtプレイリスト名.Text.Trim
                      Select ET_AutoComplete.リストID).First
        ' Takes the リストID of the first entry whose 内容 equals the trimmed name. First throws
        ' InvalidOperationException when no entry matches.
        Me.dgvPlayList.GetCell(移動先RowIndex, "リストID").Value = listId
        'リスト名
        Me.dgvPlayList.GetCell(移動先RowIndex, "リスト名").Value = Me.txtプレイリスト名.Text.Trim
        'リスト曲ID
        If Me.lstPlayListAll.Count = 0 Then
            Me.dgvPlayList.GetCell(移動先RowIndex, "リスト曲ID").Value = 1
        Else
            ' Numbering spans lstPlayListAll rather than this grid alone. If its largest リスト曲ID is
            ' 12, the row gets 13, and because the drop handler adds each row before numbering the
            ' next, three rows dropped together get 13, 14 and 15.
            Me.dgvPlayList.GetCell(移動先RowIndex, "リスト曲ID").Value = _
                Me.lstPlayListAll.Max(Function(m) m.リスト曲ID) + 1
        End If
        'フォルダファイル名
        Dim strMusicPath As String = Me.dgvPlayList.GetCell(移動先RowIndex, "フォルダファイル名").Value
        'ファイル重複枝番
        Dim iIndex = Me.lstPlayListSel.Where(Function(w) w.フォルダファイル名 = strMusicPath).Max(Function(w) w.ファイル重複枝番) + 1
        ' The row itself is already in lstPlayListSel, so its incoming branch number takes part in
        ' the maximum. With copies of the same file at 0 and 1 and the new row arriving with 0, it
        ' gets 2. The value is written to both the bound item and the cell.
        Me.lstPlayListSel(移動先RowIndex).ファイル重複枝番 = iIndex
        Me.dgvPlayList.GetCell(移動先RowIndex, "ファイル重複枝番").Value = iIndex
    End Sub


    Private Sub dgvPlayList_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPlayList.CellClick
        'データソースにレコードがなければ抜ける
        If DirectCast(dgvPlayList.DataSource, SortableBindingList(Of ET_ミュージックリスト)).Count = 0 Then Exit Sub

        SetData_グリッド選択行キー()        '再描画時に選択行を復元するためのキー情報を保持

    End Sub
    ''' <summary>
    ''' Replaces the remembered key with the current row's four values, which SetData_プレイリスト_選択行の復元
    ''' matches after a sort or redraw. CurrentRow must be set, and the values are stored as
    ''' strings.
    ''' </summary>
    Public Sub SetData_グリッド選択行キー()
        グリッド選択行キー = Nothing
        グリッド選択行キー = New Dictionary(Of String, String)

        グリッド選択行キー("リストID") = dgvPlayList.DataSource(dgvPlayList.CurrentRow.Index).リストID
        グリッド選択行キー("リスト曲ID") = dgvPlayList.DataSource(dgvPlayList.CurrentRow.Index).リスト曲ID
        グリッド選択行キー("フォルダファイル名") = dgvPlayList.DataSource(dgvPlayList.CurrentRow.Index).フォルダファイル名
        グリッド選択行キー("ファイル重複枝番") = dgvPlayList.DataSource(dgvPlayList.CurrentRow.Index).ファイル重複枝番
    End Sub

    Private Sub dgvPlayList_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPlayList.CellDoubleClick
        '明細行クリック時のイベントですので、列ヘッダクリック時は何もしない
        If e.RowIndex = -1 Then Return

        Play_再生()
    End Sub
    Public Sub Play_再生()

        ' This flag is never changed, so the later comparisons with it are simply the True cases
        ' of the medley button and of the random-title check.
        Dim flg_ファイル切替中チェック As Boolean = True

        Try
            'グリッドのCurrentRowが初期値（ヘッダ行クリック等）の場合は処理を行わない
            If IsNothing(dgvPlayList.CurrentRow) = True Then Exit Sub

            ' The grid stays disabled until the outer Finally, which also runs on each Exit Sub
            ' inside the Try.
            Me.dgvPlayList.Enabled = False

            Try
                With MainForm

                    ' lstDirInfo is refreshed first. The row's file counts as present when at
                    ' least one entry has the same フォルダファイル名.
                    .frmDockミュージックリスト.SetData_DirectoryInfo()

                    'ファイル状態区分を更新
                    Dim strフォルダファイル名 As String = dgvPlayList.GetCell(dgvPlayList.CurrentRow.Index, "フォルダファイル名").Value.ToString()
                    Dim rtnCnt As Integer = .frmDockミュージックリスト.lstDirInfo.Where(
                                                    Function(m) m.フォルダファイル名 = strフォルダファイル名).Count

                    ' A missing file is marked × and playback stops once Refresh has shown the
                    ' mark; a found file has the mark cleared.
                    If rtnCnt = 0 Then
                        dgvPlayList.DataSource(dgvPlayList.CurrentRow.Index).ファイル状態区分 = "×"
                    ElseIf rtnCnt > 0 Then
                        dgvPlayList.DataSource(dgvPlayList.CurrentRow.Index).ファイル状態区分 = ""
                    End If

                    Me.dgvPlayList.Refresh()

                    If dgvPlayList.DataSource(dgvPlayList.CurrentRow.Index).ファイル状態区分 = "×" Then Exit Sub


                    ' The play toggle is set and this grid's data source is registered as the
                    ' player's active list, with the current row index, before playback is
                    ' requested.
                    .frmDockミュージックプレイヤー.btn再生.Checked = True

                    'アクティブリストを保持(20200809)
                    .frmDockミュージックプレイヤー.SetData_アクティブリスト(Title, _
                                         DirectCast(dgvPlayList.DataSource, SystemCommon.SortableBindingList(Of ET_ミュージックリスト)), _
                                         dgvPlayList.CurrentRow.Index)

                    Dim blnMedley As Boolean = .frmDockミュージックプレイヤー.btnメドレー.Checked

                    ' With medley off the chosen row is played directly; with medley on, the same
                    ' row goes to the player's interrupt-playback method.
                    If blnMedley = False Then

                        '通常再生（任意の１行を再生)
                        .frmDockミュージックプレイヤー.Play_曲移動(F0004ミュージックプレイヤー.曲移動方法.任意行, _
                                                        dgvPlayList.CurrentRow.Index)
                    ElseIf blnMedley = flg_ファイル切替中チェック Then

                        'メドレー中の割込再生
                        .frmDockミュージックプレイヤー.Play_メドレー中の割込再生(F0004ミュージックプレイヤー.曲移動方法.任意行, _
                                                           dgvPlayList.CurrentRow.Index)
                    End If

                    ' The random button follows whether the title contains " [ランダム]";
                    ' String.Contains is ordinal and is not affected by Option Compare Text.
                    Select Case Me.Text.Contains(" [ランダム]")
                        Case False
                            'ランダムボタンの同期
                            SetData_ランダムボタン同期(False)
                        Case flg_ファイル切替中チェック
                            'ランダムボタンの同期
                            SetData_ランダムボタン同期(True)
                    End Select
                End With
            Finally
                ' Reassigns CurrentCell to its own row and column after every path through the
                ' block, including the early exits.
                Me.dgvPlayList.CurrentCell = Me.dgvPlayList.Rows(Me.dgvPlayList.CurrentCell.RowIndex).Cells(Me.dgvPlayList.CurrentCell.ColumnIndex)
            End Try
        Finally
            Me.dgvPlayList.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Renumbering runs first; the restore then finds the remembered row at its new position by its
    ''' four keys.
    ''' </summary>
    Private Sub dgvPlayList_Sorted(sender As Object, e As EventArgs) Handles dgvPlayList.Sorted
        SetData_プレイリスト_並替え時編集()
        SetData_プレイリスト_選択行の復元()
    End Sub
    Public Sub SetData_プレイリスト_並替え時編集()
        ' An empty grid has nothing to renumber, and the current cell's column decides below
        ' whether 並び順 is rewritten.
        If dgvPlayList.RowCount = 0 Then Exit Sub
        '未選択時に選択行でエラーとならないための処理
        If IsNothing(dgvPlayList.CurrentCell) = True Then dgvPlayList.CurrentCell = dgvPlayList.Rows(0).Cells(0)

        Dim ltsPlaylist As SortableBindingList(Of ET_ミュージックリスト) = CType(dgvPlayList.DataSource, SortableBindingList(Of ET_ミュージックリスト))
        Dim i As Integer = 1
        ' Items are visited in the list's current order, so after a sort that yields rows A, B, C
        ' they get 並び順 1, 2, 3. The ファイル状態表示 icon is only set here for × rows, never cleared.
        For Each m In ltsPlaylist

            'ファイル状態区分のチェック（ファイルなし：赤い感嘆符）
            If m.ファイル状態区分 = "×" Then m.ファイル状態表示 = My.Resources.注意

            ' When the current cell is in the 並び順 column, the existing numbers are kept. 並び順標準 is
            ' rewritten only in the plain view, not when the title marks a random or search view.
            If dgvPlayList.CurrentCell.OwningColumn.Name <> "並び順" Then
                m.並び順 = i
                '復号時以外は「並び順標準」も新方式に並び替える
                If Me.Text.Contains(" [ランダム]") = False AndAlso _
                   Me.Text.Contains(" [検索]") = False Then
                    m.並び順標準 = i
                End If
            End If

            i += 1
        Next

        ' Only the plain view replaces lstPlayListSel with the grid's list, so random and search
        ' orderings do not become the stored list.
        If Me.Text.Contains(" [ランダム]") = False AndAlso _
            Me.Text.Contains(" [検索]") = False Then
            lstPlayListSel = ltsPlaylist
        End If
        'ソース更新
        dgvPlayList.DataSource = ltsPlaylist

        '===== 最後に（他の方法でも良いですが）ミュージックリストを通じてミュージックプレイヤーのグリッドに反映 ===================================
        Merge_PlayListAll()
        'ミュージックプレイヤーのアクティブリスト取得(20200815)
        With MainForm.frmDockミュージックプレイヤー
            ' When this form is the player's active list, the player receives the renumbered
            ' source and the row index returned by SetData_再生中の曲を選択(True).
            If .アクティブリスト = F0006プレイリスト.Title Then
                .SetData_アクティブリスト(F0006プレイリスト.Title,
                                          dgvPlayList.DataSource,
                                          SetData_再生中の曲を選択(True))
            End If
        End With
        '====================================================================================================================================

        dgvPlayList.Refresh()
    End Sub
    ''' <summary>
    ''' With a row index, the remembered key is first overwritten from that row, so that row is
    ''' re-selected. Every row is compared on all four keys, and the current column is kept; if
    ''' several rows match, the last one becomes current.
    ''' </summary>
    Public Sub SetData_プレイリスト_選択行の復元(Optional ByVal iRow指定行 As Integer = -1)

        '任意行以外のアクティブリストでの再描画（再表示時/リストソート時）では任意行にSelectedLineの指定キー情報をセットする(20230314)
        If Not iRow指定行 = -1 Then
            グリッド選択行キー("リストID") = Me.dgvPlayList.DataSource(iRow指定行).リストID
            グリッド選択行キー("リスト曲ID") = Me.dgvPlayList.DataSource(iRow指定行).リスト曲ID
            グリッド選択行キー("フォルダファイル名") = Me.dgvPlayList.DataSource(iRow指定行).フォルダファイル名
            グリッド選択行キー("ファイル重複枝番") = Me.dgvPlayList.DataSource(iRow指定行).ファイル重複枝番
        End If

        ' Nothing is restored when no key has been stored yet or the grid has no current cell.
        If グリッド選択行キー.Count = 0 Then Exit Sub
        If IsNothing(Me.dgvPlayList.CurrentCell) = True Then Exit Sub

        Dim dataSource As SortableBindingList(Of ET_ミュージックリスト) = Me.dgvPlayList.DataSource
        For lngRow As Integer = 0 To dataSource.Count - 1
            If dataSource(lngRow).リストID = グリッド選択行キー("リストID") AndAlso _
                dataSource(lngRow).リスト曲ID = グリッド選択行キー("リスト曲ID") AndAlso _
                dataSource(lngRow).フォルダファイル名 = グリッド選択行キー("フォルダファイル名") AndAlso _
                dataSource(lngRow).ファイル重複枝番 = グリッド選択行キー("ファイル重複枝番") Then

                Me.dgvPlayList.CurrentCell = Me.dgvPlayList.Rows(lngRow).Cells(Me.dgvPlayList.CurrentCell.ColumnIndex)
            End If
        Next
    End Sub

#End Region


#Region " ◆ グリッドのコンテキストメニュー "
    Private Sub tsmiタイトル名コピー_Click(sender As Object, e As EventArgs) Handles tsmiタイトル名コピー.Click
        ' The bounds check limits the copy to an existing row of the grid.
        If IsNothing(dgvPlayList.CurrentCell) = False AndAlso
           dgvPlayList.CurrentCell.RowIndex > -1 AndAlso
           dgvPlayList.CurrentCell.RowIndex <= (dgvPlayList.RowCount - 1) Then
            Clipboard.SetText(dgvPlayList.GetCell(dgvPlayList.CurrentCell.RowIndex, "タイトル").Value)
        End If
    End Sub
    Private Sub tsmi次に再生_Click(sender As Object, e As EventArgs) Handles tsmi次に再生.Click
        '再生/一時停止ボタン押下時の状態に応じた行指示イベント処理
        Dim intPType As Integer = SetData_再生中の曲を選択(True)

        ' 0 means no song is playing or the first row is, so row 0 is checked to tell the two
        ' apart; otherwise the following position is selected.
        Select Case True
            ' This case has an empty body and only keeps the next case from selecting row 1. If
            ' row 0 is marked P1, a 0 falls through and row 1 is selected; for a 4, 選択行移動(5, True)
            ' runs, and negative values select nothing.
            Case intPType = 0 AndAlso (dgvPlayList.RowCount = 0 OrElse dgvPlayList.DataSource(0).ファイル状態区分 <> "P1")
            Case intPType >= 0 : 選択行移動(intPType + 1, True)
        End Select
    End Sub
    Private Sub tsmi再生_Click(sender As Object, e As EventArgs) Handles tsmi再生.Click
        '「再生」ボタン押下時のイベント処理
        Play_再生()
    End Sub

#End Region

End Class
