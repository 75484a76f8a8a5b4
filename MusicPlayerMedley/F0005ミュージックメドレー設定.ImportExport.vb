' Exports the full medley settings list held in lstMusicMedleyAll to a tab-separated UTF-8 text
' file with a header row, and imports such a file into the medley table. Import reads the file,
' maps columns by header name, checks the three key fields, then either asks to confirm a full
' replacement or renumbers medley numbers after the existing ones. Each imported row is then
' matched to the playlist entry with the same list name, folder, file and duplicate branch number,
' and takes that entry's list ID. The table is emptied and bulk-inserted inside one transaction,
' and import outcomes are reported through a dictionary keyed by check name.
Option Compare Text

Imports System.IO
Imports SystemCommon

Partial Public Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form

#Region "クラス変数"

#End Region

#Region "コントロール"
#End Region

#Region "インポート、エクスポート"
    ''' <summary>
    ''' エクスポート
    ''' </summary>
    ''' <param name="出力フォルダ名"></param>
    ''' <param name="出力ファイル名"></param>
    ''' <returns></returns>
    Public Function Export_ミュージックメドレー設定(ByVal 出力フォルダ名 As String, ByVal 出力ファイル名 As String) As Boolean

        ' The whole text is built in memory and written in one step. Any error is logged and
        ' shown, and the method returns False, so a failed export leaves no partial write from
        ' this code.
        Try
            Dim sbCsvString As New System.Text.StringBuilder()
            Dim strData As New List(Of String)

            '1.CSVヘッダー
            strData.Add("リストID")
            strData.Add("リスト名")
            strData.Add("ファイル名")
            strData.Add("フォルダパス")
            strData.Add("ファイル重複枝番")
            strData.Add("メドレー番号")
            strData.Add("メドレー開始時間")
            strData.Add("メドレー終了時間")
            strData.Add("フェードインフラグ")
            strData.Add("フェードアウトフラグ")
            strData.Add("再生開始遅延")
            strData.Add("再生速度")
            strData.Add("使用可否")
            ' These header texts must match the Case labels in the import exactly, because import
            ' finds columns by header text rather than by position.
            sbCsvString.AppendLine(String.Join(vbTab, strData.ToArray))

            '2.CSVデータ
            For i = 0 To lstMusicMedleyAll.Count - 1
                ' A new list is used for each row, and values are appended in the same order as
                ' the header so that each column lines up under its name.
                strData = Nothing
                strData = New List(Of String)
                strData.Add(lstMusicMedleyAll(i).リストID)
                strData.Add(lstMusicMedleyAll(i).リスト名)
                strData.Add(lstMusicMedleyAll(i).ファイル名)
                strData.Add(lstMusicMedleyAll(i).フォルダパス)
                strData.Add(lstMusicMedleyAll(i).ファイル重複枝番)
                strData.Add(lstMusicMedleyAll(i).メドレー番号)
                strData.Add(lstMusicMedleyAll(i).メドレー開始時間)
                strData.Add(lstMusicMedleyAll(i).メドレー終了時間)
                strData.Add(lstMusicMedleyAll(i).フェードインフラグ)
                strData.Add(lstMusicMedleyAll(i).フェードアウトフラグ)
                strData.Add(lstMusicMedleyAll(i).再生開始遅延)
                strData.Add(lstMusicMedleyAll(i).再生速度)
                strData.Add(lstMusicMedleyAll(i).使用可否)
                sbCsvString.AppendLine(String.Join(vbTab, strData.ToArray))
            Next

            'フォルダがなければ、フォルダを作成
            If Not Directory.Exists(出力フォルダ名) Then
                ' CreateDirectory also creates any missing parent folders.
                Directory.CreateDirectory(出力フォルダ名)
            End If

            '3.ファイル書込み
            Using sw As New StreamWriter(出力フォルダ名 & 出力ファイル名, False, System.Text.Encoding.UTF8)
                ' The path is plain concatenation, so the folder name must end with a separator,
                ' e.g. "C:\out\" & "medley.txt"; without it the folder and file names run
                ' together.
                sw.WriteLine(sbCsvString.ToString())
            End Using

            Return True

        Catch ex As Exception
            ' Inside the Catch, Err.Number is filled from the caught exception by the Visual Basic
            ' runtime.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number.ToString & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number.ToString & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' インポート：ミュージックメドレー設定
    ''' </summary>
    ''' <param name="入力フォルダ名"></param>
    ''' <param name="入力ファイル名"></param>
    ''' <param name="intインポートモード">インポートモード　1:入力モード　2：追加モード</param>
    ''' <returns></returns>
    Public Function Import_ミュージックメドレー設定(ByVal 入力フォルダ名 As String, ByVal 入力ファイル名 As String, Optional ByVal intインポートモード As CM_Const.ImportMode = CM_Const.ImportMode.Append) As Dictionary(Of String, Boolean)
        ' Callers read the outcome from the key that is present: ファイル存在チェック, 入力データ０件チェック or
        ' データ型不正チェック set to False, キャンセル set to True, or 更新結果 True/False after the database step.
        Dim objFuncResult As New Dictionary(Of String, Boolean)

        Try
            '1.ファイル存在チェック
            If Not System.IO.File.Exists(入力フォルダ名 & 入力ファイル名) Then
                objFuncResult("ファイル存在チェック") = False
                Return objFuncResult
            End If

            '2.データの取込
            Dim aryTextFile As List(Of String()) = CM_Utility.GetData_TxtFileToArray(入力フォルダ名 & 入力ファイル名, vbTab, False, True)
            ' Row 0 is the header, so a count of 1 means a header with no data, e.g. a file
            ' written from an empty list, and is refused before anything is changed.
            If aryTextFile.Count <= 1 Then
                CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodBase.GetCurrentMethod.Name)
                CM_Log.WriteFormat("[ WARN  ]", "[ 入力データ０件エラー ] CSVファイルをインポート時エラー。")
                CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                objFuncResult("入力データ０件チェック") = False
                Return objFuncResult
            End If

            'インポート行の設定の読込
            Dim lstImportData As New List(Of Repository.MD_T_ミュージックメドレー)
            Dim objRow As New Repository.MD_T_ミュージックメドレー
            Dim intRow As Integer
            Dim intColumn As Integer
            ' Starts at 1 to skip the header row.
            For intRow = 1 To aryTextFile.Count - 1
                Try
                    '行ごとの処理
                    objRow = Nothing
                    ' A new object is needed for each row because each one is kept in
                    ' lstImportData. objRow is declared outside the Try so the Catch can log the
                    ' fields read so far.
                    objRow = New Repository.MD_T_ミュージックメドレー
                    ' Columns are mapped by header name, so column order in the file does not
                    ' matter and unknown headers are ignored. A row shorter than the header throws
                    ' here and is only skipped by the Catch below; a text in a number column refuses the file.
                    For intColumn = 0 To aryTextFile(0).Length - 1

                        '暗黙の変換
                        Select Case aryTextFile(0)(intColumn)
                            ' Under Option Compare Text these header matches ignore letter case.
                            Case "リストID"
                                objRow.リストID = aryTextFile(intRow)(intColumn)
                            Case "リスト名"
                                objRow.リスト名 = aryTextFile(intRow)(intColumn)
                            Case "ファイル名"
                                objRow.ファイル名 = aryTextFile(intRow)(intColumn)
                            Case "フォルダパス"
                                objRow.フォルダパス = aryTextFile(intRow)(intColumn)
                            Case "ファイル重複枝番"
                                objRow.ファイル重複枝番 = aryTextFile(intRow)(intColumn)
                            Case "メドレー番号"
                                objRow.メドレー番号 = aryTextFile(intRow)(intColumn)
                            Case "メドレー開始時間"
                                objRow.メドレー開始時間 = aryTextFile(intRow)(intColumn)
                            Case "メドレー終了時間"
                                objRow.メドレー終了時間 = aryTextFile(intRow)(intColumn)
                            Case "フェードインフラグ"
                                objRow.フェードインフラグ = aryTextFile(intRow)(intColumn)
                            Case "フェードアウトフラグ"
                                objRow.フェードアウトフラグ = aryTextFile(intRow)(intColumn)
                            Case "再生開始遅延"
                                objRow.再生開始遅延 = aryTextFile(intRow)(intColumn)
                            Case "再生速度"
                                objRow.再生速度 = aryTextFile(intRow)(intColumn)
                            Case "使用可否"
                                objRow.使用可否 = aryTextFile(intRow)(intColumn)
                        End Select
                    Next

                    ' A failing row rejects the whole file rather than only that row, and nothing
                    ' has been written to the database at this point.
                    If Not (IsNumeric(objRow.リストID) AndAlso IsNumeric(objRow.ファイル重複枝番) AndAlso IsNumeric(objRow.メドレー番号)) Then
                        CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                        CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodBase.GetCurrentMethod.Name)
                        CM_Log.WriteFormat("[ WARN  ]", "[ データ型不正エラー ] CSVファイルをインポート時エラー。※正）数値")
                        CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                        CM_Log.WriteFormat("[ WARN  ]", "　データ行：" & intRow & "　リストID：" & objRow.リストID _
                                           & "　ファイル重複枝番：" & objRow.ファイル重複枝番 _
                                           & "　メドレー番号：" & objRow.メドレー番号)
                        objFuncResult("データ型不正チェック") = False
                        Return objFuncResult
                    End If

                    ' Rows are only collected here; the table is not touched until every row has
                    ' been read.
                    lstImportData.Add(objRow)
                Catch ex As Exception
                    CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                    CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodBase.GetCurrentMethod.Name)
                    CM_Log.WriteFormat("[ WARN  ]", "[ 取込アベンド ] CSVファイルをインポート時エラー。※正）数値")
                    CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                    CM_Log.WriteFormat("[ WARN  ]", "　データ行：" & intRow & "　リストID：" & objRow.リストID _
                                       & "　ファイル重複枝番：" & objRow.ファイル重複枝番 _
                                       & "　メドレー番号：" & objRow.メドレー番号)
                    ' The logged fields are whatever was set before the failure, so later columns
                    ' still hold their default values.
                    If TypeOf ex Is InvalidCastException Then objFuncResult("データ型不正チェック") = False : Return objFuncResult
                End Try

            Next

            '3.インポートモード別の前処理
            Select Case intインポートモード
                ' Replace mode only asks for confirmation; existing rows are not carried over, so
                ' the delete below removes them all. On Cancel, キャンセル is True and nothing is
                ' written.
                Case CM_Const.ImportMode.Input
                    '   |-3.1 確認メッセージ
                    If MsgBox("インポートデータで、現在の「ミュージックメドレー」を入替しますか？" & vbNewLine _
                              & vbNewLine _
                              & "※インポートモードには、" & vbNewLine _
                              & "　　[追加モード]" & vbNewLine _
                              & "　　[入替モード]" & vbNewLine _
                              & "　があります。", vbOKCancel Or vbQuestion, "インポート：「ミュージックメドレー」を入替") = vbCancel Then
                        objFuncResult("キャンセル") = True
                        Return objFuncResult
                    End If

                Case CM_Const.ImportMode.Append
                    ' In append mode with existing data, each imported row gets the highest
                    ' existing medley number for its list ID plus one. Example: if list ID 5
                    ' already has medley numbers 1, 2 and 3, every imported row with list ID 5
                    ' gets 4.
                    If MainForm.frmDockミュージックメドレー設定.lstMusicMedleyAll.Count > 0 Then

                        '   |-3.3 取込対象にあって既存データにある(ファイル重複枝番)をマージ
                        '       注）ファイル重複枝番の採番ルール　
                        '       　　既存データの最後のファイル重複枝番を取得
                        Dim intLastGroupIDB As Integer = MainForm.frmDockプレイリスト.lstPlayListAll.Select(Function(c) c.リストID).DefaultIfEmpty.Max

                        '       　　取込データのグループID
                        lstImportData.OrderBy(Function(groupIDB) groupIDB.リストID).ToList.ForEach(
                            Sub(groupIDB)
                                groupIDB.メドレー番号 = MainForm.frmDockミュージックメドレー設定.lstMusicMedleyAll.Where(Function(group) group.リストID = groupIDB.リストID).Select(Function(x) x.メドレー番号).DefaultIfEmpty.Max + 1
                            End Sub)

                    End If

            End Select

            ' When every row was skipped by the inner Catch, the list is empty and control goes to
            ' the zero-rows result at the end.
            If lstImportData.Count > 0 Then
                'トランザクション開始
                Dim trnTrunsaction As IDbTransaction = DA_SQLServer.BeginTransaction()

                ' A failure anywhere in this block rolls back the transaction, so the table keeps
                ' its previous contents.
                Try
                    '   |-3.2 取込対象にあって既存データにあるのを置換。
                    For Each objImportData In lstImportData
                        ' Matching is on name, folder, file and duplicate branch number
                        ' (case-insensitive under Option Compare Text), and the first match wins.
                        ' Rows with no match keep the list ID from the file.
                        For i = 0 To MainForm.frmDockプレイリスト.lstPlayListAll.Count - 1

                            'ファイル重複枝番はファイル選択時の付随情報だから、IDには不向きなのかもしれないが・・・
                            If MainForm.frmDockプレイリスト.lstPlayListAll(i).リスト名 = objImportData.リスト名 _
                                AndAlso CType(MainForm.frmDockプレイリスト.lstPlayListAll(i), Repository.MD_T_ミュージック).フォルダパス = objImportData.フォルダパス _
                                AndAlso CType(MainForm.frmDockプレイリスト.lstPlayListAll(i), Repository.MD_T_ミュージック).ファイル名 = objImportData.ファイル名 _
                                AndAlso MainForm.frmDockプレイリスト.lstPlayListAll(i).ファイル重複枝番 = objImportData.ファイル重複枝番 Then

                                'プレイリストにある場合、そのIDを使う
                                objImportData.リストID = MainForm.frmDockプレイリスト.lstPlayListAll(i).リストID

                                '「追加モード」だと同じメドレーならメドレー番号をシフトする。
                                If intインポートモード = CM_Const.ImportMode.Append Then

                                    ' Once the playlist's list ID is known, the number is
                                    ' recomputed from existing rows of that list with a different
                                    ' duplicate branch number. Example: existing rows for list 7
                                    ' are branch 0 with medley 1 and branch 1 with medley 2; an
                                    ' imported branch-1 row sees only medley 1 and gets 2.
                                    If MainForm.frmDockミュージックメドレー設定.lstMusicMedleyAll.Where(Function(f) f.リストID = objImportData.リストID).Count > 0 Then
                                        objImportData.メドレー番号 = MainForm.frmDockミュージックメドレー設定.lstMusicMedleyAll.Where(Function(f) f.リストID = objImportData.リストID _
                                                                                                          AndAlso f.ファイル重複枝番 <> objImportData.ファイル重複枝番).Select(Function(f) f.メドレー番号).DefaultIfEmpty.Max + 1
                                    End If
                                End If

                                ' Later playlist entries are not checked once a match is found.
                                Exit For
                            End If
                        Next
                    Next

                    Select Case intインポートモード
                        ' The existing rows are placed in front of the imported ones because the
                        ' delete below empties the table. The bulk insert then writes both, and
                        ' existing rows come first.
                        Case CM_Const.ImportMode.Append
                            '既存データを取込データの先頭に追加
                            lstImportData.InsertRange(0, MainForm.frmDockミュージックメドレー設定.lstMusicMedleyAll)
                    End Select

                    '3.2 既存データがあれば削除
                    ' A failed delete (-1) goes to the catch below, before the insert.
                    If T_ミュージックメドレー.Delete_T_ミュージックメドレー(trnTrunsaction) = -1 Then Throw New Exception("T_ミュージックメドレーの削除に失敗しました。")

                    '3.3 インポートデータをINSERT。
                    T_ミュージックメドレー.Insert_BulkCopy_T_ミュージックメドレー(lstImportData, trnTrunsaction)

                    'コミット
                    trnTrunsaction.Commit()
                    ' 更新結果 is set to True only after the commit succeeds.
                    objFuncResult("更新結果") = True
                    Return objFuncResult

                Catch ex As System.Exception
                    ' The error is logged and shown before the rollback, which undoes the delete
                    ' so the old rows remain.
                    CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number.ToString & "]" & ex.Message & ex.StackTrace)
                    MsgBox("[" & Err.Number.ToString & "]" & ex.Message & vbNewLine & ex.StackTrace)

                    'ロールバック
                    trnTrunsaction.Rollback()
                    objFuncResult("更新結果") = False
                    Return objFuncResult
                End Try
            End If

            ' Reached only when data rows existed but none survived parsing, and it is reported
            ' the same way as an empty file.
            objFuncResult("入力データ０件チェック") = False
            Return objFuncResult


        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number.ToString & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number.ToString & "]" & ex.Message & vbNewLine & ex.StackTrace)
            ' After an unexpected error the dictionary may hold no key at all, so callers must
            ' handle a result with none of the keys above.
            Return objFuncResult
        End Try
    End Function

#End Region

End Class
