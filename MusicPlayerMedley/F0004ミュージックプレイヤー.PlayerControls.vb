' Drives the player form's transport controls: pause, stop, volume, the seek bar, previous/next
' and jump moves, medley interrupts, playback speed and the speed tooltip. Each action works on
' the player list `Player`, mostly on the item at `PIndex`, and on the playlist `再生リスト` with its
' selected row `再生リスト選択行`. The Checked states of the play, pause and stop buttons act as the
' shared playback state that several methods read before acting. The seek bar uses `シークバー選択状態` and
' `Timer_シークバー用` together: mouse-down or click marks the bar as being selected and stops the
' timer, and mouse-up or key-up clears the mark and restarts it. `Option Compare Text` makes every
' `=`/`<>` string comparison in this file case-insensitive.
Option Compare Text

Imports SystemCommon.CM_CommonFunction
Imports UserControl
Imports Repository.MD_DB_Music処理
Imports SystemCommon
Imports System.Threading
Imports Repository.MD_DB_MusicMedley処理
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Runtime.InteropServices
Imports System.Collections.Concurrent
Imports System.Diagnostics.Eventing.Reader
Imports System.Runtime
Imports System.Windows.Threading

Partial Public Class F0004ミュージックプレイヤー
    Inherits UserControl.UC_Form

#Region " Const "

#End Region ' Const

#Region "ロード"

    ''' <summary>
    ''' Reloads the medley target-song information, but only when medley mode is on, a medley number
    ''' is set, the selected row is inside the playlist and the current player has a source loaded.
    ''' </summary>
    Public Sub SetData_ミュージックメドレー対象曲情報_最新化更新()

        If btnメドレー.Checked = True AndAlso
           再生中ミュージックメドレー番号 <> 0 AndAlso
           再生リスト選択行 <> -1 AndAlso
           再生リスト.Count - 1 >= 再生リスト選択行 AndAlso
           Not IsNothing(Player) AndAlso
           Not IsNothing(Player.Item(PIndex)) AndAlso
           Not IsNothing(Player.Item(PIndex).Source) Then

            ' The Try covers only the same-song check. If that check throws, the error is logged
            ' and the reload below still runs; only a confirmed mismatch skips it.
            Try
                ' 利用中のメドレー対象曲情報が再生中の曲と違う場合は更新しない
                If Not IsNothing(ミュージックメドレー対象曲情報) AndAlso ミュージックメドレー対象曲情報.Count > 0 Then
                    ' The first cached entry is matched to the selected playlist row by list ID,
                    ' folder/file name and duplicate branch number; any one difference means the
                    ' cache belongs to another song.
                    If ミュージックメドレー対象曲情報.Item(0).リストID <> 再生リスト.Item(再生リスト選択行).リストID OrElse
                       ミュージックメドレー対象曲情報.Item(0).フォルダファイル名 <> 再生リスト.Item(再生リスト選択行).フォルダファイル名 OrElse
                       ミュージックメドレー対象曲情報.Item(0).ファイル重複枝番 <> 再生リスト.Item(再生リスト選択行).ファイル重複枝番 Then
                        Exit Sub
                    End If
                End If

            Catch ex As Exception
                CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            End Try

            SetData_ミュージックメドレー対象曲情報()
        End If
    End Sub

    Private Sub btn一時停止_Click(sender As Object, e As EventArgs) Handles btn一時停止.Click
        Play_一時停止()
    End Sub

    ''' <summary>
    ''' Backed by `_IsPause`. It is set by `Play_一時停止`, cleared by `Play_停止` and `Play_曲移動`, and
    ''' read by the seek bar's ValueChanged handler, which only re-enables the seek timer while this
    ''' is False.
    ''' </summary>
    Public Property IsPause As Boolean
        Get 'Property
            Return _IsPause
        End Get
        Set(value As Boolean)
            _IsPause = value
        End Set
    End Property

    ''' <summary>
    ''' Puts the buttons into the paused state and pauses every player that has a source, raising
    ''' each one's pause flag. The result equals `IsPause`, so it is True whenever at least one
    ''' player was paused here or the form was already paused.
    ''' </summary>
    Public Function Play_一時停止() As Boolean

        btn再生.Checked = False
        btn一時停止.Checked = True
        btn停止.Checked = False


        If btn一時停止.Checked = True Then
            ' The main timer is stopped for the length of the pause loop and restarted afterwards,
            ' so its handler cannot run while players are only partly paused; `DoEvents` lets
            ' queued UI messages through between players.
            Timer.Stop()
            Application.DoEvents()

            For i As Integer = 0 To Player.Count - 1

                If IsNothing(Player.Item(i)) Then
                    Continue For
                End If

                If IsNothing(Player.Item(i).Source) Then
                    Continue For
                End If

                Player.Item(i).Pause()

                Player.Item(i).一時停止フラグ = True
                ' `IsPause` only becomes True when a player with a source is actually paused; with
                ' no loaded players it keeps its previous value.
                IsPause = True

                Application.DoEvents()
            Next

            Timer.Start()
        End If

        Return If(IsPause, True, False)

    End Function


    Private Sub btn停止_Click(sender As Object, e As EventArgs) Handles btn停止.Click
        Play_停止()
    End Sub

    ''' <summary>
    ''' Stops playback and then, in the Finally block, closes and clears every loaded player, on
    ''' both return paths. Returns True only if at least one player with a source was stopped.
    ''' </summary>
    Public Function Play_停止() As Boolean

        Try
            ' Pause flags are cleared on every non-null player, including players with no source,
            ' before the already-stopped check.
            IsPause = False

            For i As Integer = 0 To Player.Count - 1
                If IsNothing(Player.Item(i)) Then
                    Continue For
                End If

                Player.Item(i).一時停止フラグ = False
            Next

            ' Neither play nor pause is checked, so playback is already stopped: only the stop
            ' button and the seek bar are reset. The Finally block still closes any players that
            ' remain.
            If btn再生.Checked = False AndAlso btn一時停止.Checked = False Then
                btn停止.Checked = True
                SetData_シークバー(UC_MediaPlayer.ミュージック時間初期値.TotalMilliseconds)

                Return False
            End If

            btn再生.Checked = False
            btn一時停止.Checked = False
            btn停止.Checked = True

            Dim bln終了 As Boolean = False
            For i As Integer = 0 To Player.Count - 1
                If IsNothing(Player.Item(i)) Then
                    Continue For
                End If

                If IsNothing(Player.Item(i).Source) Then
                    Continue For
                End If

                Player.Item(i).Stop()
                ' This resets the position of `Player.Item(PIndex)`, not item `i`; it runs once
                ' for each stopped player.
                SetPlayer_ミュージック経過時間(UC_MediaPlayer.ミュージック時間初期値)
                bln終了 = True
            Next

            SetData_シークバー(UC_MediaPlayer.ミュージック時間初期値.TotalMilliseconds)

            If Not IsNothing(ArtWork_GifAnimetion) Then
                ' The artwork animation copies the current player's position here because the
                ' Finally block below sets the players to Nothing.
                ArtWork_GifAnimetion.Position = Player.Item(PIndex).Position
                ArtWork_GifAnimetion.AnimationFlg = False
                ArtWork_GifAnimetion.Timer.Stop()
            End If

            GC.Collect()

            If bln終了 = False Then
                Return False
            End If


            Return True

        Finally
            ' Every player with a source is closed and its slot set to Nothing, so later code here
            ' has to get past the IsNothing guards on `Player.Item(PIndex)` before using a player.
            SetData_アクティブリスト_ファイル状態表示()

            For i As Integer = 0 To Player.Count - 1
                If Player.Count - 1 < i Then
                    Exit For
                End If

                If IsNothing(Player.Item(i)) Then
                    Continue For
                End If

                If IsNothing(Player.Item(i).Source) Then
                    Continue For
                End If

                Player.Item(i).Close()
                Player.Item(i) = Nothing
            Next
        End Try
    End Function


    '--------------------------------------------------------------------------------------------
    '
    ' ボリュームシークバー
    '
    '--------------------------------------------------------------------------------------------
    Private Sub Gtbボリュームコントロール_ValueChanged(sender As Object, e As EventArgs) Handles gtbボリュームコントロール.ValueChanged
        SetData_音量ボリュームコントロール(gtbボリュームコントロール.Value)
    End Sub

    ''' <summary>
    ''' Value 0 mutes the current player and leaves its Volume unchanged. Any other value becomes
    ''' the player's Volume divided by 100, so 50 gives 0.5, and unmutes it. The trackbar and mute
    ''' button are then synced whether or not a player is loaded.
    ''' </summary>
    Public Function SetData_音量ボリュームコントロール(Optional ByRef intボリューム値 As Integer = -1) As Boolean

        If Player.Count > 0 AndAlso Not IsNothing(Player.Item(PIndex)) AndAlso Not IsNothing(Player.Item(PIndex).Source) Then
            If intボリューム値 = 0 Then
                Player.Item(PIndex).IsMuted = True
            Else
                Player.Item(PIndex).Volume = intボリューム値 / 100
                Player.Item(PIndex).IsMuted = False
            End If
        End If

        gtbボリュームコントロール.Value = intボリューム値

        If gtbボリュームコントロール.Value = 0 Then
            btn音量.Checked = True
        Else
            btn音量.Checked = False
        End If

        ' Only positive values are remembered as the pre-mute level, so muting with 0 keeps the
        ' last audible value, for example 35.
        If intボリューム値 / 100 > 0 Then
            ミュート前ボリューム値 = intボリューム値
        End If

        Return True
    End Function


    '--------------------------------------------------------------------------------------------
    '
    ' シークバー
    '
    '--------------------------------------------------------------------------------------------
#Region " シークバー "
    ''' <summary>
    ''' Moves the seek bar to the given millisecond position. In medley mode it also shows the
    ''' current player's medley range as a blue section line; otherwise that line is hidden. It then
    ''' refreshes the medley info and the title/time label. Exceptions are swallowed and the result
    ''' is always True.
    ''' </summary>
    Public Function SetData_シークバー(ByVal int経過時間ミリ秒 As Integer) As Boolean
        Try

            gtbシークバー.Value = int経過時間ミリ秒
            gtbシークバー.Refresh()

            Select Case btnメドレー.Checked
                Case False
                    gtbシークバー.SectionLineEnabled = False
                    gtbシークバー.SectionLineColor = New gTrackBar.ColorLinearGradient(Color.Transparent, Color.Transparent)
                Case True
                    gtbシークバー.SectionLineEnabled = True
                    gtbシークバー.SectionLineColor = New gTrackBar.ColorLinearGradient(Color.SkyBlue, Color.Blue)

                    If Not IsNothing(Player) AndAlso Not IsNothing(Player.Item(PIndex)) AndAlso Not IsNothing(Player.Item(PIndex).Source) Then
                        gtbシークバー.SectionLineMinValue = Player.Item(PIndex).メドレー開始時間.TotalMilliseconds
                        gtbシークバー.SectionLineMaxValue = Player.Item(PIndex).メドレー終了時間.TotalMilliseconds
                    End If
            End Select

            ' Runs on every seek-bar update, so the medley info and the title text track the
            ' playing position.
            SetData_ミュージックメドレー対象曲情報_最新化更新()
            SetData_ミュージックの時間とミュージックタイトル名()

        Catch ex As Exception
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds the "elapsed / length - title" text from the current player's times, adding the
    ''' medley range in brackets when medley mode is on, and mirrors it into the window caption.
    ''' </summary>
    Public Sub SetData_ミュージックの時間とミュージックタイトル名()

        If Not IsNothing(FileTag) AndAlso
           Not IsNothing(Player) AndAlso
           Not IsNothing(Player.Item(PIndex)) AndAlso
           Not IsNothing(Player.Item(PIndex).Source) Then

            Dim strHHMMSS_経過時間 As String = String.Empty
            Dim strHHMMSS_終了時間 As String = String.Empty

            Dim strHHMMSS_メドレー開始時間 As String = String.Empty
            Dim strHHMMSS_メドレー終了時間 As String = String.Empty

            ' Hours are folded into the minutes, so a position of 1h 05m 07s shows as "65:07" and
            ' the minutes field can go past two digits.
            strHHMMSS_経過時間 = (Player.Item(PIndex).Position.Hours * 60 + Player.Item(PIndex).Position.Minutes).ToString("00") & ":" & Player.Item(PIndex).Position.Seconds.ToString("00")
            strHHMMSS_終了時間 = (Player.Item(PIndex).ミュージック終了時間.Hours * 60 + Player.Item(PIndex).ミュージック終了時間.Minutes).ToString("00") & ":" & Player.Item(PIndex).ミュージック終了時間.Seconds.ToString("00")

            strHHMMSS_メドレー開始時間 = (Player.Item(PIndex).メドレー開始時間.Hours * 60 + Player.Item(PIndex).メドレー開始時間.Minutes).ToString("00") & ":" & Player.Item(PIndex).メドレー開始時間.Seconds.ToString("00")
            strHHMMSS_メドレー終了時間 = (Player.Item(PIndex).メドレー終了時間.Hours * 60 + Player.Item(PIndex).メドレー終了時間.Minutes).ToString("00") & ":" & Player.Item(PIndex).メドレー終了時間.Seconds.ToString("00")

            Select Case btnメドレー.Checked
                Case False
                    lblミュージックタイトル名時間.Text = strHHMMSS_経過時間 & " / " & strHHMMSS_終了時間 & " - " & FileTag.Name
                Case True
                    lblミュージックタイトル名時間.Text = strHHMMSS_経過時間 & " / " & strHHMMSS_終了時間 & " [ " & strHHMMSS_メドレー開始時間 & " ～ " & strHHMMSS_メドレー終了時間 & " ]" & " - " & FileTag.Name
            End Select

            Me.Text = lblミュージックタイトル名時間.Text

        End If
    End Sub

    '------------------------------------------------------------------

    ''' <summary>
    ''' シークバー　クリック時のミュージック経過時間設定処理
    ''' </summary>
    Private Sub gtbシークバー_Click(sender As Object, e As EventArgs) Handles gtbシークバー.Click
        シークバー選択状態 = F0004ミュージックプレイヤー.シークバー選択.選択中
        ' A click marks the bar as being selected and stops the seek timer. The new position is
        ' then taken from the mouse X coordinate, not from the bar's Value.
        Timer_シークバー用.Stop()

        ' シークバー選択状態が「選択中」 かつ Playerが1つ以上の場合
        If シークバー選択状態 = F0004ミュージックプレイヤー.シークバー選択.選択中 AndAlso Player.Count > 0 Then

            ' Playerがミュージックを設定済みの場合
            If Not IsNothing(Player.Item(PIndex)) AndAlso
               Not IsNothing(Player.Item(PIndex).Source) Then
                Select Case btnメドレー.Checked
                    Case False
                    Case True
                        ' クリック時のシークバー値が「メドレー終了時刻」以降の場合、
                        ' クリック時のシークバー値が「メドレー開始時刻」以前の場合、

                        ' フェードアウト処理中フラグをFalseへ
                        ' かつ　Playerのボリュームを　ボリュームトラックバーのボリュームへ（フェードアウト中のボリュームを通常時の音量に戻す)
                        If Player.Item(PIndex).メドレー開始時間.TotalMilliseconds > gtbシークバー.Value OrElse
                           Player.Item(PIndex).メドレー終了時間.TotalMilliseconds < gtbシークバー.Value Then

                            ' Playerのフェードアウト処理中フラグをFalseへ
                            Player.Item(PIndex).フェード処理中フラグ = False

                            ' Playerのボリュームが ボリュームコントロールのPositionと異なっている場合
                            ' プレイヤーのボリュームを ボリュームコントロールの位置へ修正
                            If Player.Item(PIndex).Volume <> gtbボリュームコントロール.Value / 100 Then
                                Player.Item(PIndex).Volume = gtbボリュームコントロール.Value / 100
                            End If

                        End If
                End Select
            End If
        End If

        ' シークバーの選択状態が「選択中」の場合
        If シークバー選択状態 = F0004ミュージックプレイヤー.シークバー選択.選択中 Then
            ' 事前処理 終了_20221101 '

            ' --------------------------------------
            ' マウス位置から経過時間(MilliSeconds)を取得
            ' --------------------------------------
            Dim intMouseDownPosX As Integer
            intMouseDownPosX = Me.gtbシークバー.PointToClient(MousePosition).X

            ' The mouse X is scaled across the bar's range: Min 0, Max 200000, Width 400 and X 100
            ' give 0 + 100/400 × 200000 = 50000 ms. The Double result is rounded when it is
            ' assigned to the Integer.
            Dim シークバー経過時間 As Integer
            シークバー経過時間 = gtbシークバー.MinValue + intMouseDownPosX / gtbシークバー.Width * (gtbシークバー.MaxValue - gtbシークバー.MinValue)

            ' ---------------------------------------------------------
            ' Playerがミュージックを設定済みの場合
            ' ---------------------------------------------------------
            If Player.Count > 0 AndAlso Not IsNothing(Player.Item(PIndex)) AndAlso
               Not IsNothing(Player.Item(PIndex).Source) Then

                ' The in-range and out-of-range tests use the bar's current Value, while the seek
                ' target is the mouse-derived time computed above.
                Select Case btnメドレー.Checked
                    Case False
                        ' メドレー機能OFF中はシークバー選択時の数値を設定する
                        If Not IsNothing(Timer_シークバー用) Then
                            ' This TimeSpan overload takes days, hours, minutes, seconds and
                            ' milliseconds, so the whole offset goes in as milliseconds.
                            Dim m As New TimeSpan(0,
                                                  0,
                                                  0,
                                                  0,
                                                  シークバー経過時間)
                            SetPlayer_ミュージック経過時間(m)
                        End If

                    Case True
                        ' メドレー機能ON中はシークバーの選択値がメドレー範囲内にある場合にシークバー選択時の数値の設定を行う
                        If Player.Item(PIndex).メドレー開始時間.TotalMilliseconds <= gtbシークバー.Value AndAlso
                           Player.Item(PIndex).メドレー終了時間.TotalMilliseconds >= gtbシークバー.Value Then

                            ' PlayerをシークバーのPositonへ移動する
                            If Not IsNothing(Timer_シークバー用) Then
                                Dim m As New TimeSpan(0,
                                                      0,
                                                      0,
                                                      0,
                                                      シークバー経過時間)
                                SetPlayer_ミュージック経過時間(m)

                            End If

                        ElseIf Player.Item(PIndex).メドレー開始時間.TotalMilliseconds > gtbシークバー.Value OrElse
                               Player.Item(PIndex).メドレー終了時間.TotalMilliseconds < gtbシークバー.Value Then

                            ' メドレー範囲外の場合はフェード処理中でなければシークバー選択時の数値の設定を行う
                            If Player.Item(PIndex).フェード処理中フラグ = False AndAlso
                               Not IsNothing(Timer_シークバー用) Then
                                ' Outside the medley range, seeking is allowed only when no fade
                                ' is in progress.
                                Dim m As New TimeSpan(0,
                                                      0,
                                                      0,
                                                      0,
                                                      シークバー経過時間)
                                SetPlayer_ミュージック経過時間(m)
                            End If

                        End If
                End Select

                ' ミュージック経過時間設定後、スレッドへ0.1秒のslipをかけることでキーダウン時の移動速度を実用値へ落とす
                System.Threading.Thread.Sleep(100)
            End If

        End If
    End Sub

    ''' <summary>
    ''' A mouse click or mouse down marks the bar as selected and pauses the seek timer while the
    ''' user holds the bar.
    ''' </summary>
    Private Sub gtbシークバー_MouseClick(sender As Object, e As MouseEventArgs) Handles gtbシークバー.MouseClick
        シークバー選択状態 = シークバー選択.選択中
        Timer_シークバー用.Stop()
    End Sub

    Private Sub gtbシークバー_MouseDown(sender As Object, e As MouseEventArgs) Handles gtbシークバー.MouseDown

        シークバー選択状態 = シークバー選択.選択中
        Timer_シークバー用.Stop()

    End Sub

    ''' <summary>
    ''' The ValueChanged handler runs while the state is still "selected", so the tooltip shows the
    ''' chosen time. The state is cleared and the seek timer restarted only after that; mouse-up
    ''' follows the same order.
    ''' </summary>
    Private Sub gtbシークバー_KeyUp(sender As Object, e As KeyEventArgs) Handles gtbシークバー.KeyUp
        gtbシークバー_ValueChanged(sender, CType(e, EventArgs))

        シークバー選択状態 = シークバー選択.未選択
        Timer_シークバー用.Start()
    End Sub

    Private Sub gtbシークバー_MouseUp(sender As Object, e As MouseEventArgs) Handles gtbシークバー.MouseUp
        gtbシークバー_ValueChanged(sender, CType(e, EventArgs))

        シークバー選択状態 = シークバー選択.未選択
        Timer_シークバー用.Start()
    End Sub

    ''' <summary>
    ''' Any repaint of the seek bar turns the seek timer back on if it is off, even one that comes
    ''' between mouse-down and mouse-up.
    ''' </summary>
    Private Sub gtbシークバー_Paint(sender As Object, e As PaintEventArgs) Handles gtbシークバー.Paint
        If Timer_シークバー用.IsEnabled = False Then
            Timer_シークバー用.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' The seek timer is re-enabled on every value change unless playback is paused. While the bar
    ''' is selected, the tooltip shows Value as mm:ss, so 125000 ms gives "02:05".
    ''' </summary>
    Public Sub gtbシークバー_ValueChanged(sender As Object, e As EventArgs) Handles gtbシークバー.ValueChanged
        If Not IsNothing(Timer_シークバー用) AndAlso
           IsPause = False Then
            Timer_シークバー用.IsEnabled = True
        End If

        If シークバー選択状態 = シークバー選択.選択中 Then
            ToolTip1.SetToolTip(gtbシークバー, (New TimeSpan(0, 0, gtbシークバー.Value / 1000).Hours * 60 + New TimeSpan(0, 0, gtbシークバー.Value / 1000).Minutes).ToString("00") & ":" & New TimeSpan(0, 0, gtbシークバー.Value / 1000).Seconds.ToString("00"))
        Else
            ToolTip1.SetToolTip(gtbシークバー, Nothing)
        End If

    End Sub

    '------------------------------------------------------------------

    Public Function SetPlayer_ミュージック経過時間(Optional ByRef ミュージック経過時間 As TimeSpan = Nothing) As Boolean
        ' Writes the position to the current player and reads it back, retrying until they match
        ' or the counter passes 50,000,000. Errors inside the loop are logged and count as
        ' attempts. A mismatch in the milliseconds component is logged once per source file, and
        ' the result is always True.
        Dim timeReturn As New TimeSpan

        If Not IsNothing(Player.Item(PIndex)) AndAlso
           Not IsNothing(Player.Item(PIndex).Source) Then

            ' An omitted argument (Nothing) arrives as a zero TimeSpan, which seeks to the start.
            Dim int無限ループ防止 As Integer = 0

            Do
                Try
                    If Player.Item(PIndex).Position = ミュージック経過時間 Then
                        Exit Do
                    End If

                    If IsNothing(Player.Item(PIndex)) Then
                        Exit Do
                    End If

                    Player.Item(PIndex).Position = ミュージック経過時間
                    timeReturn = Player.Item(PIndex).Position

                    If Player.Item(PIndex).Position = ミュージック経過時間 Then
                        Exit Do
                    End If

                Catch ex As Exception
                    CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                End Try

                int無限ループ防止 += 1
            Loop While 50000000 >= int無限ループ防止

            ' ---------------------------------------------------------
            ' エラーチェック（エラー後に処理は継続）
            ' ---------------------------------------------------------
            ' Playerのミリ秒が設定値と異なっている場合
            ' ---------------------------------------------------------
            If timeReturn.Milliseconds <> ミュージック経過時間.Milliseconds Then
                ' The last file that failed is remembered, so repeated failures on the same file
                ' are logged only once until a different file fails.
                If strミュージック経過時間_設定エラーファイル名 <> Player.Item(PIndex).Source.OriginalString Then
                    CM_Log.WriteFormat("[ ERROR ]", "ミュージック経過時間 設定エラー")
                    CM_Log.WriteFormat("[ ERROR ]", "Playerにミュージック経過時間を設定できませんでした。")
                    CM_Log.WriteFormat("[ ERROR ]", Player.Item(PIndex).Source.OriginalString)
                    strミュージック経過時間_設定エラーファイル名 = Player.Item(PIndex).Source.OriginalString
                End If
            End If
        End If

        Return True
    End Function

#End Region ' シークバー

    '--------------------------------------------------------------------------------------------
    '
    ' メドレー設定
    '
    '--------------------------------------------------------------------------------------------

    ''' <summary>
    ''' メドレー中に再生カーソル移動後の曲を再生する
    ''' </summary>
    ''' <remarks>
    ''' 例    「任意でメドレー中の別の曲を再生する処理」
    ''' </remarks>
    Public Sub Play_メドレー中の割込再生(ByVal int曲移動方法 As 曲移動方法,
                               Optional 任意行 As Integer = -1)

        ' While continuous playback is being processed, the request is dropped after a one-second
        ' wait.
        If bln処理中_Play_連続再生 = True Then
            System.Threading.Thread.Sleep(1000)
            Exit Sub
        End If

        If Not IsNothing(Player.Item(PIndex)) Then
            ' The new medley end is 1 s + current position + (range length × fade rate). Position
            ' 30000 ms, range 60000–120000 and rate 0.1 give 1000 + 30000 + 6000 = 37000 ms.
            Player.Item(PIndex).メドレー終了時間 = New TimeSpan(0, 0, 0, 1, Player.Item(PIndex).Position.TotalMilliseconds + ((Player.Item(PIndex).メドレー終了時間.TotalMilliseconds - Player.Item(PIndex).メドレー開始時間.TotalMilliseconds) * Player.Item(PIndex).音声フェード率))  ' 1秒後
            Change_プレイヤーインスタンス切り替え()
        End If

        ' With no direction given, the jump goes to the requested row through `Play_曲移動`; previous
        ' and next go through continuous playback.
        If int曲移動方法 = 曲移動方法.なし Then
            Play_曲移動(int曲移動方法, 任意行)
            Exit Sub
        End If

        Play_連続再生(int曲移動方法)
    End Sub

#End Region

    ''' <summary>
    ''' 前曲ボタン
    ''' </summary>
    Private Sub btn前曲へ_Click(sender As Object, e As EventArgs) Handles btn前曲へ.Click
        ' The button is disabled while its move runs, and Finally re-enables it; `Exit Try` jumps
        ' straight to Finally.
        Try
            btn前曲へ.Enabled = False

            Select Case btnメドレー.Checked
                Case False
                    Play_曲移動(曲移動方法.前へ)
                    Exit Try

                Case True
                    Play_メドレー中の割込再生(曲移動方法.前へ)
                    Exit Try
            End Select
        Finally
            btn前曲へ.Enabled = True
        End Try
    End Sub
    '---------------------------------------------------------------------------------------------------
    ' 次曲ボタン
    '---------------------------------------------------------------------------------------------------
    Private Sub btn次曲へ_Click(sender As Object, e As EventArgs) Handles btn次曲へ.Click
        ' Same flow as the previous-song button, but stepping forward.
        Try
            btn次曲へ.Enabled = False

            Select Case btnメドレー.Checked
                Case False
                    Play_曲移動(曲移動方法.次へ)
                    Exit Try

                Case True
                    Play_メドレー中の割込再生(曲移動方法.次へ)
                    Exit Try

            End Select
        Finally
            btn次曲へ.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Changes the selected playlist row (to the requested row, or one step in the given
    ''' direction), wraps it around the list ends, moves forward past unavailable rows, selects the
    ''' row in the grid and restarts playback if it is playing.
    ''' </summary>
    Public Sub Play_曲移動(ByVal int曲移動方法 As 曲移動方法,
                          Optional 任意行 As Integer = -1)


        IsPause = False

        ' ミュージックリストが0件の場合

        If IsNothing(再生リスト) OrElse 再生リスト.Count = 0 Then
            '   ログ
            Exit Sub
        End If

        ' ミュージックリストの件数が任意行より少ない場合

        If 再生リスト.Count < 任意行 Then
            '   ログ
            Exit Sub
        End If

        ' 任意行選択の場合
        If int曲移動方法 = 曲移動方法.なし Then
            再生リスト選択行 = 任意行

            ' 前へ・次へボタンの場合
        Else
            再生リスト選択行 += CInt(int曲移動方法)
        End If

        ' 前へボタンや任意行選択の場合
        If int曲移動方法 = 曲移動方法.前へ OrElse
           int曲移動方法 = 曲移動方法.なし Then
            ' Stepping back from the first row, or a requested row of -1, wraps to the last row.
            If 再生リスト選択行 = -1 Then
                再生リスト選択行 = 再生リスト.Count - 1
            End If
        End If

        ' 次へボタンや任意行選択の場合
        If int曲移動方法 = 曲移動方法.次へ OrElse
           int曲移動方法 = 曲移動方法.なし Then
            ' The guard above lets the requested row equal the count. With 5 rows and a requested
            ' row of 5, the row is 5 > 4, so it wraps to 0; stepping past the last row wraps the
            ' same way.
            If 再生リスト.Count - 1 < 再生リスト選択行 Then
                再生リスト選択行 = 0
            End If
        End If

        ' 利用不可曲である場合、利用可能な曲まで移動
        If 再生リスト.Item(再生リスト選択行).ファイル状態区分 = "×" Then
            ' Rows marked "×" are skipped forward only. If no usable row follows, the selection
            ' stays on the unusable row.
            For intExec As Integer = 再生リスト選択行 To 再生リスト.Count - 1
                ' 利用可能曲である場合、処理終了
                If 再生リスト.Item(intExec).ファイル状態区分 <> "×" Then
                    再生リスト選択行 = intExec
                    Exit For
                End If
            Next
        End If

        SetData_アクティブリスト_グリッド行選択(再生リスト選択行)

        ' 再生中の場合

        If btn再生.Checked = True Then
            ' Outside medley mode, a playing song is stopped before the new one starts; in medley
            ' mode, play is called directly without stopping.
            Select Case btnメドレー.Checked
                Case False
                    Play_停止()
                    Play_再生()

                Case True
                    Play_再生()
            End Select
        End If
    End Sub


    Private Sub btn減速再生_Click(sender As Object, e As EventArgs) Handles btn減速再生.Click
        Play_曲速度(曲速度.減速値)
    End Sub

    Private Sub btn倍速再生_Click(sender As Object, e As EventArgs) Handles btn倍速再生.Click
        Play_曲速度(曲速度.倍速値)
    End Sub

    ''' <summary>
    ''' Changes playback speed by adding a step to the current player's SpeedRatio. If the speed
    ''' text box holds anything other than "1", its value replaces the step's size and keeps the
    ''' sign of the passed value. The step is clamped to −3..3. Non-numeric text throws, the error
    ''' is swallowed, and the seek timer is restarted in Finally.
    ''' </summary>
    Public Sub Play_曲速度(ByVal dbl速度 As Double)
        Try
            Timer_シークバー用.Stop()


            ' -------------------------------------------------------------
            ' Playerが設定されている場合
            ' -------------------------------------------------------------
            If Not IsNothing(Player.Item(PIndex)) AndAlso
               Not IsNothing(FormContextMenuStripContents速度設定) Then

                If FormContextMenuStripContents速度設定.txt速度設定.Text <> CStr(1) Then
                    If dbl速度 >= 0 Then
                        dbl速度 = CDbl(FormContextMenuStripContents速度設定.txt速度設定.Text)
                    ElseIf dbl速度 < 0 Then
                        dbl速度 = CDbl(FormContextMenuStripContents速度設定.txt速度設定.Text) * -1
                    End If
                End If

            End If

            If dbl速度 <= -3 Then
                dbl速度 = -3
            ElseIf dbl速度 >= 3 Then
                dbl速度 = 3
            End If

            If Not IsNothing(Player.Item(PIndex)) Then
                ' The step is added rather than assigned, so two +0.5 presses take a ratio of 1.0
                ' to 2.0.
                Player.Item(PIndex).SpeedRatio += dbl速度
                Application.DoEvents()
            End If
            Reflesh_ToolTip巻戻し早送り()
            ' 速度設定後、スレッドへ0.1秒のslipをかけることでキーダウン時の移動速度を実用値へ落とす
            System.Threading.Thread.Sleep(100)

        Catch ex As Exception

        Finally
            Timer_シークバー用.Start()
        End Try
    End Sub


    '--------------------------------------------------------------------------------------------
    '
    ' ツールチップ関連
    '
    '--------------------------------------------------------------------------------------------

    ''' <summary>
    ''' 巻戻し・早送りのスピード値をToolTipより画面表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Reflesh_ToolTip巻戻し早送り()
        ' Both speed buttons show the current ratio to two decimals, so 1.5 shows as "速度[1.50]".
        If Not IsNothing(Player) AndAlso
           Not IsNothing(Player.Item(PIndex)) AndAlso
           Not IsNothing(Player.Item(PIndex).Source) Then

            ToolTip1.IsBalloon = True
            ToolTip1.SetToolTip(btn減速再生, "速度[" & Player.Item(PIndex).SpeedRatio.ToString("0.00") & "]")
            ToolTip1.SetToolTip(btn倍速再生, "速度[" & Player.Item(PIndex).SpeedRatio.ToString("0.00") & "]")
        End If
    End Sub

End Class
