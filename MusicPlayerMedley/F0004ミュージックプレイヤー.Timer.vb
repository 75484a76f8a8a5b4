' Runs the timed medley playback. Each tick fades the current Player instance in after its medley
' start and fades the background instance, and any instance at index 2 or higher, out near its
' medley end. In non-medley mode it moves to the next song when the current one reaches its end
' time. In medley mode it inserts a new instance and advances once the fade-out window is reached,
' then starts the waiting song: either when the background volume has dropped far enough, as
' decided by the delayed-start check built from the medley settings tab, or when a position test
' passes. The Player list, PIndex, PIndexBkGround, the pre-start flag and the volume slider are
' shared by all of these steps, and every tick ends by refreshing the file-status displays. Option
' Compare Text makes string comparisons here, including the Select Case on the active list name,
' ignore case.
Option Compare Text

Imports System.Threading
Imports DataAccess
Imports Repository
Imports SystemCommon
Imports UserControl
Imports UserControl.UC_Form
Imports UserControl.UC_MessageBox
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class F0004ミュージックプレイヤー
    Inherits UserControl.UC_Form

    'フェールオーバー処理
#Region "フェールオーバー処理"
#End Region

    '処理結果
#Region "P_dic処理結果_遅延再生_実施_チェック"
    ''' <summary>
    ''' 処理結果_遅延再生_実施チェック
    ''' </summary>
    Public Property dic処理結果_遅延再生_実施チェック() As Dictionary(Of String, Object)
        Get
            ' Returns the backing dictionary itself. The delayed-start check writes its keys in
            ' place and returns this same object, so any reference a caller keeps also shows later
            ' updates.
            Return _dic処理結果_遅延再生_実施チェック
        End Get

        Set(ByVal value As Dictionary(Of String, Object))
            _dic処理結果_遅延再生_実施チェック = value
        End Set
    End Property
#End Region

    'タイマータスク処理実行インスタンス
#Region "DispatcherTimer_Tick"
    ''' <summary>
    ''' タイマータスク処理
    ''' </summary>
    Private Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)

        ' Runs on every tick, whatever the playback mode.
        MainForm.frmDock歌詞ビュー.SetVisible_保存ボタン()

        '再生時間制御_再生中ミュージックUI表示
        '再生曲のフェード処理
        If btnメドレー.Checked Then
            ' Fade-in has three phases, judged by position against the medley start. Before the
            ' start, it only marks the pre-start state. In the first 700 ms after the start, it
            ' mutes the track. Until start plus span×ratio, it steps the volume up. After that, it
            ' snaps to the slider volume. Example: start 30 s, end 90 s, ratio 1/6 gives fade-in
            ' from 30 s to 40 s.
            If Not IsNothing(Player) = True Then
                If Not IsNothing(Player(PIndex)) = True Then
                    If Not IsNothing(Player(PIndex).Source) Then
                        'フェードイン対象曲のフェードイン処理
                        If Player(PIndex).フェードイン可否フラグ Then

                            'フェードイン開始前、静音再生

                            If Player(PIndex).Position < Player(PIndex).メドレー開始時間 _
                                    AndAlso New TimeSpan(0, 0, 0, 0, gtbシークバー.Value) < Player(PIndex).メドレー開始時間 Then
                                'フェードイン開始前

                                bln再生中_フェードイン前_非メドレー時間 = True

                            ElseIf Player(PIndex).Position >= Player(PIndex).メドレー開始時間 _
                                        AndAlso Player(PIndex).Position <= New TimeSpan(0, 0, 0, _
                                                                                        CType(Player(PIndex).メドレー開始時間.TotalSeconds, Integer), _
                                                                                        700) Then

                                'フェード開始時間で開始
                                Player(PIndex).フェード処理中フラグ = True
                                ' A track marked as already playing before its medley start keeps
                                ' its volume and is not muted here.
                                If bln再生中_フェードイン前_非メドレー時間 Then
                                Else
                                    Player(PIndex).Volume = 0
                                End If
                            ElseIf Player(PIndex).Position >= Player(PIndex).メドレー開始時間 _
                                        AndAlso Player(PIndex).Position <= New TimeSpan(0, 0, 0, 0, _
                                                                                        CType(Player(PIndex).メドレー開始時間.TotalMilliseconds + ((Player(PIndex).メドレー終了時間.TotalMilliseconds - Player(PIndex).メドレー開始時間.TotalMilliseconds) * Player(PIndex).音声フェード率), _
                                                                                        Integer)) _
                                        AndAlso Player(PIndex).Volume <= gtbボリュームコントロール.Value / 100 Then

                                'フェード開始時間から、「音声フェード率」の時間範囲内のフェードイン中

                                If Player(PIndex).Position >= New TimeSpan(0, 0, 0, CType(Player(PIndex).メドレー開始時間.TotalSeconds, Integer), 1000) _
                                        AndAlso Player(PIndex).Position <= New TimeSpan(0, 0, 0, CType(Player(PIndex).メドレー開始時間.TotalSeconds, Integer), 1500) _
                                        AndAlso Player(PIndex).Volume = 0 Then
                                    ' The pre-start mark is cleared only when the position is
                                    ' 1.0–1.5 s past the rounded start and the volume is still
                                    ' zero. Until then no fade steps are applied.
                                    bln再生中_フェードイン前_非メドレー時間 = False
                                End If

                                'フェードイン処理
                                If bln再生中_フェードイン前_非メドレー時間 Then
                                Else
                                    ' Each call adds one step to Player(PIndex).Volume and clamps
                                    ' the result at the slider volume.
                                    Play_フェード音量(フェードモード.フェードイン)
                                End If

                            Else
                                'フェードイン完了
                                Player(PIndex).フェード処理中フラグ = False
                                ' Volume runs 0–1 and comes from the slider's 0–100 value divided
                                ' by 100. Snapping here also clears the pre-start mark.
                                If (Player(PIndex).Volume <> gtbボリュームコントロール.Value / 100) Then
                                    Player(PIndex).Volume = gtbボリュームコントロール.Value / 100
                                    bln再生中_フェードイン前_非メドレー時間 = False
                                End If

                            End If

                        Else
                            ' Tracks without fade-in are held at the slider volume on every tick,
                            ' so slider changes take effect at once.
                            Player(PIndex).フェード処理中フラグ = False
                            If (Player(PIndex).Volume <> gtbボリュームコントロール.Value / 100) Then
                                Player(PIndex).Volume = gtbボリュームコントロール.Value / 100

                            End If
                        End If
                    End If
                End If
            End If
        End If


        'フェードアウト制御 PIndexBkGround
        If btnメドレー.Checked Then
            ' Fade-out for the background instance uses the same span×ratio window, measured back
            ' from the medley end.
            If Not IsNothing(Player) = True Then
                If Not IsNothing(Player(PIndexBkGround)) = True Then
                    If Not IsNothing(Player(PIndexBkGround).Source) Then
                        'フェードアウト対象曲のフェードアウト処理
                        If Not IsNothing(Player(PIndexBkGround)) _
                                AndAlso Player(PIndexBkGround).フェードアウト可否フラグ _
                                AndAlso Player(PIndexBkGround).メドレー終了時間 <> UC_MediaPlayer.ミュージック時間初期値 Then

                            ' Example: start 30 s, end 90 s, ratio 1/6 gives 90000 − 10000 = 80000
                            ' ms, so fading starts at 80 s. This check is skipped while the end
                            ' time still holds the initial value.
                            If Player(PIndexBkGround).Position >= New TimeSpan(0, 0, 0, 0, CType(Player(PIndexBkGround).メドレー終了時間.TotalMilliseconds - ((Player(PIndexBkGround).メドレー終了時間.TotalMilliseconds - Player(PIndexBkGround).メドレー開始時間.TotalMilliseconds) * Player(PIndexBkGround).音声フェード率), Integer)) _
                                    AndAlso Player(PIndexBkGround).Volume >= 0 Then

                                'フェードアウト開始中
                                Player(PIndexBkGround).フェード処理中フラグ = True
                                Play_フェード音量(フェードモード.フェードアウト)

                            End If
                        End If

                        If Not IsNothing(Player(PIndexBkGround)) Then
                            ' This test uses end plus span×ratio, which is 100 s in the same
                            ' example. Past that point both blocks run, so two fade steps are
                            ' applied in one tick.
                            If Player(PIndexBkGround).Position >= New TimeSpan(0, 0, 0, 0, CType(Player(PIndexBkGround).メドレー終了時間.TotalMilliseconds + ((Player(PIndexBkGround).メドレー終了時間.TotalMilliseconds - Player(PIndexBkGround).メドレー開始時間.TotalMilliseconds) * Player(PIndexBkGround).音声フェード率), Integer)) _
                                    AndAlso Player(PIndexBkGround).Volume >= 0 Then

                                'フェードアウト開始中
                                Player(PIndexBkGround).フェード処理中フラグ = True
                                Play_フェード音量(フェードモード.フェードアウト)

                            End If
                        End If

                    End If
                End If
            End If
        End If


        '残りのインスタンスのフェードアウト処理
#Region "要検証（必要ない処理）_圧縮下:OFF"

        ' Instances at index 2 and above get the same two fade-out tests, through the per-index
        ' routine.
        If Not IsNothing(Player) = True Then
            Dim p = 0
            If Player.Count - 1 >= 2 Then
                ' VB evaluates the For bound only once, so the body checks the index against Count
                ' again before each access.
                For p = 2 To Player.Count - 1
                    If btnメドレー.Checked AndAlso p <= Player.Count - 1 _
                                                    AndAlso Not IsNothing(Player) = True Then
                        If Not IsNothing(Player(p)) = True Then
                            If Not IsNothing(Player(p).Source) AndAlso Player.Count - 1 >= p Then
                                'フェードアウト対象曲のフェードアウト処理
                                If IsNothing(Player(p)) Then
                                    Player.RemoveAt(p)
                                Else
                                    If Not IsNothing(Player(p)) _
                                         AndAlso Player(p).フェードアウト可否フラグ _
                                         AndAlso Player(p).メドレー終了時間 <> UC_MediaPlayer.ミュージック時間初期値 Then

                                        If Player(p).Position >= New TimeSpan(0, 0, 0, 0, CType(Player(p).メドレー終了時間.TotalMilliseconds - ((Player(p).メドレー終了時間.TotalMilliseconds - Player(p).メドレー開始時間.TotalMilliseconds) * Player(p).音声フェード率), Integer)) _
                                         AndAlso Player(p).Volume >= 0 Then
                                            'フェードアウト開始中
                                            Player(p).フェード処理中フラグ = True
                                            Play_フェードアウト_残インスタンス(p)
                                        End If
                                    End If
                                    ' Count is checked again before the second test, so a list
                                    ' that got shorter after the first call is not read past its
                                    ' end.
                                    If p <= Player.Count - 1 AndAlso Not IsNothing(Player(p)) Then
                                        If Player(p).Position >= New TimeSpan(0, 0, 0, 0, CType(Player(p).メドレー終了時間.TotalMilliseconds + ((Player(p).メドレー終了時間.TotalMilliseconds - Player(p).メドレー開始時間.TotalMilliseconds) * Player(p).音声フェード率), Integer)) _
                                       AndAlso Player(p).Volume >= 0 Then
                                            'フェードアウト開始中
                                            Player(p).フェード処理中フラグ = True
                                            Play_フェードアウト_残インスタンス(p)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If

        End If

#End Region


        '再生時間制御_再生中ミュージック処理_再生終了の場合に再生中別音楽の音量制御が介入する
        Try
            ' Only the song-advance section sits inside the Try. An exception in the fade sections
            ' above leaves the handler without reaching the status refresh.
            If btnメドレー.Checked = False Then
                '次の曲再生ボタン=false
                If Not IsNothing(Player) Then
                    If Not IsNothing(Player(PIndex)) = True Then
                        If Not IsNothing(Player(PIndex).Source) Then
                            ' In non-medley mode the next song starts as soon as the position
                            ' reaches the song end time, with no fade.
                            If Player(PIndex).Position >= Player(PIndex).ミュージック終了時間 Then
                                '再生中ミュージック終了時間の場合、次の曲へ
                                Play_連続再生(曲移動方法.次へ)
                            End If
                        End If
                    End If
                End If
            ElseIf btnメドレー.Checked = True Then
                '次の曲再生ボタン=true メドレー再生の場合の処理
#Region "要検証(メドレー再生のフェードアウト中　再生中曲処理、　圧縮中:OFF)"
                If Not IsNothing(Player) = True Then
                    If Not IsNothing(Player(PIndex)) = True Then
                        If Not IsNothing(Player(PIndex).Source) Then
                            ' The medley hand-off is skipped while the medley end time is still
                            ' the initial value.
                            If Player(PIndex).メドレー終了時間 <> UC_MediaPlayer.ミュージック時間初期値 Then
                                '終了時間が初期値と異なる
                                If Player(PIndex).Position >= New TimeSpan(0, 0, 0, 0, CType(Player(PIndex).メドレー終了時間.TotalMilliseconds - ((Player(PIndex).メドレー終了時間.TotalMilliseconds - Player(PIndex).メドレー開始時間.TotalMilliseconds) * Player(PIndex).音声フェード率), Integer)) Then
                                    ' The new instance is inserted at index 0, which moves every
                                    ' existing instance one slot higher. It happens in the same
                                    ' tick as, and just before, the next-song call.
                                    Change_プレイヤーインスタンス切り替え()
                                    Play_連続再生(曲移動方法.次へ)
                                End If
                            End If
                        End If
                    End If
                End If


                'ミュージックインスタンスの入れ替え
                If Not IsNothing(Player) = True Then
                    If Not IsNothing(Player(PIndex)) = True Then

                        If Not IsNothing(Player) = True Then
                            If Not IsNothing(Player(PIndexBkGround)) = True Then
                                If Not IsNothing(Player(PIndexBkGround).Source) Then
                                    'フラグonの場合
                                    If Is遅延再生_実施チェック_ミュージックメドレー設定タブ().Item("遅延再生_実施チェック") = True Then
                                        If Player(PIndex).遅延再生フラグ Then
                                            ' Example: slider 50 gives 0.5. A delay rate of 1
                                            ' gives 0.5 / 2 = 0.25, so the waiting song starts
                                            ' once the background volume is at or below 0.25. The
                                            ' check function runs again here and returns the same
                                            ' dictionary.
                                            If Player(PIndexBkGround).Volume <= (gtbボリュームコントロール.Value / 100) / (1 + Is遅延再生_実施チェック_ミュージックメドレー設定タブ().Item("再生開始遅延率")) Then
                                                Play_再生()
                                                Player(PIndex).遅延再生フラグ = False
                                            End If
                                        End If

                                        'フェード処理中でなく、メドレー開始時間にある場合
                                        If Player(PIndexBkGround).フェード処理中フラグ = False AndAlso Player(PIndexBkGround).Position = Player(PIndexBkGround).メドレー開始時間 Then
                                            Player(PIndexBkGround).Stop()
                                            Player(PIndexBkGround).Close()
                                            ' After this RemoveAt, PIndexBkGround refers to the
                                            ' instance that followed, so the pause check below
                                            ' is skipped in this tick.
                                            Player.RemoveAt(PIndexBkGround)
                                            Play_再生()
                                            Player(PIndex).遅延再生フラグ = False

                                        'ミュージックリストで停止処理が行われた時起因の一時停止
                                        ElseIf Player(PIndexBkGround).一時停止フラグ Then
                                            Player(PIndexBkGround).Stop()
                                            Player(PIndexBkGround).Close()
                                            Player.RemoveAt(PIndexBkGround)
                                            Play_再生()
                                            Player(PIndex).遅延再生フラグ = False
                                        End If
                                    Else
                                        ' Without delayed start, the current song plays only when
                                        ' its position exactly equals its medley start.
                                        If Player(PIndex).Position = Player(PIndex).メドレー開始時間 Then
                                            Play_再生()
                                            Player(PIndex).遅延再生フラグ = False
                                            ' Blocks the thread running this handler for one
                                            ' second, so no further tick work happens in that
                                            ' time.
                                            Thread.Sleep(1000)
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If

#End Region
            End If

        Catch ex As Exception
            ' Errors in the advance section are logged with Err.Number, message and stack trace,
            ' then swallowed, so the refresh below still runs.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
        End Try

        ' Refreshes the status shown in the three list docks on every tick.
        SetData_アクティブリスト_ファイル状態表示()

    End Sub

#End Region

#Region "P_ミュージック制御"


    ''' <summary>
    ''' ミュージックメドレー設定タブを応じた再生遅延チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' 設定時点で、ミュージックメドレーに設定され、使用可否=True、かつ再生中ミュージック情報と一致すること
    ''' </remarks>
    Public Function Is遅延再生_実施チェック_ミュージックメドレー設定タブ() As Dictionary(Of String, Object)

        'プレイヤーインスタンス未設定
        If IsNothing(Player(PIndex).Source) = True Then
            ' With no source loaded, only the check flag is forced on. Mode and rate keep their
            ' earlier values.
            dic処理結果_遅延再生_実施チェック("遅延再生_実施チェック") = True

        Else
            ' The keys are reset only while no delayed start is pending. While one is pending, the
            ' earlier results are kept unless a branch below overwrites them.
            If Player(PIndex).遅延再生フラグ = False Then
                dic処理結果_遅延再生_実施チェック("遅延再生_実施チェック") = False
                dic処理結果_遅延再生_実施チェック("メドレーモード") = ""
                dic処理結果_遅延再生_実施チェック("再生開始遅延率") = 0
            End If
        End If

        ' The global setting applies when fade-in is off and the delay combo is enabled with a
        ' non-zero value. Turning fade-out off then clears only the check flag and keeps mode and
        ' rate.
        If MainForm.frmDockミュージックメドレー設定.chkFadeIn.Checked = False _
                AndAlso MainForm.frmDockミュージックメドレー設定.cmb次曲再生開始遅延.Enabled _
                AndAlso MainForm.frmDockミュージックメドレー設定.cmb次曲再生開始遅延.SelectedValue <> 0 Then
            '全曲同じ設定値

            dic処理結果_遅延再生_実施チェック("遅延再生_実施チェック") = True
            dic処理結果_遅延再生_実施チェック("メドレーモード") = "rdo全曲同じ"
            dic処理結果_遅延再生_実施チェック("再生開始遅延率") = MainForm.frmDockミュージックメドレー設定.cmb次曲再生開始遅延.SelectedValue

            If MainForm.frmDockミュージックメドレー設定.chkFadeOut.Checked = False Then
                dic処理結果_遅延再生_実施チェック("遅延再生_実施チェック") = False
            End If
            Return dic処理結果_遅延再生_実施チェック
        Else
            '一曲ずつの設定値
            Dim lstMuSet As SortableBindingList(Of ET_ミュージックメドレー設定) = Nothing
            Dim sblMuSetRes As SortableBindingList(Of ET_ミュージックメドレー設定) = Nothing
            ' Per-song settings are used only when the current instance has a song key. Rows are
            ' matched on list ID, folder/file name and duplicate branch number, kept only if
            ' usable, and sorted by medley number.
            If Player(PIndex).再生曲キー.Count > 0 Then
                lstMuSet = MainForm.frmDockミュージックメドレー設定.lstMusicMedleyAll
                Dim lstMuSetwhere = From w As ET_ミュージックメドレー設定 In lstMuSet _
                           Where w.リストID = CType(Player(PIndex).再生曲キー("リストID"), Double) And w.フォルダファイル名 = Player(PIndex).再生曲キー("フォルダファイル名") And w.ファイル重複枝番 = Player(PIndex).再生曲キー("ファイル重複枝番") And w.使用可否 = True _
                           Order By w.メドレー番号
                          Select w
                sblMuSetRes = New SortableBindingList(Of ET_ミュージックメドレー設定)(lstMuSetwhere.ToList)
            End If

            '比較の前にインスタンスが存在するか確認する
            If Not IsNothing(sblMuSetRes) AndAlso sblMuSetRes.Count > 0 Then
                ' The medley number currently playing picks the row. If none matches,
                ' FirstOrDefault gives Nothing and the dictionary stays as it was.
                Dim wMuSet = From w As ET_ミュージックメドレー設定 In sblMuSetRes _
                   Where w.メドレー番号 = 再生中ミュージックメドレー番号
                  Select w
                Dim sblMuSetDetailOneRow As ET_ミュージックメドレー設定 = Nothing
                sblMuSetDetailOneRow = wMuSet.FirstOrDefault

                ' A row counts only if its fade-in is off and its start delay is non-zero. With
                ' fade-out off, the check flag is cleared again, the same as in the global branch.
                If Not IsNothing(sblMuSetDetailOneRow) AndAlso sblMuSetDetailOneRow.フェードインフラグ = False _
                        AndAlso sblMuSetDetailOneRow.再生開始遅延 <> 0 Then
                    dic処理結果_遅延再生_実施チェック("遅延再生_実施チェック") = True
                    dic処理結果_遅延再生_実施チェック("メドレーモード") = "rdo一曲ずつ"
                    dic処理結果_遅延再生_実施チェック("再生開始遅延率") = sblMuSetDetailOneRow.再生開始遅延

                    If sblMuSetDetailOneRow.フェードアウトフラグ = False Then
                        dic処理結果_遅延再生_実施チェック("遅延再生_実施チェック") = False
                    End If
                End If
                sblMuSetDetailOneRow = Nothing
                Return dic処理結果_遅延再生_実施チェック
            Else
                ' No matching settings: the dictionary is returned exactly as the reset steps
                ' above left it.
                Return dic処理結果_遅延再生_実施チェック
            End If

        End If

    End Function

#End Region

#Region "P_data"
    Public Sub SetData_アクティブリスト_グリッド行選択(int選択行 As Integer)
        ' An active-list name other than these two does nothing.
        Select Case アクティブリスト
            Case "ミュージックリスト"
                'ミュージックメドレー設定リスト用アクティブ行選択に必要
                MainForm.frmDockミュージックリスト.dgvMusicList.CurrentCell = MainForm.frmDockミュージックリスト.dgvMusicList.Rows(int選択行).Cells(MainForm.frmDockミュージックリスト.dgvMusicList.CurrentCell.ColumnIndex)
                ' Refreshes the medley settings list so it follows the newly selected row.
                MainForm.frmDockミュージックリスト.SetData_ミュージックメドレー設定リスト()

            Case "プレイリスト"
                'ミュージックメドレー設定リスト用アクティブ行選択に必要
                MainForm.frmDockプレイリスト.dgvPlayList.CurrentCell = MainForm.frmDockプレイリスト.dgvPlayList.Rows(int選択行).Cells(MainForm.frmDockプレイリスト.dgvPlayList.CurrentCell.ColumnIndex)
                MainForm.frmDockプレイリスト.SetData_ミュージックメドレー設定リスト()

        End Select

    End Sub

    Public Sub SetData_アクティブリスト_ファイル状態表示()

        ' All three docks refresh on every call, whichever list is active.
        MainForm.frmDockミュージックリスト.SetData_ファイル状態表示()
        MainForm.frmDockプレイリスト.SetData_ファイル状態表示()
        MainForm.frmDockミュージックメドレー設定.SetData_ファイル状態表示()  'タイマ毎、再生中メドレー再生を反映

    End Sub
#End Region

#Region "P_Plyer_Instance"

    ''' <summary>
    ''' 1個前のインスタンスから、次の曲参照インスタンスに切り替える
    ''' </summary>
    ''' <remarks>
    ''' メドレーの場合、再生中の曲がなくなる前に、次の曲の参照を開始する必要がある。
    ''' </remarks>
    Public Function Change_プレイヤーインスタンス切り替え() As PlayerInstance
        If IsNothing(Player) AndAlso IsNothing(Player(PIndex)) Then
            Throw New Exception("Player(PIndex)の対象インスタンスが作成されていません。" & "PIndex[" & PIndex & "]")
        End If

        ' Clears the seek bar's section line colour by making both gradient ends transparent.
        gtbシークバー.SectionLineColor = New gTrackBar.ColorLinearGradient(Color.Transparent, Color.Transparent)

        ' The fresh instance takes index 0 and every existing one moves up one slot. No instance
        ' is stopped or removed here.
        Player.Insert(0, New UC_MediaPlayer)
        ' Returns PIndex, which this function does not change.
        Change_プレイヤーインスタンス切り替え = PIndex

    End Function


#End Region

#Region "P_フェードイン・フェードアウト処理"

    ''' <summary>
    ''' 音声フェードの調整率を返す
    ''' </summary>
    ''' <param name="dblフェード秒">フェードアウト秒数</param>
    ''' <returns>
    ''' 比率を返す。メドレー時間が１分以下の場合は基準値(10秒/60)を返す<br/>
    ''' １分を超える場合はフェードアウト秒数/メドレー時間(秒)を返す<br/>
    ''' </returns>
    Public Function Get音声フェード率_基準値(Optional dblフェード秒 As Double = 0) As Double
        ' The default fade length is 10 s, and a fixed 60 s span is used as the reference.
        Dim dblフェードアウト秒 As Double = 10.0
        Dim int60秒のループ回数 As Integer = 60

        ' This default ratio is fixed before the override below. Spans of 60 s or less therefore
        ' always get 10/60 ≈ 0.167, whatever fade length is passed in.
        Dim dbl_１分あたり_１_60秒_のループ回数_基準値 As Double = dblフェードアウト秒 / int60秒のループ回数
        If dblフェード秒 <> 0 Then
            'ディフォルト設定値が10秒であるが、変更されていればその値としている
            dblフェードアウト秒 = dblフェード秒
        End If

        ' Example: a 15 s fade over a 120 s span gives 0.125. A 45 s span gives 0.167, which is a
        ' 7.5 s fade.
        If Player(PIndex).メドレー終了時間.TotalSeconds - Player(PIndex).メドレー開始時間.TotalSeconds > 60 Then
            Get音声フェード率_基準値 = dblフェードアウト秒 / (Player(PIndex).メドレー終了時間.TotalSeconds - Player(PIndex).メドレー開始時間.TotalSeconds)
        Else
            Get音声フェード率_基準値 = dbl_１分あたり_１_60秒_のループ回数_基準値
        End If

    End Function

    'フェード処理
    Public Function Play_フェード音量(フェードモード As フェードモード) As Boolean

        Dim dblフェードVol As Double
        Select Case フェードモード
            Case フェードモード.フェードイン

                ' Starting from zero, the first step is a fixed 0.000001. The next tick sees a
                ' non-zero volume and computes a real step.
                If Player(PIndex).Volume = 0 Then
                    'ゼロ除算回避
                    dblフェードVol = 0.000001
                Else
                    '残りのフェード時間と１秒間の処理回数から増加分を求める
                    dblフェードVol = (gtbボリュームコントロール.Value / 100) / New TimeSpan(0, 0, 0, 0, CInt(CInt(((Player(PIndex).メドレー終了時間).TotalMilliseconds - (Player(PIndex).メドレー開始時間).TotalMilliseconds) * Player(PIndex).音声フェード率 - (Player(PIndex).Position.TotalMilliseconds - Player(PIndex).メドレー開始時間.TotalMilliseconds)) / (タイマー間隔ミリ秒 / 1000))).TotalSeconds
                End If

                Player(PIndex).Volume += dblフェードVol
                ' When no time is left, the Double division gives a step large enough to reach the
                ' target at once. The clamp then sets the target volume and ends the fade.
                If Player(PIndex).Volume >= gtbボリュームコントロール.Value / 100 Then
                    Player(PIndex).Volume = gtbボリュームコントロール.Value / 100
                    Player(PIndex).フェード処理中フラグ = False
                End If

            Case フェードモード.フェードアウト
                ' The ratio and the span both come from the background
                ' instance. A fade longer than 3 s is spread over its own length, and a shorter
                ' one over a fixed 5 s. For example, 10000 ms at a 100 ms interval is 100 ticks,
                ' which gives 0.005 per tick at target 0.5.
                If 3000 < CInt((Player(PIndexBkGround).メドレー終了時間.TotalMilliseconds - Player(PIndexBkGround).メドレー開始時間.TotalMilliseconds) * Player(PIndexBkGround).音声フェード率) Then
                    'メドレー再生（3秒超）

                    dblフェードVol = (gtbボリュームコントロール.Value / 100) / New TimeSpan(0, 0, 0, 0, CInt(CInt(((Player(PIndexBkGround).メドレー終了時間).TotalMilliseconds - (Player(PIndexBkGround).メドレー開始時間).TotalMilliseconds) * Player(PIndexBkGround).音声フェード率) / (タイマー間隔ミリ秒 / 1000))).TotalSeconds
                Else
                    '通常再生
                    dblフェードVol = (gtbボリュームコントロール.Value / 100) / New TimeSpan(0, 0, 0, 0, CInt(5000 / (タイマー間隔ミリ秒 / 1000))).TotalSeconds
                End If

                ' Negative steps below −0.01 are made positive. Small negative steps between −0.01
                ' and 0 keep their sign.
                If dblフェードVol < 0 Then
                    If dblフェードVol < -0.01 Then
                        dblフェードVol = dblフェードVol * -1
                    End If
                End If

                '音量減少中
                If gtbボリュームコントロール.Value / 100 >= Player(PIndexBkGround).Volume - dblフェードVol Then

                    ' At or below 0.01 the step is scaled down by band. A step of 0.1 or less
                    ' matches no case, so nothing is subtracted here.
                    If Player(PIndexBkGround).Volume <= 0.01 Then
                        '減少分に応じて減少量を調整する
                        Select Case True
                            Case dblフェードVol > 3
                                Player(PIndexBkGround).Volume -= dblフェードVol / 300 * 5
                            Case dblフェードVol > 1
                                Player(PIndexBkGround).Volume -= dblフェードVol / 100 * 5
                            Case dblフェードVol > 0.75
                                Player(PIndexBkGround).Volume -= dblフェードVol / 75 * 5
                            Case dblフェードVol > 0.5
                                Player(PIndexBkGround).Volume -= dblフェードVol / 50 * 5
                            Case dblフェードVol > 0.25
                                Player(PIndexBkGround).Volume -= dblフェードVol / 25 * 5
                            Case dblフェードVol > 0.1
                                Player(PIndexBkGround).Volume -= dblフェードVol / 10 * 5
                        End Select
                    Else
                        ' Above 0.01 the full step is taken. If that brings the volume to 0.01 or
                        ' lower, the check below takes a second step in the same call.
                        Player(PIndexBkGround).Volume -= dblフェードVol
                    End If

                End If
                '-----------
                '0.01以下
                '----------
                If Player(PIndexBkGround).Volume <= 0.01 Then
                    ' Near silence, the full step is always taken here, whether or not the
                    ' lowering above ran.
                    Player(PIndexBkGround).Volume -= dblフェードVol
                End If

                '再生終了判定と停止解放
                If Player(PIndexBkGround).Volume <= 0 Then
                    ' When the volume reaches zero, the instance is stopped and closed but stays
                    ' in the Player list. The tick handler removes it from the list.
                    Player(PIndexBkGround).Stop()
                    Player(PIndexBkGround).Close()
                    Player(PIndexBkGround).フェード処理中フラグ = False
                End If


        End Select

        ' Always returns True, whichever mode ran.
        Return True

    End Function

#End Region

End Class
