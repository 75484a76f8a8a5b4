Imports System.IO
Imports System.Reflection
Imports MusicPlayerMedley
Imports Repository
Imports Xunit

' The main window's own jobs through F0001 as the start creates it.
Public Class MainWindowJobsTests

    Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mwj_" & Guid.NewGuid.ToString("N"))).FullName
    ReadOnly List As F0003ミュージックリスト = Main.frmDockミュージックリスト

    ' Opens a modal window with act and runs the steps on that window one at a time, from a timer on this thread (a
    ' timer's tick doesn't re-enter while a step waits in a nested dialog); Answer answers its message boxes with
    ' answers (Cancel when none are given) and picks pick in a folder picker.
    Shared Sub Drive(Of T As Form)(act As Action, answers As DialogResult(), pick As String, ParamArray steps As Action(Of T)())
        Dim s As New Queue(Of Action(Of T))(steps), busy = False, seen = False
        Using stepper As New Timer With {.Interval = 100}
            AddHandler stepper.Tick,
                Sub()
                    Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(w) w.Visible)
                    If f Is Nothing OrElse busy OrElse s.Count = 0 Then Return
                    If seen Then busy = True : s.Dequeue()(f) : busy = False Else seen = True
                End Sub
            stepper.Start()
            Answer(answers, act, pick)
        End Using
    End Sub

    Shared Function Folders() As List(Of String)
        Return Query(Of MD_T_ミュージックフォルダ)("SELECT * FROM T_ミュージックフォルダ").Select(Function(m) m.フォルダパス).ToList
    End Function

    Function MyRows() As List(Of ET_ミュージックリスト)
        Return List.lstMusicListAll.Where(Function(m) m.フォルダパス = Dir).ToList
    End Function

    ' ファイル → ミュージックフォルダ管理, add a folder through the picker, save; the list re-reads.
    ' On the fresh database (the start found no list) the re-read hands its list to the player.
    Sub AddFolder()
        If Folders.Contains(Dir) Then Return
        Mp3(Dir, "x1.mp3") : Mp3(Dir, "x2.mp3") : File.WriteAllText(Path.Combine(Dir, "note.txt"), "no music")
        Drive(Of F0002ミュージックフォルダ)(Sub() Raise(Main.tsmiミュージックフォルダ, "OnClick", EventArgs.Empty),
            {DialogResult.Yes}, Dir,
            Sub(f) Raise(f.btn追加, "OnClick", EventArgs.Empty),
            Sub(f) Raise(f.btn保存, "OnClick", EventArgs.Empty))
        Assert.NotNull(Main.frmDockミュージックプレイヤー.再生リスト)
    End Sub

    <Fact>
    Sub MusicFolderDialog_AddAndSave_ListsTheFolderMusic()
        AddFolder()
        Assert.Contains(Dir, Folders)
        Assert.Equal({"x1.mp3", "x2.mp3"}, MyRows.Select(Function(m) m.ファイル名).OrderBy(Function(n) n))
        ' 再生 plays the list's song.
        Dim P = Main.frmDockミュージックプレイヤー
        Raise(P.btn再生, "OnClick", EventArgs.Empty)
        Assert.StartsWith(Dir & "\x", CStr(CObj(P.Player(P.PIndex)).Source.OriginalString))
        Raise(P.btn停止, "OnClick", EventArgs.Empty)
        ' A folder saved while missing (× after the Yes answer) is listed again, and the next save keeps it.
        Dim gone = Directory.CreateDirectory(Path.Combine(Dir, "gone")).FullName, shown As String = Nothing
        Drive(Of F0002ミュージックフォルダ)(Sub() Raise(Main.tsmiミュージックフォルダ, "OnClick", EventArgs.Empty),
            {DialogResult.Yes}, gone,
            Sub(f) Raise(f.btn追加, "OnClick", EventArgs.Empty),
            Sub(f)
                Directory.Delete(gone)
                Raise(f.btn保存, "OnClick", EventArgs.Empty)
            End Sub)
        Assert.Contains(gone, Folders)
        Drive(Of F0002ミュージックフォルダ)(Sub() Raise(Main.tsmiミュージックフォルダ, "OnClick", EventArgs.Empty),
            {DialogResult.Yes}, Nothing,
            Sub(f)
                shown = CType(f.dgvMusicFolder.DataSource, IList(Of ET_ミュージックフォルダ)).SingleOrDefault(Function(m) m.フォルダパス = gone)?.フォルダ状態区分
                Raise(f.btn保存, "OnClick", EventArgs.Empty)
            End Sub)
        Assert.Equal("×", shown)
        Assert.Contains(gone, Folders)
    End Sub

    ' One Delete press removes the selected row alone; a row removed and then cancelled leaves the table
    ' as it was.
    <Fact>
    Sub MusicFolderDialog_DeleteThenCancel_SavesNothing()
        AddFolder()
        Dim listed As Boolean = True, left As String() = Nothing, counted As String = Nothing
        Drive(Of F0002ミュージックフォルダ)(Sub() Raise(Main.tsmiミュージックフォルダ, "OnClick", EventArgs.Empty), {}, Nothing,
            Sub(f)
                Dim grid = f.dgvMusicFolder
                Dim folders = CType(grid.DataSource, IList(Of ET_ミュージックフォルダ))
                folders.Add(New ET_ミュージックフォルダ With {.フォルダパス = Dir & "/a"})
                folders.Add(New ET_ミュージックフォルダ With {.フォルダパス = Dir & "/b"})
                grid.CurrentCell = grid.Rows(grid.RowCount - 1).Cells("フォルダパス")
                Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                left = folders.Select(Function(m) m.フォルダパス).ToArray
                counted = f.lbl件数_MusicList.Text
            End Sub,
            Sub(f)
                Dim grid = f.dgvMusicFolder
                Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, ET_ミュージックフォルダ).フォルダパス = Dir)
                grid.CurrentCell = row.Cells(0)
                Raise(f.btn削除, "OnClick", EventArgs.Empty)
                listed = CType(grid.DataSource, IList(Of ET_ミュージックフォルダ)).Any(Function(m) m.フォルダパス = Dir)
            End Sub,
            Sub(f) Raise(f.btnキャンセル, "OnClick", EventArgs.Empty))
        Assert.Equal(Folders.Append(Dir & "/a").OrderBy(Function(s) s), left.OrderBy(Function(s) s))
        Assert.Equal("フォルダ数：" & left.Length.ToString.PadLeft(2), counted)
        Assert.False(listed)
        Assert.Contains(Dir, Folders)
    End Sub

    ' オプション → 各種設定; a lyrics folder that doesn't exist is refused with its message; the picker's
    ' folder is saved to M_オプション.
    <Fact>
    Sub Settings_RefuseMissingFolder_SavePickedOne()
        Dim opt = Main.lstオプション.Single(Function(o) o.キー = "txt歌詞データフォルダ"), before = opt.値
        Dim Stored = Function() Query(Of MD_M_オプション)("SELECT * FROM M_オプション WHERE キー = 'txt歌詞データフォルダ'").Single.値
        Dim shownOpen = False, keptOld = False
        Try
            Drive(Of F9001設定)(Sub() Raise(Main.tsmi設定, "OnClick", EventArgs.Empty),
                {DialogResult.Yes, DialogResult.OK, DialogResult.Yes}, Dir,
                Sub(f)
                    f.txt歌詞データフォルダ.Text = Path.Combine(Dir, "missing")
                    Raise(f.btn保存, "OnClick", EventArgs.Empty)
                    shownOpen = f.Visible AndAlso f.DialogResult = DialogResult.None
                    keptOld = opt.値 = before
                End Sub,
                Sub(f) Raise(f.btn参照_歌詞データフォルダ, "OnClick", EventArgs.Empty),
                Sub(f) Raise(f.btn保存, "OnClick", EventArgs.Empty))
            Assert.True(shownOpen)
            Assert.True(keptOld)
            Assert.Equal(Dir, Stored())
        Finally
            opt.値 = before
            Main.frm設定.UpDate_T_ミュージックフォルダ()
        End Try
        Assert.Equal(before, Stored())
    End Sub

    ' キャンセル leaves the stored options as they were.
    <Fact>
    Sub Settings_Cancel_SavesNothing()
        Dim before = Query(Of MD_M_オプション)("SELECT * FROM M_オプション WHERE キー = 'txt歌詞データフォルダ'").Single.値
        Drive(Of F9001設定)(Sub() Raise(Main.tsmi設定, "OnClick", EventArgs.Empty), {}, Nothing,
            Sub(f)
                f.txt歌詞データフォルダ.Text = Dir
                Raise(f.btnキャンセル, "OnClick", EventArgs.Empty)
            End Sub)
        Assert.Equal(DialogResult.Cancel, Main.frm設定.DialogResult)
        Assert.Equal(before, Query(Of MD_M_オプション)("SELECT * FROM M_オプション WHERE キー = 'txt歌詞データフォルダ'").Single.値)
    End Sub

    ' ヘルプ → 情報 shows the version, opens its two sites and the ReadMe beside the program (run from there) through
    ' the browser stand-in that tests/run.sh puts on PATH (it records them in BROWSER_LOG), and closes with OK.
    <Fact>
    Sub Info_ShowsVersion_OpensLinksAndReadMe()
        Dim text As String = Nothing, log = Environment.GetEnvironmentVariable("BROWSER_LOG"), cwd = Environment.CurrentDirectory
        Dim program = Path.GetDirectoryName(GetType(F9000情報).Assembly.Location)
        Dim Opened = Function() If(File.Exists(log), File.ReadAllLines(log), {}).ToList
        Dim before = Opened().Count
        Environment.CurrentDirectory = program
        Try
            Drive(Of F9000情報)(Sub() Raise(Main.tsmi情報, "OnClick", EventArgs.Empty), {}, Nothing,
                Sub(f)
                    text = f.Version.Text
                    For Each link In {f.lnk公式サイト, f.lnkベクターサイト}
                        Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
                    Next
                    ' The right-aligned ReadMe link is pressed in the middle of its box, as the mouse does.
                    Dim m As New MouseEventArgs(MouseButtons.Left, 1, f.lnkReadMe.Width \ 2, f.lnkReadMe.Height \ 2, 0)
                    Raise(f.lnkReadMe, "OnMouseDown", m) : Raise(f.lnkReadMe, "OnMouseUp", m)
                    Raise(f.btnOK, "OnClick", EventArgs.Empty)
                End Sub)
        Finally
            Environment.CurrentDirectory = cwd
        End Try
        Assert.Equal("Version " & My.Application.Info.Version.ToString, text) ' the running program's version, in all four parts
        Wait(10000, Function() Opened().Count >= before + 3)
        Assert.Equal({"https://official.example/medley", "https://download.example/soft/medley.html", Path.Combine(program, "ReadMe.txt")}.OrderBy(Function(s) s),
                     Opened().Skip(before).OrderBy(Function(s) s))
    End Sub

    ' 表示 hides and shows a dock window (its VisibleChanged keeps the check) and the status bar.
    <Fact>
    Sub ViewMenu_HidesAndShowsWindowAndStatusBar()
        Dim frm = Main.frmDockミュージックメドレー設定, tsmi = Main.tsmi表示_ミュージックメドレー設定
        If frm.IsHidden Then Raise(tsmi, "OnClick", EventArgs.Empty)
        Raise(tsmi, "OnClick", EventArgs.Empty)
        Assert.True(frm.IsHidden) : Assert.False(tsmi.Checked)
        Raise(tsmi, "OnClick", EventArgs.Empty)
        Assert.False(frm.IsHidden) : Assert.True(tsmi.Checked)
        ' アートワーク is shared by the artwork and art medley windows: it hides both, then shows both.
        If Main.frmDockアートワーク.IsHidden Then Raise(Main.tsmi表示_アートワーク, "OnClick", EventArgs.Empty)
        Raise(Main.tsmi表示_アートワーク, "OnClick", EventArgs.Empty)
        Assert.True(Main.frmDockアートワーク.IsHidden AndAlso Main.frmDockアートメドレー設定.IsHidden)
        Raise(Main.tsmi表示_アートワーク, "OnClick", EventArgs.Empty)
        Assert.False(Main.frmDockアートワーク.IsHidden OrElse Main.frmDockアートメドレー設定.IsHidden)
        Dim bar = Main.StatusStripMain
        Raise(Main.tsmi表示_ステータスバー, "OnClick", EventArgs.Empty)
        Assert.False(bar.Visible)
        Raise(Main.tsmi表示_ステータスバー, "OnClick", EventArgs.Empty)
        Assert.True(bar.Visible)
    End Sub

    ' ヘルプ → ツールチップ表示 switches the windows' help tooltips.
    <Fact>
    Sub HelpMenu_SwitchesTooltips()
        Dim col = List.dgvMusicList.Columns("ドラッグアンドドロップ")
        Main.tsmiヘルプ_ツールチップ表示.Checked = True
        Assert.NotEqual("", col.ToolTipText)
        Main.tsmiヘルプ_ツールチップ表示.Checked = False
        Assert.Equal("", col.ToolTipText)
    End Sub

    ' The status bar counts the lists' rows; the split button follows the active list without showing it.
    <Fact>
    Sub StatusBar_And_SplitButton()
        Main.SetData_ステータスバー()
        Assert.Equal("ミュージックリスト：" & Main.frmDockミュージックリスト.dgvMusicList.RowCount & "曲", Main.tsslblミュージックリスト.Text)
        Main.frmDockプレイリスト.Activate()
        Main.SetSplitButton_tsSplitBtn検索対象(False)
        Assert.Equal("プレイリスト", Main.tsSplitBtn検索対象.Text)
        Main.frmDockミュージックリスト.Activate()
        Main.SetSplitButton_tsSplitBtn検索対象(False)
        Assert.Equal("ミュージックリスト", Main.tsSplitBtn検索対象.Text)
    End Sub

    ' Closing saves the music list's play order. The shared window is not closed: its FormClosing is raised as
    ' closing raises it (the handler saves; closing itself would dispose the window the other tests use). The other
    ' panes first re-read their tables (as after an import), so their saves write back what other tests put there.
    <Fact>
    Sub Closing_SavesPlayOrder()
        AddFolder()
        Main.frmDockプレイリスト.SetData_プレイリスト_データベース()
        Main.frmDockプレイリスト.SetData_AutoComplete()
        Main.frmDockミュージックメドレー設定.SetData_メドレー設定リスト_データベース()
        Main.frmDockアートメドレー設定.SetData_アートメドレーリスト_データベース()
        ' Play counts: the list as the start loads it opens in the random view; a play there counts in what is saved.
        Answer(DialogResult.OK, AddressOf List.SetData_ミュージックリスト_データベース)
        Assert.EndsWith(" [ランダム]", List.Text)
        Dim grid = List.dgvMusicList, at = CType(grid.DataSource, IList(Of ET_ミュージックリスト)).ToList.FindIndex(Function(m) m.フォルダパス = Dir)
        Dim played As ET_ミュージックリスト = grid.DataSource(at), count = played.再生数 + 1
        grid.CurrentCell = grid.Rows(at).Cells("タイトル")
        Raise(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(grid.CurrentCell.ColumnIndex, at))
        Raise(Main.frmDockミュージックプレイヤー.btn停止, "OnClick", EventArgs.Empty)
        Assert.Equal(count, CType(grid.DataSource(at), ET_ミュージックリスト).再生数)
        Dim rows = MyRows()
        rows(0).並び順 = 9001 : rows(1).並び順 = 9002
        Raise(Main, "OnFormClosing", New FormClosingEventArgs(CloseReason.UserClosing, False))
        Dim stored = Query(Of MD_T_ミュージック)("SELECT * FROM T_ミュージック").Where(Function(m) m.フォルダパス = Dir).ToList
        Dim saved = stored.ToDictionary(Function(m) m.ファイル名, Function(m) m.並び順)
        Assert.Equal(9001, saved(rows(0).ファイル名))
        Assert.Equal(9002, saved(rows(1).ファイル名))
        Assert.Equal(count, stored.Single(Function(m) m.ファイル名 = played.ファイル名).再生数)
        Assert.False(Main.IsDisposed)
    End Sub

End Class
