' Continuous-play logic for the music player form. Play_連続再生 handles a move in a given direction
' according to the repeat mode and the medley toggle, stepping through medley segments before it
' changes rows. The playing list is re-read each time from the DataSource of whichever grid
' アクティブリスト names. The selected row is recovered by matching the playing instance's song key
' against that list. SetData_ランダム値 shuffles that shared list, or restores its standard order, and
' keeps the playing song selected. Option Compare Text makes every string comparison here
' case-insensitive, including list names and file paths.
Option Compare Text

Imports System.Windows.Media.Animation
Imports DataAccess
Imports Repository
Imports SystemCommon
Imports UserControl
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class F0004ミュージックプレイヤー
    Inherits UserControl.UC_Form

    ''' <summary>
    ''' Sets the processing flag and disables the previous and next buttons. The Finally block
    ''' restores both on every exit path, including the early Exit Sub taken when 再生リスト is Nothing.
    ''' </summary>
    Public Sub Play_連続再生(Optional int曲移動方法 As 曲移動方法 = 曲移動方法.次へ)
        Dim blnTrue As Boolean = True
        Try
            bln処理中_Play_連続再生 = True
            btn前曲へ.Enabled = False
            btn次曲へ.Enabled = False
            'グリッドの行数が０件なら終了
            If IsNothing(再生リスト) Then Exit Sub
            Select Case 連続再生選択状態
                '-----------------------------------------------------------------------
                '連続再生を行わない。
                Case 連続再生選択.繰返しなし
                    ' Case Not blnTrue matches False. With medley off, playback stops normally.
                    ' With medley on, only the current player instance is stopped and the other
                    ' instance is left untouched.
                    Select Case btnメドレー.Checked
                        Case Not blnTrue
                            '停止する。
                            Play_停止()
                        Case blnTrue
                            Player(PIndex).Stop()
                    End Select
                '-----------------------------------------------------------------------
                '一曲リピート
                Case 連続再生選択.繰返し一曲
                    ' Repeat-one re-selects the row of the song that was playing and plays it
                    ' again.
                    SetData_再生リスト選択行_アクティブリストからの復元()
                    Play_再生()
                '-----------------------------------------------------------------------
                '連続再生
                Case 連続再生選択.繰返し全曲
                    Select Case btnメドレー.Checked
                        Case Not blnTrue
                            Play_曲移動(int曲移動方法, -1)
                        Case blnTrue
                            ' Medley navigation applies only while medley data holds a segment
                            ' numbered at or above the current one, and the background instance is
                            ' either empty or loaded with one of the medley files. Otherwise the
                            ' final Play_曲移動 call moves rows as in normal play.
                            If Not IsNothing(ミュージックメドレー対象曲情報) AndAlso ミュージックメドレー対象曲情報.Where(Function(w) w.メドレー番号 >= 再生中ミュージックメドレー番号).Count > 0 Then
                                If IsNothing(Player(PIndexBkGround).Source) OrElse ミュージックメドレー対象曲情報.Where(Function(w) w.フォルダファイル名 = Player(PIndexBkGround).Source.OriginalString).Count > 0 Then
                                    Select Case blnTrue
                                        ' Select Case on True takes the first checked radio
                                        ' button: one segment at a time, or all songs the same.
                                        Case MainForm.frmDockミュージックメドレー設定.rdo一曲ずつ.Checked
                                            Select Case int曲移動方法
                                                ' Previous takes the largest medley number below the
                                                ' current one. FirstOrDefault yields 0 when there is
                                                ' none, so with numbers {1,2,3} and current 1 the
                                                ' result is 0 and the row steps back instead.
                                                Case 曲移動方法.前へ
                                                    再生中ミュージックメドレー番号 = ミュージックメドレー対象曲情報.OrderByDescending(Function(o) o.メドレー番号).ToList.Select(Function(s) s.メドレー番号).ToList.Where(Function(w) w < 再生中ミュージックメドレー番号).FirstOrDefault
                                                    If 再生中ミュージックメドレー番号 > 0 Then
                                                        SetData_再生リスト選択行_アクティブリストからの復元()
                                                        Player(PIndex).メドレー番号 = 再生中ミュージックメドレー番号
                                                    Else
                                                        再生リスト選択行 -= 1
                                                    End If
                                                ' Next takes the smallest number above the current
                                                ' one. With {1,2,3} and current 2 it gives 3, and
                                                ' the same row is restored. With current 3 it gives
                                                ' 0, and the row advances by one. The player's
                                                ' medley number is set before the check, so it also
                                                ' becomes 0.
                                                Case 曲移動方法.次へ
                                                    再生中ミュージックメドレー番号 = ミュージックメドレー対象曲情報.OrderBy(Function(o) o.メドレー番号).ToList.Select(Function(s) s.メドレー番号).ToList.Where(Function(w) w > 再生中ミュージックメドレー番号).FirstOrDefault
                                                    Player(PIndex).メドレー番号 = 再生中ミュージックメドレー番号
                                                    If 再生中ミュージックメドレー番号 > 0 Then
                                                        SetData_再生リスト選択行_アクティブリストからの復元()
                                                        Player(PIndex).メドレー番号 = 再生中ミュージックメドレー番号
                                                    Else
                                                        '表示上の行位置の指定
                                                        再生リスト選択行 += 1
                                                    End If
                                            End Select
                                        ' In all-same mode every move changes rows, one step in
                                        ' the given direction.
                                        Case MainForm.frmDockミュージックメドレー設定.rdo全曲同じ.Checked
                                            Select Case int曲移動方法
                                                Case 曲移動方法.前へ
                                                    再生リスト選択行 -= 1
                                                Case 曲移動方法.次へ
                                                    再生リスト選択行 += 1
                                            End Select
                                    End Select
                                    ' Jumps to the computed row explicitly and returns, so the
                                    ' direction-based move below is skipped.
                                    Play_曲移動(曲移動方法.任意行, 再生リスト選択行)
                                    Exit Sub
                                End If
                            End If
                            Play_曲移動(int曲移動方法, -1)
                    End Select
            End Select
        Finally
            btn前曲へ.Enabled = True
            btn次曲へ.Enabled = True
            bln処理中_Play_連続再生 = False
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub Reflesh_再生リスト()
        ' Points 再生リスト at the DataSource of the grid named by アクティブリスト. Any other value leaves the
        ' previous list in place.
        Select Case アクティブリスト
            Case "ミュージックリスト"
                再生リスト = MainForm.frmDockミュージックリスト.dgvMusicList.DataSource
            Case "プレイリスト"
                再生リスト = MainForm.frmDockプレイリスト.dgvPlayList.DataSource
        End Select
    End Sub
    ''' <summary>
    ''' Tries to set 再生リスト選択行 to the row whose key matches the playing song, then returns it. With
    ''' no player source, an empty key or no matching row, the existing value is returned unchanged.
    ''' Passing False updates only the index and leaves the grid selection alone.
    ''' </summary>
    Public Function SetData_再生リスト選択行_アクティブリストからの復元(Optional blnグリッド行選択 As Boolean = True) As Integer
        'ミュージックリスト、プレイリストの2パターンからなるため、その都度参照先となるリストをデータソースから復元する。
        Reflesh_再生リスト()
        If IsNothing(Player(PIndex)) OrElse IsNothing(Player(PIndex).Source) Then
            ' With no source loaded, it waits half a second and then returns the current row.
            System.Threading.Thread.Sleep(500)
            SetData_再生リスト選択行_アクティブリストからの復元 = 再生リスト選択行
            Exit Function
        End If
        Dim intPIndex As Integer
        ' If the medley count minus the current number is zero or more, the key is read from the
        ' other instance. For example, count 3 and current 2 gives 1, so the other instance is
        ' used. Without medley data (no medley played yet) the key is this instance's.
        If Not IsNothing(ミュージックメドレー対象曲情報) AndAlso ミュージックメドレー対象曲情報.Count - 再生中ミュージックメドレー番号 >= 0 Then
            intPIndex = IIf(PIndex = PlayerInstance.Ins1, PlayerInstance.Ins2, PlayerInstance.Ins1)
        Else
            intPIndex = PIndex
        End If
        ' An empty key leaves nothing to match against.
        If Player(intPIndex).再生曲キー.Count = 0 Then
            SetData_再生リスト選択行_アクティブリストからの復元 = 再生リスト選択行
            Exit Function
        End If
        For i As Integer = 0 To 再生リスト.Count - 1
            Try
                ' A row matches only when all four key parts agree. Numeric parts are converted
                ' with CDbl, and the file name comparison is case-insensitive under Option Compare
                ' Text.
                If CDbl(Player(intPIndex).再生曲キー("リストID")) = 再生リスト(i).リストID AndAlso
                        CDbl(Player(intPIndex).再生曲キー("リスト曲ID")) = 再生リスト(i).リスト曲ID AndAlso
                        Player(intPIndex).再生曲キー("フォルダファイル名") = 再生リスト(i).フォルダファイル名 AndAlso
                        CDbl(Player(intPIndex).再生曲キー("ファイル重複枝番")) = 再生リスト(i).ファイル重複枝番 Then
                    再生リスト選択行 = i
                    If blnグリッド行選択 Then
                        SetData_アクティブリスト_グリッド行選択(i)
                    End If
                    Exit For
                End If
            Catch ex As Exception
                ' A row that throws is logged and shown in a message box, and the search continues
                ' with the next row.
                CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                MsgBox(ex.ToString())
            End Try
        Next
        SetData_再生リスト選択行_アクティブリストからの復元 = 再生リスト選択行
    End Function
    Private Sub btnランダム_Click(sender As Object, e As EventArgs) Handles btnランダム.Click
        ' Shuffles only when a list exists and the button is on. Every other case restores the
        ' standard order.
        If IsNothing(再生リスト) = False AndAlso btnランダム.Checked Then
            SetData_ランダム値(True)
        Else
            SetData_ランダム値(False)
        End If
    End Sub
    Public Sub SetData_ランダム値(blnランダム化 As Boolean)
        Dim blnCheckTrue As Boolean = True
        Select Case アクティブリスト
            Case "ミュージックリスト"
                再生リスト = MainForm.frmDockミュージックリスト.dgvMusicList.DataSource
            Case "プレイリスト"
                再生リスト = MainForm.frmDockプレイリスト.dgvPlayList.DataSource
        End Select
        ' No list is active before the first play: there is nothing to shuffle yet.
        If IsNothing(再生リスト) Then Exit Sub
        Dim strPlayerSource = ""
        Dim intファイル重複枝番 As Integer = -1
        ' The playing song is identified by its file path plus the branch number of its selected
        ' row. Rows that share a path are then told apart by the branch number.
        If Not IsNothing(Player(PIndex)) AndAlso
                Not IsNothing(Player(PIndex).Source) Then
            strPlayerSource = Player(PIndex).Source.OriginalString
            ' The list just reloaded may not hold 再生リスト選択行: deleting the playing playlist empties it
            ' (and leaves the row at -1).
            If 再生リスト選択行 >= 0 AndAlso 再生リスト選択行 < 再生リスト.Count Then intファイル重複枝番 = 再生リスト(再生リスト選択行).ファイル重複枝番
        End If
        Dim intPlayerIndex As Integer = -1
        Select Case blnランダム化
            Case blnCheckTrue
                'ランダム
                Dim ret As New Random
                ' Each row gets a value from 0 to Count-1. The playing row is forced to 0 and any
                ' other 0 is raised to 1, so the stable OrderBy puts the playing song first. For
                ' example, with 4 rows the others fall in 1..3, and ties keep their original
                ' order.
                For i As Integer = 0 To 再生リスト.Count - 1
                    再生リスト(i).ランダム値 = ret.Next(再生リスト.Count)
                    If 再生リスト(i).フォルダファイル名 = strPlayerSource AndAlso
                            再生リスト(i).ファイル重複枝番 = intファイル重複枝番 Then
                        再生リスト(i).ランダム値 = 0
                    Else
                        If 再生リスト(i).ランダム値 = 0 Then
                            再生リスト(i).ランダム値 = 1
                        End If
                    End If
                Next
                'グリッド用データを昇順に
                再生リスト = New SortableBindingList(Of ET_ミュージックリスト)(再生リスト.OrderBy(Function(o) o.ランダム値).ToList)
                ' Renumbers 並び順 from 1 to N in the shuffled order.
                For i As Integer = 0 To 再生リスト.Count - 1
                    再生リスト(i).並び順 = i + 1
                Next
                '表示上の行位置の指定
                再生リスト選択行 = 0
                ' After the shuffle the playing song sits at row 0, so both the selection and the
                ' stored index are 0.
                intPlayerIndex = 0
                Select Case アクティブリスト
                    Case "ミュージックリスト"
                        MainForm.frmDockミュージックリスト.dgvMusicList.DataSource = 再生リスト
                        ' Moves the current cell to row 0 and keeps the current column. This is
                        ' skipped for an empty list, which has no Rows(0).
                        If 再生リスト.Count > 0 Then
                            MainForm.frmDockミュージックリスト.dgvMusicList.CurrentCell = MainForm.frmDockミュージックリスト.dgvMusicList.Rows(再生リスト選択行).Cells(MainForm.frmDockミュージックリスト.dgvMusicList.CurrentCell.ColumnIndex)
                        End If
                        MainForm.frmDockミュージックリスト.SetData_ミュージックメドレー設定リスト()
                        ' Removing the tag before appending it stops repeated " [ランダム]" tags from
                        ' building up in the title.
                        MainForm.frmDockミュージックリスト.Text = MainForm.frmDockミュージックリスト.Text.Replace(" [ランダム]", "") & " [ランダム]"
                    Case "プレイリスト"
                        MainForm.frmDockプレイリスト.dgvPlayList.DataSource = 再生リスト
                        If 再生リスト.Count > 0 Then
                            MainForm.frmDockプレイリスト.dgvPlayList.CurrentCell = MainForm.frmDockプレイリスト.dgvPlayList.Rows(再生リスト選択行).Cells(MainForm.frmDockプレイリスト.dgvPlayList.CurrentCell.ColumnIndex)
                        End If
                        MainForm.frmDockプレイリスト.SetData_ミュージックメドレー設定リスト()
                        MainForm.frmDockプレイリスト.Text = MainForm.frmDockプレイリスト.Text.Replace(" [ランダム]", "") & " [ランダム]"
                End Select
            Case Not blnCheckTrue
                Select Case アクティブリスト
                    ' Restoring rebuilds the list from the full source in 並び順標準 order, then
                    ' searches for the playing song to reselect it. If the song is not found,
                    ' intPlayerIndex stays -1.
                    Case "ミュージックリスト"
                        ' ミュージックリストをデータソースに設定
                        再生リスト = New SortableBindingList(Of ET_ミュージックリスト)(MainForm.frmDockミュージックリスト.lstMusicListAll.OrderBy(Function(o) o.並び順標準).ToList)
                        'アクティブリストをデータソースに設定
                        MainForm.frmDockミュージックリスト.dgvMusicList.DataSource = 再生リスト
                        For i As Integer = 0 To 再生リスト.Count - 1
                            If 再生リスト(i).フォルダファイル名 = strPlayerSource AndAlso
                                         再生リスト(i).ファイル重複枝番 = intファイル重複枝番 Then
                                MainForm.frmDockミュージックリスト.dgvMusicList.CurrentCell = MainForm.frmDockミュージックリスト.dgvMusicList.Rows(i).Cells(MainForm.frmDockミュージックリスト.dgvMusicList.CurrentCell.ColumnIndex)
                                intPlayerIndex = i
                                Exit For
                            End If
                        Next
                        MainForm.frmDockミュージックリスト.Text = MainForm.frmDockミュージックリスト.Text.Replace(" [ランダム]", "")
                    Case "プレイリスト"
                        再生リスト = New SortableBindingList(Of ET_ミュージックリスト)(MainForm.frmDockプレイリスト.GetData_PlayListAll(MainForm.frmDockプレイリスト.txtプレイリスト名.Text.Trim, False).ToList.OrderBy(Function(o) o.並び順標準).ToList)
                        MainForm.frmDockプレイリスト.dgvPlayList.DataSource = 再生リスト
                        MainForm.frmDockプレイリスト.lstPlayListSel = 再生リスト
                        For i As Integer = 0 To 再生リスト.Count - 1
                            If 再生リスト(i).フォルダファイル名 = strPlayerSource AndAlso
                                         再生リスト(i).ファイル重複枝番 = intファイル重複枝番 Then
                                MainForm.frmDockプレイリスト.dgvPlayList.CurrentCell = MainForm.frmDockプレイリスト.dgvPlayList.Rows(i).Cells(MainForm.frmDockプレイリスト.dgvPlayList.CurrentCell.ColumnIndex)
                                intPlayerIndex = i
                                Exit For
                            End If
                        Next
                        MainForm.frmDockプレイリスト.Text = MainForm.frmDockプレイリスト.Text.Replace(" [ランダム]", "")
                End Select
        End Select
        ' In both modes the menu check follows the button and the grid view is refreshed. 再生リスト選択行
        ' then becomes the playing song's row: 0 after a shuffle, or the found row or -1 after a
        ' restore.
        Select Case アクティブリスト
            Case "ミュージックリスト"
                MainForm.frmDockミュージックリスト.tsmiランダムリスト表示.Checked = btnランダム.Checked
                MainForm.frmDockミュージックリスト.Display_ランダムリスト表示()
                MainForm.frmDockミュージックリスト.SetData_ミュージックリスト_並替え時編集()
                再生リスト選択行 = intPlayerIndex
            Case "プレイリスト"
                MainForm.frmDockプレイリスト.tsmiランダムリスト表示.Checked = btnランダム.Checked
                MainForm.frmDockプレイリスト.Display_ランダムリスト表示()
                MainForm.frmDockプレイリスト.SetData_プレイリスト_並替え時編集()
                再生リスト選択行 = intPlayerIndex
        End Select
    End Sub
    Private Sub DispatcherTimer_Tick_シークバー用(sender As Object, e As EventArgs)
        ' While a source is loaded, each tick feeds the seek bar the playback position in
        ' milliseconds and refreshes the medley information.
        If Not IsNothing(Player) AndAlso
                Not IsNothing(Player(PIndex)) AndAlso
                Not IsNothing(Player(PIndex).Source) Then
            'プログレスバーの割合更新
            SetData_シークバー(CInt(Player(PIndex).Position.TotalMilliseconds))
            SetData_ミュージックメドレー対象曲情報_最新化更新()
        End If
    End Sub
    Private Sub DispatcherTimer_Tick_アートワーク表示用(sender As Object, e As EventArgs)
        ' Artwork is refreshed on its own timer with the argument False.
        SetData_アートワークイメージ(False)
    End Sub

End Class
