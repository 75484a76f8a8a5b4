Imports System.Drawing.Imaging
Imports System.IO
Imports MusicPlayerMedley
Imports Repository
Imports Xunit

' F0007 and F0008 jobs through the program's windows, on small MP3 files made here, each with one
' picture in its tags, registered as a music folder and read into the music list.
Public Class ArtworkJobsTests

    Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "art_" & Guid.NewGuid.ToString("N"))).FullName
    Shared Loaded As Boolean

    ReadOnly Art As F0007アートワーク = Main.frmDockアートワーク
    ReadOnly Medley As F0008アートメドレー設定 = Main.frmDockアートメドレー設定
    ReadOnly MusicGrid As DataGridView = Main.frmDockミュージックリスト.dgvMusicList

    ' A png of one colour, w x h.
    Shared Function Png(name As String, color As Color, Optional w As Integer = 8, Optional h As Integer = 6) As String
        Dim p = Path.Combine(Dir, name)
        Using b As New Bitmap(w, h)
            Using g = Graphics.FromImage(b) : g.Clear(color) : End Using
            b.Save(p, ImageFormat.Png)
        End Using
        Return p
    End Function

    Shared Function Px(p As TagLib.IPicture) As Integer
        Return New Bitmap(New MemoryStream(p.Data.Data)).GetPixel(1, 1).ToArgb
    End Function

    Shared Function Pictures(name As String) As TagLib.IPicture()
        Using t = TagLib.File.Create(Path.Combine(Dir, name))
            Return t.Tag.Pictures
        End Using
    End Function

    ' Registers the folder and re-reads the music list once; sets アートワーク登録機能 as the settings screen saves it.
    Sub Load(Optional value As String = "使用する")
        ' F0008's merge resumes after its Await on the window thread, as under Application.Run; with xunit's context it
        ' resumed on pool threads and refreshed the grid beside the window thread (libgdiplus then corrupted its heap).
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        If Not Loaded Then
            For Each name In {"a.mp3", "b.mp3", "c.mp3", "d.mp3", "e.mp3", "f.mp3"}
                Mp3(Dir, name, picture:=Png("red.png", Color.Red))
            Next
            RegisterFolder(Dir)
            Main.frmDockミュージックリスト.Reflesh_ミュージックリストの読込フォルダを再読込み()
            Loaded = True
        End If
        Main.lstオプション.Single(Function(o) o.項目名 = "アートワーク" AndAlso o.キー = "アートワーク登録機能").値 = value
        Art.SetData_機能解除フラグ_アートワーク保存機能()
    End Sub

    ' Selects these songs' rows as clicks do; both windows show them (their Paint step).
    Sub SelectSong(ParamArray names As String())
        Dim rows = CType(MusicGrid.DataSource, IList(Of ET_ミュージックリスト)).ToList
        Dim idx = names.Select(Function(n) rows.FindIndex(Function(m) m.フォルダパス = Dir AndAlso m.ファイル名 = n)).ToList
        MusicGrid.CurrentCell = MusicGrid.Rows(idx(0)).Cells("タイトル")
        MusicGrid.ClearSelection()
        idx.ForEach(Sub(i) MusicGrid.Rows(i).Selected = True)
        Raise(Art.btn標準値, "OnClick", EventArgs.Empty)
        Art.SetData_アートワークリスト_From_MusicList(MusicGrid.DataSource, MusicGrid.SelectedRows)
        Medley.SetData_アートメドレーリスト_From_MusicList(MusicGrid.DataSource, MusicGrid.SelectedRows)
        Settle()
    End Sub

    ' F0008 merges on a worker thread: wait until none is pending and its window-thread rest has run.
    Sub Settle()
        Dim count = GetType(F0008アートメドレー設定).GetField("threadCount_Merge_アートメドレー全曲リスト", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        For n = 1 To 250
            Application.DoEvents()
            Threading.Thread.Sleep(20)
            If CInt(count.GetValue(Nothing)) = 0 AndAlso n > 20 Then Exit For
        Next
    End Sub

    Function ArtRows(name As String) As List(Of ET_アートワーク)
        Return Art.lstArtWorkSel.Where(Function(r) r.ファイル名 = name AndAlso r.フォルダパス = Dir).ToList
    End Function

    Function Saved(name As String) As List(Of MD_T_アートワーク)
        Return Query(Of MD_T_アートワーク)("SELECT * FROM T_アートワーク").Where(Function(r) r.ファイル名 = name AndAlso r.フォルダパス = Dir).OrderBy(Function(r) r.アート番号).ToList
    End Function

    Function Row(name As String, no As Integer) As Integer
        Return Art.lstArtWorkSel.ToList.FindIndex(Function(r) r.ファイル名 = name AndAlso r.フォルダパス = Dir AndAlso r.アート番号 = no)
    End Function

    ' "アート追加" adds an empty row after the song's picture; a picture set on it is written into the file's
    ' tags and T_アートワーク, and the list shows both pictures numbered 1, 2. A type is first chosen in the row's
    ' TYPE combo; the first picture's combo then opens on that picture's own type, so left unchanged it keeps it.
    Sub AddPicture(name As String, color As Color, Optional file As String = Nothing, Optional type As String = Nothing)
        Dim grid = Art.dgvArtWork
        grid.CurrentCell = grid.Rows(Row(name, ArtRows(name).Max(Function(r) r.アート番号))).Cells("アート番号")
        Raise(grid, "OnCellClick", New DataGridViewCellEventArgs(grid.Columns("アート追加").Index, grid.CurrentRow.Index))
        Dim i = Art.lstArtWorkSel.ToList.FindIndex(Function(r) r.ファイル名 = name AndAlso r.フォルダパス = Dir AndAlso r.アートINDEX = -1)
        If type IsNot Nothing Then
            Dim first = Art.lstArtWorkSel(Row(name, 1)), was = first.アートタイプ
            grid.CurrentCell = grid.Rows(i).Cells("アートタイプ")
            grid.BeginEdit(True)
            CType(grid.EditingControl, ComboBox).SelectedValue = type
            grid.EndEdit()
            grid.CurrentCell = grid.Rows(Row(name, 1)).Cells("アートタイプ")
            grid.BeginEdit(True)
            grid.EndEdit()
            Assert.Equal({type, was}, {Art.lstArtWorkSel(i).アートタイプ, first.アートタイプ})
        End If
        Art.SetData_アートワーク画像(If(file, Png("pic.png", color, 12, 10)), i)
    End Sub

    <Fact>
    Sub SetPicture_StoredInTagsAndTableAndShown()
        Load()
        SelectSong("a.mp3")
        Assert.Equal(0, Assert.Single(ArtRows("a.mp3")).アートINDEX)
        AddPicture("a.mp3", Color.Blue, type:="4")
        Assert.Equal(2, Pictures("a.mp3").Length)
        ' The chosen type and the PNG's MIME type are written with the picture.
        Assert.Equal({"BackCover", "image/png"}, {Pictures("a.mp3")(1).Type.ToString, Pictures("a.mp3")(1).MimeType})
        Assert.Equal({1, 2}, ArtRows("a.mp3").Select(Function(r) r.アート番号))
        Assert.Equal(Color.Blue.ToArgb, CType(ArtRows("a.mp3").Single(Function(r) r.アート番号 = 2).アートワーク, Bitmap).GetPixel(1, 1).ToArgb)
        Assert.Equal({0, 1}, Saved("a.mp3").Select(Function(r) r.アートINDEX))
        ' Loaded again from the database, the song shows the same two pictures.
        Art.SetData_アートワークリスト_データベース()
        SelectSong("b.mp3") : SelectSong("a.mp3")
        Assert.Equal(Saved("a.mp3").Select(Function(r) r.アートID), ArtRows("a.mp3").Select(Function(r) r.アートID))
    End Sub

    ' Selected pictures are written as <song>.png, <song>(1).png; a relative folder writes nothing.
    <Fact>
    Sub Export_WritesImageFiles()
        Load()
        SelectSong("b.mp3")
        AddPicture("b.mp3", Color.Green)
        Dim grid = Art.dgvArtWork
        grid.ClearSelection()
        ArtRows("b.mp3").ForEach(Sub(r) grid.Rows(Art.lstArtWorkSel.IndexOf(r)).Selected = True)
        Dim box = Art.txtアート画像出力フォルダ
        box.Text = "relative\out"
        Raise(Art.btn一括出力_アート画像出力フォルダ, "OnClick", EventArgs.Empty)
        Assert.False(Directory.Exists("relative"))
        box.Text = Path.Combine(Dir, "out")
        Raise(Art.btn一括出力_アート画像出力フォルダ, "OnClick", EventArgs.Empty)
        Assert.Equal({"b(1).png", "b.png"}, Directory.GetFiles(Path.Combine(Dir, "out")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Using img = Image.FromFile(Path.Combine(Dir, "out", "b(1).png"))
            Assert.Equal(New Size(12, 10), img.Size)
        End Using
    End Sub

    ' A row dropped above another rewrites the file's picture order and renumbers アート番号; deleting a
    ' picture (OK) takes it out of the file and the table and renumbers the rest; Cancel deletes nothing.
    <Fact>
    Sub ReorderAndDelete_ChangeArtNumbers()
        Load()
        SelectSong("c.mp3")
        AddPicture("c.mp3", Color.Blue)
        Dim ids = ArtRows("c.mp3").Select(Function(r) r.アートID).ToList
        ' Row 2 dragged and dropped on row 1, made current first so that the grid scrolls it into view.
        Art.Activate() : Application.DoEvents()
        Dim grid = Art.dgvArtWork
        grid.CurrentCell = grid.Rows(Row("c.mp3", 1)).Cells("アート番号")
        Dim rc = grid.GetCellDisplayRectangle(grid.Columns("アート番号").Index, Row("c.mp3", 1), False)
        Dim p = grid.PointToScreen(New Point(rc.X + 2, rc.Y + rc.Height \ 2))
        Raise(grid, "OnDragDrop", New DragEventArgs(New DataObject(GetType(DataGridViewRow).FullName, grid.Rows(Row("c.mp3", 2))), 0, p.X, p.Y, DragDropEffects.All, DragDropEffects.None))
        Assert.Equal({ids(1), ids(0)}, Saved("c.mp3").Select(Function(r) r.アートID))
        Assert.Equal(Color.Blue.ToArgb, Px(Pictures("c.mp3")(0)))
        grid.ClearSelection()
        grid.Rows(Row("c.mp3", 1)).Selected = True
        Answer(DialogResult.Cancel, Sub() Art.RowDelete_メドレー設定リスト選択行削除())
        Assert.Equal(2, Saved("c.mp3").Count)
        Answer(DialogResult.OK, Sub() Art.RowDelete_メドレー設定リスト選択行削除())
        Dim rest = Assert.Single(Saved("c.mp3"))
        Assert.Equal({ids(0), 1, 0}, {rest.アートID, rest.アート番号, rest.アートINDEX})
        Assert.Equal(Color.Red.ToArgb, Px(Assert.Single(Pictures("c.mp3"))))
    End Sub

    ' "♪": with the player holding the row's file, a click on ♪ takes the player's position as the start time.
    <Fact>
    Sub NoteCell_TakesThePlayersPosition()
        Load()
        SelectSong("b.mp3")
        Dim grid = Medley.dgvArtMedley
        Dim j = MedleyRow("b.mp3")
        Raise(MusicGrid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, MusicGrid.CurrentRow.Index))
        Raise(Main.frmDockミュージックプレイヤー.btn一時停止, "OnClick", EventArgs.Empty)
        Dim mp As Object = CObj(Main.frmDockミュージックプレイヤー.Player)(Main.frmDockミュージックプレイヤー.PIndex)
        Try
            mp.Position = TimeSpan.FromMilliseconds(500)
            grid.CurrentCell = grid.Rows(j).Cells("メドレー開始時間設定")
            MoveTo(grid, j, "メドレー開始時間設定")
            Raise(grid, "OnClick", EventArgs.Empty)
            Settle()
        Finally
            Main.frmDockミュージックプレイヤー.Play_停止()
        End Try
        Dim row0 = Medley.lstArtMedleyAll.First(Function(m) m.フォルダパス = Dir AndAlso m.ファイル名 = "b.mp3")
        Assert.Equal("00:00:00.500", row0.メドレー開始時間 & "." & row0.メドレー開始時間ミリ秒)
    End Sub

    ' The default row (first picture, 0 to the song's length) and a row added under it,
    ' given the second picture in the picker and a start time, are saved and come back after a reload.
    <Fact>
    Sub ArtMedleyRow_AddedTimedSaved_ComesBack()
        Load()
        SelectSong("d.mp3")
        AddPicture("d.mp3", Color.Blue)
        SelectSong("a.mp3") : SelectSong("d.mp3")
        Dim grid = Medley.dgvArtMedley
        Dim mine = Function() Medley.lstArtMedleySel.Where(Function(r) r.フォルダパス = Dir AndAlso r.ファイル名 = "d.mp3").ToList
        Assert.Equal("00:00:01", Assert.Single(mine()).メドレー終了時間)
        grid.CurrentCell = grid.Rows(Medley.lstArtMedleySel.IndexOf(mine()(0))).Cells("ファイル名")
        Medley.AddRow_アートメドレー追加()
        Settle()
        Dim added = mine()(1)
        Dim i = Medley.lstArtMedleySel.IndexOf(added)
        ' The picker lists F0007's pictures of the song; choosing the second sets the row's アートINDEX.
        Medley.SetData_Dgvアートワーク選択リスト(added.フォルダファイル名)
        Dim picks = CType(Medley.Dgvアートワーク選択リスト.DataGridView.DataSource, IList(Of ET_アートワーク選択リスト))
        Assert.Equal({1, 2}, picks.Select(Function(p) p.アート番号))
        Medley.Dgvアートワーク選択リスト_選択元RowIndex = i
        Medley.Dgvアートワーク選択リスト_選択(1)
        Settle()
        Assert.Equal(1, added.アートINDEX)
        ' A start time typed with 5 ms (in the cell's numeric editor) is kept as "005".
        grid.Rows(i).Cells("メドレー開始時間").Value = "00:00:00"
        grid.CurrentCell = grid.Rows(i).Cells("メドレー開始時間ミリ秒")
        grid.BeginEdit(True)
        CType(grid.EditingControl, NumericUpDown).Value = 5
        grid.EndEdit()
        Settle()
        Assert.True(Main.frmDockアートメドレー設定.UpDate_アートメドレー設定())
        Medley.SetData_アートメドレーリスト_データベース()
        Dim back = Medley.lstArtMedleyAll.Where(Function(r) r.フォルダパス = Dir AndAlso r.ファイル名 = "d.mp3").ToList
        Assert.Equal({"0|000", "1|005"}, back.Select(Function(r) r.アートINDEX & "|" & r.メドレー開始時間ミリ秒))
        ' Played, the song shows the first picture, and the artwork timer switches to the second from 5 ms on.
        SelectSong("d.mp3")
        Raise(MusicGrid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, MusicGrid.CurrentRow.Index))
        Dim shown = Function() CType(Main.frmDockミュージックプレイヤー.picアートワーク.Image, Bitmap).GetPixel(1, 1).ToArgb
        Wait(500, Function() shown() = Color.Blue.ToArgb)
        Assert.Equal(Color.Blue.ToArgb, shown())
    End Sub

    ' After an edit has copied a row's times into its _入力前値 columns ('00:00:00'), selecting its song
    ' with another still refreshes the pane, with no error box.
    <Fact>
    Sub ArtMedley_RefreshAfterAnEdit()
        Load()
        SelectSong("b.mp3")
        Dim grid = Medley.dgvArtMedley
        grid.CurrentCell = grid.Rows(0).Cells("メドレー開始時間")
        grid.BeginEdit(True)
        grid.EditingControl.Text = "00:00:00"
        grid.EndEdit()
        Settle()
        Assert.Equal(0, Answer(DialogResult.OK, Sub() SelectSong("b.mp3", "c.mp3")))
        Assert.Equal({"b.mp3", "c.mp3"}, Medley.lstArtMedleySel.Select(Function(r) r.ファイル名).Distinct)
    End Sub

    ' With アートワーク登録機能 "使用しない" the add and drag columns are hidden, the type is read-only and
    ' delete does nothing (no prompt).
    <Fact>
    Sub FlagOff_NoEditing()
        Load("使用しない")
        Try
            SelectSong("e.mp3")
            Dim grid = Art.dgvArtWork
            Assert.False(grid.Columns("アート追加").Visible Or grid.Columns("ドラッグアンドドロップ").Visible)
            Assert.True(grid.Columns("アートタイプ").ReadOnly)
            grid.ClearSelection()
            grid.Rows(Row("e.mp3", 1)).Selected = True
            Art.RowDelete_メドレー設定リスト選択行削除()
            Assert.Single(ArtRows("e.mp3"))
            Assert.Single(Pictures("e.mp3"))
        Finally
            Load()
        End Try
        Assert.True(Art.dgvArtWork.Columns("アート追加").Visible)
    End Sub

    ' A song loaded in the player keeps its pictures (the notice is shown instead).
    <Fact>
    Sub SetPicture_RefusedWhileInPlayer()
        Load()
        SelectSong("e.mp3")
        Raise(MusicGrid, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, MusicGrid.CurrentRow.Index))
        Raise(Art.dgvArtWork, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
        Art.SetData_アートワーク画像(Png("pic.png", Color.Blue), Row("e.mp3", 1))
        Assert.Equal(Color.Red.ToArgb, Px(Assert.Single(Pictures("e.mp3"))))
    End Sub

    ' Only the first N selected songs (the display limit) are shown.
    <Fact>
    Sub DisplayLimit_KeepsFirstSongs()
        Load()
        SelectSong("a.mp3", "b.mp3")
        Assert.NotEmpty(ArtRows("b.mp3"))
        Art.txtアートワーク表示上限数.Text = "1"
        Art.SetData_アートワークリスト_From_MusicList(MusicGrid.DataSource, MusicGrid.SelectedRows)
        Dim first = CType(MusicGrid.DataSource, IList(Of ET_ミュージックリスト)).First(Function(m) m.フォルダパス = Dir AndAlso {"a.mp3", "b.mp3"}.Contains(m.ファイル名)).ファイル名
        Assert.Equal({first}, Art.lstArtWorkSel.Select(Function(r) r.ファイル名).Distinct)
        ' A blank limit, as while it is being typed, limits nothing.
        Art.txtアートワーク表示上限数.Text = ""
        Art.SetData_アートワークリスト_From_MusicList(MusicGrid.DataSource, MusicGrid.SelectedRows)
        Assert.Equal(2, Art.lstArtWorkSel.Select(Function(r) r.ファイル名).Distinct.Count)
    End Sub

    ' A save after every entry is gone leaves T_アートワーク empty.
    <Fact>
    Sub Save_WithNoEntriesLeftEmptiesTheTable()
        Load()
        Dim keep = Art.lstArtWorkAll
        Try
            Art.lstArtWorkAll = New SystemCommon.SortableBindingList(Of ET_アートワーク)({New ET_アートワーク With {.ファイル名 = "z.mp3", .フォルダパス = Dir, .アートID = 1, .アート番号 = 1, .アートタイプ = "3"}}.ToList)
            Assert.True(Art.UpDate_メドレー設定(False))
            Assert.NotEmpty(Query(Of MD_T_アートワーク)("SELECT * FROM T_アートワーク"))
            Art.lstArtWorkAll = New SystemCommon.SortableBindingList(Of ET_アートワーク)
            Assert.True(Art.UpDate_メドレー設定(False))
            Assert.Empty(Query(Of MD_T_アートワーク)("SELECT * FROM T_アートワーク"))
        Finally
            Art.lstArtWorkAll = keep
            Art.UpDate_メドレー設定(False)
        End Try
    End Sub

    ' An art medley merge that fails (no full list) gives its count back, so later merges still run.
    <Fact>
    Sub ArtMedleyMerge_CountGivenBackAfterAFailure()
        Load()
        Dim keep = Medley.lstArtMedleyAll
        Medley.lstArtMedleyAll = Nothing
        Medley.Merge_アートメドレー全曲リスト()
        Medley.lstArtMedleyAll = keep
        Settle()
        Assert.Equal(0, CInt(GetType(F0008アートメドレー設定).GetField("threadCount_Merge_アートメドレー全曲リスト", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)))
    End Sub

    ' Among several selected rows: a click on another selected row's 使用可否 flips that row. The grid raises Click
    ' before MouseUp, and holds back a press on a selected row (for a drag) until then.
    <Fact>
    Sub UseToggle_ClickAmongSelectedRows()
        Load()
        SelectSong("b.mp3", "c.mp3")
        Dim grid = Medley.dgvArtMedley, j = MedleyRow("c.mp3"), Used = Function() Medley.lstArtMedleySel.Select(Function(r) r.使用可否).ToList
        grid.CurrentCell = grid.Rows(MedleyRow("b.mp3")).Cells("使用可否")
        grid.SelectAll()
        Dim was = Used()
        MoveTo(grid, j, "使用可否", MouseButtons.Left)
        Raise(grid, "OnClick", EventArgs.Empty) : Raise(grid, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Settle()
        Assert.Equal(was.Select(Function(u, i) u Xor i = j), Used())
    End Sub

    ' "処理方法を選択" changes nothing; the split choice numbers メドレー番号 1, 2, … across the selected songs
    ' and splits each song's length over its rows' start times.
    <Fact>
    Sub BulkProcessing_RenumbersMedleyNumbers()
        Load()
        SelectSong("a.mp3", "b.mp3")
        Dim grid = Medley.dgvArtMedley
        grid.CurrentCell = grid.Rows(MedleyRow("a.mp3")).Cells("ファイル名")
        Medley.AddRow_アートメドレー追加()
        Dim combo = Medley.cmbアートメドレー一括処理
        Medley.lstArtMedleySel.ToList.ForEach(Sub(r) r.メドレー番号 = 7)
        grid.SelectAll()
        combo.SelectedIndex = 0
        Raise(Medley.btnアートメドレー一括処理, "OnClick", EventArgs.Empty)
        Assert.All(Medley.lstArtMedleySel, Sub(r) Assert.Equal(7, r.メドレー番号))
        combo.SelectedIndex = 1
        Raise(Medley.btnアートメドレー一括処理, "OnClick", EventArgs.Empty)
        Settle()
        Assert.Equal(Enumerable.Range(1, Medley.lstArtMedleySel.Count), Medley.lstArtMedleySel.OrderBy(Function(r) r.メドレー番号).Select(Function(r) r.メドレー番号))
        ' a.mp3 (1 s) has two rows: they start at 0 and 0.5 s.
        Assert.Equal({"00:00:00.000", "00:00:00.500"}, Medley.lstArtMedleySel.Where(Function(r) r.ファイル名 = "a.mp3").OrderBy(Function(r) r.メドレー番号).Select(Function(r) r.メドレー開始時間 & "." & r.メドレー開始時間ミリ秒))
    End Sub

    ' The art-medley pane shown, and the index of the song's first row in it.
    Function MedleyRow(name As String) As Integer
        Medley.Activate() : Application.DoEvents()
        Return Medley.lstArtMedleySel.ToList.FindIndex(Function(r) r.ファイル名 = name AndAlso r.フォルダパス = Dir)
    End Function

    ' The mouse moved over a cell, as the grid's MouseMove reports it; with a button, pressed and clicked there.
    Sub MoveTo(grid As DataGridView, row As Integer, column As String, Optional button As MouseButtons = MouseButtons.None)
        Dim rc = grid.GetCellDisplayRectangle(grid.Columns(column).Index, row, False)
        Dim e As New MouseEventArgs(button, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
        Raise(grid, "OnMouseMove", e)
        If button <> MouseButtons.None Then Raise(grid, "OnMouseDown", e) : Raise(grid, "OnMouseClick", e)
    End Sub

    ' Over a picture cell the 435x435 pop-up shows that picture and hides off it; a click on the picture
    ' closes it. In the art medley the pop-up follows the two アートワーク拡大表示 choices.
    <Fact>
    Sub HoverPopups_ShowThePicture()
        Load()
        SelectSong("f.mp3")
        Art.Activate() : Application.DoEvents()
        Dim grid = Art.dgvArtWork
        Dim i = Row("f.mp3", 1)
        MoveTo(grid, i, F0007アートワーク.Title)
        Dim pic = Art.FormContextMenuStripContents_Popupアートワーク.picアートワーク
        Assert.True(Art.FormContextMenuStrip_Popupアートワーク.Visible)
        Assert.Same(Art.lstArtWorkSel(i).アートワーク, pic.Image)
        Raise(pic, "OnClick", EventArgs.Empty)
        Assert.False(Art.FormContextMenuStrip_Popupアートワーク.Visible)
        MoveTo(grid, i, F0007アートワーク.Title)
        MoveTo(grid, i, "アート番号")
        Assert.False(Art.FormContextMenuStrip_Popupアートワーク.Visible)
        ' A two-frame GIF is shown through the animation, its frames counted.
        Dim gif = Path.Combine(Dir, "two.gif")
        File.WriteAllBytes(gif, Convert.FromBase64String("R0lGODlhAgACAPAAAP8AAAAAACH5BAAAAAAAIf8LTkVUU0NBUEUyLjADAQAAACwAAAAAAgACAAACAoRRACH5BAAAAAAALAAAAAACAAIAgAAA/wAAAAIChFEAOw=="))
        AddPicture("f.mp3", Color.Empty, gif)
        MoveTo(grid, Row("f.mp3", ArtRows("f.mp3").Count), F0007アートワーク.Title)
        Assert.True(Art.FormContextMenuStrip_Popupアートワーク.Visible)
        Dim anim = Art.FormContextMenuStripContents_Popupアートワーク.ArtWork_GifAnimetion
        Assert.Equal(2, anim.FrameCountMax)
        ' Its frames are drawn in their own colours (red, then blue), not see-through.
        For Each f In {0, 1}
            anim.ImgGifBitmap.SelectActiveFrame(anim.Dimension, f)
            Assert.Equal({Color.Red, Color.Blue}(f).ToArgb, anim.ImgGifBitmap.GetPixel(1, 1).ToArgb)
        Next
        ' Once it has played, the box keeps its last frame.
        Wait(3000, Function() Not anim.AnimationFlg)
        Assert.Equal(Color.Blue.ToArgb, CType(Art.FormContextMenuStripContents_Popupアートワーク.picアートワーク.Image, Bitmap).GetPixel(1, 1).ToArgb)
        Dim mgrid = Medley.dgvArtMedley
        Dim j = MedleyRow("f.mp3")
        Dim byArt = Medley.tsmiアートワーク拡大表示_アートワークのHover時
        byArt.Checked = False
        MoveTo(mgrid, j, "アートワーク")
        Assert.False(Medley.FormContextMenuStrip_Popupアートワーク.Visible)
        byArt.PerformClick()
        MoveTo(mgrid, j, "アートワーク")
        Assert.True(Medley.FormContextMenuStrip_Popupアートワーク.Visible)
        Assert.Same(Medley.lstArtMedleySel(j).アートワーク, Medley.FormContextMenuStripContents_Popupアートワーク.picアートワーク.Image)
        MoveTo(mgrid, j, "ファイル名")
        Assert.False(Medley.FormContextMenuStrip_Popupアートワーク.Visible)
        byArt.PerformClick()
    End Sub

    ' A click on 使用可否 flips it and merges it into the full list; the right-click pop-up sets it on every
    ' selected row.
    <Fact>
    Sub UseToggle_ClickAndBulk()
        Load()
        SelectSong("b.mp3", "c.mp3")
        Dim grid = Medley.dgvArtMedley
        Dim all = Function() Medley.lstArtMedleyAll.Where(Function(r) r.フォルダパス = Dir AndAlso {"b.mp3", "c.mp3"}.Contains(r.ファイル名)).Select(Function(r) r.使用可否).ToList
        Dim j = MedleyRow("b.mp3")
        Dim was = Medley.lstArtMedleySel(j).使用可否
        grid.CurrentCell = grid.Rows(j).Cells("使用可否")
        MoveTo(grid, j, "使用可否")
        Raise(grid, "OnClick", EventArgs.Empty)
        Settle()
        Assert.Equal(Not was, Medley.lstArtMedleySel(j).使用可否)
        Assert.Contains(Not was, all())
        grid.SelectAll()
        MoveTo(grid, j, "使用可否", MouseButtons.Right)
        Dim box = Medley.FormContextMenuStripContentsチェックボックス設定
        Assert.True(Medley.FormContextMenuStripチェックボックス設定.Visible)
        box.chkチェックボックス設定.Checked = False
        Raise(box.btnチェックボックス設定, "OnClick", EventArgs.Empty)
        Settle()
        Assert.False(Medley.FormContextMenuStripチェックボックス設定.Visible)
        Assert.All(Medley.lstArtMedleySel, Sub(r) Assert.False(r.使用可否))
        Assert.Equal({False}, all().Distinct)
    End Sub

    ' The Delete key asks first; Cancel keeps the selected art-medley row, OK removes it from both lists.
    <Fact>
    Sub DeleteKey_RemovesRowsAfterOk()
        Load()
        SelectSong("e.mp3")
        Dim grid = Medley.dgvArtMedley
        Dim mine = Function(l As IEnumerable(Of ET_アートメドレー設定)) l.Where(Function(r) r.フォルダパス = Dir AndAlso r.ファイル名 = "e.mp3").Count
        Dim j = MedleyRow("e.mp3")
        grid.CurrentCell = grid.Rows(j).Cells("メドレー追加")
        MoveTo(grid, j, "メドレー追加")
        Raise(grid, "OnClick", EventArgs.Empty)
        Settle()
        grid.ClearSelection()
        grid.Rows(j + 1).Selected = True
        Answer(DialogResult.Cancel, Sub() Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        Assert.Equal(2, mine(Medley.lstArtMedleySel))
        Answer(DialogResult.OK, Sub() Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        Settle()
        Assert.Equal(1, mine(Medley.lstArtMedleySel))
        Assert.Equal(1, mine(Medley.lstArtMedleyAll))
        ' Two rows added under the first one are numbered in row order, each number once.
        For n = 1 To 2
            grid.CurrentCell = grid.Rows(j).Cells("ファイル名")
            Medley.AddRow_アートメドレー追加()
        Next
        Assert.Equal({1, 2, 3}, Medley.lstArtMedleySel.Where(Function(r) r.フォルダパス = Dir AndAlso r.ファイル名 = "e.mp3").Select(Function(r) r.メドレー番号))
    End Sub

    ' The menu toggles the panel rows; すべて選択 selects every row; a right-click on the header opens the
    ' column pop-up, whose 設定 hides the columns unticked there.
    <Fact>
    Sub PanelsAndLayout()
        Load()
        SelectSong("a.mp3", "b.mp3")
        For Each f In {New With {.Form = CType(Art, Form), .Rows = Art.TableLayoutPanelBase.RowStyles, .Bulk = Art.tsmiアートワーク一括設定, .All = Art.tsmiすべて選択, .Grid = CType(Art.dgvArtWork, DataGridView)},
                       New With {.Form = CType(Medley, Form), .Rows = Medley.TableLayoutPanelBase.RowStyles, .Bulk = Medley.tsmiアートワーク一括設定, .All = Medley.tsmiすべて選択, .Grid = CType(Medley.dgvArtMedley, DataGridView)}}
            f.Form.Activate() : Application.DoEvents()
            f.Bulk.Checked = True
            Assert.True(f.Rows(1).Height >= 30)
            f.Bulk.Checked = False
            Assert.Equal(0, f.Rows(1).Height)
            f.Grid.ClearSelection()
            f.All.PerformClick()
            Assert.Equal(f.Grid.Rows.Count, f.Grid.SelectedRows.Count)
        Next
        Art.tsmi表示_アートワーク表示上限数.PerformClick()
        Assert.Equal(0, Art.TableLayoutPanelBase.RowStyles(2).Height)
        Art.tsmi表示_アートワーク表示上限数.PerformClick()
        Assert.True(Art.TableLayoutPanelBase.RowStyles(2).Height >= 36)
        Dim mgrid = Medley.dgvArtMedley
        MoveTo(mgrid, -1, "ファイル名", MouseButtons.Right)
        Assert.True(Medley.DgvSettingMusicMedley.Visible)
        Dim cols = CType(Medley.DgvSettingMusicMedley.DataGridView.DataSource, IList(Of ET_グリッド設定_表示非表示ソート順))
        cols.Single(Function(o) o.列ID = "メドレー番号").表示 = False
        ' 設定 clicked just inside its top edge (where the label hung over it): whatever is on top there takes the click.
        Dim panel = Medley.DgvSettingMusicMedley.PanelCtrlRowTop1, ok = panel.Controls.OfType(Of Button).Single(Function(b) b.Name.EndsWith("設定"))
        Raise(panel.GetChildAtPoint(New Point(ok.Left + ok.Width \ 2, ok.Top + 2)), "OnClick", EventArgs.Empty)
        Try
            Assert.False(mgrid.Columns("メドレー番号").Visible)
            Assert.True(mgrid.Columns("ファイル名").Visible)
        Finally
            mgrid.Columns("メドレー番号").Visible = True
        End Try
    End Sub

End Class
