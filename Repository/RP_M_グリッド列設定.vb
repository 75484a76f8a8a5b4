' Stores and restores each grid's column layout (display order, width, visibility) in the table
' M_グリッド列設定, keyed by grid name and column name. Find builds the query used by SetData_グリッド設定,
' which applies saved rows to a grid, and by the export and import merge. UpDate_グリッド列設定 reads a
' grid's current columns and replaces that grid's rows by deleting them and then bulk inserting.
' Export writes all rows to a tab-separated file with a header line. Import reads such a file,
' validates each row, can merge it into registered rows, and rebuilds the whole table inside a
' transaction it opens itself. Most failures are shown in a message box and returned as Nothing,
' -1, False or a result dictionary, while the bulk insert and UpDate rethrow.
Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports UserControl
Imports Database
Imports DataAccess.DA_SQLServer
Imports SystemCommon
Imports SystemCommon.CM_Const

''' <summary>
''' グリッド列設定の操作専用クラス
''' </summary>
''' <remarks></remarks>
Public Class RP_M_グリッド列設定
    Inherits RP_ベース


    ''' <summary>
    ''' Returns rows sorted by grid name and then 列順, limited to one grid when a condition is given.
    ''' An empty result gives an empty list. A query failure shows a message and returns Nothing, so
    ''' callers must tell Nothing apart from an empty list.
    ''' </summary>
    Public Function Find(Optional ByVal dic条件 As Dictionary(Of String, String) = Nothing,
                Optional ByVal trans As IDbTransaction = Nothing) As SortableBindingList(Of MD_M_グリッド列設定)
        Dim sqlSTR As New StringBuilder()

        sqlSTR.Clear()
        sqlSTR.AppendLine("SELECT")
        sqlSTR.AppendLine("    * ")
        sqlSTR.AppendLine("FROM")
        sqlSTR.AppendLine("    M_グリッド列設定")
        sqlSTR.AppendLine("WHERE")
        ' The condition 1 = 1 lets every optional filter start with AND without tracking whether
        ' it is the first.
        sqlSTR.AppendLine("    1 = 1")
        If Not (IsNothing(dic条件)) Then
            ' A passed dictionary must contain the key グリッド名, because indexing a missing key
            ' throws KeyNotFoundException. This happens before the Try, so it reaches the caller.
            ' A Nothing value under the key skips the filter and returns every grid.
            If Not (IsNothing(dic条件("グリッド名"))) Then
                sqlSTR.Append("AND グリッド名 = " & DBConvStr(dic条件("グリッド名")))
                sqlSTR.Append(vbNewLine)
            End If
        End If
        ' Sorting by 列順 within each grid lets SetData_グリッド設定 assign DisplayIndex values from
        ' lowest to highest.
        sqlSTR.AppendLine("ORDER BY")
        sqlSTR.AppendLine("    グリッド名")
        sqlSTR.AppendLine("   ,列順")

        Try
            ' The optional transaction is passed on, so a read made during an open transaction
            ' uses it.
            Dim results = ExecuteQuery(Of MD_M_グリッド列設定)(DA_SQLServer.connection, sqlSTR.ToString, , trans)

            ' A Nothing result becomes an empty list, so Nothing is returned only from the Catch
            ' below.
            If Not (IsNothing(results)) Then
                Return New SortableBindingList(Of MD_M_グリッド列設定)(results)
            End If

            Return New SortableBindingList(Of MD_M_グリッド列設定)

        Catch ex As Exception
            ' The error is shown to the user and not rethrown; the caller sees only the Nothing.
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing

        End Try
    End Function


    '''-------------------------------------------------------------------------------
    ''' <summary>
    ''' M_グリッド列設定の１テーブルのデータ削除
    ''' </summary>
    ''' <param name="dic条件"></param>
    ''' <param name="trans"></param>
    ''' <returns>データ削除数</returns>
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------
    Public Function Delete_M_グリッド列設定(Optional ByVal dic条件 As Dictionary(Of String, String) = Nothing,
                Optional ByVal trans As IDbTransaction = Nothing) As Integer
        ' With no dictionary, or a Nothing value under グリッド名, the WHERE clause is only 1 = 1 and
        ' every row of every grid is deleted. Import relies on this to clear the table.
        Dim sqlSTR As New StringBuilder
        Dim effectedRecords As Integer = 0

        sqlSTR.Clear()
        sqlSTR.AppendLine("DELETE")
        sqlSTR.AppendLine("FROM M_グリッド列設定")
        sqlSTR.AppendLine("WHERE")
        sqlSTR.AppendLine("    1 = 1")
        If Not (IsNothing(dic条件)) Then
            ' As in Find, a passed dictionary must contain the key グリッド名, and a missing key throws
            ' before the Try.
            If Not (IsNothing(dic条件("グリッド名"))) Then
                sqlSTR.Append("AND グリッド名 = " & DBConvStr(dic条件("グリッド名")))
                sqlSTR.Append(vbNewLine)
            End If
        End If

        Try
            ' Execute returns the number of deleted rows. Deleting a grid with no saved rows gives
            ' 0, which is not a failure.
            effectedRecords = Execute(DA_SQLServer.connection, sqlSTR.ToString, trans)

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' -1 is the failure signal. UpDate_グリッド列設定 and Import compare against it and throw, so
            ' their bulk insert is skipped.
            effectedRecords = -1

        End Try

        Return effectedRecords
    End Function

    '''-------------------------------------------------------------------------------
    ''' <summary>
    ''' M_グリッド列設定の１テーブルの BULKコピー挿入
    ''' </summary>
    ''' <param name="lstData">データ</param>
    ''' <param name="trans">トランザクション</param>
    ''' <returns>データ登録数</returns>
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------
    Public Function Insert_BulkCopy_M_グリッド列設定(ByVal lstData As IList(Of MD_M_グリッド列設定),
                Optional ByVal trans As IDbTransaction = Nothing) As Integer
        Try
            ' The caller's transaction is passed to the bulk copy together with the shared
            ' connection, so the insert can share a transaction with a preceding delete.
            Return ExecuteSqlBulkCopyByList(DA_SQLServer.connection, lstData, trans)

        Catch ex As Exception
            ' Unlike the other methods here, a failure is rethrown rather than shown, so the
            ' caller's Catch decides on the rollback.
            Throw ex

        End Try
    End Function

    '''-------------------------------------------------------------------------------
    ''' <summary>
    ''' 全データ削除
    ''' </summary>
    ''' <param name="trans">トランザクション</param>
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------
    Public Function Truncate_M_グリッド列設定(Optional ByVal trans As IDbTransaction = Nothing) As Integer
        Dim sqlSTR As New StringBuilder
        Dim effectedRecords As Integer = 0

        sqlSTR.Clear()
        ' No condition is possible, so every grid's rows are removed.
        sqlSTR.AppendLine("TRUNCATE TABLE M_グリッド列設定")

        Try
            ' TRUNCATE reports no row count (-1), so a success is returned as 0.
            effectedRecords = Math.Max(Execute(DA_SQLServer.connection, sqlSTR.ToString, trans), 0)

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' -1 marks failure, matching Delete_M_グリッド列設定. On success the caller gets 0, never a
            ' row count.
            effectedRecords = -1

        End Try

        Return effectedRecords
    End Function

    '''-------------------------------------------------------------------------------
    ''' <summary>
    ''' データグリッドビューのプロパティを設定（列設定）
    ''' </summary>
    ''' <param name="dgv">対象のデータグリッドビュー</param>
    ''' <param name="dic条件">取得データの指定キー</param>
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------
    Public Sub SetData_グリッド設定(ByVal dgv As UC_DataGridView, ByVal dic条件 As Dictionary(Of String, String))
        ' Find returns Nothing on a query failure; the grid then keeps its current layout
        ' unchanged.
        Dim lstData As SortableBindingList(Of MD_M_グリッド列設定) = Find(dic条件)

        If Not (IsNothing(lstData)) Then
            ' The outer loop walks the saved rows in ascending 列順 and the inner loop looks for the
            ' grid column with the same Name. Saved rows with no matching column are ignored, and
            ' columns without a saved row keep their current settings.
            For i As Integer = 0 To lstData.Count - 1
                For Each col As DataGridViewColumn In dgv.Columns
                    '列設定処理
                    If col.Name = lstData(i).項目名 Then
                        ' The saved order is clamped to the last valid DisplayIndex. With 5
                        ' columns, a saved 列順 of 7 becomes 4, because a value above Count - 1
                        ' would make DisplayIndex throw.
                        col.DisplayIndex = IIf(lstData(i).列順 > dgv.Columns.Count - 1, dgv.Columns.Count - 1, lstData(i).列順)
                        col.Width = lstData(i).列幅
                        col.Visible = lstData(i).表示

                        ' Only the first column with a matching name is set, then the search moves
                        ' to the next saved row.
                        Exit For
                    End If
                Next
            Next
        End If

    End Sub


    ''' <summary>
    ''' Saves the grid's current layout as one row per column under dgv.Name, using the same
    ''' DisplayIndex, Width and Visible values that SetData_グリッド設定 restores. It returns True on
    ''' success, and any failure is rethrown after the message box, so it never returns False.
    ''' </summary>
    Public Function UpDate_グリッド列設定(ByVal dgv As UC_DataGridView, Optional ByVal trans As IDbTransaction = Nothing) As Boolean
        Try
            Dim lstParam As New List(Of MD_M_グリッド列設定)

            ' Columns are visited in collection order, not display order; the display position is
            ' kept in 列順.
            For i As Integer = 0 To dgv.Columns.Count - 1
                Dim param As New MD_M_グリッド列設定

                param.グリッド名 = dgv.Name
                param.項目名 = dgv.Columns.Item(i).Name
                param.列順 = dgv.Columns.Item(i).DisplayIndex
                param.列幅 = dgv.Columns.Item(i).Width
                param.表示 = dgv.Columns.Item(i).Visible

                lstParam.Add(param)
                param = Nothing
            Next

            Dim dic As New Dictionary(Of String, String)

            dic.Add("グリッド名", dgv.Name)

            ' Only this grid's rows are deleted first, so the inserted rows do not duplicate
            ' existing keys and other grids keep their settings; pass a transaction to make
            ' the delete and insert one unit. A failed delete (-1) throws before the insert, so
            ' the caller rolls back.
            If Me.Delete_M_グリッド列設定(dic, trans) = -1 Then Throw New Exception("M_グリッド列設定の削除に失敗しました。")
            ' The returned count is not checked. An insert failure arrives as an exception
            ' rethrown by Insert_BulkCopy_M_グリッド列設定.
            Me.Insert_BulkCopy_M_グリッド列設定(lstParam, trans)

            Return True

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' The message is shown and the exception is rethrown wrapped, so a caller holding the
            ' transaction can roll it back.
            Throw New Exception(ex.Message, ex)
        End Try
    End Function

    '---------------------------------------------------------------------------------------
    '   出力対象：M_グリッド列設定
    ''' <summary>
    ''' 出力対象：M_グリッド列設定
    ''' </summary>
    ''' <param name="出力フォルダ名"></param>
    ''' <param name="出力ファイル名"></param>
    ''' <returns></returns>
    '''-------------------------------------------------------------------------------
    Public Function Export_M_グリッド列設定(ByVal 出力フォルダ名 As String, ByVal 出力ファイル名 As String) As Boolean

        Try
            If IsNothing(DA_SQLServer) Then
                DA_SQLServer.パラメータ_接続文字列 = Nothing
                DA_SQLServer.DBConnectionOpen()
            End If

            ' With no condition, every grid's rows are exported, ordered by grid name and 列順.
            Dim lstData As SortableBindingList(Of MD_M_グリッド列設定) = Find()
            Dim stringBuffer As New System.Text.StringBuilder
            Dim lstData_Project As New List(Of String)
            lstData_Project.Add("グリッド名")
            lstData_Project.Add("項目名")
            lstData_Project.Add("列順")
            lstData_Project.Add("列幅")
            lstData_Project.Add("表示")

            ' The header names are the same strings that Import matches its columns on, so an
            ' exported file can be imported back.
            stringBuffer.AppendLine(String.Join(vbTab, lstData_Project.ToArray))


            For i As Integer = 0 To lstData.Count - 1
                lstData_Project = Nothing

                lstData_Project = New List(Of String)()
                lstData_Project.Add(lstData(i).グリッド名)
                lstData_Project.Add(lstData(i).項目名)
                ' Numbers and the 表示 flag become text through implicit conversion, for example 12
                ' and True, which Import converts back when it assigns them.
                lstData_Project.Add(lstData(i).列順)
                lstData_Project.Add(lstData(i).列幅)
                lstData_Project.Add(lstData(i).表示)

                stringBuffer.AppendLine(String.Join(vbTab, lstData_Project.ToArray))
            Next

            ' 出力先のフォルダが存在しない場合は新規作成
            If Directory.Exists(出力フォルダ名) = False Then
                Directory.CreateDirectory(出力フォルダ名)
            End If

            ' ファイルへの書き込み
            Using writer As New StreamWriter(出力フォルダ名 & 出力ファイル名, False, System.Text.Encoding.UTF8)
                writer.WriteLine(stringBuffer.ToString())
            End Using

            Return True

        Catch ex As Exception
            ' The error is logged and shown, and False tells the caller that no file was written.
            CM_Log.WriteFormat("[ ERROR ]",
                            "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return False

        End Try

    End Function

    '---------------------------------------------------------------------------------------
    '   インポート対象：M_グリッド列設定
    ''' <summary>
    ''' インポート対象：M_グリッド列設定
    ''' </summary>
    ''' <param name="入力フォルダ名"></param>
    ''' <param name="入力ファイル名"></param>
    ''' <returns></returns>
    '''-------------------------------------------------------------------------------
    Public Function Import_M_グリッド列設定(ByVal 入力フォルダ名 As String, ByVal 入力ファイル名 As String, Optional ByVal intインポートモード As ImportMode = ImportMode.Import_AddData_Keep_OldData, Optional ByVal lstグリッド列設定登録済 As List(Of MD_M_グリッド列設定) = Nothing) As Dictionary(Of String, Boolean)

        'Return True：処理成功、　False：処理失敗
        Dim dicReturn As New Dictionary(Of String, Boolean)

        ' The returned dictionary's key shows where the import stopped: ファイル存在チェック, 入力データ０件チェック,
        ' データ型不正チェック, キャンセル or 更新結果. An unexpected exception returns only the entries set so far,
        ' which can be none.
        Try
            Dim csvAry_Project As List(Of String())
            Dim lstM_グリッド列設定_Project As New List(Of MD_M_グリッド列設定)
            Dim M_グリッド列設定_Project As New MD_M_グリッド列設定

            If System.IO.File.Exists(入力フォルダ名 & 入力ファイル名) = False Then
                dicReturn("ファイル存在チェック") = False

                Return dicReturn

            Else
                '１レコードずつ新規も更新も削除もせず、もしくは削除（データ削除）して挿入のみ
                csvAry_Project = CM_Utility.GetData_TxtFileToArray(入力フォルダ名 & 入力ファイル名, vbTab, False, True)

                ' A file holding only a header line, or nothing, is rejected before anything
                ' changes in the database.
                If csvAry_Project.Count <= 1 Then   '１行目にヘッダーがあり、２行目にデータがあること・・
                    CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                    CM_Log.WriteFormat("[ WARN  ]", Reflection.MethodBase.GetCurrentMethod().Name)
                    CM_Log.WriteFormat("[ WARN  ]", "[ 入力データ０件エラー ] CSVファイルをインポート時エラー。")
                    CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)

                    dicReturn("入力データ０件チェック") = False

                    Return dicReturn

                Else
                    ' Row 0 holds the header. The データ行 number in the logs counts data rows from 1.
                    For i As Integer = 1 To csvAry_Project.Count - 1 '最初の１行はヘッダー扱い
                        Try
                            M_グリッド列設定_Project = Nothing
                            M_グリッド列設定_Project = New MD_M_グリッド列設定

                            ' Cells are matched to fields by header name, not by position, so the
                            ' file's column order may differ. Unknown headers are ignored, and
                            ' fields without a header keep their default values.
                            For j As Integer = 0 To csvAry_Project(0).Length - 1
                                ' A row shorter than the header throws on the missing cell;
                                ' the field keeps its default value and the remaining fields
                                ' are still read. A text in a number column goes to the row's Catch.
                                Try
                                    Select Case csvAry_Project(0)(j)
                                        Case "グリッド名"
                                            M_グリッド列設定_Project.グリッド名 = csvAry_Project(i)(j)

                                        Case "項目名"
                                            M_グリッド列設定_Project.項目名 = csvAry_Project(i)(j)

                                        Case "列順"
                                            ' The text is converted implicitly on assignment: "12"
                                            ' becomes 12, while text such as "abc" in a numeric
                                            ' field throws InvalidCastException.
                                            M_グリッド列設定_Project.列順 = csvAry_Project(i)(j)

                                        Case "列幅"
                                            M_グリッド列設定_Project.列幅 = csvAry_Project(i)(j)

                                        Case "表示"
                                            M_グリッド列設定_Project.表示 = csvAry_Project(i)(j)

                                    End Select
                                Catch ex As Exception
                                    ' Only a conversion failure leaves the cell loop; it reaches
                                    ' the row Catch, which ends the whole import.
                                    If TypeOf ex Is InvalidCastException Then Throw

                                End Try
                            Next

                            '入力データ数（最大小数点数）エラーチェック
                            If Encoding.GetEncoding("Shift_JIS").GetByteCount(M_グリッド列設定_Project.グリッド名) > 40 OrElse
                            Encoding.GetEncoding("Shift_JIS").GetByteCount(M_グリッド列設定_Project.項目名) > 40 OrElse
                            IsNumeric(M_グリッド列設定_Project.列順) = False OrElse
                            IsNumeric(M_グリッド列設定_Project.列幅) = False OrElse
                            (M_グリッド列設定_Project.表示 = False AndAlso
                            M_グリッド列設定_Project.表示 = True) Then
                                ' Names are limited to 40 bytes in Shift_JIS. For example, 20
                                ' full-width characters take 40 bytes and pass, while 21 take 42
                                ' and fail.
                                CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                                CM_Log.WriteFormat("[ WARN  ]", Reflection.MethodBase.GetCurrentMethod().Name)
                                CM_Log.WriteFormat("[ WARN  ]", "[ データ型不正エラー ] CSVファイルをインポート時エラー。")
                                CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                                CM_Log.WriteFormat("[ WARN  ]", "　データ行：" & i &
                                            "　グリッド名：" & M_グリッド列設定_Project.グリッド名 &
                                            "　項目名：" & M_グリッド列設定_Project.項目名 &
                                            "　列順：" & M_グリッド列設定_Project.列順 &
                                            "　列幅：" & M_グリッド列設定_Project.列幅 &
                                            "　表示：" & M_グリッド列設定_Project.表示)

                                dicReturn("データ型不正チェック") = False

                                ' The first invalid row stops the import before any database
                                ' change, and rows read earlier are discarded.
                                Return dicReturn
                            End If

                            lstM_グリッド列設定_Project.Add(M_グリッド列設定_Project)

                        Catch ex As Exception
                            ' Other errors skip only this row and the loop continues. For example,
                            ' a row without a グリッド名 value leaves the name Nothing, and the byte
                            ' count check then throws.
                            CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                            CM_Log.WriteFormat("[ WARN  ]", Reflection.MethodBase.GetCurrentMethod().Name)
                            CM_Log.WriteFormat("[ WARN  ]", "[ 取込アベンド ] CSVファイルをインポート時エラー。")
                            CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                            CM_Log.WriteFormat("[ WARN  ]", "　データ行：" & i &
                                            "　グリッド名：" & M_グリッド列設定_Project.グリッド名 &
                                            "　項目名：" & M_グリッド列設定_Project.項目名 &
                                            "　列順：" & M_グリッド列設定_Project.列順 &
                                            "　列幅：" & M_グリッド列設定_Project.列幅 &
                                            "　表示：" & M_グリッド列設定_Project.表示)
                            ' A conversion failure ends the import with データ型不正チェック set to False,
                            ' and nothing is written.
                            If TypeOf ex Is InvalidCastException Then dicReturn("データ型不正チェック") = False : Return dicReturn
                        End Try
                    Next
                End If
            End If

            ' Only the delete-and-insert mode asks for confirmation. Cancel returns キャンセル = True
            ' and leaves the table untouched.
            Select Case intインポートモード
                '２．インポート（データ削除して挿入）、　　（出荷チェック不要）
                Case ImportMode.Import_AllData_Delete_And_AddData
                    If MsgBox("インポートデータで、現在の「グリッド列設定」を入替しますか？" & vbCrLf & vbCrLf & "※「項目の入力・選択状態」などの、" & vbCrLf & "　アプリ状態を保存したデータで、復元します。", vbOKCancel Or vbQuestion,
                            "インポート「グリッド列設定」を入替") = vbCancel Then  'はい以外だったら処理を中断する場合

                        dicReturn("キャンセル") = True

                        Return dicReturn

                    End If

            End Select

            ' Merge mode: the caller's list is updated in place, so the caller sees imported
            ' 列順, 列幅 and 表示 on matching rows and new rows appended; registered rows absent
            ' from the file are kept unchanged. Without a list, this mode reads the registered rows
            ' here, so they are kept too.
            If intインポートモード = ImportMode.Import_AddData_Keep_OldData AndAlso IsNothing(lstグリッド列設定登録済) Then lstグリッド列設定登録済 = Find().ToList
            ' The merge runs in any mode whenever a registered list exists. If that list is empty,
            ' the inner loop never runs and the imported rows are used as they are.
            If Not (IsNothing(lstグリッド列設定登録済)) Then
                For i As Integer = 0 To lstM_グリッド列設定_Project.Count - 1
                    For j As Integer = 0 To lstグリッド列設定登録済.Count - 1
                        ' A key repeated in the file ends as a single row holding its last
                        ' occurrence's values. The first occurrence is matched or appended, and
                        ' later ones match and overwrite that row.
                        If lstグリッド列設定登録済(j).グリッド名 = lstM_グリッド列設定_Project(i).グリッド名 AndAlso
                            lstグリッド列設定登録済(j).項目名 = lstM_グリッド列設定_Project(i).項目名 Then

                            lstグリッド列設定登録済(j).列順 = lstM_グリッド列設定_Project(i).列順
                            lstグリッド列設定登録済(j).列幅 = lstM_グリッド列設定_Project(i).列幅
                            lstグリッド列設定登録済(j).表示 = lstM_グリッド列設定_Project(i).表示

                            Exit For

                        ElseIf j = lstグリッド列設定登録済.Count - 1 Then
                            M_グリッド列設定_Project = Nothing
                            M_グリッド列設定_Project = New MD_M_グリッド列設定

                            M_グリッド列設定_Project.グリッド名 = lstM_グリッド列設定_Project(i).グリッド名
                            M_グリッド列設定_Project.項目名 = lstM_グリッド列設定_Project(i).項目名
                            M_グリッド列設定_Project.列順 = lstM_グリッド列設定_Project(i).列順
                            M_グリッド列設定_Project.列幅 = lstM_グリッド列設定_Project(i).列幅
                            M_グリッド列設定_Project.表示 = lstM_グリッド列設定_Project(i).表示

                            lstグリッド列設定登録済.Add(M_グリッド列設定_Project)

                            CM_Log.WriteFormat("[ ERROR ]", Me.GetType.ToString)
                            CM_Log.WriteFormat("[ ERROR ]", Reflection.MethodBase.GetCurrentMethod().Name)
                            CM_Log.WriteFormat("[ ERROR ]", "[ 項目名＆キー存在なしエラー ] CSVファイルをインポート時エラー。" &
                                            "※本来あるべき、M_グリッド列設定が存在しない・")
                            CM_Log.WriteFormat("[ ERROR ]", "　" & 入力フォルダ名 & 入力ファイル名)
                            CM_Log.WriteFormat("[ ERROR ]", "　データ行：" & i &
                                    "　グリッド名：" & M_グリッド列設定_Project.グリッド名 &
                                    "　項目名：" & M_グリッド列設定_Project.項目名 &
                                    "　列順：" & M_グリッド列設定_Project.列順 &
                                    "　列幅：" & M_グリッド列設定_Project.列幅 &
                                    "　表示：" & M_グリッド列設定_Project.表示)

                        End If
                    Next
                Next

                If lstグリッド列設定登録済.Count > 0 Then
                    ' The merged list, copied through CM_Utility.DeepCopy_Entity, replaces the
                    ' imported list as the data to insert.
                    lstM_グリッド列設定_Project = CM_Utility.DeepCopy_Entity(lstグリッド列設定登録済)
                End If
            End If

            ' The list can be empty here when every data row was skipped in the row Catch. The
            ' method then falls through to return 入力データ０件チェック = False.
            If lstM_グリッド列設定_Project.Count > 0 Then
                If IsNothing(DA_SQLServer) Then
                    DA_SQLServer.パラメータ_接続文字列 = Nothing
                    DA_SQLServer.DBConnectionOpen()
                End If

                ' The transaction opened here makes the full delete and the insert commit or roll
                ' back together.
                Dim trans As IDbTransaction = DA_SQLServer.BeginTransaction()
                Try
                    ' No condition is passed, so every row of every grid is deleted and the
                    ' table is rebuilt from the imported list alone. A failed delete (-1) goes to
                    ' the catch below, before the insert.
                    If Delete_M_グリッド列設定(, trans) = -1 Then Throw New Exception("M_グリッド列設定の削除に失敗しました。")
                    ' An insert failure is rethrown by Insert_BulkCopy_M_グリッド列設定 and reaches the
                    ' Catch below.
                    Call Insert_BulkCopy_M_グリッド列設定(lstM_グリッド列設定_Project, trans)

                    trans.Commit()

                    dicReturn("更新結果") = True

                    Return dicReturn

                Catch ex As Exception
                    CM_Log.WriteFormat("[ ERROR ]",
                                "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                    MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
                    ' Rolling back restores the rows removed by the delete, so a failed import
                    ' leaves the table as it was.
                    trans.Rollback()

                    dicReturn("更新結果") = False

                    Return dicReturn

                End Try
            End If

            dicReturn("入力データ０件チェック") = False

            Return dicReturn

        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]",
                        "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)

            ' Errors outside the transaction are logged and shown, and the dictionary is returned
            ' as filled so far.
            Return dicReturn

        End Try
    End Function

End Class
