' Handles the music list's context menu commands on the selected grid rows: writing each file's
' name into its title tag, exporting lyrics to text files, switching between the standard and
' shuffled order, and adding rows to a playlist. The title and lyrics commands read tags through
' TagLib from each entity's フォルダファイル名, and both log their errors through CM_Log. After retitling,
' the cached list the grid was showing, either lstMusicListAll or lstMusicListSel, is rebuilt from
' the grid's list. The shuffle commands keep the grid order, the " [ランダム]" title suffix, this
' menu's check mark and the player's [ランダム] button in step. Option Compare Text makes the string =
' and <> tests here compare as text rather than binary.
Option Compare Text

Partial Public Class F0003ミュージックリスト
    Inherits UserControl.UC_Form

#Region "メンバー変数定義"

#End Region

#Region "イベント-コンテキストメニュー"


    Private Sub tsmiファイル名をタイトルへ設定_Click(sender As Object, e As EventArgs) Handles tsmiファイル名をタイトルへ設定.Click

        ' CType gives Nothing when the grid has no data source, which the IsNothing test below
        ' catches; a source of any other type throws here.
        Dim bufDataSource As SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト) = CType(dgvMusicList.DataSource, SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト))
        Dim bufList As String = ""
        Dim bufSaveCount As Integer = 0

        '(全曲)
        If dgvMusicList.GetHashCode = lstMusicListAll.GetHashCode OrElse dgvMusicList.RowCount = lstMusicListAll.Count Then
            ' bufList is a String, so it holds the hash code as text, and the later comparison
            ' is with GetHashCode.ToString.
            bufList = lstMusicListAll.GetHashCode
            '(選択)
        ElseIf dgvMusicList.GetHashCode = Me.lstMusicListSel.GetHashCode OrElse dgvMusicList.RowCount = Me.lstMusicListSel.Count Then
            ' The grid is matched to a cached list by hash code or, failing that, by equal row
            ' count, and bufList remembers which one so the write-back below targets the same
            ' list.
            bufList = Me.lstMusicListSel.GetHashCode
        Else
            ' The exception is raised only so it can be logged and shown at once; the method then
            ' carries on with bufList left empty.
            Try
                Throw New Exception(New System.Text.StringBuilder().
                        AppendLine("[SetData_ファイルタグ設定_入力値] - dgvMusicList.GetHashCode 取得エラー　").
                        AppendLine("　dgvMusicList.GetHashCode　  → 値：" & dgvMusicList.GetHashCode).
                        AppendLine("　lstMusicListAll.GetHashCode → 値：" & lstMusicListAll.GetHashCode).
                        AppendLine("　lstMusicListEdt.GetHashCode → 値：" & lstMusicListSel.GetHashCode).ToString())
            Catch ex As Exception
                SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "エラー")
            End Try
        End If

        '対象がある場合
        If Not IsNothing(bufDataSource) AndAlso Me.dgvMusicList.SelectedRows.Count > 0 Then

            '選択された行をリスト化
            Dim buflstRowIndex As New List(Of Integer)
            ' Grid row indexes are later matched against positions in the bound list, so this
            ' relies on row n of the grid being item n of the data source.
            For cnt As Integer = 0 To dgvMusicList.SelectedRows.Count - 1
                buflstRowIndex.Add(dgvMusicList.SelectedRows(cnt).Index)
            Next
            buflstRowIndex = buflstRowIndex.OrderBy(Function(o) o).ToList()

            'ファイル名をタイトルへ設定処理
            bufDataSource.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList.
            Where(Function(w, i) buflstRowIndex.Contains(w.Index)).ToList.
            Select(Function(s) s.Item).ToList.ForEach(Sub(f)
                                                           ' Each file has its own Try, so one bad file shows
                                                           ' an error box and the rest are still processed;
                                                           ' bufSaveCount counts only the saves that finished.
                                                           Try

                                                               Me.FileTag = TagLib.File.Create(f.フォルダファイル名)
                                                               ' The entity's title is set before the save, so a
                                                               ' failed Save leaves the grid showing the new title
                                                               ' while the file keeps the old one. Example: ファイル名
                                                               ' "Song A.mp3" gives the title "Song A".
                                                               f.タイトル = System.IO.Path.GetFileNameWithoutExtension(f.ファイル名)
                                                               Me.FileTag.Tag.Title = f.タイトル
                                                               Me.FileTag.Save()
                                                               bufSaveCount += 1

                                                           Catch ex As Exception
                                                               SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                                                               MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "エラー")
                                                           End Try
                                                       End Sub)

            '再表示
            dgvMusicList.Refresh()

            '(全曲)
            If bufList = Me.lstMusicListAll.GetHashCode.ToString OrElse dgvMusicList.RowCount = Me.lstMusicListAll.Count Then
                ' The cache is rebuilt from the grid's list through DeepCopy_Entity, so the next
                ' switch to the full list shows the new titles.
                Me.lstMusicListAll = SystemCommon.CM_Utility.DeepCopy_Entity(Of Repository.ET_ミュージックリスト)(bufDataSource)
                '(選択)
            ElseIf bufList = Me.lstMusicListSel.GetHashCode.ToString OrElse dgvMusicList.RowCount = Me.lstMusicListSel.Count Then
                Me.lstMusicListSel = SystemCommon.CM_Utility.DeepCopy_Entity(Of Repository.ET_ミュージックリスト)(bufDataSource)
            Else
                Try
                    Throw New Exception(New System.Text.StringBuilder().
                        AppendLine("[SetData_ファイルタグ設定_入力値] - dgvMusicList.GetHashCode 取得エラー　").
                        AppendLine("　dgvMusicList.GetHashCode　  → 値：" & dgvMusicList.GetHashCode).
                        AppendLine("　lstMusicListAll.GetHashCode → 値：" & lstMusicListAll.GetHashCode).
                        AppendLine("　lstMusicListEdt.GetHashCode → 値：" & lstMusicListSel.GetHashCode).ToString())
                Catch ex As Exception
                    SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "エラー")
                End Try
            End If

            ' The tag menu is hidden only when there were rows to process.
            Me.FormContextMenuStripファイルタグ設定.Visible = False

        End If

        '-----------------------------------------------------
        'ファイル名をタイトルへ設定終了メッセージ
        '-----------------------------------------------------
        If bufSaveCount > 0 Then
            ' No success message when every file failed; the user has then seen only error boxes.
            MsgBox("ファイル名をタイトルへ設定しました。", MsgBoxStyle.Information, "ファイル名をタイトルへ設定")
        End If

    End Sub

    Private Sub tsmi歌詞データファイル出力_Click(sender As Object, e As EventArgs) Handles tsmi歌詞データファイル出力.Click

        '出力先フォルダを取得
        Dim bufFilePath As String = MainForm.lstオプション.Where(Function(w) w.項目名 = "メインメニュー.オプション" And w.キー = "txt歌詞データフォルダ").Select(Function(s) s.値)(0) & "\"

        '存在を確認する
        If Not System.IO.Directory.Exists(bufFilePath) Then
            ' CreateDirectory builds every missing folder along the path, so a nested option value
            ' works on first use.
            System.IO.Directory.CreateDirectory(bufFilePath)
        End If

        Dim bufExtension As String = ".txt"
        Dim bufLyrics As String = ""
        Dim lstRowIndex As New List(Of Integer)

        ' Indexes follow the selection order, so files are written in that order; the log below
        ' re-sorts them.
        For cnt As Integer = 0 To dgvMusicList.SelectedRows.Count - 1
            lstRowIndex.Add(dgvMusicList.SelectedRows(cnt).Index)
        Next

        '▼歌詞データファイル出力処理------
        Dim lstOutData As IList(Of Repository.ET_ミュージックリスト) = SystemCommon.CM_Utility.DeepCopy_Entity(Of Repository.ET_ミュージックリスト)(dgvMusicList.DataSource)
        ' One entry per selected row: its file name and one of 出力OK, 出力NG or 対象外, which the
        ' summary counts. A list, so rows that share a file name each keep their entry.
        Dim lstOutResult As New List(Of KeyValuePair(Of String, String))
        For Each Idx As Integer In lstRowIndex
            Try
                ' Indexes point into the copy taken from the grid's source, so they depend on grid
                ' rows matching source positions, as in the title command.
                bufLyrics = TagLib.File.Create(lstOutData(Idx).フォルダファイル名).Tag.Lyrics

                ' Missing or whitespace-only lyrics count as 対象外 and produce no file.
                If Not IsNothing(bufLyrics) AndAlso Trim(bufLyrics).Length > 0 Then
                    ' The output name keeps the music file's extension: "Song A.mp3" becomes "Song
                    ' A.mp3.txt". An existing file is overwritten, and Encoding.UTF8 writes a byte
                    ' order mark.
                    Using writer As New System.IO.StreamWriter(bufFilePath & lstOutData(Idx).ファイル名 & bufExtension, False, System.Text.Encoding.UTF8)
                        writer.WriteLine(bufLyrics)
                    End Using
                    lstOutResult.Add(New KeyValuePair(Of String, String)(lstOutData(Idx).ファイル名, "出力OK"))
                Else
                    lstOutResult.Add(New KeyValuePair(Of String, String)(lstOutData(Idx).ファイル名, "対象外"))
                End If
            Catch ex As Exception
                SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                ' Any failure, in reading the tag or writing the file, is logged and counted as
                ' 出力NG instead of stopping the loop.
                lstOutResult.Add(New KeyValuePair(Of String, String)(lstOutData(Idx).ファイル名, "出力NG"))
            End Try
        Next

        '▼結果をログ出力------
        Dim orderedResult As List(Of KeyValuePair(Of String, String)) = lstOutResult.OrderBy(Function(o) o.Value).OrderBy(Function(o) o.Key).ToList
        ' The second OrderBy is a stable sort that becomes the primary key, so the log lists
        ' entries by file name and, for equal names, by status.
        Dim str結果出力 As New System.Text.StringBuilder
        For Each kvp As KeyValuePair(Of String, String) In orderedResult
            If kvp.Value <> "" Then
                str結果出力.AppendLine(kvp.Value & "：" & kvp.Key)
            End If
        Next
        ' The menu item's own text heads the log entry, followed by one "status：file name" line
        ' per row.
        SystemCommon.CM_Log.WriteFormat("[ INFO  ]", tsmi歌詞データファイル出力.Text & vbCrLf & str結果出力.ToString)

        '▼メッセージ出力------
        MsgBox("歌詞データを出力しました。" & vbCrLf & vbCrLf &
               "・出力OK　" & vbTab & orderedResult.Where(Function(w) w.Value = "出力OK").Count.ToString & "件" & vbCrLf &
               "・出力NG　" & vbTab & orderedResult.Where(Function(w) w.Value = "出力NG").Count.ToString & "件" & vbCrLf &
               "・対象外　" & vbTab & orderedResult.Where(Function(w) w.Value = "対象外").Count.ToString & "件" & vbCrLf & vbCrLf & bufFilePath,
               MsgBoxStyle.Information, "歌詞データ出力")

    End Sub
#End Region

#Region "イベント-[ランダム]コントロール"

    ''' <summary>
    ''' イベント-[ランダム]値の更新
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiランダム化_Click(sender As Object, e As EventArgs) Handles tsmiランダム化.Click
        ' The button is checked before the shuffle values are regenerated, so the player is
        ' already in shuffle mode when they change.
        Me.MainForm.frmDockミュージックプレイヤー.btnランダム.Checked = True
        Me.MainForm.frmDockミュージックプレイヤー.SetData_ランダム値(True)
    End Sub

    ''' <summary>
    ''' イベント-[ランダムリスト表示]（[ランダム]の結果をリスト印字）
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub tsmiランダムリスト表示_CheckStateChanged(sender As Object, e As EventArgs) Handles tsmiランダムリスト表示.CheckStateChanged
        ' Runs on every check change, including one made in code by SetData_ランダムボタン同期, so the grid
        ' reorders either way.
        Display_ランダムリスト表示()
    End Sub

    ''' <summary>
    ''' イベント-[ランダムリスト表示]　リスト表示
    ''' </summary>
    ''' <remarks></remarks>
    Sub Display_ランダムリスト表示()

        ' These constants let the Select Case below branch on the Boolean check state.
        Const RETURN_OK As Boolean = True
        Const RETURN_NG As Boolean = Not RETURN_OK

        ' On an empty grid, or one not yet bound to the list (the designer's check runs this before
        ' that), nothing happens: the order, the title suffix and the shuffle button all stay as they are.
        If Me.dgvMusicList.RowCount <> 0 AndAlso TypeOf Me.dgvMusicList.DataSource Is IList(Of Repository.ET_ミュージックリスト) Then
            ' The grid is rebound to a new sorted list built from this copy, so sorting never
            ' changes the list that was bound before.
            Dim currentDataSource As IList(Of Repository.ET_ミュージックリスト) = SystemCommon.CM_Utility.DeepCopy_Entity(Of Repository.ET_ミュージックリスト)(Me.dgvMusicList.DataSource)

            '▽ランダムリスト表示
            Select Case tsmiランダムリスト表示.Checked
                Case RETURN_NG
                    ' Removing the suffix first and appending it again keeps exactly one " [ランダム]"
                    ' however often this runs.
                    dgvMusicList.DataSource = New SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト)(currentDataSource.OrderBy(Function(o) o.並び順標準).ToList)
                    Me.Text = Me.Text.Replace(" [ランダム]", "")
                Case RETURN_OK
                    dgvMusicList.DataSource = New SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト)(currentDataSource.OrderBy(Function(o) o.ランダム値).ToList)
                    Me.Text = Me.Text.Replace(" [ランダム]", "") & " [ランダム]"
            End Select
            '△ランダムリスト表示

            '▽[ランダム]ボタン連動（SELECT：ミュージックリスト、SELECT：プレイリスト、SELECT：アルバム）
            If Me.MainForm.frmDockミュージックプレイヤー.アクティブリスト = Title Then
                Select Case tsmiランダムリスト表示.Checked
                    Case RETURN_NG
                        ' The value passed always equals the current check state, so setting
                        ' Checked again inside raises no event and this does not recurse.
                        SetData_ランダムボタン同期(False)
                    Case RETURN_OK
                        SetData_ランダムボタン同期(True)
                End Select
            End If
            '△[ランダム]ボタン連動（SELECT：ミュージックリスト、SELECT：プレイリスト、SELECT：アルバム）

            SetData_ミュージックリスト_並替え時編集()
        End If

    End Sub

    ''' <summary>
    ''' [ランダム]ボタン同期　true → [ランダム]　ボタン：true　　ランダムリスト表示：チェックあり
    ''' </summary>
    ''' <param name="blnChecked">[ランダム]ボタン チェック状態 true：ON</param>
    ''' <remarks></remarks>
    Sub SetData_ランダムボタン同期(ByVal blnChecked As Boolean)

        Const RETURN_OK As Boolean = True
        Const RETURN_NG As Boolean = Not RETURN_OK

        ' Both branches update the title suffix, the player's button and this menu's check mark
        ' together so that none of them falls out of step with the others.
        Select Case blnChecked
            '[ランダム] → [ランダム]　ボタン：false　　ランダムリスト表示：チェックなし
            Case RETURN_NG
                Me.Text = Me.Text.Replace(" [ランダム]", "")
                Me.MainForm.frmDockミュージックプレイヤー.btnランダム.Checked = False
                ' If the check mark changes, CheckStateChanged fires and Display_ランダムリスト表示
                ' reorders the grid.
                tsmiランダムリスト表示.Checked = False
                '[ランダム] → [ランダム]　ボタン：true　　ランダムリスト表示：チェックあり
            Case RETURN_OK
                Me.Text = Me.Text.Replace(" [ランダム]", "") & " [ランダム]"
                Me.MainForm.frmDockミュージックプレイヤー.btnランダム.Checked = True
                tsmiランダムリスト表示.Checked = True
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' イベント-[プレイリストへ追加]　プレイリスト保存処理呼び出し
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub tsmiプレイリストへ追加_Click(sender As Object, e As EventArgs) Handles tsmiプレイリストへ追加.Click
        ' The playlist command is handled entirely by RowAdd_プレイリストへ追加.
        RowAdd_プレイリストへ追加()
    End Sub

End Class
