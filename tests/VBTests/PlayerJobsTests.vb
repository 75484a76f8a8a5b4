Imports System.IO
Imports MusicPlayerMedley
Imports Repository
Imports SystemCommon
Imports Xunit

' The music player's jobs through the player window the start creates, on the silent PresentationCore
' stand-in; its timers tick while a test runs the message loop (Wait).
Public Class PlayerJobsTests

    Friend Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "p10_" & Guid.NewGuid.ToString("N"))).FullName

    Shared ReadOnly Property Grid As DataGridView
        Get
            Return Main.frmDockミュージックリスト.dgvMusicList
        End Get
    End Property

    ' Files shown in the music list ("×" before a name marks a missing file), the row selected as a click does.
    Friend Shared Function Bind(row As Integer, ParamArray names As String()) As SortableBindingList(Of ET_ミュージックリスト)
        Dim l = New SortableBindingList(Of ET_ミュージックリスト)(names.Select(Function(n, i) New ET_ミュージックリスト With {
            .ファイル名 = n.TrimStart("×"c), .フォルダパス = Dir, .ファイル状態区分 = If(n.StartsWith("×"), "×", ""), .長さ = "00:00:02", .並び順 = i + 1, .並び順標準 = i + 1}).ToList)
        Main.frmDockミュージックリスト.lstMusicListAll = l
        Grid.DataSource = l
        Grid.CurrentCell = Grid.Rows(row).Cells("タイトル")
        Grid.ClearSelection()
        Grid.Rows(row).Selected = True
        Return l
    End Function

    ' The music list becomes the player's active list at the row, as a double-click on it does.
    Function Active(row As Integer, ParamArray names As String()) As SortableBindingList(Of ET_ミュージックリスト)
        For Each n In names.Where(Function(s) Not s.StartsWith("×"))
            Mp3(Dir, n, 80, "lyrics of " & n)
        Next
        Dim l = Bind(row, names)
        P.SetData_アクティブリスト(F0003ミュージックリスト.Title, l, row)
        Return l
    End Function

    ReadOnly P As F0004ミュージックプレイヤー = Main.frmDockミュージックプレイヤー

    ' The players are WPF MediaPlayers: read late bound, so the tests compile without PresentationCore.
    Function Pl() As Object
        Return P.Player(P.PIndex)
    End Function

    Function Src() As String
        Return If(Pl()?.Source Is Nothing, Nothing, Pl().Source.OriginalString)
    End Function

    Sub Click(button As Control)
        Raise(button, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Sub Play_OpensTheRowsFileAndCountsThePlay()
        Dim l = Active(1, "p1.mp3", "p2.mp3")
        Click(P.btn再生)
        Assert.Equal(Dir & "\p2.mp3", Src())
        Assert.Equal(1, l(1).再生数)
        Assert.True(P.btn再生.Checked)
        Assert.Equal(2000, P.gtbシークバー.MaxValue)
        Assert.EndsWith(" / 00:02 - " & Dir & "\p2.mp3", P.Text)
        Assert.Equal("lyrics of p2.mp3", Main.frmDock歌詞ビュー.txt歌詞.Text)
        Click(P.btn再生)
        Assert.Equal(2, l(1).再生数)
    End Sub

    ' From a stop, a song with an animated (APNG) artwork plays: the artwork's DoEvents lets the timer tick before the
    ' track's end time is set, which must not end the track at once.
    <Fact>
    Sub Play_FromStopWithAnApngArtwork()
        Click(P.btn停止)
        Mp3(Dir, "apng.mp3", 80)
        Using f = TagLib.File.Create(Path.Combine(Dir, "apng.mp3"))
            f.Tag.Pictures = {New TagLib.Picture(New TagLib.ByteVector(UserControlTests.MakeApng()))}
            f.Save()
        End Using
        Bind(0, "apng.mp3")
        P.SetData_アクティブリスト(F0003ミュージックリスト.Title, Main.frmDockミュージックリスト.lstMusicListAll, 0)
        Assert.True(P.Play_再生())
        Assert.Equal(Dir & "\apng.mp3", Src())
        Assert.Equal(2, P.picアートワーク.clsApng.Frames.Length)
    End Sub

    ' A row marked missing ("×") plays nothing and counts nothing.
    <Fact>
    Sub Play_MissingRowPlaysNothing()
        Click(P.btn停止)
        Dim l = Active(0, "×gone.mp3")
        Assert.False(P.Play_再生())
        Assert.Null(Src())
        Assert.Equal(0, l(0).再生数)
    End Sub

    ' Before any list is active (an empty music list at the start) play, next and shuffle do nothing.
    <Fact>
    Sub PlayAndNext_WithoutAnActiveListDoNothing()
        Active(0, "e1.mp3")
        Dim keep = P.再生リスト, keepName = P.アクティブリスト
        Try
            P.再生リスト = Nothing
            Assert.False(P.Play_再生())
            Click(P.btn次曲へ)
            Click(P.btn前曲へ)
            P.アクティブリスト = ""
            P.SetData_ランダム値(True)
        Finally
            P.再生リスト = keep
            P.アクティブリスト = keepName
        End Try
    End Sub

    ' Shuffle on an active list with no rows shuffles nothing and throws nothing.
    <Fact>
    Sub Shuffle_OnAnEmptyActiveList()
        Active(0, "y1.mp3")
        Try
            Grid.DataSource = New SortableBindingList(Of ET_ミュージックリスト)
            P.SetData_ランダム値(True)
            Assert.Empty(P.再生リスト)
        Finally
            Active(0, "y1.mp3")
            P.SetData_ランダム値(False)
        End Try
    End Sub

    <Fact>
    Sub PauseThenStop_HoldThenCloseThePlayer()
        Active(0, "s1.mp3")
        Click(P.btn再生)
        Threading.Thread.Sleep(100)
        Click(P.btn一時停止)
        Assert.True(P.IsPause)
        Assert.True(P.btn一時停止.Checked)
        Dim held As TimeSpan = Pl().Position
        Threading.Thread.Sleep(100)
        Assert.Equal(held, Pl().Position)
        Assert.True(held > TimeSpan.Zero)
        Click(P.btn停止)
        Assert.True(P.btn停止.Checked)
        Assert.False(P.IsPause)
        Assert.Null(Src())
        Assert.Equal(0, P.gtbシークバー.Value)
        ' A stop drops the players; play again so that windows reading Player(PIndex) afterwards find one.
        Click(P.btn再生)
    End Sub

    ' Previous from the first row wraps to the last; next from the last wraps to the first; next skips "×" rows.
    <Fact>
    Sub PreviousNext_WrapAroundAndSkipMissingRows()
        If P.btnメドレー.Checked Then Click(P.btnメドレー)
        Active(0, "n1.mp3", "×n2.mp3", "n3.mp3")
        Click(P.btn再生)
        Click(P.btn前曲へ)
        Assert.Equal(Dir & "\n3.mp3", Src())
        Assert.Equal(2, Grid.CurrentRow.Index)
        Click(P.btn次曲へ)
        Assert.Equal(Dir & "\n1.mp3", Src())
        Assert.Equal(0, Grid.CurrentRow.Index)
        Click(P.btn次曲へ)
        Assert.Equal(Dir & "\n3.mp3", Src())
        Assert.Equal(2, P.再生リスト選択行)
    End Sub

    ' Each press moves SpeedRatio by the step in the speed pop-up (0.01); the pop-up keeps its step within 0.01-3.00.
    <Fact>
    Sub Speed_StepsByThePopupValueWithinItsRange()
        Active(0, "v1.mp3")
        Click(P.btn再生)
        Click(P.btn倍速再生)
        Assert.Equal(1.01, CDbl(Pl().SpeedRatio), 6)
        Click(P.btn減速再生) : Click(P.btn減速再生)
        Assert.Equal(0.99, CDbl(Pl().SpeedRatio), 6)
        Assert.Equal("速度[0.99]", P.ToolTip1.GetToolTip(P.btn倍速再生))
        Dim box = P.FormContextMenuStripContents速度設定.txt速度設定
        Try
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() box.Value = 3.01D)
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() box.Value = 0D)
            box.Value = 0.5D
            Click(P.btn倍速再生)
            Assert.Equal(1.49, CDbl(Pl().SpeedRatio), 6)
        Finally
            box.Value = 0.01D
        End Try
    End Sub

    <Fact>
    Sub Repeat_CyclesThroughItsThreeModes()
        Dim seen As New List(Of F0004ミュージックプレイヤー.連続再生選択)
        For i = 1 To 3
            Click(P.btn連続再生)
            seen.Add(P.連続再生選択状態)
            Assert.Equal(P.連続再生選択状態 <> F0004ミュージックプレイヤー.連続再生選択.繰返しなし, P.btn連続再生.Checked)
        Next
        Dim k = seen.IndexOf(F0004ミュージックプレイヤー.連続再生選択.繰返しなし)
        ' 繰返しなし → 繰返し一曲 → 繰返し全曲 → 繰返しなし
        Assert.Equal({0, 1, 2}, seen.Skip(k).Concat(seen.Take(k)).Select(Function(m) CInt(m)))
    End Sub

    Sub Repeat(mode As F0004ミュージックプレイヤー.連続再生選択)
        While P.連続再生選択状態 <> mode
            Click(P.btn連続再生)
        End While
    End Sub

    ' While playing, the timer moves the seek bar; at a track's end it does what the repeat mode says: repeat-one plays
    ' the same row again and counts the play, repeat-all plays the next row (wrapping), no repeat stops.
    <Fact>
    Sub TrackEnd_FollowsTheRepeatMode()
        If P.btnメドレー.Checked Then Click(P.btnメドレー)
        Dim l = Active(1, "r1.mp3", "r2.mp3")
        Click(P.btn再生)
        Repeat(F0004ミュージックプレイヤー.連続再生選択.繰返し一曲)
        Wait(400)
        Assert.InRange(P.gtbシークバー.Value, 200, 2000)
        Wait(3000, Function() l(1).再生数 = 2)
        Assert.Equal(Dir & "\r2.mp3", Src())
        Assert.Equal(2, l(1).再生数)
        Repeat(F0004ミュージックプレイヤー.連続再生選択.繰返し全曲)
        Wait(3000, Function() Src() = Dir & "\r1.mp3")
        Assert.Equal(1, l(0).再生数)
        Repeat(F0004ミュージックプレイヤー.連続再生選択.繰返しなし)
        Wait(3000, Function() P.btn停止.Checked)
        Assert.Null(Src())
        Click(P.btn再生)
    End Sub

    ' The volume bar sets Volume (value / 100); the mute button mutes and gives the level back.
    <Fact>
    Sub VolumeAndMute_ReachThePlayer()
        Active(0, "m1.mp3")
        Click(P.btn再生)
        P.gtbボリュームコントロール.Value = 40
        Assert.Equal(0.4, CDbl(Pl().Volume), 6)
        Click(P.btn音量)
        Assert.True(CBool(Pl().IsMuted))
        Click(P.btn音量)
        Assert.False(CBool(Pl().IsMuted))
        Assert.Equal(40, P.gtbボリュームコントロール.Value)
        P.gtbボリュームコントロール.Value = 0
        Assert.True(CBool(Pl().IsMuted))
        Assert.True(P.btn音量.Checked)
        P.gtbボリュームコントロール.Value = 40
    End Sub

    ' With medley on (and repeat all), next plays the next row in a new player put in front; the previous track stays
    ' behind it as the background player (PIndexBkGround) that the timer fades out. At the segment's fade-out start
    ' the timer moves on the same way.
    <Fact>
    Sub MedleyNext_PlaysInANewInstanceInFrontOfTheFadingOne()
        Active(0, "d1.mp3", "d2.mp3")
        Click(P.btn再生)
        Repeat(F0004ミュージックプレイヤー.連続再生選択.繰返し全曲)
        If Not P.btnメドレー.Checked Then Click(P.btnメドレー)
        Try
            Click(P.btn次曲へ)
            Assert.Equal(Dir & "\d2.mp3", Src())
            Assert.Equal(Dir & "\d1.mp3", CObj(P.Player(P.PIndexBkGround)).Source.OriginalString)
            Wait(3000, Function() Src() = Dir & "\d1.mp3")
            Dim fading As Object = P.Player(P.PIndexBkGround)
            Assert.Equal(Dir & "\d2.mp3", fading.Source.OriginalString)
            Dim volume As Double = fading.Volume
            Wait(300)
            Assert.True(fading.Volume < volume)
        Finally
            Click(P.btnメドレー)
        End Try
    End Sub

    ' The mini player is a new window that takes the players over and replaces frmDockミュージックプレイヤー; closed, it
    ' hides, and 表示 → ミュージックプレイヤー shows it again floating; docking it back shows it in the main window's dock
    ' panel where the player was.
    <Fact>
    Sub MiniPlayer_ReplacesThePlayerWindowAndDocksBack()
        Active(0, "k1.mp3")
        Click(P.btn再生)
        Dim players = P.Player
        P.tsmiミニプレイヤー.Checked = True ' CheckOnClick: a click checks it
        Dim mini = Main.frmDockミュージックプレイヤー
        Assert.NotSame(P, mini)
        Assert.True(P.IsDisposed)
        Assert.Null(mini.DockPanel)
        Assert.True(mini.Visible)
        Assert.Same(players, mini.Player)
        Assert.Equal(Dir & "\k1.mp3", CObj(mini.Player(mini.PIndex)).Source.OriginalString)
        mini.Close()
        Assert.False(mini.Visible)
        Raise(Main.tsmi表示_ミュージックプレイヤー, "OnClick", EventArgs.Empty)
        Assert.True(mini.Visible)
        Assert.Null(mini.DockPanel)
        mini.tsmiミニプレイヤー.Checked = False
        Assert.Same(mini, Main.frmDockミュージックプレイヤー)
        Assert.Same(Main.DockPanelMusicMain, mini.DockPanel)
        Assert.Equal(WeifenLuo.WinFormsUI.Docking.DockState.DockLeft, mini.DockState)
    End Sub

End Class
