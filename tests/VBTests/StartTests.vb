Imports MusicPlayerMedley
Imports Repository
Imports WeifenLuo.WinFormsUI.Docking
Imports Xunit

' The start as the application framework runs it: the splash F0000 saves its load gauge, the main form F0001
' creates every dock window and shows it in DockPanelMusicMain, with the options read from M_オプション.
Public Class StartTests

    <Fact>
    Sub MainForm_CreatesAndShowsEveryDockWindow_WithSeedOptions()
        Dim docks As DockContent() = {Main.frmDockミュージックリスト, Main.frmDockミュージックメドレー設定, Main.frmDockプレイリスト,
                                      Main.frmDockアートワーク, Main.frmDockアートメドレー設定, Main.frmDock歌詞ビュー}
        For Each d In docks
            Assert.Contains(d, Main.DockPanelMusicMain.Contents.Cast(Of DockContent))
        Next
        ' The player may have been swapped for the mini player by another test; the docked one stays in the panel.
        Assert.NotNull(Main.frmDockミュージックプレイヤー)
        Assert.Contains(Main.DockPanelMusicMain.Contents, Function(c) TypeOf c Is F0004ミュージックプレイヤー)
        For Each key In {"スプラッシュスクリーンロード時間", "txt歌詞データフォルダ", "アートワーク登録機能", "歌詞登録機能", "ファイルタグ登録機能"}
            Assert.Contains(Main.lstオプション, Function(o) o.キー = key)
        Next
    End Sub

    ' The splash's Load (as the framework shows it) steps its gauge against the stored working set, then stores
    ' the current one (the process's, which Mono gives; its Environment.WorkingSet is 0). Below the working set the loop
    ' ends at once; above it, it steps until the framework closes the splash, and then ends quietly.
    <Fact>
    Sub Splash_StoresItsLoadGauge()
        Main.Activate() ' the fixture points DataAccess at the database stand-in
        Dim Stored = Function() Query(Of MD_M_オプション)("SELECT * FROM M_オプション WHERE キー = 'スプラッシュスクリーンロード時間'").Single.値.ToString
        Dim rp As New RP_M_オプション With {.DA_SQLServer = New DataAccess.DA_SQLServer With {.パラメータ_接続文字列 = Nothing}}
        rp.DA_SQLServer.DBConnectionOpen()
        For Each start In {"2", "999999999999"}
            Dim lst = rp.Find(Nothing)
            lst.Single(Function(o) o.キー = "スプラッシュスクリーンロード時間").値 = start
            Dim tr = rp.DA_SQLServer.BeginTransaction
            rp.Delete_M_オプション(tr) : rp.Insert_BulkCopy_M_オプション(lst, tr) : tr.Commit()
            Dim splash As New F0000スプラッシュスクリーン
            splash.Show()
            Answer(DialogResult.OK,
                Sub()
                    Dim limit = Date.Now.AddSeconds(10)
                    Do While start <> "2" AndAlso Not splash.Message.Text.StartsWith("0%") AndAlso Date.Now < limit
                        Application.DoEvents() : Threading.Thread.Sleep(50)
                    Loop
                    splash.Dispose() ' as the framework closes it once the main form is shown
                    Do While Stored() = start AndAlso Date.Now < limit
                        Application.DoEvents() : Threading.Thread.Sleep(50)
                    Loop
                End Sub)
            Assert.InRange(CLng(Stored()), 3L, 999999999998L)
        Next
    End Sub

    ' The splash's right-aligned 公式サイト link, pressed in the middle of its box as the mouse does, opens the site
    ' through the browser stand-in (BROWSER_LOG).
    <Fact>
    Sub Splash_LinkOpensTheSite()
        Dim log = Environment.GetEnvironmentVariable("BROWSER_LOG"), url = "https://official-site.example/view/musicplayer"
        Using splash As New F0000スプラッシュスクリーン
            Dim link = splash.lnk公式サイト, m As New MouseEventArgs(MouseButtons.Left, 1, link.Width \ 2, link.Height \ 2, 0)
            Dim window = link.Handle ' the link lays out its text once it has a window
            Raise(link, "OnMouseDown", m) : Raise(link, "OnMouseUp", m)
        End Using
        Wait(10000, Function() IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Contains(url))
        Assert.Contains(url, IO.File.ReadAllLines(log))
    End Sub

End Class
