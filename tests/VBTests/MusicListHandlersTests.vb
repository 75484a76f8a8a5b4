Imports System.IO
Imports MusicPlayerMedley
Imports Repository
Imports SystemCommon
Imports Xunit

' The music list's joined handlers and the names joined in Import_ミュージックリスト's path, through the
' main window as the program starts it, against the database stand-in (MEDLEY_DB, see tests/run.sh).
Public Class MusicListHandlersTests

    Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "handlers_" & Guid.NewGuid.ToString("N"))).FullName & "/"

    ReadOnly List As F0003ミュージックリスト = Main.frmDockミュージックリスト
    ReadOnly Grid As DataGridView = List.dgvMusicList

    Shared Function Import(file As String, mode As CM_Const.ImportMode, result As DialogResult, ParamArray rows As String()) As Dictionary(Of String, Boolean)
        IO.File.WriteAllLines(Dir & file, {"ファイル名" & vbTab & "フォルダパス" & vbTab & "ファイル状態区分" & vbTab & "並び順標準" & vbTab & "並び順" & vbTab & "再生数"}.Concat(rows))
        Dim ret As Dictionary(Of String, Boolean) = Nothing
        Answer(result, Sub() ret = Main.frmDockミュージックリスト.Import_ミュージックリスト(Dir, file, mode))
        Return ret
    End Function

    ' Two rows bound to the music list, the first one selected.
    Sub Bind()
        List.lstMusicListAll = New SortableBindingList(Of ET_ミュージックリスト)({"a.mp3", "b.mp3"}.Select(Function(n, i) New ET_ミュージックリスト With {.ファイル名 = n, .フォルダパス = Dir.TrimEnd("/"c), .並び順 = i + 1, .並び順標準 = i + 1}).ToList)
        Grid.DataSource = List.lstMusicListAll
        Grid.CurrentCell = Grid.Rows(0).Cells("タイトル")
        Grid.ClearSelection()
        Grid.Rows(0).Selected = True
    End Sub

    Function Rows(dgv As DataGridView) As IEnumerable(Of String)
        Return CType(dgv.DataSource, SortableBindingList(Of ET_ミュージックリスト)).Select(Function(m) m.ファイル名)
    End Function

    ' IF_ShowDlgMsg(F9001_メッセージ出力.msgID, …) asks first; Cancel stops the import and is kept in glMsgResult.
    <Fact>
    Sub Import_CancelAtFirstQuestion()
        Dim ret = Import("cancel.txt", CM_Const.ImportMode.EditMode, DialogResult.Cancel, "x.mp3" & vbTab & "/x" & vbTab & "" & vbTab & "1" & vbTab & "1" & vbTab & "0")
        Assert.True(ret("キャンセル"))
        Assert.Equal(MsgBoxResult.Cancel, CM_Form.glMsgResult)
    End Sub

    ' Replace mode (EditMode) asks about the list by its title and replaces T_ミュージック; folders are added only
    ' for rows not marked missing "×".
    <Fact>
    Sub Import_ReplaceAddsFoldersOfPresentRowsOnly()
        Dim dirA = Directory.CreateDirectory(Dir & "A").FullName, dirB = Directory.CreateDirectory(Dir & "B").FullName
        Try
            Dim ret = Import("replace.txt", CM_Const.ImportMode.EditMode, DialogResult.OK,
                             "a.mp3" & vbTab & dirA & vbTab & "" & vbTab & "1" & vbTab & "1" & vbTab & "3",
                             "b.mp3" & vbTab & dirB & vbTab & "×" & vbTab & "2" & vbTab & "2" & vbTab & "0")
            Assert.Equal("更新結果=True", String.Join(",", ret.Select(Function(k) k.Key & "=" & k.Value)))
            Assert.Equal({"a.mp3", "b.mp3"}, Query(Of MD_T_ミュージック)("SELECT * FROM T_ミュージック ORDER BY 並び順").Select(Function(m) m.ファイル名))
            Dim folders = Query(Of MD_T_ミュージックフォルダ)("SELECT * FROM T_ミュージックフォルダ").Select(Function(f) f.フォルダパス).ToList
            Assert.Contains(dirA, folders)
            Assert.DoesNotContain(dirB, folders)
        Finally
            List.UpDate_ミュージックリスト()   ' the table back to the pane's list for the other tests
        End Try
    End Sub

    ' A file that cannot be read is logged at the error level.
    <Fact>
    Sub Import_UnreadableFileIsLoggedAsError()
        IO.File.WriteAllText(Dir & "locked.txt", "")
        Dim before = LogText().Length
        Using lock As New FileStream(Dir & "locked.txt", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Dim ret As Dictionary(Of String, Boolean) = Nothing
            Answer(DialogResult.OK, Sub() ret = List.Import_ミュージックリスト(Dir, "locked.txt"))
            Assert.False(ret("Exception"))
        End Using
        Assert.Matches("\[ ERROR \] \[\d+\]", LogText().Substring(before))
    End Sub

    <Fact>
    Sub DeleteKey_RemovesTheSelectedRowOnlyAfterOk()
        Bind()
        Answer(DialogResult.Cancel, Sub() Raise(Grid, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        Assert.Equal({"a.mp3", "b.mp3"}, Rows(Grid))
        Answer(DialogResult.OK, Sub() Raise(Grid, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        Assert.Equal({"b.mp3"}, List.lstMusicListAll.Select(Function(m) m.ファイル名))
        Assert.Equal({"b.mp3"}, Rows(Grid))
    End Sub

    ' Releasing the mouse (or a key) on the grid hands the selection to the medley settings pane.
    <Fact>
    Sub MouseUp_MedleyPaneFollowsTheSelection()
        Bind()
        Dim label = Main.frmDockミュージックメドレー設定.lblアクティブリスト
        Main.frmDockミュージックメドレー設定.Activate()
        label.Text = ""
        Raise(Grid, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.StartsWith(" 設定対象：", label.Text)
    End Sub

    ' On a grid that matches neither cached list, a typed play count still reaches the row, and ファイル名をタイトルへ
    ' 設定 ends without an error of its own (each missing file answers with its own box).
    <Fact>
    Sub GridMatchingNeitherList_PlayCountAndTitleStillRun()
        Bind()
        List.lstMusicListSel = New SortableBindingList(Of ET_ミュージックリスト)
        Dim shown = New SortableBindingList(Of ET_ミュージックリスト)({"x.mp3", "y.mp3", "z.mp3"}.Select(Function(n, i) New ET_ミュージックリスト With {.ファイル名 = n, .フォルダパス = Dir.TrimEnd("/"c), .並び順 = i + 1}).ToList)
        Grid.DataSource = shown
        Grid.CurrentCell = Grid.Rows(0).Cells("タイトル") : Grid.ClearSelection() : Grid.Rows(0).Selected = True
        Dim pop = List.FormContextMenuStripContents再生数設定, box = pop.txt数値設定
        pop.SetControls_数値設定("再生数", 0, Grid.Font)
        box.Text = "2"
        Answer(DialogResult.OK, Sub() List.ControlsKeyDown_再生数設定(box, box, New KeyEventArgs(Keys.Enter)))
        Assert.Equal(2, shown(0).再生数)
        Answer(DialogResult.OK, Sub() Raise(List.tsmiファイル名をタイトルへ設定, "OnClick", EventArgs.Empty))
    End Sub

    ' プレイリストへ追加 adds the selection to the playlist named in the playlist pane, saves it and counts it in the
    ' status bar; an unregistered name adds nothing.
    <Fact>
    Sub AddToPlaylist_OnlyForARegisteredName()
        Dim pl = Main.frmDockプレイリスト, name = pl.txtプレイリスト名, add = List.tsmiプレイリストへ追加
        Bind()
        name.Text = "未登録"
        Raise(add, "OnClick", EventArgs.Empty)
        Assert.Empty(Rows(pl.dgvPlayList))
        Answer(DialogResult.OK, Sub() Raise(pl.btn保存, "OnClick", EventArgs.Empty))
        name.Text = ""
        name.Text = "未登録"
        Raise(add, "OnClick", EventArgs.Empty)
        Assert.Equal({"a.mp3"}, Rows(pl.dgvPlayList))
        Assert.Equal("プレイリスト：1曲", Main.tsslblプレイリスト.Text)
        Assert.Equal({"a.mp3"}, Query(Of MD_T_プレイリスト)("SELECT * FROM T_プレイリスト WHERE リスト名 = N'未登録'").Select(Function(m) m.ファイル名))
        name.Text = ""
    End Sub

End Class
