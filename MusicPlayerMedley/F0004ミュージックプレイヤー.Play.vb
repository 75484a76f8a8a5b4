' Starts playback of the selected row of the playing list and keeps the artwork picture in step
' with the playing file. Play_再生 fills the current player (Player(PIndex)) with the row's keys and
' length, loads the tag, and sets the source. Unless the background player is still in a delayed
' start, it then sets artwork, colour and lyrics, seeks and calls Play. SetData_アートワークイメージ shows
' the embedded picture of the latest art medley entry whose start time has passed, and remembers
' the file and medley number so the image reloads only when either changes. Option Compare Text
' makes every string comparison here ignore case, including file names and list names.
Option Compare Text

Imports System.Runtime.InteropServices.Marshal
Imports gTrackBar
Imports gTrackBar.gTrackBar
Imports Repository
Imports SystemCommon
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class F0004ミュージックプレイヤー
  Inherits UserControl.UC_Form

  ''' <summary>
  ''' Returns False when the tag has no pictures or an unexpected error is logged. Otherwise it
  ''' returns True, including when it deliberately keeps the current image. A True argument rebuilds
  ''' the target list and reloads the image even when the file and medley number are unchanged.
  ''' </summary>
  Public Function SetData_アートワークイメージ(Optional blnアートメドレー対象曲リスト最新化 As Boolean = True) As Boolean
    Try

      Try
        If IsNothing(FileTag) = False Then
          ' An empty picture array leaves nothing to show, so the current image stays as it is.
          If FileTag.Tag.Pictures.Length = 0 Then
            Return False
          End If
        End If
      Catch ex As Exception
        CM_Log.WriteFormat("[ ERROR ]", $"⑧[{Err.Number}]{ex.Message}{ex.StackTrace}")
        Return False
      End Try

      If btnメドレー.Checked = True Then
        Try
          Dim blnプレーヤー遅延再生中 = False
          If IsNothing(Player) = False Then
            ' The background player counts as still in a delayed start only while it has a source
            ' and delayed play is enabled in the medley settings. Any of the three checks below
            ' ends that state.
            If IsNothing(Player(PIndexBkGround)) = False AndAlso IsNothing(Player(PIndexBkGround).Source) = False AndAlso Is遅延再生_実施チェック_ミュージックメドレー設定タブ()("遅延再生_実施チェック") = True Then
              blnプレーヤー遅延再生中 = True
              ' With the volume control at 80 and a delay rate of 0.6, the limit is 80 / 100 / 1.6
              ' = 0.5. A background volume of 0.5 or less no longer counts as delayed.
              If Player(PIndexBkGround).Volume <= gtbボリュームコントロール.Value / 100 / (1 + Is遅延再生_実施チェック_ミュージックメドレー設定タブ()("再生開始遅延率")) Then
                blnプレーヤー遅延再生中 = False
              End If
              If Player(PIndexBkGround).フェード処理中フラグ = False AndAlso Player(PIndexBkGround).Position = Player(PIndexBkGround).メドレー開始時間 Then
                blnプレーヤー遅延再生中 = False
              End If
              If Player(PIndexBkGround).一時停止フラグ Then
                blnプレーヤー遅延再生中 = False
              End If
            End If
          End If


          If blnプレーヤー遅延再生中 OrElse (
            IsNothing(Player) = False AndAlso
            IsNothing(Player(PIndex)) = False AndAlso
            Player(PIndex).Position < Player(PIndex).メドレー開始時間) Then
            'アートメドレーミュージック再生中かつ時間がアートメドレー開始時間まで達していない場合
            Return True
          End If
        Catch ex As Exception
          ' Errors here are only logged, and the method goes on to the normal artwork update.
          CM_Log.WriteFormat("[ ERROR ]", $"①[{Err.Number}]{ex.Message}{ex.StackTrace}")
        End Try
      End If

      '一時停止中はアートワークの再設定を行わない
      If IsPause = True Then
        Return True
      End If

      If IsNothing(Player) = False AndAlso
        IsNothing(Player(PIndex)) = False AndAlso
        IsNothing(Player(PIndex).Source) = False AndAlso
        IsNothing(FileTag) = False Then

        Try
          ' The cached target list is rebuilt when asked, when it is missing or empty, or when the
          ' playing file differs from the one last shown. Otherwise the previous filter result is
          ' reused.
          If blnアートメドレー対象曲リスト最新化 = True OrElse
            IsNothing(アートメドレー対象曲リスト) = True OrElse
            アートメドレー対象曲リスト.Count = 0 OrElse
            前回アートメドレーフォルダファイル名 <> Player(CInt(PIndex)).Source.OriginalString Then
            アートメドレー対象曲リスト = Nothing
            アートメドレー対象曲リスト = MainForm.frmDockアートメドレー設定.lstArtMedleyAll.Where(Function(w) w.フォルダファイル名 = Player(CInt(PIndex)).Source.OriginalString And w.アートINDEX <> -1 And w.使用可否).ToList()
          End If
        Catch ex As Exception
          CM_Log.WriteFormat("[ ERROR ]", $"②[{Err.Number}]{ex.Message}{ex.StackTrace}")
        End Try

        ' Start times join the time text and the milliseconds text, so "00:01:30" and "500" parse
        ' as 00:01:30.500, or 90,500 ms. Entries at or before the position are sorted by that
        ' joined text, then by medley number, and the last one wins. If none has started, the
        ' result is Nothing and the first picture is used below.
        Try
          アートメドレー対象曲アート = Nothing
          アートメドレー対象曲アート = アートメドレー対象曲リスト.
                        Where(Function(w) TimeSpan.Parse($"{w.メドレー開始時間}.{w.メドレー開始時間ミリ秒}").TotalMilliseconds <= Player(CInt(PIndex)).Position.TotalMilliseconds And w.アートINDEX <> -1 And w.使用可否).
                        OrderBy(Function(o) $"{o.メドレー開始時間}{o.メドレー開始時間ミリ秒}").
                        ThenBy(Function(o) o.メドレー番号).LastOrDefault()
        Catch ex As Exception
          CM_Log.WriteFormat("[ ERROR ]", $"③[{Err.Number}]{ex.Message}{ex.StackTrace}")
        End Try

        If IsNothing(アートメドレー対象曲アート) = False Then
          ' Repeated calls within the same entry leave the image untouched.
          If blnアートメドレー対象曲リスト最新化 = True OrElse
            前回アートメドレーフォルダファイル名 <> Player(CInt(PIndex)).Source.OriginalString OrElse
            前回アートメドレー番号 <> アートメドレー対象曲アート.メドレー番号 Then

            Try
              ' These checks only write to the log and never stop the method. A missing tag or an
              ' out-of-range index still throws on the following lines, and the ④ handler catches
              ' it, after which the method returns True.
              If IsNothing(FileTag) Then
                CM_Log.WriteFormat("[ ERROR ]", $"⑦FileTag")
              End If
              If IsNothing(FileTag.Tag) Then
                CM_Log.WriteFormat("[ ERROR ]", $"⑦FileTag.Tag")
              End If
              If IsNothing(FileTag.Tag.Pictures) Then
                CM_Log.WriteFormat("[ ERROR ]", $"⑦FileTag.Tag.Pictures")
              End If
              If アートメドレー対象曲アート.アートINDEX < 0 Then
                CM_Log.WriteFormat("[ ERROR ]", $"⑦アートメドレー対象曲アート.アートINDEX < 0 ")
              End If
              If IsNothing(FileTag.Tag.Pictures(アートメドレー対象曲アート.アートINDEX).Data) Then
                CM_Log.WriteFormat("[ ERROR ]", $"⑦FileTag.Tag.Pictures")
              End If
              If IsNothing(FileTag.Tag.Pictures(アートメドレー対象曲アート.アートINDEX).Data.Data) Then
                CM_Log.WriteFormat("[ ERROR ]", $"⑦FileTag.Tag.Pictures")
              End If
              If FileTag.Tag.Pictures.Length - 1 < アートメドレー対象曲アート.アートINDEX Then
                CM_Log.WriteFormat("[ ERROR ]", $"⑦FileTag.Tag.Pictures.Length - 1 > アートメドレー対象曲アート.アートINDEX" & vbCrLf &
                                                     $"  FileTag.Tag.Pictures.Length - 1       ：{FileTag.Tag.Pictures.Length - 1}" & vbCrLf &
                                                     $"  アートメドレー対象曲アート.アートINDEX：{アートメドレー対象曲アート.アートINDEX}" & vbCrLf &
                                                     $"  アートメドレー対象曲アート.ファイル名 ：{アートメドレー対象曲アート.ファイル名}")
              End If

              Dim binData As Byte()
              Dim IsAnimation As Integer
              If FileTag.Tag.Pictures.Length > アートメドレー対象曲アート.アートINDEX Then
                binData = FileTag.Tag.Pictures(アートメドレー対象曲アート.アートINDEX).Data.Data
                Dim t_pic As System.Drawing.Image

                t_pic = System.Drawing.Bitmap.FromStream(New System.IO.MemoryStream(binData))

                ' An image counts as animated only when it decodes as PNG, has a frame dimension
                ' and passes the picture box's APNG check. An animated image is handed over as raw
                ' bytes, so its decoded bitmap is disposed. A still bitmap becomes the picture box
                ' image and is kept.
                IsAnimation = If(t_pic.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Png) AndAlso t_pic.FrameDimensionsList.Count > 0 AndAlso picアートワーク.IsAPNG(binData), 1, 0)
                If IsAnimation = 1 Then
                  picアートワーク.ImageAPNG(binData)
                  t_pic.Dispose()
                Else
                  picアートワーク.StopAnimationAPNG()
                  picアートワーク.Image = t_pic
                End If
                picアートワーク.Update()
                picアートワーク.Refresh()
              End If
              ' The change check above compares against these two values on the next call.
              Try
                前回アートメドレーフォルダファイル名 = Player(CInt(PIndex)).Source.OriginalString
                前回アートメドレー番号 = アートメドレー対象曲アート.メドレー番号
              Catch ex As Exception
                CM_Log.WriteFormat("[ ERROR ]", $"⑥[{Err.Number}]{ex.Message}{ex.StackTrace}")
              End Try
              Try
                ' Only the last digit of each 0 to 59 draw is used, in hundredths, so a draw of 47
                ' becomes 0.07.
                Dim r As New Random()
                Dim rand_f_left As String = r.Next(60)
                Dim rand_f_right As String = r.Next(60)
                Dim rand_c_left As String = r.Next(60)
                Dim rand_c_right As String = r.Next(60)
                Dim rand_f_left_rate As Double = CDbl(rand_f_left.Substring(rand_f_left.Length - 1, 1)) / 100
                Dim rand_f_right_rate As Double = CDbl(rand_f_right.Substring(rand_f_right.Length - 1, 1)) / 100
                Dim rand_c_left_rate As Double = CDbl(rand_c_left.Substring(rand_c_left.Length - 1, 1)) / 100
                Dim rand_c_right_rate As Double = CDbl(rand_c_right.Substring(rand_c_right.Length - 1, 1)) / 100
                'フェードイン決定値:0.00～0.09
                'フェードアウト決定値:0.00～0.09
                'カット　決定値:0.00～0.09
                'カット　決定値:0.00～0.09
                SetData_アートワークカラーオートメーション(rand_f_left_rate,
                                                            rand_f_right_rate,
                                                            rand_c_left_rate,
                                                            rand_c_right_rate)
              Catch ex As Exception
                CM_Log.WriteFormat("[ ERROR ]", $"⑤[{Err.Number}]{ex.Message}{ex.StackTrace}")
              End Try
            Catch ex As Exception
              CM_Log.WriteFormat("[ ERROR ]", $"④[{Err.Number}]{ex.Message}{ex.StackTrace}" & vbCrLf &
                                                   $"  アートメドレー対象曲アート.ファイル名 ：{アートメドレー対象曲アート.ファイル名}")
            End Try
          End If
        Else
          ' This is reached when no medley entry has started. The first embedded picture is loaded
          ' only when the file changed, so within the same file the shown image stays.
          If FileTag.Tag.Pictures.Length = 0 Then
            Return True
          End If
          If 前回アートメドレーフォルダファイル名 <> Player(CInt(PIndex)).Source.OriginalString Then
            Dim binData = FileTag.Tag.Pictures(0).Data.Data
            Dim t_pic = System.Drawing.Bitmap.FromStream(New System.IO.MemoryStream(binData))
            ' The fallback image is recorded as medley number 1.
            Dim t_index As Integer = 1
            Dim IsAnimation As Integer = If(t_pic.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Png) AndAlso t_pic.FrameDimensionsList.Count > 0 AndAlso picアートワーク.IsAPNG(binData), 1, 0)

            If IsAnimation = 1 Then
              picアートワーク.ImageAPNG(binData)
            Else
              picアートワーク.StopAnimationAPNG()
              ' The still image is cloned so the bitmap decoded from the stream can be disposed
              ' below in either branch.
              picアートワーク.Image = CType(t_pic.Clone, System.Drawing.Image)
            End If
            t_pic.Dispose()

            picアートワーク.Update()
            picアートワーク.Refresh()

            前回アートメドレーフォルダファイル名 = Player(CInt(PIndex)).Source.OriginalString
            前回アートメドレー番号 = t_index
          End If
        End If

      End If
    Catch ex As Exception
      ' Any other failure is logged and reported as False, and the Finally refresh runs either
      ' way.
      CM_Log.WriteFormat("[ ERROR ]", $"[{Err.Number}]{ex.Message}{ex.StackTrace}")
      Return False
    Finally
      picアートワーク.Refresh()
    End Try
    Return True
  End Function


  ''' <summary>
  ''' The list name and the DeepCopy_ListData result are stored on the player dock form, but the
  ''' selected row is stored on this instance, where Play_再生 reads it to pick the track.
  ''' </summary>
  Public Sub SetData_アクティブリスト(
    strName As String,
    lstData As SortableBindingList(Of ET_ミュージックリスト),
    int選択行 As Integer)

    MainForm.frmDockミュージックプレイヤー.アクティブリスト = strName
    MainForm.frmDockミュージックプレイヤー.再生リスト = ET_ミュージックリスト.DeepCopy_ListData(lstData)
    Me.再生リスト選択行 = int選択行

  End Sub

  Private Sub btn再生_Click(sender As Object,
                            e As EventArgs) Handles btn再生.Click
    'ミュージック再生------------------------------------------------------------------------

    Me.Play_再生()

  End Sub

  ''' <summary>
  ''' Returns False when there is no list or the tag cannot load, and True once playback is set up.
  ''' Exceptions are not caught here. The Finally always clears IsPause, so a paused position is
  ''' reused by one call only.
  ''' </summary>
  Public Function Play_再生() As Boolean
    Try
      ' Nothing plays while no list is active (the play button on an empty music list after the start).
      If IsNothing(再生リスト) OrElse 再生リスト.Count = 0 Then Return False
      Dim ts_時間 As TimeSpan = Nothing
      ' When resuming from pause, the seek bar value in milliseconds becomes the start position.
      ' Otherwise ts_時間 stays TimeSpan.Zero, which is what Nothing gives a structure.
      If IsPause = True Then
        ts_時間 = New TimeSpan(0, 0, 0, 0, gtbシークバー.Value)
      End If
      Dim デフォルトシークバー値率 As Double = 0
      ' A seek bar still at its standard initial maximum has not been sized to a track, so its
      ' position is kept as a fraction. At half that maximum the rate is 0.5, and a 240,000 ms
      ' track later starts at 120,000 ms.
      If gtbシークバー.MaxValue > 0 AndAlso gtbシークバー.MaxValue = C_シークバー標準初期値_MaxValue Then
        デフォルトシークバー値率 = gtbシークバー.Value / gtbシークバー.MaxValue
      End If

      '再生ボタン設定
      btn再生.Checked = True
      btn一時停止.Checked = False
      btn停止.Checked = False

      If IsNothing(Player(CInt(PIndex))) = True Then
        Player(CInt(PIndex)) = Nothing
        Player(CInt(PIndex)) = New UserControl.UC_MediaPlayer
      End If
      ' The key dictionary is replaced on each call with the row's list ID, list track ID, file
      ' name and duplicate branch number.
      Player(CInt(PIndex)).再生曲キー = Nothing
      Player(CInt(PIndex)).再生曲キー = New Dictionary(Of String, String)

      Player(CInt(PIndex)).再生曲キー("リストID") = 再生リスト(再生リスト選択行).リストID
      Player(CInt(PIndex)).再生曲キー("リスト曲ID") = 再生リスト(再生リスト選択行).リスト曲ID
      Player(CInt(PIndex)).再生曲キー("フォルダファイル名") = 再生リスト(再生リスト選択行).フォルダファイル名
      Player(CInt(PIndex)).再生曲キー("ファイル重複枝番") = 再生リスト(再生リスト選択行).ファイル重複枝番
      ' The list length becomes the end time before anything below lets the timer tick (an APNG artwork runs DoEvents).
      Player(CInt(PIndex)).ミュージック終了時間 = TimeSpan.Parse(再生リスト(再生リスト選択行).長さ)

      ' This is the same delayed-start test as in SetData_アートワークイメージ. The difference is that
      ' 遅延再生フラグ on the current player is set once the background player qualifies, even if the
      ' checks below then clear the local flag.
      Dim blnプレーヤー遅延再生中 = False
      If IsNothing(Player) = False Then
        If IsNothing(Player(PIndexBkGround)) = False AndAlso IsNothing(Player(PIndexBkGround).Source) = False AndAlso Is遅延再生_実施チェック_ミュージックメドレー設定タブ()("遅延再生_実施チェック") = True Then
          Player(PIndex).遅延再生フラグ = True
          blnプレーヤー遅延再生中 = True
          If Player(PIndexBkGround).Volume <= gtbボリュームコントロール.Value / 100 / (1 + Is遅延再生_実施チェック_ミュージックメドレー設定タブ()("再生開始遅延率")) Then
            blnプレーヤー遅延再生中 = False
          End If
          If Player(PIndexBkGround).フェード処理中フラグ = False AndAlso Player(PIndexBkGround).Position = Player(PIndexBkGround).メドレー開始時間 Then
            blnプレーヤー遅延再生中 = False
          End If
          If Player(PIndexBkGround).一時停止フラグ Then
            blnプレーヤー遅延再生中 = False
          End If
        End If
      End If

      ' On False the method returns without playing, and the buttons stay switched to play.
      If SetData_ミュージックファイルタグ情報() = False Then
        Return False
      Else
        'Playerソース設定
        SetPlayer_インスタンス_ミュージックソース設定()

        If blnプレーヤー遅延再生中 = False Then

          'アートワークイメージ設定
          SetData_アートワークイメージ()

          'アートワークカラー設定
          SetData_アートワークカラーオートメーション(0.01, 0.01, 0.01, 0.01)

          If MainForm.frmDock歌詞ビュー.chk再生中曲の歌詞表示.Checked Then
            MainForm.frmDock歌詞ビュー.SetData_歌詞(FileTag.Tag.Title, FileTag.Tag.Lyrics)
          End If
        End If

      End If

      If btnメドレー.Checked = True Then
        SetData_ミュージックメドレー準備()
      End If

      ' The list length, in milliseconds, becomes the seek bar maximum.
      'Playerの長さをシークバーに
      gtbシークバー.MaxValue = CInt(Player(CInt(PIndex)).ミュージック終了時間.TotalMilliseconds)

      If blnプレーヤー遅延再生中 = False Then
        'Playerの音量をボリュームコントロールに
        SetData_音量ボリュームコントロール(gtbボリュームコントロール.Value)

        If btnメドレー.Checked = True Then
          ' A fresh medley start with fade-in allowed is forced to volume 0 so the fade can raise
          ' it. A resumed start keeps its volume.
          If Player(CInt(PIndex)).フェードイン可否フラグ AndAlso IsPause = False Then
            Player(CInt(PIndex)).Volume = 0
            If Player(CInt(PIndex)).Volume <> 0 Then
              MsgBox("Playerに音量初期化を設定できませんでした。", MsgBoxStyle.Exclamation, "音量初期化 設定エラー")
            End If
          End If
        End If

        ' The kept fraction overrides a paused position as well.
        If gtbシークバー.MaxValue > 0 AndAlso デフォルトシークバー値率 <> 0 Then
          ts_時間 = New TimeSpan(0, 0, 0, 0, CInt(gtbシークバー.MaxValue * デフォルトシークバー値率))
        End If

        ' Without medley, playback starts at ミュージック時間初期値 unless a resume or fraction position was
        ' set.
        If btnメドレー.Checked = False Then
          '開始、終了、ループ時間設定
          '  開始時間：0トリム開始終了時間
          '  終了時間：最後まで
          '  ループ時間：アートメドレー：未使用

          If ts_時間 = UserControl.UC_MediaPlayer.ミュージック時間初期値 Then
            SetPlayer_ミュージック経過時間(UserControl.UC_MediaPlayer.ミュージック時間初期値)
            SetData_シークバー(CInt(UserControl.UC_MediaPlayer.ミュージック時間初期値.TotalMilliseconds))
          ElseIf ts_時間 <> UserControl.UC_MediaPlayer.ミュージック時間初期値 Then
            SetPlayer_ミュージック経過時間(ts_時間)
            SetData_シークバー(CInt(ts_時間.TotalMilliseconds))
          End If

          ' NaturalDuration.TimeSpan is read again after each exception. The first success sets
          ' the medley range from ミュージック開始時間 to the full duration. Only the pass where i equals
          ' 1000 falls back to the list-based end time.
          For i As Integer = 0 To C_シークバー標準初期値_MaxValue
            Try
              Player(CInt(PIndex)).メドレー開始時間 = Player(CInt(PIndex)).ミュージック開始時間
              Player(CInt(PIndex)).メドレー終了時間 = Player(CInt(PIndex)).NaturalDuration.TimeSpan
              Exit For
            Catch ex As Exception
              If i = 1000 Then
                Player(CInt(PIndex)).メドレー開始時間 = Player(CInt(PIndex)).ミュージック開始時間
                Player(CInt(PIndex)).メドレー終了時間 = Player(CInt(PIndex)).ミュージック終了時間
              End If
            End Try
          Next
        ElseIf btnメドレー.Checked = True Then

          ' In medley mode a fresh start seeks to the player's メドレー開始時間, while a resume or
          ' fraction position takes precedence.
          If ts_時間 = UserControl.UC_MediaPlayer.ミュージック時間初期値 Then
            SetPlayer_ミュージック経過時間(Player(CInt(PIndex)).メドレー開始時間)
            SetData_シークバー(CInt(Player(CInt(PIndex)).メドレー開始時間.TotalMilliseconds))
          ElseIf ts_時間 <> UserControl.UC_MediaPlayer.ミュージック時間初期値 Then
            SetPlayer_ミュージック経過時間(ts_時間)
            SetData_シークバー(CInt(ts_時間.TotalMilliseconds))
          End If
        End If

        Reflesh_ToolTip巻戻し早送り()
      End If
      If blnプレーヤー遅延再生中 = True Then
        'Playerをスタートさせる
        If IsNothing(Player) = False AndAlso IsNothing(Player(PIndexBkGround)) = True OrElse IsNothing(Player(PIndexBkGround).Source) = True Then
          Player(PIndexBkGround).一時停止フラグ = False
          Player(PIndex).一時停止フラグ = False
          Player(PIndex).Play()
          SetData_再生数()
        End If
      Else
        ' A normal start clears both pause flags, so neither player stays marked as paused, and
        ' then the play is counted.
        If IsNothing(Player(PIndexBkGround)) = False Then
          Player(PIndexBkGround).一時停止フラグ = False
        End If
        Player(PIndex).一時停止フラグ = False
        Player(PIndex).Play()
        SetData_再生数()
      End If
      GC.Collect()
      Return True
    Finally
      IsPause = False
    End Try
  End Function
  Public Sub SetData_再生数()

    ' Counts the play on the grid's own data at the selected row; any other list name counts
    ' nothing. The random view's grid holds a copy, so the saved list (lstMusicListAll) takes the count too.
    Select Case アクティブリスト
      Case "ミュージックリスト"
        With MainForm.frmDockミュージックリスト.dgvMusicList.DataSource(再生リスト選択行)
          .再生数 += 1
          ' The saved entries are set to the grid row's new count rather than incremented, so
          ' every entry for the same file ends up with the same value.
          MainForm.frmDockミュージックリスト.lstMusicListAll.Where(Function(w) w.フォルダファイル名 = .フォルダファイル名).ToList.ForEach(Sub(f) f.再生数 = .再生数)
        End With
        MainForm.frmDockミュージックリスト.dgvMusicList.Refresh()

      Case "プレイリスト"
        ' A playlist play is counted only on the grid row.
        With MainForm.frmDockプレイリスト.dgvPlayList.DataSource(再生リスト選択行)
          .再生数 += 1
        End With
        MainForm.frmDockプレイリスト.dgvPlayList.Refresh()

    End Select
  End Sub

End Class
