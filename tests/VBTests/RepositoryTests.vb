Imports System.Data
Imports System.Text
Imports Repository
Imports SystemCommon
Imports Xunit

' Repository (004): the base class's SQL literal, the entities' computed members, the table-type
' columns the entities give once the repository removes its display columns, and the option
' repository against the database tests/run.sh starts (MEDLEY_DB).
Public Class RepositoryTests

    <Theory>
    <InlineData("abc", "N'abc'")>
    <InlineData("O'Neil''s", "N'O''Neil''''s'")>
    <InlineData("", "N''")>
    <InlineData(Nothing, "N''")>
    <InlineData(0, "N'0'")>
    Public Sub DBConvStr_QuotesAndDoublesQuotes(value As Object, expected As String)
        Assert.Equal(expected, New RP_T_ミュージックフォルダ().DBConvStr(value))
    End Sub

    <Fact>
    Public Sub ComputedMembers_JoinPathAndShowBranchNumber()
        Dim ml As New ET_ミュージックリスト With {.フォルダパス = "D:\Music", .ファイル名 = "a.mp3", .ファイル重複枝番 = 2}
        Assert.Equal("D:\Music\a.mp3", ml.フォルダファイル名)
        Assert.Equal("D:\Music\a.mp3", ml.FullPath)
        Assert.Equal("(2)", ml.ファイル重複枝番表示)
        Assert.Equal("(0)", New ET_ミュージックリスト().ファイル重複枝番表示)
        Dim mm As New ET_ミュージックメドレー設定 With {.フォルダパス = "E:\M", .ファイル名 = "b.flac", .ファイル重複枝番 = "3"}
        Assert.Equal("E:\M\b.flac", mm.フォルダファイル名)
        Assert.Equal("(3)", mm.ファイル重複枝番表示)
        Assert.Equal("F:\c.mp3", New ET_アートワーク With {.フォルダパス = "F:", .ファイル名 = "c.mp3"}.フォルダファイル名)
        Assert.Equal("F:\d.mp3", New ET_アートメドレー設定 With {.フォルダパス = "F:", .ファイル名 = "d.mp3"}.フォルダファイル名)
    End Sub

    <Fact>
    Public Sub FileTagInput_SetsTheNamedTagOnly()
        Dim ml As New ET_ミュージックリスト
        ml.SET_ファイルタグ設定_入力値("ジャンル", "Jazz")
        Assert.Equal("Jazz", ml.ジャンル)
        Assert.Throws(Of ArgumentException)(Sub() ml.SET_ファイルタグ設定_入力値("ファイル名", "x"))
    End Sub

    Private Shared ReadOnly Tags As String() = {"長さ", "ビットレート", "更新日時", "作成日時", "サイズ", "アルバム", "ジャンル", "タイトル",
        "作成者", "作曲者", "アルバムアーティスト", "トラック番号", "年", "コメント", "コーデック", "周波数"}

    ' Removes the display columns as the RP_ methods do, then returns "name:type" per column.
    Private Shared Function Columns(dt As DataTable, ParamArray removed As String()) As String()
        For Each name In removed
            If dt.Columns.Contains(name) Then dt.Columns.Remove(name)
        Next
        Return dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName & ":" & c.DataType.Name).ToArray()
    End Function

    <Fact>
    Public Sub MusicListTable_HasTheColumnsOfItsTableType()
        Dim expected = {"リストID:Int32", "リスト名:String", "リスト曲ID:Int32", "ファイル重複枝番:Int32", "ファイル名:String", "フォルダパス:String",
            "ファイル状態区分:String", "並び順標準:Int32", "並び順:Int32", "ランダム値:Int32", "再生数:Int32"}.
            Concat(Tags.Select(Function(t) t & ":String")).ToArray()
        Dim lst As New List(Of ET_ミュージックリスト) From {New ET_ミュージックリスト With {.再生数 = 4}}
        ' True (playlist merge, F0006) removes six columns by name; False (the other screens) leaves only settable ones.
        Dim dtAll = CM_Utility.Convert_IListToDataTable(lst, True)
        Assert.Equal(expected, Columns(dtAll, "ENTITY_NAME", "ユーザー定義テーブル型名", "ファイル重複枝番表示", "ファイル状態表示", "フォルダファイル名", "ドラッグアンドドロップ"))
        Assert.Equal(4, dtAll.Rows(0)("再生数"))
        Assert.Equal(expected, Columns(CM_Utility.Convert_IListToDataTable(lst, False), "ファイル状態表示", "ドラッグアンドドロップ"))
    End Sub

    <Fact>
    Public Sub OtherEntityTables_HaveTheColumnsOfTheirTableTypes()
        Dim medley = {"ファイル状態区分:String", "並び順:Int32", "曲全長時間:String", "メドレー開始時間_入力前値:String", "メドレー開始時間設定:String",
            "メドレー終了時間_入力前値:String", "メドレー終了時間設定:String", "メドレー追加:String", "編集中:Boolean", "リストID:Int32", "リスト名:String",
            "ファイル名:String", "フォルダパス:String", "ファイル重複枝番:String", "メドレー番号:Int32", "メドレー開始時間:String", "メドレー終了時間:String",
            "フェードインフラグ:Boolean", "フェードアウトフラグ:Boolean", "再生開始遅延:String", "再生速度:String", "使用可否:Boolean"}
        Dim mm As New List(Of ET_ミュージックメドレー設定) From {New ET_ミュージックメドレー設定}
        Assert.Equal(medley, Columns(CM_Utility.Convert_IListToDataTable(mm, True), "ENTITY_NAME", "ユーザー定義テーブル型名", "ファイル重複枝番表示", "フォルダファイル名", "ファイル状態表示"))
        Assert.Equal(medley, Columns(CM_Utility.Convert_IListToDataTable(mm, False), "ファイル状態表示"))

        Dim artMedley = {"ファイル状態区分:String", "並び順:Int32", "曲全長時間:String", "メドレー開始時間_入力前値:String", "メドレー開始時間ミリ秒_入力前値:String",
            "メドレー開始時間設定:String", "メドレー終了時間_入力前値:String", "メドレー終了時間設定:String", "メドレー追加:String", "編集中:Boolean",
            "ファイル名:String", "フォルダパス:String", "アートID:Int32", "アートINDEX:Int32", "メドレー番号:Int32", "メドレー開始時間:String",
            "メドレー開始時間ミリ秒:String", "メドレー終了時間:String", "使用可否:Boolean"}
        Assert.Equal(artMedley, Columns(CM_Utility.Convert_IListToDataTable(New List(Of ET_アートメドレー設定) From {New ET_アートメドレー設定}, False), "FileTag", "アートワーク", "ファイル状態表示"))

        Dim artWork = {"編集中:Boolean", "削除フラグ:Boolean", "ファイル名:String", "フォルダパス:String", "アートID:Int32", "アート番号:Int32", "アートINDEX:Int32", "アートタイプ:String"}
        Assert.Equal(artWork, Columns(CM_Utility.Convert_IListToDataTable(New List(Of ET_アートワーク) From {New ET_アートワーク}, False), "FileTag", "アート追加", "ドラッグアンドドロップ"))
    End Sub

    <Fact>
    Public Sub Options_SavedWholeAndFoundByItem()
        Dim cs = Environment.GetEnvironmentVariable("MEDLEY_DB")
        Assert.False(String.IsNullOrEmpty(cs), "MEDLEY_DB is not set: run the tests with tests/run.sh")
        Using da As New DataAccess.DA_SQLServer
            da.パラメータ_接続文字列 = New StringBuilder(cs)
            da.DBConnectionOpen()
            Dim rp As New RP_M_オプション With {.DA_SQLServer = da}
            Dim trans = da.BeginTransaction()
            Try
                rp.Delete_M_オプション(trans)
                Dim saved As New List(Of MD_M_オプション) From {
                    New MD_M_オプション With {.項目名 = "全般", .キー = "スプラッシュスクリーンロード時間", .値 = "0"},
                    New MD_M_オプション With {.項目名 = "歌詞ビュー", .キー = "歌詞登録機能", .値 = "使用する"}}
                Assert.Equal(2, rp.Insert_BulkCopy_M_オプション(saved, trans))
                Assert.Equal(2, rp.Find(Nothing, trans).Count)
                Dim found = rp.Find(New Dictionary(Of String, String) From {{"項目名", "歌詞ビュー"}}, trans)
                Assert.Equal("使用する", Assert.Single(found).値)
            Finally
                trans.Rollback()
            End Try
        End Using
    End Sub

End Class
