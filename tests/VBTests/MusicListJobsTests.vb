Imports System.IO
Imports MusicPlayerMedley
Imports Repository
Imports SystemCommon
Imports Xunit

' The music list's jobs (F0003) through the window the program creates, on a folder of small MP3 files
' made here, registered as a music folder and read in by the list's own re-read.
Public Class MusicListJobsTests

    Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mlj_" & Guid.NewGuid.ToString("N"))).FullName
    Shared Loaded As Boolean

    ReadOnly List As F0003ミュージックリスト = Main.frmDockミュージックリスト
    ReadOnly Grid As DataGridView = List.dgvMusicList

    ' Registers the folder once (as the folder dialog saves it); every test re-reads the folders, which puts
    ' its files back in the list whatever other tests left there.
    Sub Load()
        If Not Loaded Then
            Mp3(Dir, "a.mp3", lyrics:="la la") : Mp3(Dir, "b.mp3") : Mp3(Dir, "c.mp3") : Mp3(Dir, "d.mp3") : Mp3(Dir, "e.mp3")
            RegisterFolder(Dir)
            Loaded = True
        End If
        List.Reflesh_ミュージックリストの読込フォルダを再読込み()
    End Sub

    Function Rows() As List(Of ET_ミュージックリスト)
        Return CType(Grid.DataSource, IList(Of ET_ミュージックリスト)).ToList
    End Function

    Function Mine() As List(Of ET_ミュージックリスト)
        Return Rows.Where(Function(m) m.フォルダパス = Dir).ToList
    End Function

    ' Selects the rows of these files (the first one current), as a click and ctrl-clicks do.
    Sub SelectFiles(ParamArray names As String())
        Dim idx = names.Select(Function(n) Rows.FindIndex(Function(m) m.フォルダパス = Dir AndAlso m.ファイル名 = n)).ToList
        Grid.CurrentCell = Grid.Rows(idx(0)).Cells("タイトル")
        Grid.ClearSelection()
        idx.ForEach(Sub(i) Grid.Rows(i).Selected = True)
    End Sub

    ' Adds a second row for the file (the next duplicate number) at the end of the list; returns its row index.
    Function AddCopy(name As String) As Integer
        Dim copy = ET_ミュージックリスト.DeepCopy_ListData({Mine.Single(Function(m) m.ファイル名 = name)})(0)
        copy.ファイル重複枝番 += 1 : copy.並び順 = Grid.RowCount + 1
        CType(Grid.DataSource, SortableBindingList(Of ET_ミュージックリスト)).Add(copy)
        Return Grid.RowCount - 1
    End Function

    ' Takes the rows AddCopy added out of the grid's and the pane's lists again.
    Sub DropCopies()
        For Each l As IList(Of ET_ミュージックリスト) In {Grid.DataSource, List.lstMusicListAll, List.lstMusicListSel}
            l?.Where(Function(m) m.フォルダパス = Dir AndAlso m.ファイル重複枝番 > 0).ToList.ForEach(Sub(m) l.Remove(m))
        Next
    End Sub

    ' A mouse press on a file's title cell, with Ctrl held as X reports it to Mono's keyboard state.
    Sub Press(name As String, ctrl As Boolean)
        Dim kb = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim keys = CType(kb.GetType.GetField("key_state_table", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(kb), Byte())
        keys(Windows.Forms.Keys.ControlKey) = If(ctrl, &H80, 0)
        Try
            Dim r = Grid.GetCellDisplayRectangle(Grid.Columns("タイトル").Index, Rows.FindIndex(Function(m) m.フォルダパス = Dir AndAlso m.ファイル名 = name), False)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
            Raise(Grid, "OnMouseDown", e) : Raise(Grid, "OnMouseUp", e)
        Finally
            keys(Windows.Forms.Keys.ControlKey) = 0
        End Try
    End Sub

    ' Grids: a ctrl+click adds the row to the selection and a second one takes it out again.
    <Fact>
    Sub CtrlClick_AddsAndRemovesARow()
        Load()
        Dim selected = Function() Grid.SelectedRows.Cast(Of DataGridViewRow).Select(Function(g) Rows(g.Index).ファイル名).OrderBy(Function(n) n)
        Press("b.mp3", False)
        Press("d.mp3", True)
        Assert.Equal({"b.mp3", "d.mp3"}, selected())
        Press("b.mp3", True)
        Assert.Equal({"d.mp3"}, selected())
    End Sub

    ' The context menu copies the current row's title and its row number.
    <Fact>
    Sub Copy_TitleAndRowNumber()
        Load()
        SelectFiles("b.mp3")
        Raise(List.tsmiタイトル名コピー, "OnClick", EventArgs.Empty)
        Assert.Equal("t_b.mp3", Clipboard.GetText())
        Raise(List.tsmi行Noコピー, "OnClick", EventArgs.Empty)
        Assert.Equal(CStr(Mine.Single(Function(m) m.ファイル名 = "b.mp3").並び順), Clipboard.GetText())
    End Sub

    ' The re-read reads each new file's tags and length/bit rate and saves the list and grid layout; loading
    ' the list again marks a changed file "UP" and a missing one "×".
    <Fact>
    Sub ReRead_ThenLoad_MarksChangedAndMissingFiles()
        Load()
        Dim a = Mine.Single(Function(m) m.ファイル名 = "a.mp3")
        Assert.Equal({"t_a.mp3", "00:00:01", "128 Kbps"}, {a.タイトル, a.長さ, a.ビットレート})
        Dim saved = Query(Of MD_T_ミュージック)("SELECT * FROM T_ミュージック").Where(Function(m) m.フォルダパス = Dir).Select(Function(m) m.ファイル名)
        Assert.Subset(saved.ToHashSet, {"a.mp3", "b.mp3", "c.mp3", "d.mp3", "e.mp3"}.ToHashSet)
        Assert.NotEmpty(Query(Of MD_M_グリッド列設定)("SELECT * FROM M_グリッド列設定 WHERE グリッド名 = 'dgvMusicList'"))
        File.SetLastWriteTime(Path.Combine(Dir, "d.mp3"), Date.Now.AddDays(-3))
        File.Move(Path.Combine(Dir, "e.mp3"), Path.Combine(Dir, "e.tmp"))
        Try
            List.SetData_ミュージックリスト_データベース()
            Assert.Equal("UP", Mine.Single(Function(m) m.ファイル名 = "d.mp3").ファイル状態区分)
            Assert.Equal("×", Mine.Single(Function(m) m.ファイル名 = "e.mp3").ファイル状態区分)
            Assert.Equal("", Mine.Single(Function(m) m.ファイル名 = "b.mp3").ファイル状態区分)
        Finally
            File.Move(Path.Combine(Dir, "e.tmp"), Path.Combine(Dir, "e.mp3"))
        End Try
    End Sub

    ' Double-clicking a row hands the list and the row to the player, which plays that file.
    <Fact>
    Sub Play_HandsTheRowToThePlayer()
        Load()
        SelectFiles("b.mp3")
        Raise(Grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, Grid.CurrentRow.Index))
        Dim player = Main.frmDockミュージックプレイヤー
        Assert.Equal(F0003ミュージックリスト.Title, player.アクティブリスト)
        Assert.Equal(Rows.Count, player.再生リスト.Count)
        Dim players As Object = CallByName(player, "Player", CallType.Get)
        Assert.Equal(Path.Combine(Dir, "b.mp3"), CStr(players(player.PIndex).再生曲キー("フォルダファイル名")).Replace("\", "/"))
    End Sub

    ' The row-move box takes numbers from 1 to the row count only (a larger one becomes the row count); the
    ' selection goes before the row of that number, and the selected row's own number moves nothing.
    <Fact>
    Sub MoveRow_NumberIsKeptInRange()
        Load()
        Dim first = Rows(0).フォルダファイル名
        Grid.CurrentCell = Grid.Rows(0).Cells("タイトル")
        Grid.ClearSelection() : Grid.Rows(0).Selected = True
        Raise(List.tsmi行移動, "OnClick", EventArgs.Empty)
        Dim box = List.FormContextMenuStripContents行移動設定.txt行移動設定
        Assert.Equal(1D, box.Value)
        Assert.False(List.選択行移動(1))
        Assert.Equal(first, Rows(0).フォルダファイル名)
        box.Text = "9999"
        List.ControlsKeyDown_行移動設定(box, box, New KeyEventArgs(Keys.Enter))
        Assert.Equal(CDec(Grid.RowCount), box.Value)
        Assert.Equal(first, Rows(Grid.RowCount - 2).フォルダファイル名)
        Assert.Equal(Enumerable.Range(1, Grid.RowCount), Rows.Select(Function(m) m.並び順))
        Grid.CurrentCell = Nothing
        Assert.False(List.選択行移動(1))
    End Sub

    ' A row moved before another row of the same file keeps both rows in the list.
    <Fact>
    Sub MoveRow_BeforeTheSameFileKeepsBoth()
        Load()
        Dim before = Grid.RowCount + 1, copy = AddCopy("b.mp3")
        Try
            Grid.CurrentCell = Grid.Rows(copy).Cells("タイトル")
            Grid.ClearSelection() : Grid.Rows(copy).Selected = True
            Assert.True(List.選択行移動(Mine.First(Function(m) m.ファイル名 = "b.mp3").並び順))
            Assert.Equal(before, Grid.RowCount)
            Assert.Equal(2, Mine.Where(Function(m) m.ファイル名 = "b.mp3").Count)
        Finally
            DropCopies()
        End Try
    End Sub

    ' The random view orders the list by ランダム値 with " [ランダム]" in the title; switching it off returns to
    ' the standard order and title.
    <Fact>
    Sub RandomView_AndBack()
        Load()
        Dim menu = List.tsmiランダムリスト表示
        Try
            menu.Checked = False
            Assert.Equal(Rows.OrderBy(Function(m) m.並び順標準).Select(Function(m) m.フォルダファイル名), Rows.Select(Function(m) m.フォルダファイル名))
            Assert.DoesNotContain("[ランダム]", List.Text)
            Rows.ForEach(Sub(m) m.ランダム値 = 1000 - m.並び順)
            menu.Checked = True
            Assert.EndsWith(" [ランダム]", List.Text)
            Assert.Equal(Rows.OrderBy(Function(m) m.ランダム値).Select(Function(m) m.ランダム値), Rows.Select(Function(m) m.ランダム値))
            menu.Checked = False
            Assert.DoesNotContain("[ランダム]", List.Text)
            Assert.Equal(Enumerable.Range(1, Grid.RowCount), Rows.Select(Function(m) m.並び順))
        Finally
            menu.Checked = True
        End Try
    End Sub

    ' Widths set in the column pop-up reach the grid, and the list's save writes them to M_グリッド列設定.
    <Fact>
    Sub ColumnLayout_SavedToGridSettings()
        Load()
        List.SetData_DgvSettingMusicList()
        Dim rows = CType(List.DgvSettingMusicList.DataGridView.DataSource, IList(Of ET_グリッド設定_表示非表示ソート順))
        Dim width = If(Grid.Columns("アルバム").Width = 123, 124, 123)
        rows.Single(Function(r) r.列ID = "アルバム").列幅 = width
        rows.Single(Function(r) r.列ID = "コメント").表示 = False
        ' 設定 clicked just inside its top edge (where the label hung over it): whatever is on top there takes the click.
        Dim panel = List.DgvSettingMusicList.PanelCtrlRowTop1, ok = panel.Controls("btnDgvSettingMusicList_CtrlRowTop1_設定")
        Raise(panel.GetChildAtPoint(New Point(ok.Left + ok.Width \ 2, ok.Top + 2)), "OnClick", EventArgs.Empty)
        Assert.Equal(width, Grid.Columns("アルバム").Width)
        Assert.True(List.UpDate_ミュージックリスト())
        Dim saved = Query(Of MD_M_グリッド列設定)("SELECT * FROM M_グリッド列設定 WHERE グリッド名 = 'dgvMusicList'")
        Assert.Equal(width, saved.Single(Function(s) s.項目名 = "アルバム").列幅)
        Assert.False(saved.Single(Function(s) s.項目名 = "コメント").表示)
    End Sub

    ' After a column moved in the pop-up, a sort on 列順元値 (its header under the mouse) numbers the columns in
    ' their order from before again.
    <Fact>
    Sub ColumnLayout_SortOnTheOriginalOrderPutsItBack()
        Load()
        List.SetData_DgvSettingMusicList()
        Dim g = List.DgvSettingMusicList.DataGridView, rows = CType(g.DataSource, SortableBindingList(Of ET_グリッド設定_表示非表示ソート順))
        Dim ids = rows.Select(Function(r) r.列ID).ToList, album = rows.Single(Function(r) r.列ID = "アルバム")
        rows.Remove(album) : rows.Insert(0, album)
        List.SetData_DgvSettingMusicList_DataGridView_並替え時編集()
        Assert.Equal(0, album.列順実値)
        g.MousePointHitTestColumnsName = "列順元値"
        g.Sort(g.Columns("列順元値"), ComponentModel.ListSortDirection.Ascending)
        Assert.Equal(ids.IndexOf("アルバム"), album.列順実値)
        Raise(List.DgvSettingMusicList.PanelCtrlRowTop1.Controls("btnDgvSettingMusicList_CtrlRowTop1_キャンセル"), "OnClick", EventArgs.Empty)
    End Sub

    ' A 列幅 cell opens on its own value above the fresh editor's maximum (100), and a step in the editor reaches
    ' the row.
    <Fact>
    Sub ColumnLayout_WidthCellOpensOnItsValue()
        List.SetData_DgvSettingMusicList()
        Dim g = List.DgvSettingMusicList.DataGridView, row = CType(g.DataSource, IList(Of ET_グリッド設定_表示非表示ソート順))(1)
        row.列幅 = 250
        g.CurrentCell = g.Rows(1).Cells("列幅")
        g.BeginEdit(True)
        Dim editor = CType(g.EditingControl, NumericUpDown)
        Assert.Equal(250D, editor.Value)
        editor.UpButton()
        Assert.Equal(251, row.列幅)
        g.EndEdit()
        Raise(List.DgvSettingMusicList.PanelCtrlRowTop1.Controls("btnDgvSettingMusicList_CtrlRowTop1_キャンセル"), "OnClick", EventArgs.Empty)
    End Sub

    ' The file name (without extension) becomes the Title tag of the selected file, on disk and in the list.
    <Fact>
    Sub FileNameToTitle_WritesTheTag()
        Load()
        SelectFiles("b.mp3")
        Answer(DialogResult.OK, Sub() Raise(List.tsmiファイル名をタイトルへ設定, "OnClick", EventArgs.Empty))
        Using t = TagLib.File.Create(Path.Combine(Dir, "b.mp3"))
            Assert.Equal("b", t.Tag.Title)
        End Using
        Assert.Equal("b", Mine.Single(Function(m) m.ファイル名 = "b.mp3").タイトル)
    End Sub

    ' Lyrics go to <file>.txt in the option's folder; a file without lyrics is 対象外 and an unreadable one 出力NG.
    <Fact>
    Sub LyricsExport_CountsOkNgAndSkipped()
        Load()
        Dim opt = Main.lstオプション.Single(Function(o) o.キー = "txt歌詞データフォルダ")
        Dim keep = opt.値, outDir = Path.Combine(Dir, "lyrics")
        Dim cf = Path.Combine(Dir, "c.mp3")
        Try
            opt.値 = outDir
            Dim before = LogText().Length
            SelectFiles("a.mp3", "b.mp3", "c.mp3")
            File.Move(cf, cf & ".bak")
            Answer(DialogResult.OK, Sub() Raise(List.tsmi歌詞データファイル出力, "OnClick", EventArgs.Empty))
            Assert.Equal("la la", File.ReadAllText(Path.Combine(outDir, "a.mp3.txt")).Trim)
            Assert.Equal({"a.mp3.txt"}, Directory.GetFiles(outDir).Select(Function(f) Path.GetFileName(f)))
            Assert.Contains("出力OK：a.mp3" & Environment.NewLine & "対象外：b.mp3" & Environment.NewLine & "出力NG：c.mp3", LogText().Substring(before))
        Finally
            opt.値 = keep
            If File.Exists(cf & ".bak") Then File.Move(cf & ".bak", cf)
        End Try
    End Sub

    ' A file listed twice is exported and counted once for each of its rows.
    <Fact>
    Sub LyricsExport_FileListedTwice()
        Load()
        Dim opt = Main.lstオプション.Single(Function(o) o.キー = "txt歌詞データフォルダ")
        Dim keep = opt.値
        Try
            opt.値 = Path.Combine(Dir, "lyrics2")
            Dim before = LogText().Length, copy = AddCopy("a.mp3")
            SelectFiles("a.mp3")
            Grid.Rows(copy).Selected = True
            Answer(DialogResult.OK, Sub() Raise(List.tsmi歌詞データファイル出力, "OnClick", EventArgs.Empty))
            Assert.Contains("出力OK：a.mp3" & Environment.NewLine & "出力OK：a.mp3", LogText().Substring(before))
        Finally
            opt.値 = keep
            DropCopies()
        End Try
    End Sub

    ' The play-count pop-up adds the typed number to the selected rows; "-1" counts one play.
    <Fact>
    Sub PlayCount_AddsTheTypedNumber()
        Load()
        SelectFiles("d.mp3")
        Dim pop = List.FormContextMenuStripContents再生数設定, box = pop.txt数値設定
        Dim count = Function() Mine.Single(Function(m) m.ファイル名 = "d.mp3").再生数
        Dim before = count()
        pop.SetControls_数値設定("再生数", before, Grid.Font)
        box.Text = "-1"
        List.ControlsKeyDown_再生数設定(box, box, New KeyEventArgs(Keys.Enter))
        Assert.Equal(before + 1, count())
        pop.SetControls_数値設定("再生数", count(), Grid.Font)
        box.Text = "3"
        List.ControlsKeyDown_再生数設定(box, box, New KeyEventArgs(Keys.Enter))
        Assert.Equal(before + 4, count())
    End Sub

    ' In the standard view, once the player's timer marks the playing row "P1", 次に再生 puts the
    ' selection right after it.
    <Fact>
    Sub PlayNext_PutsTheSelectionAfterThePlayingRow()
        Load()
        Dim menu = List.tsmiランダムリスト表示
        Try
            menu.Checked = False
            Dim pi = Enumerable.Range(1, Grid.RowCount - 1).First(Function(i) File.Exists(Rows(i).フォルダファイル名.Replace("\", "/")))
            Dim ni = If(pi = Grid.RowCount - 1, 0, Grid.RowCount - 1)
            Dim playing = Rows(pi).フォルダファイル名, nxt = Rows(ni).フォルダファイル名
            Grid.CurrentCell = Grid.Rows(pi).Cells("タイトル")
            Raise(List.tsmi再生, "OnClick", EventArgs.Empty)
            Wait(100)
            Dim at = Rows.FindIndex(Function(m) m.フォルダファイル名 = playing)
            Assert.Equal("P1", Rows(at).ファイル状態区分)
            Grid.CurrentCell = Grid.Rows(ni).Cells("タイトル")
            Grid.ClearSelection() : Grid.Rows(ni).Selected = True
            Raise(List.tsmi次に再生, "OnClick", EventArgs.Empty)
            Assert.Equal(nxt, Rows(Rows.FindIndex(Function(m) m.フォルダファイル名 = playing) + 1).フォルダファイル名)
        Finally
            menu.Checked = True
        End Try
    End Sub

    ' With the first row playing, 次に再生 puts the selection right after it too.
    <Fact>
    Sub PlayNext_AfterThePlayingFirstRow()
        Load()
        Dim menu = List.tsmiランダムリスト表示
        Try
            menu.Checked = False
            SelectFiles("a.mp3")
            List.選択行移動(1)
            Grid.CurrentCell = Grid.Rows(0).Cells("タイトル")
            Raise(List.tsmi再生, "OnClick", EventArgs.Empty)
            Wait(3000, Function() Rows(0).ファイル状態区分 = "P1")
            Assert.Equal("P1", Rows(0).ファイル状態区分)
            SelectFiles("e.mp3")
            Raise(List.tsmi次に再生, "OnClick", EventArgs.Empty)
            Assert.Equal("e.mp3", Rows(1).ファイル名)
        Finally
            menu.Checked = True
        End Try
    End Sub

    ' The progress window's cancel stops the re-read with "キャンセルしました", closes the window and saves
    ' nothing.
    <Fact>
    Sub ReRead_CancelSavesNothing()
        Load()
        Dim news = Enumerable.Range(0, 30).Select(Function(i) $"g{i}.mp3").ToList
        news.ForEach(Sub(n) Mp3(Dir, n))
        Try
            Dim known = Application.OpenForms.Cast(Of Form).ToList
            Using timer As New Timer With {.Interval = 1}
                AddHandler timer.Tick, Sub() Application.OpenForms.Cast(Of Form).Except(known).ToList.ForEach(
                    Sub(f) If TypeOf f Is UserControl.UC_ProgressBar Then f.Controls.OfType(Of Button).Single.PerformClick() Else f.DialogResult = DialogResult.OK)
                timer.Start()
                List.Reflesh_ミュージックリストの読込フォルダを再読込み()
            End Using
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) TypeOf f Is UserControl.UC_ProgressBar)
            Assert.DoesNotContain(Query(Of MD_T_ミュージック)("SELECT * FROM T_ミュージック"), Function(m) m.フォルダパス = Dir AndAlso news.Contains(m.ファイル名))
        Finally
            news.ForEach(Sub(n) File.Delete(Path.Combine(Dir, n)))
        End Try
    End Sub

End Class
