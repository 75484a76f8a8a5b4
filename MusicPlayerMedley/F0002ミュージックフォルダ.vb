' Keeps the list of music folders in the T_ミュージックフォルダ table, edited through a grid form, and also
' exports and imports that table as a tab-separated file. On load the form opens a DB connection
' and hands the same data-access instance to the repository, then sets up the grid and binds it to
' a detached copy of the rows Find returns. Add, delete and the status refresh all edit that bound
' list in place, and the hidden flag "×" marks folders that are missing on disk and drives the
' warning icon. Save and import both replace the whole table in one transaction, deleting every
' row and then bulk-inserting the list. Option Compare Text makes every string comparison here,
' including the duplicate-path check and the header matching, ignore case.
Option Compare Text

Imports System.IO
Imports System.Text
Imports WK.Libraries.BetterFolderBrowserNS

Public Class F0002ミュージックフォルダ
    Inherits UserControl.UC_Form

    Public Const Title As String = "ミュージックフォルダ管理"
    ''' <summary>
    ''' One data-access instance is shared with the repository, so the repository's statements run
    ''' on this connection and can join the transactions begun on it.
    ''' </summary>
    Dim DA_SQLServer As New DataAccess.DA_SQLServer
    ''' <summary>
    ''' Find, Delete and Insert need DA_SQLServer set first. Load sets it, and export and import set
    ''' it themselves when it is Nothing, so they also work on a form that was never shown.
    ''' </summary>
    Dim T_ミュージックフォルダ As New Repository.RP_T_ミュージックフォルダ


#Region "フォームイベント"

    ''' <summary>
    ''' ミュージックフォルダ管理画面_Load
    ''' </summary>
    Private Sub F0002ミュージックフォルダ管理_Load(sender As Object, e As EventArgs) Handles Me.Load

        'DBコネクション生成
        DA_SQLServer.パラメータ_接続文字列 = Nothing
        ' The connection has to be open before Init runs, because SetData_ミュージックフォルダ calls Find.
        DA_SQLServer.DBConnectionOpen()
        '各テーブルリポジトリインスタンスに、DAインスタンスを設定
        Me.T_ミュージックフォルダ.DA_SQLServer = Me.DA_SQLServer

        '初期化処理
        Call Me.Init_初期化処理()

    End Sub

#End Region


#Region "初期化処理"

    ''' <summary>
    ''' Init_初期化処理
    ''' </summary>
    Private Sub Init_初期化処理()

        '画面設定
        Me.Text = My.Application.Info.Title & " - " & Title

        'データグリッドビュー：ミュージックフォルダ　設定
        Call SetGrid_ミュージックフォルダ()

        '値セット　ミュージックフォルダ
        Call SetData_ミュージックフォルダ()

        'ツールチップ設定
        Call ToolTip1.SetToolTip(Me.btn追加, "ミュージックフォルダに、音楽ファイル(mp3等)を含むフォルダを追加します。")
        Call ToolTip1.SetToolTip(Me.btn削除, "ミュージックフォルダに登録されたフォルダを、リスト内より行削除します。" & vbCrLf & "※実際のフォルダは削除されません。")
        Call ToolTip1.SetToolTip(Me.btn保存, "画面を閉じた後に、" & vbCrLf & "ミュージックフォルダに登録されたフォルダの音楽ファイルを" & vbCrLf & "ミュージックリストに読込みます。")
        Call ToolTip1.SetToolTip(Me.btnキャンセル, "編集した内容をキャンセルして、画面を閉じます。")

    End Sub

#End Region


#Region "キャンセルボタン押下"

    ''' <summary>
    ''' キャンセルボタン押下
    ''' </summary>
    Private Sub btnキャンセル_Click(sender As Object, e As EventArgs) Handles btnキャンセル.Click

        'ダイアログ結果をセットし、閉じる
        Me.DialogResult = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' F0002ミュージックフォルダ管理_FormClosing
    ''' </summary>
    Private Sub F0002ミュージックフォルダ管理_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Only a close that will proceed is handled. A close started by the user reports Cancel,
        ' so the caller sees it as not saved; a save's OK stays (Mono reports that close as UserClosing too).
        If e.Cancel = False Then
            'フォームを閉じる時にダイアログ結果をセット
            If e.CloseReason = CloseReason.UserClosing AndAlso Me.DialogResult <> DialogResult.OK Then
                'ユーザ操作で閉じられようとしているとき
                Me.DialogResult = DialogResult.Cancel
            End If
        End If

    End Sub

#End Region


#Region "ミュージックフォルダ設定"

    ''' <summary>
    ''' データグリッドビュー：ミュージックフォルダ　設定
    ''' </summary>
    Private Sub SetGrid_ミュージックフォルダ()

        '新しい行の追加
        Me.dgvMusicFolder.AllowUserToAddRows = False
        '行ヘッダーのリサイズ
        Me.dgvMusicFolder.AllowUserToResizeRows = False
        'ヘッダーの改行
        Me.dgvMusicFolder.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        'カラム設定
        For int列 As Integer = 0 To Me.dgvMusicFolder.ColumnCount - 1
            '読み取り専用
            Me.dgvMusicFolder.Columns(int列).ReadOnly = True

            'ヘッダーテキスト
            Select Case Me.dgvMusicFolder.Columns(int列).Name
                ' Both status columns get empty headers: one shows the icon and the other holds
                ' the flag.
                Case "フォルダ状態表示", "フォルダ状態区分"
                    Me.dgvMusicFolder.Columns(int列).HeaderText = ""
            End Select

            'セル　文字揃え
            Select Case Me.dgvMusicFolder.Columns(int列).Name
                Case "フォルダ状態表示", "フォルダ状態区分"
                    Me.dgvMusicFolder.Columns(int列).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End Select

            '幅設定
            Select Case Me.dgvMusicFolder.Columns(int列).Name
                Case "フォルダ状態表示", "フォルダ状態区分"
                    ' 24 pixels fits the status icon.
                    Me.dgvMusicFolder.Columns(int列).Width = 24
                Case "フォルダパス"
                    Me.dgvMusicFolder.Columns(int列).Width = 460
            End Select

            'フォルダパス列の幅は自動調整
            If Me.dgvMusicFolder.Columns(int列).Name = "フォルダパス" Then
                ' Fill makes the path column take the grid's remaining width, so it widens with
                ' the form.
                Me.dgvMusicFolder.Columns(int列).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If

            '非表示
            If Me.dgvMusicFolder.Columns(int列).Name = "フォルダ状態区分" Then
                ' The flag column is hidden but still bound, so the status refresh and the save
                ' confirmation can read the "×" values.
                Me.dgvMusicFolder.Columns(int列).Visible = False
            End If
        Next

        '単一選択、行単位
        Me.dgvMusicFolder.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        '行ヘッダー非表示
        Me.dgvMusicFolder.RowHeadersVisible = False
        '行間線
        Me.dgvMusicFolder.CellBorderStyle = DataGridViewCellBorderStyle.None
        '行背景色　交互
        Me.dgvMusicFolder.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.ColorTranslator.FromHtml("#F3F3F3")
    End Sub

#End Region


#Region "画面表示用データセット"

    ''' <summary>
    ''' 値セット　ミュージックフォルダ
    ''' </summary>
    Public Sub SetData_ミュージックフォルダ()


        'ミュージックフォルダ
        Dim results_Folder As SystemCommon.SortableBindingList(Of Repository.MD_T_ミュージックフォルダ) _
        = Me.T_ミュージックフォルダ.Find(Repository.RP_T_ミュージックフォルダ.追加条件.有効, Nothing)
        'Entityにコピーして、Findした結果とバインディングを切る
        'コピー先
        Dim results_Folder_ET As New SystemCommon.SortableBindingList(Of Repository.ET_ミュージックフォルダ)
        'コピー
        SystemCommon.CM_Utility.DeepCopy_EntityToEntity(results_Folder, results_Folder_ET)

        'データグリッドにバインド
        Me.dgvMusicFolder.DataSource = results_Folder_ET

        '状態表示　出力
        Call SetData_フォルダ状態表示()

        '値セット　ステータスバー
        Call SetData_ステータスバー()

    End Sub

    ''' <summary>
    ''' 値セット　ステータスバー
    ''' </summary>
    Private Sub SetData_ステータスバー()
        '件数
        lbl件数_MusicList.Text = "フォルダ数：" & dgvMusicFolder.RowCount.ToString.PadLeft(2, " "c)
    End Sub

    ''' <summary>
    ''' 値セット　フォルダ状態表示
    ''' </summary>
    Public Sub SetData_フォルダ状態表示()

        ' Walks the bound list and the grid rows together by index. It resets each row's icon and
        ' tooltip, then sets the flag and the warning icon from a fresh Directory.Exists check.
        ' Errors are logged and shown, not rethrown.
        Try
            '対象フォルダが存在するかチェック
            Dim results_MusicListFolder As SystemCommon.SortableBindingList(Of Repository.ET_ミュージックフォルダ) _
            = dgvMusicFolder.DataSource
            ' The index pairing only holds when the grid has exactly one row per list item; if the
            ' counts differ, nothing is refreshed.
            If dgvMusicFolder.Rows.Count <> results_MusicListFolder.Count Then
                Exit Sub
            End If

            For int行 As Integer = 0 To results_MusicListFolder.Count - 1

                '状態表示部一旦クリア
                If (dgvMusicFolder.GetCell(int行, "フォルダ状態区分").Value <> "×") Then
                    ' A cell already holding "×" is kept here. The entity flag is rewritten from
                    ' the disk check below either way.
                    dgvMusicFolder.GetCell(int行, "フォルダ状態区分").Value = ""
                End If
                ' Clears any warning icon left from an earlier refresh.
                dgvMusicFolder.GetCell(int行, "フォルダ状態表示").Value = SystemCommon.CM_Const.NullContent.NullImage
                dgvMusicFolder.GetCell(int行, "フォルダ状態表示").ToolTipText = ""

                ' Directory.Exists also returns False for an empty or invalid path and for a
                ' folder the process cannot access, so those rows are flagged as missing too.
                If Directory.Exists(results_MusicListFolder(int行).フォルダパス) = False Then
                    '存在しない場合は、一覧に存在しない旨を表示
                    results_MusicListFolder(int行).フォルダ状態区分 = "×"
                    dgvMusicFolder.GetCell(int行, "フォルダ状態表示").Value = My.Resources.Resources.注意
                    dgvMusicFolder.GetCell(int行, "フォルダ状態表示").ToolTipText = "フォルダが存在しません"
                Else
                    ' A folder that has reappeared on disk loses its "×".
                    results_MusicListFolder(int行).フォルダ状態区分 = ""
                End If

            Next

        Catch ex As Exception
            ' Err.Number is taken from the exception being handled, and the message plus stack
            ' trace is both logged and shown.
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' 追加ボタン押下
    ''' </summary>
    Private Sub btn追加_Click(sender As Object, e As EventArgs) Handles btn追加.Click

        '状態表示部一旦クリア
        Call Me.SetData_フォルダ状態表示()

        '選択されたフォルダ格納
        Dim SelectFolders As SystemCommon.SortableBindingList(Of String) = Nothing

        'フォルダ選択ダイアログ　生成
        Dim dlg As New BetterFolderBrowser
        dlg.Title = "フォルダー選択（複数選択可）"
        ' With Multiselect, SelectedFolders can hold several paths, and each one is merged below.
        dlg.Multiselect = True

        'ダイアログ表示
        If (dlg.ShowDialog() = DialogResult.OK) Then

            '選択されたフォルダをSortableBindingList(Of String)にコピー
            SelectFolders = New SystemCommon.SortableBindingList(Of String)(dlg.SelectedFolders.ToList)

            If (IsNothing(SelectFolders) = False) Then

                '追加処理
                'ミュージックフォルダデータグリッド　取得
                Dim works As SystemCommon.SortableBindingList(Of Repository.ET_ミュージックフォルダ) = Me.dgvMusicFolder.DataSource
                'ミュージックフォルダデータグリッド　一旦存在しない対象／存在しないとする
                works.ToList.ForEach(Sub(f) f.フォルダ状態区分 = "×")

                '選択されたフォルダ数分ループ
                For Each ks As String In SelectFolders
                    '重複する登録パス存在するかチェック
                    If works.ToList.Where(Function(w) w.フォルダパス = ks).ToList.Count > 0 Then
                        '重複する登録パス存在する場合は、存在する旨を表示
                        works.ToList.Where(Function(w) w.フォルダパス = ks).ToList.ForEach(Sub(f) f.フォルダ状態区分 = "")

                    ElseIf works.ToList.Where(Function(w) w.フォルダパス = ks).ToList.Count = 0 Then
                        '一覧行初期化
                        Dim ins As New Repository.ET_ミュージックフォルダ
                        '選択されたフォルダパスをセット
                        ins.フォルダパス = ks
                        ' New rows are reached only when no listed path equals ks. Under Option
                        ' Compare Text, C:\Music and c:\music are equal, so a path differing only
                        ' in case is not added again.
                        ins.フォルダ状態区分 = ""
                        '一覧行追加
                        works.Add(ins)
                    End If
                Next

                ' Example: the list holds A (on disk) and B (missing), and the user picks A and C.
                ' Every row is first marked "×", A is cleared as a duplicate and C is added with a
                ' blank flag. This loop then finds B still missing, so it keeps "×".
                For int行 As Integer = 0 To works.Count - 1
                    '一旦存在しない旨しているものに対して、存在するか・最新情報に更新
                    If works(int行).フォルダ状態区分 = "×" Then
                        ' Only rows still marked "×" reach this disk check; selected or newly
                        ' added rows already have a blank flag.
                        If Directory.Exists(works(int行).フォルダパス) = True Then
                            '存在する場合は、一覧の存在しない旨を更新
                            works(int行).フォルダ状態区分 = ""
                        End If
                    End If
                Next
                'ミュージックフォルダデータグリッドにセット
                Me.dgvMusicFolder.DataSource = works

            End If

            '状態表示　出力
            Call Me.SetData_フォルダ状態表示()

            'ステータスバーセット
            Call Me.SetData_ステータスバー()
        End If

    End Sub

    ''' <summary>
    ''' 削除ボタン　押下
    ''' </summary>
    Private Sub btn削除_Click(sender As Object, e As EventArgs) Handles btn削除.Click

        'ミュージックフォルダ一覧行削除
        Call ミュージックフォルダ行削除()
    End Sub

    ''' <summary>
    ''' dgvMusicFolder_KeyDown
    ''' </summary>
    Private Sub dgvMusicFolder_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvMusicFolder.KeyDown

        ' KeyData includes modifier keys, so only Delete pressed alone removes rows. The key is handled here,
        ' so the grid does not delete the row that becomes current as well.
        If e.KeyData = Keys.Delete Then
            'ミュージックフォルダ一覧行削除
            Call ミュージックフォルダ行削除()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' ミュージックフォルダ一覧行削除
    ''' </summary>
    Private Sub ミュージックフォルダ行削除()

        '選択されている行を全削除
        For Each selectRow As DataGridViewRow In Me.dgvMusicFolder.SelectedRows.Cast(Of DataGridViewRow).ToList
            ' The selected rows were copied to a list first, because removing an item from the
            ' bound list also removes its grid row and would change SelectedRows during the loop.
            If selectRow.IsNewRow = False Then
                ' The entity is removed from the bound list (save copies that list) and its row goes with it;
                ' Mono's Rows.Remove drops only the grid row.
                CType(Me.dgvMusicFolder.DataSource, IList).Remove(selectRow.DataBoundItem)
            End If
        Next

        '状態表示　出力
        Call Me.SetData_フォルダ状態表示()

        'ステータスバーセット
        Call Me.SetData_ステータスバー()

    End Sub

    ''' <summary>
    ''' 保存ボタン押下
    ''' </summary>
    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click

        '状態表示　出力
        Call Me.SetData_フォルダ状態表示()

        'ミュージックフォルダデータグリッド　取得
        Dim works As SystemCommon.SortableBindingList(Of Repository.ET_ミュージックフォルダ) = Me.dgvMusicFolder.DataSource
        'ミュージックフォルダデータグリッド　一旦存在しない対象／存在しないとする
        If works.Where(Function(w) w.フォルダ状態区分 = "×").Count > 0 Then
            ' Missing folders are not dropped: answering Yes saves them with their "×" flag along
            ' with the rest.
            If MsgBox("一覧リストに、ローカルに存在しないフォルダが存在します。" & vbNewLine &
                      "ミュージックリストへの読込フォルダから除外されますが、" & vbNewLine &
                      "一覧内容を保存してもよいでしょうか。", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "ミュージックフォルダ一覧の保存") = MsgBoxResult.No Then
                ' DialogResult is left unset here, so the form stays open and nothing is written.
                Exit Sub
            End If
        End If

        'T_ミュージックフォルダ更新
        Me.UpDate_T_ミュージックフォルダ()

        'ダイアログ結果をセットし、閉じる
        Me.DialogResult = DialogResult.OK

    End Sub


    ''' <summary>
    ''' T_ミュージックフォルダ　更新
    ''' </summary>
    Public Function UpDate_T_ミュージックフォルダ() As Boolean

        'トランザクション開始
        Dim Transaction As IDbTransaction = DA_SQLServer.BeginTransaction()
        ' The bound list is copied to the repository's model type. The table is then replaced in
        ' one transaction by deleting every row and bulk-inserting the copy, so an empty grid
        ' leaves the table empty.
        Try
            'ミュージックフォルダ一覧
            Dim results_MusicList As New SystemCommon.SortableBindingList(Of Repository.MD_T_ミュージックフォルダ)
            'データグリッドビュー：ミュージックフォルダ　をコピー
            SystemCommon.CM_Utility.DeepCopy_EntityToEntity(Of Repository.ET_ミュージックフォルダ, Repository.MD_T_ミュージックフォルダ)(Me.dgvMusicFolder.DataSource, results_MusicList)

            'ミュージックフォルダ一覧　削除
            ' A failed delete (-1) goes to the catch below, before the insert.
            If Me.T_ミュージックフォルダ.Delete_T_ミュージックフォルダ(Transaction) = -1 Then Throw New Exception("T_ミュージックフォルダの削除に失敗しました。")
            '一覧件数　挿入
            Me.T_ミュージックフォルダ.Insert_BulkCopy_T_ミュージックフォルダ(results_MusicList, Transaction)

            'コミット
            Transaction.Commit()
            Return True

        Catch ex As Exception
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            'ロールバック
            Transaction.Rollback()
            ' Any exception from the delete, the insert or the commit rolls back, so the table
            ' keeps its previous rows.
            Return False
        End Try

    End Function


#End Region


#Region "エクスポート・インポート"

    ''' <summary>
    ''' Exports from the table rather than the grid, so grid edits not yet saved are left out. The
    ''' output path is folder name and file name simply joined, so the folder name must end with a
    ''' path separator.
    ''' </summary>
    Public Function Export_ミュージックフォルダ(ByVal 出力フォルダ名 As String, ByVal 出力ファイル名 As String) As Boolean


        Try

            'DAインスタンス未生成の場合
            If IsNothing(Me.T_ミュージックフォルダ.DA_SQLServer) Then
                'DBコネクション生成
                DA_SQLServer.パラメータ_接続文字列 = Nothing
                ' The connection is opened lazily, as in Load, when no form load has set it up.
                DA_SQLServer.DBConnectionOpen()
                '各テーブルリポジトリインスタンスに、DAインスタンスを設定
                Me.T_ミュージックフォルダ.DA_SQLServer = Me.DA_SQLServer
            End If

            'ミュージックフォルダ　取得
            Dim results_ExportMusicList As SystemCommon.SortableBindingList(Of Repository.MD_T_ミュージックフォルダ) _
            = Me.T_ミュージックフォルダ.Find(Repository.RP_T_ミュージックフォルダ.追加条件.有効, Nothing)
            'Entityにコピーして、Findした結果とバインディングを切る
            'コピー先
            Dim works_ET As New SystemCommon.SortableBindingList(Of Repository.ET_ミュージックフォルダ)
            'コピー
            SystemCommon.CM_Utility.DeepCopy_EntityToEntity(results_ExportMusicList, works_ET)

            '文字列ビルダー
            Dim strCsv As New StringBuilder
            '行編集用リスト
            Dim list As New List(Of String)
            'ヘッダー
            ' Import matches columns by these header names. Renaming one here makes the import
            ' skip that column.
            list.Add("フォルダ状態区分")
            ' The header order fixes the column order of the data lines: flag first, then path.
            list.Add("フォルダパス")
            'ヘッダー書込み
            strCsv.AppendLine(String.Join(vbTab, list.ToArray))

            'データ
            For int行 As Integer = 0 To works_ET.Count - 1
                list = Nothing
                ' Each data line gets a fresh list, so no values carry over from the row before.
                list = New List(Of String)
                list.Add(works_ET(int行).フォルダ状態区分)
                list.Add(works_ET(int行).フォルダパス)

                ' Values are joined by tabs as they stand. An empty flag gives a line that starts
                ' with a tab.
                strCsv.AppendLine(String.Join(vbTab, list.ToArray))
            Next

            'ファイル出力先フォルダが存在しない場合は作成
            If System.IO.Directory.Exists(出力フォルダ名) = False Then
                ' CreateDirectory also creates any missing parent folders.
                System.IO.Directory.CreateDirectory(出力フォルダ名)
            End If

            'ストリームライターオブジェクト生成
            Using sw As New System.IO.StreamWriter((出力フォルダ名 & 出力ファイル名), False,
                                                   System.Text.Encoding.UTF8)
                '出力文字列に改行コード追加
                sw.WriteLine(strCsv.ToString)
            End Using

            ' Encoding.UTF8 writes a byte-order mark. WriteLine adds one more line break after the
            ' builder's last one, so the file ends with an empty line.
            Return True

        Catch ex As Exception
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            ' False means something failed and has already been logged and shown; no partial-state
            ' cleanup is attempted.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ミュージックフォルダ をインポート
    ''' </summary>
    Public Function Import_ミュージックフォルダ(ByVal 入力フォルダ名 As String, ByVal 入力ファイル名 As String) As Dictionary(Of String, Boolean)

        'Dictionary　生成
        Dim result_Import_ミュージックフォルダ As New Dictionary(Of String, Boolean)

        ' The result holds a single key naming the outcome: ファイル存在チェック, 入力データ０件チェック or データ型不正チェック
        ' map to False, and 更新結果 maps to the commit result. An unexpected exception returns an
        ' empty dictionary.
        Try

            'ファイル存在チェック
            If File.Exists(入力フォルダ名 & 入力ファイル名) = False Then
                ' A missing file returns before anything is parsed or any DB work is done.
                result_Import_ミュージックフォルダ("ファイル存在チェック") = False
                Return result_Import_ミュージックフォルダ
            End If

            'CSVファイルを二次元配列に格納
            Dim listDatas As List(Of String()) = Nothing
            ' The file is split on tabs, and the first row is treated as the header naming the
            ' columns.
            listDatas = SystemCommon.CM_Utility.GetData_TxtFileToArray((入力フォルダ名 & 入力ファイル名), vbTab, False, True)

            'インポートCSVデータ有無チェック CSVファイル：ヘッダー行＋データ明細２行以上
            If listDatas.Count <= 1 Then
                SystemCommon.CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                SystemCommon.CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodInfo.GetCurrentMethod.Name)
                SystemCommon.CM_Log.WriteFormat("[ WARN  ]", "[ 入力データ０件エラー ] CSVファイルをインポート時エラー。")
                SystemCommon.CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                result_Import_ミュージックフォルダ("入力データ０件チェック") = False
                Return result_Import_ミュージックフォルダ
            End If

            '更新前Entityリスト生成
            Dim list_ET_ミュージックフォルダ As New List(Of Repository.MD_T_ミュージックフォルダ)
            'データ項目チェックOKの場合は、Entityにセットして、Listに追加
            Dim ET_T_ミュージックフォルダ As New Repository.MD_T_ミュージックフォルダ

            'データ行分ループ
            For int行 As Integer = 1 To listDatas.Count - 1

                '初期化
                ET_T_ミュージックフォルダ = Nothing
                'Entityを生成
                ET_T_ミュージックフォルダ = New Repository.MD_T_ミュージックフォルダ

                ' Columns are matched by header name, so their order in the file may vary and
                ' unknown columns are ignored. A data row with fewer fields than the header raises
                ' an index error, which ends in the outer catch.
                For int列 As Integer = 0 To listDatas(0).Length - 1
                    'カラム　CASE文
                    Select Case listDatas(0)(int列)
                        Case "フォルダ状態区分"
                            'フォルダ状態区分
                            ET_T_ミュージックフォルダ.フォルダ状態区分 = listDatas(int行)(int列)
                        Case "フォルダパス"
                            'フォルダパス
                            ET_T_ミュージックフォルダ.フォルダパス = listDatas(int行)(int列)
                    End Select
                Next

                'フォルダ状態区分
                If System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(ET_T_ミュージックフォルダ.フォルダ状態区分) > 2 Then
                    ' A flag over 2 Shift_JIS bytes rejects the whole import before the table is
                    ' touched. "×" is 2 bytes and an empty flag is 0, so both pass.
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodInfo.GetCurrentMethod.Name)
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", "[ データ型不正エラー ] CSVファイルをインポート時エラー。※正）数値")
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", "　データ行：" & int行 & "　フォルダ状態区分：" & ET_T_ミュージックフォルダ.フォルダ状態区分 & "　フォルダパス：" & ET_T_ミュージックフォルダ.フォルダパス)
                    result_Import_ミュージックフォルダ("データ型不正チェック") = False
                    Return result_Import_ミュージックフォルダ
                End If
                'フォルダパス
                If System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(ET_T_ミュージックフォルダ.フォルダパス) > 210 Then
                    ' The path limit is 210 Shift_JIS bytes. ASCII characters count 1 byte and
                    ' full-width ones 2, so 105 full-width characters pass and 106 (212 bytes) are
                    ' rejected.
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", Me.GetType.ToString)
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", System.Reflection.MethodInfo.GetCurrentMethod.Name)
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", "[ データ型不正エラー ] CSVファイルをインポート時エラー。※正）数値")
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", "　" & 入力フォルダ名 & 入力ファイル名)
                    SystemCommon.CM_Log.WriteFormat("[ WARN  ]", "　データ行：" & int行 & "　フォルダ状態区分：" & ET_T_ミュージックフォルダ.フォルダ状態区分 & "　フォルダパス：" & ET_T_ミュージックフォルダ.フォルダパス)
                    result_Import_ミュージックフォルダ("データ型不正チェック") = False
                    Return result_Import_ミュージックフォルダ
                End If

                'ミュージックフォルダList追加
                list_ET_ミュージックフォルダ.Add(ET_T_ミュージックフォルダ)
            Next

            'T_ミュージックフォルダ更新処理
            '件数判定　1件以上の場合更新
            If list_ET_ミュージックフォルダ.Count > 0 Then

                ' The same lazy connection setup as export, for when the form was never loaded.
                If IsNothing(Me.T_ミュージックフォルダ.DA_SQLServer) Then
                    'DBコネクション生成
                    DA_SQLServer.パラメータ_接続文字列 = Nothing
                    DA_SQLServer.DBConnectionOpen()
                    '各テーブルリポジトリインスタンスに、DAインスタンスを設定
                    Me.T_ミュージックフォルダ.DA_SQLServer = Me.DA_SQLServer
                End If

                'トランザクション開始
                Dim Transaction As IDbTransaction = DA_SQLServer.BeginTransaction()
                ' Like save, this replaces the whole table: every row is deleted and then the
                ' imported rows are inserted, in one transaction.
                Try
                    'ミュージックフォルダ一覧　削除
                    ' A failed delete (-1) goes to the catch below, before the insert.
                    If Me.T_ミュージックフォルダ.Delete_T_ミュージックフォルダ(Transaction) = -1 Then Throw New Exception("T_ミュージックフォルダの削除に失敗しました。")
                    '一覧件数　挿入
                    Me.T_ミュージックフォルダ.Insert_BulkCopy_T_ミュージックフォルダ(list_ET_ミュージックフォルダ, Transaction)
                    'コミット
                    Transaction.Commit()

                    '戻り値
                    result_Import_ミュージックフォルダ("更新結果") = True
                    ' 更新結果 = True is returned only after the commit succeeds.
                    Return result_Import_ミュージックフォルダ

                Catch ex As Exception
                    SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                    MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
                    'ロールバック
                    Transaction.Rollback()

                    ' After the rollback the table keeps its rows from before the import.
                    result_Import_ミュージックフォルダ("更新結果") = False
                    Return result_Import_ミュージックフォルダ
                End Try
            End If

            result_Import_ミュージックフォルダ("入力データ０件チェック") = False
            Return result_Import_ミュージックフォルダ

        Catch ex As Exception
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            ' Keys are set only right before each return, so the dictionary is empty here.
            Return result_Import_ミュージックフォルダ
        End Try
    End Function

#End Region

End Class
