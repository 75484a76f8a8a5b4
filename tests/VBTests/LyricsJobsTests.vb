Imports MusicPlayerMedley
Imports Xunit

' The lyrics view's jobs through the lyrics window the start creates, on small MP3 files with lyrics
' made by ProgramFixture.Mp3. Saving is switched on as the settings screen saves it (歌詞ビュー / 歌詞登録機能).
Public Class LyricsJobsTests

    ReadOnly V As F0009歌詞ビュー = Main.frmDock歌詞ビュー

    ' The settings screen's save: the option row takes the radio button's text, then the view re-reads it.
    Sub SaveOption(use As Boolean)
        Dim rdo As RadioButton = If(use, Main.frm設定.rdo歌詞の登録機能_使用する, Main.frm設定.rdo歌詞の登録機能_使用しない)
        Main.lstオプション.Single(Function(o) o.項目名 = "歌詞ビュー" AndAlso o.キー = "歌詞登録機能").値 = rdo.Text
        V.SetData_機能解除フラグ_歌詞保存機能()
    End Sub

    ' With 再生中曲の歌詞表示 off, the selected music-list song's title and lyrics are shown, read-only while saving is off.
    <Fact>
    Sub SelectedSong_ShowsItsLyrics()
        Mp3(PlayerJobsTests.Dir, "y1.mp3", 80, "first line")
        PlayerJobsTests.Bind(0, "y1.mp3")
        Try
            V.chk再生中曲の歌詞表示.Checked = False
            Assert.Equal("first line", V.txt歌詞.Text)
            Assert.Equal("t_y1.mp3", V.txtファイル名.Text)
            Assert.True(V.txt歌詞.ReadOnly)
        Finally
            V.chk再生中曲の歌詞表示.Checked = True
        End Try
    End Sub

    <Fact>
    Sub SaveButton_WritesEditedLyricsIntoTheFile()
        Dim file = Mp3(PlayerJobsTests.Dir, "y2.mp3", 80, "old")
        PlayerJobsTests.Bind(0, "y2.mp3")
        Try
            SaveOption(True)
            V.chk再生中曲の歌詞表示.Checked = False
            Assert.False(V.txt歌詞.ReadOnly)
            V.txt歌詞.Text = "new words"
            Raise(V.btn保存, "OnClick", EventArgs.Empty)
            Using f = TagLib.File.Create(file)
                Assert.Equal("new words", f.Tag.Lyrics)
            End Using
            ' A save that fails (the file is gone) says so in a message box.
            IO.File.Delete(file)
            Assert.Equal(1, Answer(DialogResult.OK, Sub() Raise(V.btn保存, "OnClick", EventArgs.Empty)))
        Finally
            V.chk再生中曲の歌詞表示.Checked = True
            SaveOption(False)
        End Try
    End Sub

    ' The player's timer step hides the save button while the player holds the selected file, and shows it otherwise
    ' only while saving is switched on.
    <Fact>
    Sub SaveButton_HidesWhileThePlayerHoldsTheFile()
        Mp3(PlayerJobsTests.Dir, "y3.mp3", 80)
        Dim l = PlayerJobsTests.Bind(0, "y3.mp3")
        Dim p = Main.frmDockミュージックプレイヤー
        V.Activate()
        Try
            SaveOption(True)
            V.chk再生中曲の歌詞表示.Checked = False
            Assert.True(V.btn保存.Visible)
            p.SetData_アクティブリスト(F0003ミュージックリスト.Title, l, 0)
            p.Play_再生()
            Wait(100)
            Assert.False(V.btn保存.Visible)
            p.Play_停止()
            Wait(100)
            Assert.True(V.btn保存.Visible)
            SaveOption(False)
            V.chk再生中曲の歌詞表示.Checked = False
            Wait(100)
            Assert.False(V.btn保存.Visible)
        Finally
            V.chk再生中曲の歌詞表示.Checked = True
            SaveOption(False)
            p.Play_再生()
        End Try
    End Sub

    ' The menu opened on txt歌詞 cuts and pastes there, though another control had the focus. SendKeys types into
    ' the active window: the main window gets the X focus as a desktop gives it.
    <Fact>
    Sub TextMenu_CutsAndPastesInTheBoxItWasOpenedOn()
        Dim box = V.txt歌詞, d = XOpenDisplay(IntPtr.Zero)
        XSetInputFocus(d, Main.Handle, 1, IntPtr.Zero) : XCloseDisplay(d)
        Dim use = Sub(item As ToolStripMenuItem)
                      V.chk再生中曲の歌詞表示.Focus()
                      Raise(box, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                      item.PerformClick()
                      V.ContextMenuStrip1.Close()
                      Application.DoEvents()
                  End Sub
        Try
            SaveOption(True)
            V.chk再生中曲の歌詞表示.Checked = False
            box.Text = "abc def"
            box.Select(4, 3)
            use(V.tsmi切り取り)
            Assert.Equal("abc ", box.Text)
            box.Select(0, 0)
            use(V.tsmi貼り付け)
            Assert.Equal("defabc ", box.Lines(0)) ' Mono's paste adds a line end
        Finally
            V.chk再生中曲の歌詞表示.Checked = True
            SaveOption(False)
        End Try
    End Sub

    Declare Function XOpenDisplay Lib "libX11" (n As IntPtr) As IntPtr
    Declare Function XSetInputFocus Lib "libX11" (d As IntPtr, w As IntPtr, r As Integer, t As IntPtr) As Integer
    Declare Function XCloseDisplay Lib "libX11" (d As IntPtr) As Integer

End Class
