Imports System.IO
Imports DataAccess
Imports MusicPlayerMedley
Imports Repository
Imports SystemCommon
Imports Xunit

' Backup export and import through the panes of the one main window, against the database stand-in.
' Each pair: the exported file, imported after the table changed, gives back the same rows; a text in a number
' column refuses the whole file and the table stays as it was.
Public Class BackupJobsTests

    Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "bk_" & Guid.NewGuid.ToString("N"))).FullName & "/"

    Shared Function T(ParamArray cells As String()) As String
        Return String.Join(vbTab, cells)
    End Function

    Shared Function Write(name As String, ParamArray lines As String()) As String
        File.WriteAllLines(Dir & name, lines)
        Return name
    End Function

    ' Every row of a table as text, sorted.
    Shared Function Rows(table As String) As List(Of String)
        Return Query(Of Object)("SELECT * FROM " & table).Select(Function(r) String.Join("|", CType(r, IDictionary(Of String, Object)).Values)).OrderBy(Function(s) s, StringComparer.Ordinal).ToList
    End Function

    ' Runs an export or import, answering its questions (and any error box) with OK.
    Shared Function Run(Of R)(f As Func(Of String, R), name As String) As R
        Dim ret As R = Nothing
        Answer(DialogResult.OK, Sub() ret = f(name))
        Return ret
    End Function

    Shared Sub RoundTrip(table As String, export As Func(Of String, Boolean), import As Func(Of String, Dictionary(Of String, Boolean)), other As String)
        Dim before = Rows(table)
        Assert.NotEmpty(before)
        Assert.True(Run(export, "exp_" & table & ".csv"))
        Assert.True(Run(import, other)("更新結果"))
        Assert.NotEqual(before, Rows(table))
        Assert.True(Run(import, "exp_" & table & ".csv")("更新結果"))
        Assert.Equal(before, Rows(table))
    End Sub

    Shared Sub Refused(table As String, import As Func(Of String, Dictionary(Of String, Boolean)), name As String)
        Dim before = Rows(table)
        Assert.False(Run(import, name)("データ型不正チェック"))
        Assert.Equal(before, Rows(table))
    End Sub

    ' From the main window's backup menu: the export writes under <CWD>\BackUp\CsvData (backslash paths
    ' work with MONO_IOMAP=all), the import (replace) reads the files back and the lists are as they were.
    <Fact>
    Sub Menu_ExportThenImportReplace()
        Dim tables = {"T_ミュージック", "T_ミュージックメドレー", "T_アートメドレー", "M_グリッド列設定"}
        Dim backup = Environment.CurrentDirectory & "/BackUp", existed = Directory.Exists(backup)
        ' The export writes what the panes hold: first they are read from the database (as after an import).
        Answer(DialogResult.OK, Sub()
                                    Main.frmDockミュージックリスト.SetData_ミュージックリスト_データベース()
                                    Main.frmDockミュージックメドレー設定.SetData_メドレー設定リスト_データベース()
                                    Main.frmDockアートメドレー設定.SetData_アートメドレーリスト_データベース()
                                End Sub)
        Dim before = tables.Select(AddressOf Rows).ToList
        Try
            Answer(DialogResult.OK, Sub() Raise(Main.tsmiエクスポート, "OnClick", EventArgs.Empty))
            Assert.True(File.Exists(backup & "/CsvData/" & CM_Const.PATH.CSVDATA.T_ミュージックリスト.ファイル名))
            Assert.True(File.Exists(backup & "/CsvData/" & CM_Const.PATH.CSVDATA.M_グリッド列設定.ファイル名))
            Assert.True(File.Exists(backup & "/CsvData/" & CM_Const.PATH.CSVDATA.T_AutoComplete.プレイリスト.ファイル名))
            Answer(DialogResult.OK, Sub() Raise(Main.tsmiインポート_入替, "OnClick", EventArgs.Empty))
            Assert.Equal(before, tables.Select(AddressOf Rows).ToList)
        Finally
            If Not existed Then Directory.Delete(backup, True)
        End Try
    End Sub

    <Fact>
    Sub MusicFolder_ExportImport()
        Const H As String = "フォルダ状態区分" & vbTab & "フォルダパス"
        Main.Activate() ' the database setting, as the program starts
        Using f As New F0002ミュージックフォルダ
            Dim imp = Function(n As String) f.Import_ミュージックフォルダ(Dir, n)
            ' A folder saved with its × state is exported too.
            Assert.True(Run(imp, Write("mf1.csv", H, T("", "/bk/a"), T("×", "/bk/b")))("更新結果"))
            RoundTrip("T_ミュージックフォルダ", Function(n) f.Export_ミュージックフォルダ(Dir, n), imp, Write("mf2.csv", H, T("", "/bk/c")))
            ' The state is at most 2 Shift_JIS bytes.
            Refused("T_ミュージックフォルダ", imp, Write("mf3.csv", H, T("", "/bk/d"), T("abc", "/bk/e")))
        End Using
    End Sub

    <Fact>
    Sub MusicList_ExportImport()
        Const H As String = "ファイル名	フォルダパス	ファイル状態区分	並び順標準	並び順	ランダム値	再生数	タイトル	年"
        Dim L = Main.frmDockミュージックリスト
        Dim imp = Function(n As String) L.Import_ミュージックリスト(Dir, n, CM_Const.ImportMode.入替)
        Assert.True(Run(imp, Write("ml1.csv", H, T("a.mp3", "/bk", "", "1", "2", "3", "4", "曲A", "2001"), T("b.mp3", "/bk", "", "2", "1", "0", "0", "曲B", "")))("更新結果"))
        Answer(DialogResult.OK, AddressOf L.SetData_ミュージックリスト_データベース)
        RoundTrip("T_ミュージック", Function(n) L.Export_ミュージックリスト(Dir, n), imp, Write("ml2.csv", H, T("c.mp3", "/bk", "", "1", "1", "0", "0", "C", "")))
        Refused("T_ミュージック", imp, Write("ml3.csv", H, T("d.mp3", "/bk", "", "1", "1", "0", "0", "D", ""), T("e.mp3", "/bk", "", "2", "2", "0", "X", "E", "")))
        ' Add mode: a new song follows the pane's list in 並び順標準.
        Assert.True(Run(Function(n) L.Import_ミュージックリスト(Dir, n, CM_Const.ImportMode.追加), Write("ml4.csv", H, T("n.mp3", "/bk", "", "1", "1", "0", "0", "N", "")))("更新結果"))
        Assert.Equal(3, Query(Of MD_T_ミュージック)("SELECT * FROM T_ミュージック WHERE ファイル名 = 'n.mp3'").Single.並び順標準)
    End Sub

    ' リスト名 is read from the playlist row (T_プレイリスト); these rows belong to none, so theirs is empty.
    <Fact>
    Sub MedleySettings_ExportImport()
        Const H As String = "リストID	リスト名	ファイル名	フォルダパス	ファイル重複枝番	メドレー番号	メドレー開始時間	メドレー終了時間	フェードインフラグ	フェードアウトフラグ	再生開始遅延	再生速度	使用可否"
        Dim M = Main.frmDockミュージックメドレー設定
        Dim imp = Function(n As String) M.Import_ミュージックメドレー設定(Dir, n, CM_Const.ImportMode.入替)
        Assert.True(Run(imp, Write("md1.csv", H, T("1", "", "a.mp3", "/bk", "0", "1", "00:00:01", "00:00:05", "True", "False", "0", "1", "True")))("更新結果"))
        Answer(DialogResult.OK, AddressOf M.SetData_メドレー設定リスト_データベース)
        RoundTrip("T_ミュージックメドレー", Function(n) M.Export_ミュージックメドレー設定(Dir, n), imp, Write("md2.csv", H, T("2", "", "b.mp3", "/bk", "0", "1", "", "", "False", "False", "", "", "False")))
        Refused("T_ミュージックメドレー", imp, Write("md3.csv", H, T("X", "bk3", "c.mp3", "/bk", "0", "1", "", "", "False", "False", "", "", "False")))
        ' Add mode keeps the pane's rows and numbers each added row after its list's last medley (a list with none: 1).
        Assert.True(Run(Function(n) M.Import_ミュージックメドレー設定(Dir, n, CM_Const.ImportMode.追加), Write("md4.csv", H, T("1", "", "c.mp3", "/bk", "0", "7", "", "", "False", "False", "", "", "True"), T("9", "", "d.mp3", "/bk", "0", "7", "", "", "False", "False", "", "", "True")))("更新結果"))
        Assert.Equal({"a.mp3 1", "c.mp3 2", "d.mp3 1"}, Query(Of MD_T_ミュージックメドレー)("SELECT * FROM T_ミュージックメドレー").Select(Function(r) r.ファイル名 & " " & r.メドレー番号).OrderBy(Function(x) x))
    End Sub

    ' The playlist names' input history: the import replaces the pane's own entries; the export writes the pane's list.
    <Fact>
    Sub PlaylistNames_ExportImport()
        Const H As String = "コントロールID	リストID	内容	順序	選択回数", ID As String = "プレイリスト.txtプレイリスト名"
        Dim P = Main.frmDockプレイリスト
        Dim imp = Function(n As String) P.Import_AutoComplete_プレイリスト(Dir, n)
        Assert.True(Run(imp, Write("ac1.csv", H, T(ID, "1", "bk名A", "1", "0"), T(ID, "2", "bk名B", "2", "3")))("更新結果"))
        Assert.Equal({"bk名A|1|0", "bk名B|2|3"}, Query(Of UserControl.MD_T_AutoComplete)("SELECT * FROM T_AutoComplete WHERE コントロールID = '" & ID & "'").Select(Function(a) a.内容 & "|" & a.順序 & "|" & a.選択回数).OrderBy(Function(s) s))
        P.SetData_AutoComplete()
        RoundTrip("T_AutoComplete", Function(n) P.Export_AutoComplete_プレイリスト(Dir, n), imp, Write("ac2.csv", H, T(ID, "1", "bk名C", "1", "0")))
        Refused("T_AutoComplete", imp, Write("ac3.csv", H, T(ID, "1", "bk名C", "1", "0"), T(ID, "2", "bk名D", "X", "0")))
        Assert.False(Run(imp, "none.csv")("ファイル存在チェック"))
    End Sub

    ' No import: the artwork list is written with a BOM into a folder the export creates.
    <Fact>
    Sub Artwork_Export()
        Dim A = Main.frmDockアートワーク, keep = A.lstArtWorkAll
        Try
            A.lstArtWorkAll = New SortableBindingList(Of ET_アートワーク)({New ET_アートワーク With {.ファイル名 = "a.mp3", .フォルダパス = "/bk", .アートID = 2, .アート番号 = 3, .アートINDEX = 4, .アートタイプ = "jpg"}}.ToList)
            Assert.True(Run(Function(n) A.Export_アートワーク(Dir & "aw/", n), "aw.csv"))
            Assert.Equal(&HEF, File.ReadAllBytes(Dir & "aw/aw.csv")(0))
            Assert.Equal({T("ファイル名", "フォルダパス", "アートID", "アート番号", "アートINDEX", "アートタイプ"), T("a.mp3", "/bk", "2", "3", "4", "jpg"), ""}, File.ReadAllLines(Dir & "aw/aw.csv"))
        Finally
            A.lstArtWorkAll = keep
        End Try
    End Sub

    <Fact>
    Sub ArtMedleySettings_ExportImport()
        Const H As String = "ファイル名	フォルダパス	アートID	アートINDEX	メドレー番号	メドレー開始時間	メドレー開始時間ミリ秒	メドレー終了時間	使用可否"
        Dim F = Main.frmDockアートメドレー設定
        Dim imp = Function(n As String) F.Import_アートメドレー設定(Dir, n, CM_Const.ImportMode.入替)
        Assert.True(Run(imp, Write("am1.csv", H, T("a.mp3", "/bk", "1", "0", "1", "00:00:01", "500", "00:00:03", "True")))("更新結果"))
        Answer(DialogResult.OK, AddressOf F.SetData_アートメドレーリスト_データベース)
        RoundTrip("T_アートメドレー", Function(n) F.Export_アートメドレー設定(Dir, n), imp, Write("am2.csv", H, T("b.mp3", "/bk", "2", "0", "1", "", "", "", "False")))
        Refused("T_アートメドレー", imp, Write("am3.csv", H, T("c.mp3", "/bk", "X", "0", "1", "", "", "", "False")))
        ' Add mode: a row with the key of a pane row (file, medley, index, start) replaces it, other rows are kept.
        Assert.True(Run(Function(n) F.Import_アートメドレー設定(Dir, n, CM_Const.ImportMode.追加), Write("am4.csv", H, T("a.mp3", "/bk", "5", "0", "1", "00:00:01", "500", "00:00:04", "True"), T("d.mp3", "/bk", "6", "0", "1", "", "", "", "True")))("更新結果"))
        Assert.Equal({"a.mp3 5", "d.mp3 6"}, Query(Of MD_T_アートメドレー)("SELECT * FROM T_アートメドレー").Select(Function(r) r.ファイル名 & " " & r.アートID).OrderBy(Function(x) x))
    End Sub

    ' Add mode merges into the registered rows (kept); replace mode asks and replaces the table.
    <Fact>
    Sub GridColumns_ExportImport()
        Const H As String = "グリッド名	項目名	列順	列幅	表示"
        Main.Activate() ' the database setting, as the program starts
        Dim da As New DA_SQLServer With {.パラメータ_接続文字列 = Nothing}
        da.DBConnectionOpen()
        Dim rp As New RP_M_グリッド列設定 With {.DA_SQLServer = da}
        Dim before = Rows("M_グリッド列設定")
        Assert.True(Run(Function(n) rp.Import_M_グリッド列設定(Dir, n, CM_Const.ImportMode.追加, rp.Find().ToList), Write("gc1.csv", H, T("bkGrid", "列A", "1", "80", "True")))("更新結果"))
        Assert.Equal(before.Count + 1, Rows("M_グリッド列設定").Count)
        ' Add mode with no list given keeps the registered rows as well.
        Assert.True(Run(Function(n) rp.Import_M_グリッド列設定(Dir, n), Write("gc0.csv", H, T("bkGrid", "列Z", "1", "80", "True")))("更新結果"))
        Assert.Equal(before.Count + 2, Rows("M_グリッド列設定").Count)
        Dim imp = Function(n As String) rp.Import_M_グリッド列設定(Dir, n, CM_Const.ImportMode.入替)
        RoundTrip("M_グリッド列設定", Function(n) rp.Export_M_グリッド列設定(Dir, n), imp, Write("gc2.csv", H, T("bkGrid", "列B", "2", "60", "False")))
        Refused("M_グリッド列設定", imp, Write("gc3.csv", H, T("bkGrid", "列C", "1", "60", "True"), T("bkGrid", "列D", "2", "X", "True")))
    End Sub

End Class
