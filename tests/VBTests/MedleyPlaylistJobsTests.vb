Imports System.IO
Imports MusicPlayerMedley
Imports Repository
Imports SystemCommon
Imports Xunit

' The medley-settings (F0005) and playlist (F0006) jobs through the windows the program creates,
' against the database stand-in (MEDLEY_DB). Songs are rows of the music list in a folder of this class's own.
Public Class MedleyPlaylistJobsTests
    Implements IDisposable

    Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "mpj_" & Guid.NewGuid.ToString("N"))
    ReadOnly List As F0003ミュージックリスト = Main.frmDockミュージックリスト
    ReadOnly Medley As F0005ミュージックメドレー設定 = Main.frmDockミュージックメドレー設定
    ReadOnly MGrid As DataGridView = Medley.dgvMusicMedley
    ReadOnly PL As F0006プレイリスト = Main.frmDockプレイリスト
    ReadOnly PName As Control = PL.txtプレイリスト名

    ' Songs: the music list shows these songs (3:20), all selected, and the medley pane follows. Dispose restores it.
    ReadOnly KeepAll = List.lstMusicListAll, KeepDs = List.dgvMusicList.DataSource
    Sub Dispose() Implements IDisposable.Dispose
        List.lstMusicListAll = KeepAll
        List.dgvMusicList.DataSource = KeepDs
    End Sub

    Sub Songs(ParamArray names As String())
        WaitMerge()
        Dim lst = New SortableBindingList(Of ET_ミュージックリスト)(names.Select(Function(n, i) New ET_ミュージックリスト With {.ファイル名 = n, .フォルダパス = Dir, .長さ = "00:03:20", .並び順 = i + 1, .並び順標準 = i + 1}).ToList)
        List.lstMusicListAll = lst
        List.dgvMusicList.DataSource = lst
        List.dgvMusicList.SelectAll()
        List.SetData_ミュージックメドレー設定リスト()
        WaitMerge()
    End Sub

    ' 保存 as a user clicks it; returns the number of message boxes it showed.
    Function Save() As Integer
        Return Answer(DialogResult.OK, Sub() Raise(PL.btn保存, "OnClick", EventArgs.Empty))
    End Function

    ' Drops music-list rows below the playlist's rows, as WinForms calls the grids: the rows are selected and
    ' the first is pressed on its drag handle (which takes the whole selection), then dropped.
    Sub Drop(ParamArray rows As Integer())
        Dim g = List.dgvMusicList
        g.ClearSelection()
        For Each r In rows : g.Rows(r).Selected = True : Next
        Dim h = g.GetCellDisplayRectangle(g.Columns("ドラッグアンドドロップ").Index, rows(0), False)
        Raise(g, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, h.X + h.Width \ 2, h.Y + h.Height \ 2, 0))
        Dim p = PL.dgvPlayList.PointToScreen(New Point(5, PL.dgvPlayList.ClientSize.Height - 3))
        Raise(PL.dgvPlayList, "OnDragDrop", New DragEventArgs(New DataObject(GetType(DataGridViewRow).FullName, g.Rows(rows(0))), 0, p.X, p.Y, DragDropEffects.All, DragDropEffects.None))
    End Sub

    Function PRows() As IEnumerable(Of String)
        Return CType(PL.dgvPlayList.DataSource, IList(Of ET_ミュージックリスト)).Select(Function(m) m.ファイル名 & m.ファイル重複枝番表示)
    End Function

    Shared Function Span(m As ET_ミュージックメドレー設定) As String
        Return m.メドレー開始時間 & "-" & m.メドレー終了時間
    End Function

    Function Segs() As List(Of ET_ミュージックメドレー設定)
        Return Medley.lstMusicMedleySel.ToList
    End Function

    ' The merge into lstMusicMedleyAll runs as a counted task, finished on the window's thread.
    Sub WaitMerge()
        Dim f = GetType(F0005ミュージックメドレー設定).GetField("threadCount_Merge_ミュージックメドレー全曲リスト", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Wait(10000, Function() CInt(f.GetValue(Nothing)) = 0)
        Wait(50)
    End Sub

    Sub Click(col As String, row As Integer)
        MGrid.CurrentCell = MGrid.Rows(row).Cells(col)
        Raise(MGrid, "OnCellClick", New DataGridViewCellEventArgs(MGrid.Columns(col).Index, row))
    End Sub

    ' Types a time into a cell as the grid's edit events see it.
    Sub Type(col As String, row As Integer, value As String)
        Dim c = MGrid.Columns(col).Index
        MGrid.CurrentCell = MGrid.Rows(row).Cells(c)
        Raise(MGrid, "OnCellBeginEdit", New DataGridViewCellCancelEventArgs(c, row))
        CallByName(Medley.lstMusicMedleySel(row), col, CallType.Set, value)
        Raise(MGrid, "OnCellEndEdit", New DataGridViewCellEventArgs(c, row))
        WaitMerge()
    End Sub

    ' A song's default segment; 追加 adds one below; its times typed, saved (as on
    ' closing) and reloaded.
    <Fact>
    Sub Segment_AddedTimedSaved_ComesBackAfterReload()
        Songs("seg.mp3")
        Assert.Equal({"00:00:00-00:03:20"}, Segs.Select(AddressOf Span))
        Click("メドレー追加", 0)
        WaitMerge()
        Assert.Equal({1, 2}, Segs.Select(Function(m) m.メドレー番号))
        Type("メドレー開始時間", 1, "00:01:00")
        Type("メドレー終了時間", 1, "00:02:30")
        Assert.True(Medley.UpDate_メドレー設定())
        Medley.SetData_メドレー設定リスト_データベース()
        Dim rows = Medley.lstMusicMedleyAll.Where(Function(m) m.ファイル名 = "seg.mp3").OrderBy(Function(m) m.メドレー番号).ToList
        Assert.Equal({"00:00:00-00:03:20", "00:01:00-00:02:30"}, rows.Select(AddressOf Span))
        Assert.Equal(2, Query(Of MD_T_ミュージックメドレー)("SELECT * FROM T_ミュージックメドレー").Where(Function(m) m.ファイル名 = "seg.mp3").Count)
        ' The Delete key removes the selected segment after OK, from the shown and the full list.
        Songs("seg.mp3")
        MGrid.ClearSelection()
        MGrid.Rows(1).Selected = True
        Answer(DialogResult.OK, Sub() Raise(MGrid, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        WaitMerge()
        Assert.Equal({"00:00:00-00:03:20"}, Medley.lstMusicMedleyAll.Where(Function(m) m.ファイル名 = "seg.mp3").Select(AddressOf Span))
    End Sub

    ' 追加 on one of two rows of the same file numbers that row's segments only; the other copy keeps its own.
    <Fact>
    Sub SegmentAdded_TheOtherCopyKeepsItsNumber()
        WaitMerge()
        Dim lst = New SortableBindingList(Of ET_ミュージックリスト)({1, 2}.Select(Function(b) New ET_ミュージックリスト With {.ファイル名 = "dup.mp3", .フォルダパス = Dir, .ファイル重複枝番 = b, .長さ = "00:03:20", .並び順 = b, .並び順標準 = b}).ToList)
        List.lstMusicListAll = lst
        List.dgvMusicList.DataSource = lst
        List.dgvMusicList.SelectAll()
        List.SetData_ミュージックメドレー設定リスト()
        WaitMerge()
        Click("メドレー追加", 0)
        WaitMerge()
        Assert.Equal({"1:1", "1:2", "2:1"}, Segs.Select(Function(m) m.ファイル重複枝番 & ":" & m.メドレー番号).OrderBy(Function(s) s))
    End Sub

    ' The row being edited stays in the pane when the music list's selection moves to another song.
    <Fact>
    Sub EditedRow_StaysWhenTheSelectionMoves()
        Songs("e1.mp3", "e2.mp3")
        Dim c = MGrid.Columns("メドレー開始時間").Index
        MGrid.CurrentCell = MGrid.Rows(0).Cells(c)
        Raise(MGrid, "OnCellBeginEdit", New DataGridViewCellCancelEventArgs(c, 0))
        List.dgvMusicList.ClearSelection()
        List.dgvMusicList.Rows(1).Selected = True
        List.SetData_ミュージックメドレー設定リスト()
        Assert.Equal({"e1.mp3", "e2.mp3"}, Segs.Select(Function(m) m.ファイル名).OrderBy(Function(s) s))
        Raise(MGrid, "OnCellEndEdit", New DataGridViewCellEventArgs(c, 0))
        WaitMerge()
    End Sub

    ' The delay pop-up with neither FadeIn box checked sets the delay on every selected row.
    <Fact>
    Sub Delay_WithNeitherFadeInBoxReachesEveryRow()
        Songs("dl.mp3")
        MGrid.SelectAll()
        Dim pop = Medley.FormContextMenuStripContents再生開始遅延
        Try
            pop.chk再生開始遅延設定_FadeIn_Off.Checked = False
            pop.chk再生開始遅延設定_FadeIn_On.Checked = False
            pop.cmd再生開始遅延設定.SelectedIndex = 1
            Raise(pop.btn再生開始遅延設定, "OnClick", EventArgs.Empty)
            WaitMerge()
            Assert.Equal(CStr(pop.cmd再生開始遅延設定.SelectedValue), Segs(0).再生開始遅延)
        Finally
            pop.chk再生開始遅延設定_FadeIn_Off.Checked = True
            pop.chk再生開始遅延設定_FadeIn_On.Checked = True
        End Try
    End Sub

    ' Each check puts back the value from before the edit; unreadable text also shows an error box.
    <Theory>
    <InlineData("メドレー開始時間", "00:03:20", 0)>
    <InlineData("メドレー終了時間", "00:00:00", 0)>
    <InlineData("メドレー終了時間", "00:03:21", 0)>
    <InlineData("メドレー開始時間", "1:xx", 1)>
    Sub TimeCheck_RefusesBadInput(col As String, value As String, errorBoxes As Integer)
        Songs("chk.mp3")
        Dim shown = Answer(DialogResult.OK, Sub() Type(col, 0, value))
        Assert.Equal(errorBoxes, shown)
        Assert.Equal("00:00:00-00:03:20", Segs.Select(AddressOf Span).Single)
    End Sub

    ' The range 1番 of a 3:20 song is 10–40 % moved 3 s earlier and 13 s later; the 使用可否 and speed
    ' pop-ups set every selected row; all of it reaches the full list that is saved.
    <Fact>
    Sub BulkSettings_ReachEverySelectedRow()
        Songs("b1.mp3", "b2.mp3")
        MGrid.SelectAll()
        Medley.cmbメドレー時間範囲.SelectedValue = "メドレー設定1番"
        Raise(Medley.btn一括設定, "OnClick", EventArgs.Empty) : WaitMerge()
        Medley.FormContextMenuStripContentsチェックボックス設定.SetData_チェックボックス設定(UC_FormContextMenuStripContents.表示モード_チェックボックス設定種類.ミュージックメドレー設定_使用可否)
        Medley.FormContextMenuStripContentsチェックボックス設定.chkチェックボックス設定.Checked = False
        Raise(Medley.FormContextMenuStripContentsチェックボックス設定.btnチェックボックス設定, "OnClick", EventArgs.Empty) : WaitMerge()
        Medley.FormContextMenuStripContents速度設定.txt速度設定.Value = 1.5D
        Raise(Medley.FormContextMenuStripContents速度設定.btn速度設定, "OnClick", EventArgs.Empty)
        WaitMerge()
        Dim rows = Medley.lstMusicMedleyAll.Where(Function(m) m.フォルダパス = Dir AndAlso m.ファイル名.StartsWith("b")).ToList
        Assert.Equal(2, rows.Count)
        Assert.All(rows, Sub(m) Assert.Equal("00:00:17-00:01:33/False/1.50", m.メドレー開始時間 & "-" & m.メドレー終了時間 & "/" & m.使用可否 & "/" & CDec(m.再生速度).ToString("0.00")))
    End Sub

    ' RP_T_ミュージックメドレー's merge as F0005 sends it: the selection's values win, other rows stay, new ones join.
    <Fact>
    Sub MedleyMerge_SelectionWinsKeepsAndAdds()
        Dim rp As New RP_T_ミュージックメドレー With {.DA_SQLServer = New DataAccess.DA_SQLServer With {.パラメータ_接続文字列 = Nothing}}
        rp.DA_SQLServer.DBConnectionOpen()
        Dim seg = Function(no As Integer, speed As String) New ET_ミュージックメドレー設定 With {.リストID = 7, .フォルダパス = Dir, .ファイル名 = "m.mp3", .ファイル重複枝番 = "1", .メドレー番号 = no, .メドレー開始時間 = "00:00:00", .メドレー終了時間 = "00:01:00", .再生速度 = speed, .使用可否 = True}
        Dim all As New List(Of ET_ミュージックメドレー設定) From {seg(1, "1.00"), seg(2, "1.00")}
        Dim sel As New List(Of ET_ミュージックメドレー設定) From {seg(1, "1.50"), seg(3, "2.00")}
        Dim ret = rp.Find_ミュージックメドレー全曲リスト_Merge(CM_Utility.Convert_IListToDataTable(all, True), CM_Utility.Convert_IListToDataTable(sel, True), Nothing)
        Assert.Equal({"1:1.50", "2:1.00", "3:2.00"}, ret.OrderBy(Function(m) m.メドレー番号).Select(Function(m) m.メドレー番号 & ":" & CDec(m.再生速度).ToString("0.00")))
    End Sub

    ' A playlist shows only songs of T_ミュージック (the music list as saved): these go in as the list's save writes them.
    Sub Store(ParamArray names As String())
        Dim rp As New RP_T_ミュージック With {.DA_SQLServer = New DataAccess.DA_SQLServer With {.パラメータ_接続文字列 = Nothing}}
        rp.DA_SQLServer.DBConnectionOpen()
        Dim tr = rp.DA_SQLServer.BeginTransaction()
        rp.Insert_BulkCopy_T_ミュージック(names.Select(Function(n) New MD_T_ミュージック With {.ファイル名 = n, .フォルダパス = Dir, .長さ = "00:03:20"}).ToList, tr)
        tr.Commit()
    End Sub

    ' A new name goes into T_AutoComplete (message); dropped rows join (two rows at once, then the same
    ' file again: branches 1, 2); 保存 writes them all (message) and typing the name again reloads them.
    <Fact>
    Sub Playlist_NewNameStored_RowsSavedAndReloaded()
        Dim name = "pl_" & Guid.NewGuid.ToString("N")
        Songs("p1.mp3", "p2.mp3")
        Store("p1.mp3", "p2.mp3")
        PL.Activate()
        PName.Text = name
        Assert.Equal(1, Save())
        Assert.Contains(name, Query(Of UserControl.MD_T_AutoComplete)("SELECT * FROM T_AutoComplete").Select(Function(a) a.内容))
        Drop(0, 1) : Drop(0)
        Assert.Equal({"p1.mp3(1)", "p2.mp3(1)", "p1.mp3(2)"}, PRows)
        ' The exit writes the full list: a row without its IDs there stops the next start.
        Assert.DoesNotContain(PL.lstPlayListAll, Function(m) m.リストID = 0)
        Assert.Equal(1, Save())
        PName.Text = ""
        Assert.Empty(PRows)
        PName.Text = name
        Assert.Equal({"p1.mp3(1)", "p2.mp3(1)", "p1.mp3(2)"}, PRows)
        Assert.Equal(3, Query(Of MD_T_プレイリスト)("SELECT * FROM T_プレイリスト").Where(Function(m) m.リスト名 = name).Count)
    End Sub

    ' A drop while the name is not registered adds nothing.
    <Fact>
    Sub Drop_RefusedForUnregisteredName()
        Songs("u.mp3")
        PName.Text = "unreg_" & Guid.NewGuid.ToString("N")
        Drop(0)
        Assert.Empty(PRows)
    End Sub

    ' The Delete key removes the selected row only after OK, from the shown list and the full list.
    <Fact>
    Sub Delete_RemovesRowOnlyAfterOk()
        Dim name = "del_" & Guid.NewGuid.ToString("N")
        Songs("d1.mp3", "d2.mp3")
        PName.Text = name
        Save()
        Drop(0) : Drop(1)
        PL.dgvPlayList.CurrentCell = PL.dgvPlayList.Rows(0).Cells("タイトル")
        PL.dgvPlayList.ClearSelection()
        PL.dgvPlayList.Rows(0).Selected = True
        Answer(DialogResult.Cancel, Sub() Raise(PL.dgvPlayList, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        Assert.Equal({"d1.mp3(1)", "d2.mp3(1)"}, PRows)
        Answer(DialogResult.OK, Sub() Raise(PL.dgvPlayList, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        Assert.Equal({"d2.mp3(1)"}, PRows)
        Assert.Equal({"d2.mp3"}, PL.lstPlayListAll.Where(Function(m) m.リスト名 = name).Select(Function(m) m.ファイル名))
    End Sub

    ' Renaming the name in the name pop-up renames the playlist's rows (a cleared name, "" under Mono, is put
    ' back); its 削除 cell removes the name and the rows, also while the player plays that list.
    <Fact>
    Sub PlaylistName_RenameThenDelete()
        Dim name = "rn_" & Guid.NewGuid.ToString("N"), ac = PL.AutoCompleteプレイリスト名, g = ac.DataGridView
        Songs("r.mp3", "r2.mp3")
        PName.Text = name
        Save()
        Drop(0, 1)
        Save()
        Dim row = ac.lstAutoComplete.ToList.FindIndex(Function(a) a.内容 = name)
        g.CurrentCell = g.Rows(row).Cells("内容")
        g.CurrentCell.Tag = name
        g.CurrentCell.Value = ""
        Assert.Equal(name, g.CurrentCell.Value)
        Assert.Equal({name}, Query(Of MD_T_プレイリスト)("SELECT * FROM T_プレイリスト").Where(Function(m) m.ファイル名 = "r.mp3").Select(Function(m) m.リスト名))
        g.CurrentCell.Value = name & "x"
        Assert.Equal({name & "x"}, Query(Of MD_T_プレイリスト)("SELECT * FROM T_プレイリスト").Where(Function(m) m.ファイル名 = "r.mp3").Select(Function(m) m.リスト名))
        ' The player plays the list's second row, as a double-click on it does.
        Dim pp = Main.frmDockミュージックプレイヤー, mp As Object = CObj(pp.Player)(pp.PIndex), keep = pp.アクティブリスト
        Try
            pp.SetData_アクティブリスト(F0006プレイリスト.Title, PL.dgvPlayList.DataSource, 1)
            mp.Open(New Uri(Path.Combine(Dir, "r2.mp3")))
            g.CurrentCell = g.Rows(row).Cells("削除")
            Answer(DialogResult.OK, Sub() ac.RowDelete_dgvAutoComplete選択行削除())
            Assert.DoesNotContain("r.mp3(1)", PRows)
            PName.Text = name
        Finally
            mp.Close()
            pp.アクティブリスト = keep
        End Try
        Assert.Empty(Query(Of MD_T_プレイリスト)("SELECT * FROM T_プレイリスト").Where(Function(m) m.ファイル名 = "r.mp3"))
        Assert.DoesNotContain(name & "x", Query(Of UserControl.MD_T_AutoComplete)("SELECT * FROM T_AutoComplete").Select(Function(a) a.内容))
        Assert.NotEqual(name & "x", PName.Text)
    End Sub

    ' A right click on the body of an empty playlist opens its menu.
    <Fact>
    Sub Playlist_RightClickOnAnEmptyList()
        PName.Text = ""
        Dim g = PL.dgvPlayList, p = New Point(g.Width \ 2, g.Height - 5)
        Raise(g, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, 0))
        Raise(g, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0))
        Assert.True(PL.ContextMenuStrip1.Visible)
        PL.ContextMenuStrip1.Close()
    End Sub

    ' After a stop: the stopped player holds no file, so typing the name of the list it plays hands the list over
    ' from its first row.
    <Fact>
    Sub PlaylistName_TypedAfterAStop()
        Dim name = "st_" & Guid.NewGuid.ToString("N"), pp = Main.frmDockミュージックプレイヤー, keep = pp.アクティブリスト
        Songs("s1.mp3", "s2.mp3")
        Store("s1.mp3", "s2.mp3")
        PName.Text = name
        Save()
        Drop(0, 1)
        Save()
        Raise(pp.btn停止, "OnClick", EventArgs.Empty)
        pp.SetData_アクティブリスト(F0006プレイリスト.Title, PL.dgvPlayList.DataSource, 1)
        Try
            PName.Text = name & " "
            Assert.Equal({0, 2}, {pp.再生リスト選択行, pp.再生リスト.Count})
        Finally
            pp.アクティブリスト = keep
            PName.Text = ""
        End Try
    End Sub

    ' The name list opened from the box hides when the music list's tab takes the box's place.
    <Fact>
    Sub PlaylistName_ListHidesWhenThePaneGoes()
        Dim ac = PL.AutoCompleteプレイリスト名
        PL.Activate()
        PName.Focus()
        Raise(PName, "OnClick", EventArgs.Empty)
        Assert.True(ac.Visible)
        List.Activate()
        Assert.False(ac.Visible)
    End Sub

    ' A sort of the medley grid before any of its cells was clicked keeps the rows and stores no selection key.
    <Fact>
    Sub MedleySort_BeforeAnyClick()
        Songs("y.mp3", "x.mp3")
        Medley.グリッド選択行キー.Clear()
        MGrid.Sort(MGrid.Columns("ファイル名"), ComponentModel.ListSortDirection.Ascending)
        Assert.Equal({"x.mp3", "y.mp3"}, Segs.Select(Function(m) m.ファイル名))
    End Sub

    ' 行移動 in the playlist's menu moves the selected row before the row of the number given (設定).
    <Fact>
    Sub Playlist_MoveRow()
        Songs("m1.mp3", "m2.mp3", "m3.mp3")
        PName.Text = "mv_" & Guid.NewGuid.ToString("N")
        Save()
        Drop(0, 1, 2)
        PL.dgvPlayList.CurrentCell = PL.dgvPlayList.Rows(2).Cells("タイトル")
        PL.dgvPlayList.ClearSelection()
        PL.dgvPlayList.Rows(2).Selected = True
        Raise(PL.tsmi行移動, "OnClick", EventArgs.Empty)
        PL.FormContextMenuStripContents行移動設定.txt行移動設定.Value = 1
        Raise(PL.FormContextMenuStripContents行移動設定.btn行移動設定, "OnClick", EventArgs.Empty)
        Assert.Equal({"m3.mp3(1)", "m1.mp3(1)", "m2.mp3(1)"}, PRows)
    End Sub

    ' The "♪" cell takes the player's position when the player has the row's file open.
    <Fact>
    Sub NoteCell_TakesThePlayersPosition()
        Songs("n.mp3")
        Dim mp As Object = CObj(Main.frmDockミュージックプレイヤー.Player)(Main.frmDockミュージックプレイヤー.PIndex)
        Directory.CreateDirectory(Dir)
        File.WriteAllBytes(Segs(0).フォルダファイル名, {0})
        mp.Open(New Uri(Segs(0).フォルダファイル名))
        mp.Position = TimeSpan.FromSeconds(75)
        Click("メドレー開始時間設定", 0)
        mp.Close()
        WaitMerge()
        Assert.Equal("00:01:15", Segs(0).メドレー開始時間)
    End Sub

End Class
