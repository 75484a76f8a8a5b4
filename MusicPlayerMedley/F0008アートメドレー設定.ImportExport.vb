' Writes the art medley settings held in lstArtMedleyAll to a tab-separated text file, and reads
' such a file back into the T_アートメドレー table. Export writes a header row of nine column names, then
' one row per entry. Import maps each data row to an MD_T_アートメドレー by header name, may merge the
' result with the docked form's current list, and then replaces the stored rows inside one
' transaction. Option Compare Text makes the = comparisons of header names in the import loop use
' text comparison rather than binary.
Option Compare Text
Option Explicit On

Imports SystemCommon

Imports Repository
Imports System.Data.SqlClient
Imports DataAccess

Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form

#Region "★★コントロール共通定義：Windowsフォーム デザイナー生成コード████████████████████████████▽"

#End Region 'コントロール共通定義
#Region "★★フォーム共通定義：Windowsフォーム デザイナー生成コード"
#Region "コントロール共通定義メソッド"

#End Region 'コントロール共通定義メソッド

#Region "個別処理メソッド"

#End Region '個別処理メソッド

#End Region 'フォーム共通定義
#Region "★画面個別定義：Windowsフォーム デザイナー生成コード"

#Region "画面個別定義メソッド"

#Region "Export処理"
    ''' <summary>
    ''' The path is built by joining the folder and file names directly, so 出力フォルダ名 must already end
    ''' with a path separator. Returns True once the file is written, and False after logging and
    ''' showing any error.
    ''' </summary>
    Public Function Export_アートメドレー設定(ByVal 出力フォルダ名 As String,
                                   ByVal 出力ファイル名 As String) As Boolean
        Try
            Dim sbText As New System.Text.StringBuilder

            Dim lstString As List(Of String) = New List(Of String)()

            'タイトル行
            lstString.Add("ファイル名")
            lstString.Add("フォルダパス")
            lstString.Add("アートID")
            lstString.Add("アートINDEX")
            lstString.Add("メドレー番号")
            lstString.Add("メドレー開始時間")
            lstString.Add("メドレー開始時間ミリ秒")
            lstString.Add("メドレー終了時間")
            lstString.Add("使用可否")
            ' The header text must match the names Import_アートメドレー設定 looks for, because import maps
            ' columns by header rather than by position.
            sbText.AppendLine(String.Join(vbTab, lstString.ToArray))

            ' Each value goes into a List(Of String), so non-string fields are turned into text
            ' here; a value that contains a tab would split into extra columns.
            For i As Integer = 0 To lstArtMedleyAll.Count - 1
                lstString = Nothing
                lstString = New List(Of String)()
                lstString.Add(lstArtMedleyAll(i).ファイル名)
                lstString.Add(lstArtMedleyAll(i).フォルダパス)
                lstString.Add(lstArtMedleyAll(i).アートID)
                lstString.Add(lstArtMedleyAll(i).アートINDEX)
                lstString.Add(lstArtMedleyAll(i).メドレー番号)
                lstString.Add(lstArtMedleyAll(i).メドレー開始時間)
                lstString.Add(lstArtMedleyAll(i).メドレー開始時間ミリ秒)
                lstString.Add(lstArtMedleyAll(i).メドレー終了時間)
                lstString.Add(lstArtMedleyAll(i).使用可否)
                sbText.AppendLine(String.Join(vbTab, lstString.ToArray))
            Next

            If Not System.IO.Directory.Exists(出力フォルダ名) Then
                System.IO.Directory.CreateDirectory(出力フォルダ名)
            End If

            ' False overwrites an existing file, and Encoding.UTF8 writes a byte order mark.
            ' WriteLine after the last AppendLine leaves an empty final line.
            Using sw As New System.IO.StreamWriter(出力フォルダ名 & 出力ファイル名, False, System.Text.Encoding.UTF8)
                sw.WriteLine(sbText.ToString())
            End Using
            Return True
        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try
    End Function
#End Region

#Region "Import処理"
    ''' <summary>
    ''' Each outcome is reported as one dictionary key: ファイル存在チェック, 入力データ０件チェック or データ型不正チェック set to
    ''' False for refused input, キャンセル set to True when the user declines replacement, and 更新結果 set
    ''' to True or False for the save.
    ''' </summary>
    Public Function Import_アートメドレー設定(ByVal 入力フォルダ名 As String,
                                  ByVal 入力ファイル名 As String,
                                  Optional ByVal intインポートモード As CM_Const.ImportMode = CM_Const.ImportMode.AppendMode) As Dictionary(Of String, Boolean)
        Dim dicRetVal As New Dictionary(Of String, Boolean)

        Try
            If Not System.IO.File.Exists(入力フォルダ名 & 入力ファイル名) Then
                dicRetVal("ファイル存在チェック") = False
                Return dicRetVal
            End If

            ' Row 0 of the result is used as the header row and every later row as data; each row
            ' is an array of tab-separated fields.
            Dim dblArr = CM_Utility.GetData_TxtFileToArray(入力フォルダ名 & 入力ファイル名, vbTab, False, True)
            'データ行があるか？
            If dblArr.Count <= 1 Then
                ' A count of 0 or 1 means the file has no data rows beyond the header.
                CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodBase.GetCurrentMethod().Name)
                CM_Log.WriteFormat("[ WARN  ]", "[ 入力データ０件エラー ] " & "CSVファイルをインポート時エラー。")
                CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)

                dicRetVal("入力データ０件チェック") = False
                Return dicRetVal
            End If

            Dim lstData As New List(Of MD_T_アートメドレー)
            Dim objData As New MD_T_アートメドレー
            ' Starts at 1 to skip the header, so the i in the log messages is the data-row number
            ' counted from 1.
            For i As Integer = 1 To dblArr.Count - 1
                ' A row whose values fail conversion (CInt or CBool) is logged and refuses the
                ' whole file; a row that throws otherwise is skipped.
                Try
                    objData = Nothing
                    objData = New MD_T_アートメドレー

                    ' Columns are matched by header text, so their order in the file does not
                    ' matter. Unknown headers are ignored, and a missing column leaves that
                    ' property at its default.
                    For j As Integer = 0 To dblArr(0).Length - 1
                        Dim strColName As String = dblArr(0)(j)
                        If strColName = "ファイル名" Then
                            objData.ファイル名 = dblArr(i)(j)
                        ElseIf strColName = "フォルダパス" Then
                            objData.フォルダパス = dblArr(i)(j)
                        ElseIf strColName = "アートID" Then
                            ' CInt throws InvalidCastException on text that is not a number, and
                            ' the Catch below turns that into a refusal of the whole file. For
                            ' example, "abc" fails, while "12" gives 12.
                            objData.アートID = CInt(dblArr(i)(j))
                        ElseIf strColName = "アートINDEX" Then
                            objData.アートINDEX = CInt(dblArr(i)(j))
                        ElseIf strColName = "メドレー番号" Then
                            objData.メドレー番号 = CInt(dblArr(i)(j))
                        ElseIf strColName = "メドレー開始時間" Then
                            objData.メドレー開始時間 = dblArr(i)(j)
                        ElseIf strColName = "メドレー開始時間ミリ秒" Then
                            objData.メドレー開始時間ミリ秒 = dblArr(i)(j)
                        ElseIf strColName = "メドレー終了時間" Then
                            objData.メドレー終了時間 = dblArr(i)(j)
                        ElseIf strColName = "使用可否" Then
                            objData.使用可否 = CBool(dblArr(i)(j))
                        End If
                    Next

                    If Not IsNumeric(objData.アートID) OrElse Not IsNumeric(objData.アートINDEX) OrElse Not IsNumeric(objData.メドレー番号) Then
                        CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                        CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodBase.GetCurrentMethod().Name)
                        CM_Log.WriteFormat("[ WARN  ]", "[ データ型不正エラー ] " & "CSVファイルをインポート時エラー。※正）数値")
                        CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                        CM_Log.WriteFormat("[ WARN  ]", "　データ行：" & i & "　アートID：" & objData.アートID & "　アートINDEX：" & objData.アートINDEX & "　メドレー番号：" & objData.メドレー番号)

                        dicRetVal("データ型不正チェック") = False
                        Return dicRetVal
                    End If

                    lstData.Add(objData)
                Catch ex As Exception
                    ' The partly filled objData is logged, so the logged values show which fields
                    ' were set before the failure.
                    CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                    CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodBase.GetCurrentMethod().Name)
                    CM_Log.WriteFormat("[ WARN  ]", "[ 取込アベンド ] " & "CSVファイルをインポート時エラー。※正）数値")
                    CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                    CM_Log.WriteFormat("[ WARN  ]", "　データ行：" & i & "　アートID：" & objData.アートID & "　アートINDEX：" & objData.アートINDEX & "　メドレー番号：" & objData.メドレー番号)
                    If TypeOf ex Is InvalidCastException Then dicRetVal("データ型不正チェック") = False : Return dicRetVal
                End Try
            Next

            'インポートモードを確認して、保存データリストを作成する
            Select Case intインポートモード
                ' Replace mode: after OK, only the imported rows are saved, so existing entries
                ' that are not in the file are lost.
                Case CM_Const.ImportMode.ImportMode
                    If MsgBox("インポートデータで、現在の「アートメドレー」を入替しますか？" & vbNewLine & vbNewLine &
                              "※インポートモードには、" & vbNewLine &
                              "　　[追加モード]" & vbNewLine &
                              "　　[入替モード]" & vbNewLine &
                              "　があります。",
                              MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "インポート：「アートメドレー」を入替") = MsgBoxResult.Cancel Then
                        dicRetVal("キャンセル") = True
                        Return dicRetVal
                    End If
                Case CM_Const.ImportMode.AppendMode
                    ' The existing list is read from the docked instance on MainForm, not from
                    ' this instance's lstArtMedleyAll.
                    If MainForm.frmDockアートメドレー設定.lstArtMedleyAll.Count > 0 Then
                        '既存データと突合し、インポートデータに存在しない既存データを追加する
                        Dim exclusiveItems = (From lstExist In MainForm.frmDockアートメドレー設定.lstArtMedleyAll
                                              Group Join lstmport In lstData
                                              On lstExist.フォルダパス & "\" & lstExist.ファイル名 & "_" & lstExist.メドレー番号 & "_" & lstExist.アートINDEX & "_" & lstExist.メドレー開始時間 & "_" & lstExist.メドレー開始時間ミリ秒 Equals lstmport.フォルダパス & "\" & lstmport.ファイル名 & "_" & lstmport.メドレー番号 & "_" & lstmport.アートINDEX & "_" & lstmport.メドレー開始時間 & "_" & lstmport.メドレー開始時間ミリ秒 Into grp = Group
                                              Where grp.Count() = 0).ToList

                        'Mapping EntityToEntity。Entityの値をEntity間でコピー
                        Dim lstRecTarget As New List(Of MD_T_アートメドレー)
                        ' The join key is folder\file_medley number_art index_start_start ms, so
                        ' アートID, end time and 使用可否 play no part in matching. For example, when an
                        ' existing entry and an imported row agree on those six fields, only the
                        ' imported row is kept; an existing entry that differs in any of them is
                        ' kept alongside the imported rows.
                        CM_Utility.DeepCopy_EntityToEntity(exclusiveItems.Select(Function(T1) T1.lstExist).ToList, lstRecTarget)
                        ' Surviving existing entries are placed ahead of the imported rows, and
                        ' the sort that follows sets the final order.
                        lstData.InsertRange(0, lstRecTarget)
                        'Where・Find・Sort関数を使ってデータ検索・整列
                        ' The sort compares the joined strings as text, so start times are ordered
                        ' by their string form.
                        Dim tmpResult = lstData.OrderBy(Function(f) f.フォルダパス & "_" & f.ファイル名 & "_" & f.メドレー開始時間 & "_" & f.メドレー開始時間ミリ秒).ToList
                        tmpResult.ForEach(
                           Sub(s)
                               s.ファイル名 = s.ファイル名
                           End Sub)

                        lstData = CM_Utility.DeepCopy_Entity(tmpResult)
                    End If
                ' Any other mode saves the imported rows unchanged, as does append mode when the
                ' current list is empty.
                Case Else
            End Select

            ' Both modes save by deleting and then inserting, so in append mode the merged list,
            ' not only the file's rows, becomes the stored data.
            If lstData.Count > 0 Then
                ' The delete and bulk insert share one transaction, so if either fails both are
                ' rolled back and the stored settings remain as they were. A failed delete (-1)
                ' throws before the insert.
                Dim tran As System.Data.IDbTransaction = DA_SQLServer.BeginTransaction()
                Try
                    If T_アートメドレー.Delete(tran) = -1 Then Throw New Exception("T_アートメドレーの削除に失敗しました。")
                    T_アートメドレー.Insert_BulkCopy(lstData, tran)

                    tran.Commit()
                    dicRetVal("更新結果") = True
                    Return dicRetVal
                Catch ex As Exception
                    CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                    MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
                    ' Rollback runs only after the message box is closed, so the transaction stays
                    ' open while the error is shown.
                    tran.Rollback()
                    dicRetVal("更新結果") = False
                    Return dicRetVal
                End Try
            End If

            ' Reached when every data row was skipped by the row-level Catch and no existing
            ' entries were merged in.
            dicRetVal("入力データ０件チェック") = False
            Return dicRetVal
        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            ' An unexpected error returns whatever keys were set so far, possibly none, so callers
            ' must handle a dictionary that has no result key.
            Return dicRetVal
        End Try
    End Function
#End Region 'Import処理

#End Region '画面個別定義メソッド


#End Region '画面個別定義
End Class
