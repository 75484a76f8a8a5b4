' Imports a tab-separated music list into T_ミュージック and rebuilds T_ミュージックフォルダ from it, and keeps
' the key of the grid row the user clicks. The import runs in a fixed order: a file check, a
' confirmation, mapping each row by header name, a step that depends on the mode, and then a
' delete-and-bulk-insert of both tables inside one transaction. In add mode, rows from the file
' that are not already loaded are merged into a copy of MainForm's current list, and that list is
' written back. In edit mode, the file's rows replace the table. Option Compare Text makes the
' header matching and the status comparisons below case-insensitive.
Option Compare Text

Imports System.Data.Common
Imports System.Data.SqlClient
Imports WeifenLuo.WinFormsUI.Docking

Imports SystemCommon
Imports Repository


Partial Public Class F0003ミュージックリスト
    Inherits UserControl.UC_Form


#Region "publicメソッド"

    ' *==============================================================================
    ' *　名  称：アクション処理
    ' *　機  能：アクション処理
    ' *　備  考：左のテーブルは漏れなく全部取得する、JOIN OUTER LEFT
    ' *==============================================================================
    Public Function Import_ミュージックリスト(
        ByVal 入力フォルダ名 As String,
        ByVal 入力ファイル名 As String,
        Optional ByVal intインポートモード As CM_Const.ImportMode = CM_Const.ImportMode.AddMode) As Dictionary(Of String, Boolean)

        ' Each exit writes the entry whose key names the step that ended the run: ファイル存在チェック,
        ' キャンセル, 入力データ０件チェック, データ型不正チェック, 更新結果 or Exception. True appears only under キャンセル, or
        ' under 更新結果 on success.
        Dim ret As New Dictionary(Of String, Boolean)

        Try
            ' The path is a plain concatenation, so 入力フォルダ名 must already end with a separator;
            ' "C:\in" and "list.txt" would test "C:\inlist.txt".
            If IO.File.Exists(入力フォルダ名 & 入力ファイル名) = False Then
                ret("ファイル存在チェック") = False
                Return ret
            End If

            ' The answer is read from the shared glMsgResult rather than from a return value;
            ' Cancel stops the run before the file is read.
            CM_Form.IF_ShowDlgMsg(F9001_メッセージ出力.msgID, "インポート処理を実施しますか？", "", False)
            If glMsgResult = MsgBoxResult.Cancel Then
                ret("キャンセル") = True
                Return ret
            End If

            ' Each line becomes a string array split on tabs; element 0 is the header row, whose
            ' names choose the property each column fills.
            Dim lstCSVData As List(Of String()) = CM_Utility.GetData_TxtFileToArray(入力フォルダ名 & 入力ファイル名, vbTab)
            ' A file holding only the header, or nothing at all, has no data rows and is refused.
            If lstCSVData.Count <= 1 Then
                CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "[ 入力データ０件エラー ] CSVファイルをインポート時エラー。")
                CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "　" & 入力フォルダ名 & 入力ファイル名)
                ret("入力データ０件チェック") = False
                Return ret
            End If

            Dim mstMusicList As List(Of MD_T_ミュージック) = New List(Of MD_T_ミュージック)
            Dim entry As MD_T_ミュージック = New MD_T_ミュージック
            ' Starts at 1 to skip the header; a new entry for each row keeps one row's values out
            ' of the next.
            For indexR = 1 To lstCSVData.Count - 1
                Try
                    entry = Nothing
                    entry = New MD_T_ミュージック
                    'データセットにキーをセット
                    For intC = 0 To lstCSVData(0).Length - 1
                        ' Columns are matched by header text, so their order in the file is free
                        ' and unknown headers are ignored. A data row shorter than the header
                        ' throws here, is logged in the catch below and is skipped.
                        Select Case lstCSVData(0)(intC) 'カラム名のN行目（Ｎは入力されたキー）
                            Case "ファイル名" : entry.ファイル名 = lstCSVData(indexR)(intC)
                            Case "フォルダパス" : entry.フォルダパス = lstCSVData(indexR)(intC)
                            Case "ファイル状態区分" : entry.ファイル状態区分 = lstCSVData(indexR)(intC)
                            Case "並び順標準" : entry.並び順標準 = lstCSVData(indexR)(intC)
                            Case "並び順" : entry.並び順 = lstCSVData(indexR)(intC)
                            Case "ランダム値" : entry.ランダム値 = lstCSVData(indexR)(intC)
                            Case "再生数" : entry.再生数 = lstCSVData(indexR)(intC)
                            Case "長さ" : entry.長さ = lstCSVData(indexR)(intC)
                            Case "ビットレート" : entry.ビットレート = lstCSVData(indexR)(intC)
                            Case "更新日時" : entry.更新日時 = lstCSVData(indexR)(intC)
                            Case "作成日時" : entry.作成日時 = lstCSVData(indexR)(intC)
                            Case "サイズ" : entry.サイズ = lstCSVData(indexR)(intC)
                            Case "アルバム" : entry.アルバム = lstCSVData(indexR)(intC)
                            Case "ジャンル" : entry.ジャンル = lstCSVData(indexR)(intC)
                            Case "タイトル" : entry.タイトル = lstCSVData(indexR)(intC)
                            Case "作成者" : entry.作成者 = lstCSVData(indexR)(intC)
                            Case "作曲者" : entry.作曲者 = lstCSVData(indexR)(intC)
                            Case "アルバムアーティスト" : entry.アルバムアーティスト = lstCSVData(indexR)(intC)
                            Case "トラック番号" : entry.トラック番号 = lstCSVData(indexR)(intC)
                            Case "年" : entry.年 = lstCSVData(indexR)(intC)
                            Case "コメント" : entry.コメント = lstCSVData(indexR)(intC)
                            Case "コーデック" : entry.コーデック = lstCSVData(indexR)(intC)
                            Case "周波数" : entry.周波数 = lstCSVData(indexR)(intC)
                        End Select
                    Next
                    ' Only these three columns are checked; one bad row returns at once, before
                    ' anything is written to the database.
                    If IsNumeric(entry.並び順標準) = False _
                        OrElse IsNumeric(entry.並び順) = False _
                        OrElse IsNumeric(entry.再生数) = False Then
                        CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "[ データ型不正エラー ] CSVファイルをインポート時エラー。※正）数値")
                        CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "　" & 入力フォルダ名 & 入力ファイル名)
                        CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "　データ行：" & indexR &
                                           "　並び順標準：" & entry.並び順標準 & "　並び順：" & entry.並び順)

                        ret("データ型不正チェック") = False
                        Return ret
                    Else
                        mstMusicList.Add(entry)
                    End If

                Catch ex As Exception
                    ' A row that throws while being mapped is logged. A text in a number column
                    ' refuses the whole file (the check below); any other such row is skipped.
                    CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "[ 取込アベンド ] CSVファイルをインポート時エラー。※正）数値")
                    CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "　" & 入力フォルダ名 & 入力ファイル名)
                    CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "　データ行：" & indexR &
                                                       "　並び順標準：" & entry.並び順標準 & "　並び順：" & entry.並び順)
                    CM_Log.WriteFormat(CM_Log.Level.Wrn, MyBase.GetType.ToString, Reflection.MethodBase.GetCurrentMethod().Name, "[ 更新中断 ] DBエラー。※システム管理者にお問合わせ下さい。")
                    If TypeOf ex Is InvalidCastException Then ret("データ型不正チェック") = False : Return ret
                End Try
            Next
            ' EditMode keeps the parsed rows and only asks for confirmation; AddMode rebuilds
            ' mstMusicList from the current list. Any other mode value goes straight to the write.
            Select Case intインポートモード
                Case CM_Const.ImportMode.EditMode
                    ' Unlike the first dialog, this one's return value is tested directly.
                    If CM_Form.IF_ShowDlgMsg(F9001_メッセージ出力.msgID, "",
                    "インポートデータで、現在の「" & Title & "」を入替しますか？" & vbCrLf & vbCrLf &
                    "※インポートモードには、" & vbCrLf &
                    "　　[追加モード]" & vbCrLf &
                    "　　[入替モード]" & vbCrLf &
                    "　があります。") = MsgBoxResult.Cancel Then
                        ret("キャンセル") = True
                        Return ret
                    End If

                Case CM_Const.ImportMode.AddMode
                    ' When the current list is empty, add mode writes every parsed row as it is,
                    ' as edit mode does but without the prompt.
                    If MainForm.frmDockミュージックリスト.lstMusicListAll.Count > 0 Then
                        ' The group join keys both lists on folder path + "\" + file name and
                        ' keeps only file rows with no match. With "D:\m\a.mp3" already loaded,
                        ' file rows a.mp3 and b.mp3 in D:\m leave only b.mp3.
                        Dim mstList = mstMusicList
                        Dim lstMusicList As SortableBindingList(Of ET_ミュージックリスト) = MainForm.frmDockミュージックリスト.lstMusicListAll

                        ' リストＡ (左側/外部結合) にリストＢ (右側/内部結合) を結合。
                        Dim joinList = From lstLeft In mstList
                                            Group Join lstRight In lstMusicList
                                            On lstLeft.フォルダパス & "\" & lstLeft.ファイル名 Equals lstRight.フォルダパス & "\" & lstRight.ファイル名
                                            Into lstRightResult = Group
                                            Where lstRightResult.Count() = 0

                        ' Of the new rows, only those whose ファイル状態区分 is empty are added; VB's =
                        ' treats Nothing and "" as equal here.
                        Dim addList = (From joinMember In joinList
                                            Where joinMember.lstLeft.ファイル状態区分 = ""
                                            Select joinMember.lstLeft).ToList

                        ' New rows are numbered on from the highest 並び順標準 in the current list,
                        ' whatever the file held; a maximum of 120 and three new rows give 121,
                        ' 122 and 123, in file order.
                        Dim _lastSeq As Integer = MainForm.frmDockミュージックリスト.lstMusicListAll.Max(Function(w) w.並び順標準)
                        addList.ForEach(Sub(member)
                                            _lastSeq += 1
                                            member.並び順標準 = _lastSeq
                                        End Sub)

                        mstMusicList = Nothing
                        mstMusicList = New List(Of MD_T_ミュージック)
                        CM_Utility.DeepCopy_EntityToEntity(MainForm.frmDockミュージックリスト.lstMusicListAll, mstMusicList)
                        ' The result is the current list, filled in by DeepCopy_EntityToEntity,
                        ' with the new rows placed first, so the delete-and-insert below keeps
                        ' every loaded row.
                        mstMusicList.InsertRange(0, addList) '先頭に挿入
                    End If

            End Select


            ' Zero can occur only when no current list was merged and every data row was skipped
            ' in the catch above.
            If mstMusicList.Count > 0 Then
                ' Both tables are deleted and reloaded inside this one transaction, so a failure
                ' at any step rolls back to what they held before.
                Dim objTran As IDbTransaction = DA_SQLServer.BeginTransaction
                Try
                    '★既存データを削除
                    ' A failed delete (-1) goes to the catch below, before the insert.
                    If T_ミュージック.Delete_T_ミュージック(objTran) = -1 Then Throw New Exception("T_ミュージックの削除に失敗しました。")
                    '★データのBulk
                    T_ミュージック.Insert_BulkCopy_T_ミュージック(mstMusicList, objTran)


                    '===================================
                    '　登録件数集　ミュージックフォルダ
                    '===================================
                    Dim lstミュージックフォルダ As SortableBindingList(Of MD_T_ミュージックフォルダ) = T_ミュージックフォルダ.Find(RP_T_ミュージックフォルダ.追加条件.NoCondition, objTran)

                    ' This runs after the bulk insert, so clearing the statuses shapes only the
                    ' folder grouping below and not the rows already written.
                    For indexR = 0 To mstMusicList.Count - 1
                        'FAでない場合はファイル状態区分をクリアする（ vbNullString ）
                        If mstMusicList(indexR).ファイル状態区分 <> CM_Const.ミュージックリスト.ファイル状態区分.存在なし Then
                            mstMusicList(indexR).ファイル状態区分 = vbNullString
                        End If
                    Next

                    ' Gives one entry for each distinct pair of status and folder; after the
                    ' clearing above, only two status values remain: 存在なし and Nothing.
                    Dim lstFolder = (
                        From mm In mstMusicList
                        Group By mm.ファイル状態区分, mm.フォルダパス Into _sum = Sum(1)
                        Select Gファイル状態区分 = ファイル状態区分, Gフォルダパス = フォルダパス, G件数 = _sum).ToList

                    For indexR = 0 To lstFolder.Count - 1
                        'FAでない場合はファイル状態区分をクリアする（ vbNullString ）
                        If lstFolder(indexR).Gファイル状態区分 <> CM_Const.ミュージックリスト.ファイル状態区分.存在なし Then
                            ' List.Contains compares folder paths ordinally, unlike the Option
                            ' Compare Text comparisons elsewhere in this file.
                            If (From qq In lstミュージックフォルダ Select qq.フォルダパス).ToList.Contains(lstFolder(indexR).Gフォルダパス) = False Then
                                Dim entryFolder As MD_T_ミュージックフォルダ = Nothing
                                entryFolder = New MD_T_ミュージックフォルダ
                                ' A folder is added only if it exists on disk now; folders from
                                ' the file that are missing are left out of T_ミュージックフォルダ.
                                If IO.Directory.Exists(lstFolder(indexR).Gフォルダパス) = True Then
                                    entryFolder.フォルダ状態区分 = vbNullString
                                    entryFolder.フォルダパス = lstFolder(indexR).Gフォルダパス
                                    lstミュージックフォルダ.Add(entryFolder)
                                End If
                            End If
                        End If
                    Next

                    '　ミュージックフォルダ削除処理
                    If lstミュージックフォルダ.Count > 0 Then
                        '――――――――――――――――――――――――
                        '　T_ミュージックフォルダのBulk
                        '――――――――――――――――――――――――
                        '★既存データを削除
                        ' A failed delete (-1) goes to the catch below, before the insert.
                        If T_ミュージックフォルダ.Delete_T_ミュージックフォルダ(objTran) = -1 Then Throw New Exception("T_ミュージックフォルダの削除に失敗しました。")

                        '★データのBulk
                        T_ミュージックフォルダ.Insert_BulkCopy_T_ミュージックフォルダ(lstミュージックフォルダ, objTran)
                    End If

                    'コミットする
                    objTran.Commit()

                    '成功終了
                    ret("更新結果") = True

                Catch ex As Exception
                    ' Reports the error and rolls back; 更新結果 set to False tells the caller that
                    ' neither table was changed.
                    CM_Log.WriteFormat(CM_Log.Level.Err, , , "[" & Err.Number & "]" & ex.Message & ex.StackTrace, , )
                    MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)

                    'ロールバックする
                    objTran.Rollback()

                    '失敗終了（データ更新）
                    ret("更新結果") = False

                End Try

            Else
                '失敗終了（データ０件）
                ret("入力データ０件チェック") = False
            End If

        Catch ex As Exception
            ' Errors outside the transaction block, such as a failed BeginTransaction or Rollback,
            ' end here and are reported under the Exception key.
            CM_Log.WriteFormat(CM_Log.Level.Err, , , "[" & Err.Number & "]" & ex.Message & ex.StackTrace, , )
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            '失敗終了（例外エラー）
            ret("Exception") = False
        End Try

        Return ret
    End Function

#End Region


#Region "メニューイベント"

    ' *==============================================================================
    ' *　機  能：行選択時
    ' *　戻り値：
    ' *　備  考：
    ' *==============================================================================
    Private Sub dgvMusicList_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvMusicList.CellClick
        '編集を許可する／しない
        If CType(dgvMusicList.DataSource, SortableBindingList(Of ET_ミュージックリスト)).Count <> 0 Then
            'キー情報設定
            SetData_グリッド選択行キー()
            'ツールバーコマンドを設定する
            MainForm.SetSplitButton_tsSplitBtn検索対象(False) 'イベントなし
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds グリッド選択行キー from the bound item at the current row, read late-bound from DataSource.
    ''' It relies on the grid's row index matching the item's position in the bound list, and it
    ''' needs a current row.
    ''' </summary>
    Public Sub SetData_グリッド選択行キー()
        グリッド選択行キー = Nothing
        グリッド選択行キー = New Dictionary(Of String, String)
        グリッド選択行キー.Item("リストID") = dgvMusicList.DataSource(dgvMusicList.CurrentRow.Index).リストID '行単位に設定された列をコレクションに取得
        グリッド選択行キー.Item("リスト曲ID") = dgvMusicList.DataSource(dgvMusicList.CurrentRow.Index).リスト曲ID '行単位に設定された列をコレクションに取得
        グリッド選択行キー.Item("フォルダファイル名") = dgvMusicList.DataSource(dgvMusicList.CurrentRow.Index).フォルダファイル名  '行単位に設定された列をコレクションに取得
        グリッド選択行キー.Item("ファイル重複枝番") = dgvMusicList.DataSource(dgvMusicList.CurrentRow.Index).ファイル重複枝番  '行単位に設定された列をコレクションに取得
    End Sub

#End Region

End Class
