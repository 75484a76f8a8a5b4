' Reads, merges, deletes, bulk-inserts and truncates rows of the T_プレイリスト table, all through the
' shared DA_SQLServer helper and an optional transaction that is passed straight through. Find
' joins playlist rows to T_ミュージック by folder path and file name, and fills in a per-file duplicate
' number where none is stored. Find_PlayListAll_Merge strips display-only columns from two caller
' tables, sends both as table-valued parameters and full-joins them, so that edited values
' override the full list wherever both sides have a row. Query, delete and truncate failures are
' shown in a message box and turned into Nothing or -1, while bulk-insert failures are rethrown.
Imports System.Text

Public Class RP_T_プレイリスト
    Inherits RP_ベース

    ''' <summary>
    ''' 検索
    ''' </summary>
    Public Function Find(
        Optional trans As IDbTransaction = Nothing
        ) As SystemCommon.SortableBindingList(Of ET_ミュージックリスト)

        ' *************
        ' * SQL({0})を作成する
        ' *************
        Dim sql As New System.Text.StringBuilder
        sql.Clear()
        sql.AppendLine("SELECT")
        ' Builds the full path as folder, backslash, file name; for example folder 'X' and file
        ' 'a.mp3' give 'X\a.mp3'.
        sql.AppendLine("    CONCAT( TPL.フォルダパス, '\' ")
        sql.AppendLine("           ,TPL.ファイル名) AS フォルダファイル名")
        sql.AppendLine("   ,TPL.リストID")
        sql.AppendLine("   ,TPL.リスト名")
        sql.AppendLine("   ,TPL.リスト曲ID")
        sql.AppendLine("   ,TPL.ファイル名")
        sql.AppendLine("   ,TPL.フォルダパス")
        ' A null or empty stored branch number is replaced by a generated one. Rows with the same
        ' list ID, list name, file and folder are numbered in リスト曲ID order, so one file placed
        ' three times in a list gets '(1)', '(2)' and '(3)'. Every row of the group counts toward
        ' the numbering, including rows that keep their stored value.
        sql.AppendLine("   ,CASE WHEN ISNULL( TPL.ファイル重複枝番, '' ) = '' THEN ")
        sql.AppendLine("              CONCAT( '(' ")
        sql.AppendLine("                     ,ROW_NUMBER() OVER(PARTITION BY  TPL.リストID")
        sql.AppendLine("                                                     ,TPL.リスト名")
        sql.AppendLine("                                                     ,TPL.ファイル名")
        sql.AppendLine("                                                     ,TPL.フォルダパス")
        sql.AppendLine("                                            ORDER BY  TPL.リストID")
        sql.AppendLine("                                                     ,TPL.リスト名")
        sql.AppendLine("                                                     ,TPL.リスト曲ID")
        sql.AppendLine("                                                     ,TPL.ファイル名")
        sql.AppendLine("                                                     ,TPL.フォルダパス)")
        sql.AppendLine("                     ,')' ")
        sql.AppendLine("                    ) ")
        sql.AppendLine("         ELSE ")
        sql.AppendLine("              TPL.ファイル重複枝番")
        sql.AppendLine("    END  AS ファイル重複枝番")
        sql.AppendLine("   ,TPL.ファイル状態区分")
        sql.AppendLine("   ,TPL.並び順標準")
        sql.AppendLine("   ,TPL.並び順")
        sql.AppendLine("   ,TPL.ランダム値")
        sql.AppendLine("   ,TPL.再生数")
        sql.AppendLine("   ,TML.長さ")
        sql.AppendLine("   ,TML.ビットレート")
        sql.AppendLine("   ,TML.更新日時")
        sql.AppendLine("   ,TML.作成日時")
        sql.AppendLine("   ,TML.サイズ")
        sql.AppendLine("   ,TML.アルバム")
        sql.AppendLine("   ,TML.ジャンル")
        sql.AppendLine("   ,TML.タイトル")
        sql.AppendLine("   ,TML.作成者")
        sql.AppendLine("   ,TML.作曲者")
        sql.AppendLine("   ,TML.アルバムアーティスト")
        sql.AppendLine("   ,TML.トラック番号")
        sql.AppendLine("   ,TML.年")
        sql.AppendLine("   ,TML.コメント")
        sql.AppendLine("   ,TML.コーデック")
        sql.AppendLine("   ,TML.周波数")
        sql.AppendLine("FROM")
        sql.AppendLine("    T_プレイリスト AS TPL ")
        ' The inner join drops any playlist row whose file has no T_ミュージック row with the same file
        ' name and folder path, so it never shows up in the result.
        sql.AppendLine("INNER JOIN")
        sql.AppendLine("    T_ミュージック AS TML ")
        sql.AppendLine("    ON  TML.ファイル名   = TPL.ファイル名")
        sql.AppendLine("    AND TML.フォルダパス = TPL.フォルダパス")
        ' Rows come back grouped by list and, within each list, in 並び順 order; callers receive them
        ' in this order.
        sql.AppendLine("ORDER BY")
        sql.AppendLine("    TPL.リストID ASC ")
        sql.AppendLine("   ,TPL.並び順 ASC ")

        Try
            ' *************
            ' * SQL({0})実行
            ' *************
            Dim lstData As IEnumerable = DA_SQLServer.ExecuteQuery(Of ET_ミュージックリスト)(DA_SQLServer.connection, _
                                                                                          sql.ToString, _
                                                                                          Nothing, _
                                                                                          trans)


            ' When the helper returns Nothing, the result is an empty list. A non-null result must
            ' really be an IList; if the cast fails, control goes to the Catch block.
            If IsNothing(lstData) = False Then
                Return New SystemCommon.SortableBindingList(Of ET_ミュージックリスト)(CType(lstData, IList(Of ET_ミュージックリスト)))
            Else
                Return New SystemCommon.SortableBindingList(Of ET_ミュージックリスト)
            End If
        Catch ex As Exception
            ' After the message box the method returns Nothing, so callers have to handle Nothing
            ' as well as an empty list.
            MsgBox(String.Format("[{0}]{1}" & vbCrLf & "{2}", Err.Number, ex.Message, ex.StackTrace))
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Merges the full list with the edited selection and returns one row per key. Both DataTables
    ''' are changed in place: the six named columns must exist in each, or Columns.Remove throws
    ''' before the Try and the exception reaches the caller. The columns that remain are what is
    ''' sent as TYPE_ET_ミュージックリスト, so they have to line up with that table type.
    ''' </summary>
    Public Function Find_PlayListAll_Merge(dtMusicListAll As DataTable,
                                           dtMusicListSel As DataTable,
                                           Optional trans As IDbTransaction = Nothing
                                           ) As SystemCommon.SortableBindingList(Of ET_ミュージックリスト)
        '不要な列を削除↓
        dtMusicListSel.Columns.Remove("ENTITY_NAME")
        dtMusicListSel.Columns.Remove("ユーザー定義テーブル型名")

        dtMusicListSel.Columns.Remove("ファイル重複枝番表示")
        dtMusicListSel.Columns.Remove("ファイル状態表示")
        dtMusicListSel.Columns.Remove("フォルダファイル名")
        dtMusicListSel.Columns.Remove("ドラッグアンドドロップ")

        dtMusicListAll.Columns.Remove("ENTITY_NAME")
        dtMusicListAll.Columns.Remove("ユーザー定義テーブル型名")

        dtMusicListAll.Columns.Remove("ファイル重複枝番表示")
        dtMusicListAll.Columns.Remove("ファイル状態表示")
        dtMusicListAll.Columns.Remove("フォルダファイル名")
        dtMusicListAll.Columns.Remove("ドラッグアンドドロップ")

        ' Both views are sorted on the same five columns that the FULL JOIN below uses as its key.
        dtMusicListSel.DefaultView.Sort = "リストID ,フォルダパス ,ファイル名 ,ファイル重複枝番 ,リスト曲ID"
        dtMusicListAll.DefaultView.Sort = "リストID ,フォルダパス ,ファイル名 ,ファイル重複枝番 ,リスト曲ID"

        ' *************
        ' * SQL({0})を作成する
        ' *************
        Dim sql As New System.Text.StringBuilder
        sql.Clear()
        sql.AppendLine("SELECT")
        ' Every output column follows the same rule. If the full-list row has a non-empty file
        ' name, the edited value is used, falling back to the full-list value when that edited
        ' column is null; otherwise the edited value is used. A row found only in the full list
        ' therefore gives full-list values. A row found only in the edited table gives edited
        ' values. A matched row gives edited values except where an edited column is null.
        sql.AppendLine("    IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.リストID")
        sql.AppendLine("                ,TMLA.リストID)")
        sql.AppendLine("        ,TMLE.リストID")
        sql.AppendLine("       )   AS リストID")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.リスト名")
        sql.AppendLine("                ,TMLA.リスト名)")
        sql.AppendLine("        ,TMLE.リスト名")
        sql.AppendLine("       )   AS リスト名")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.リスト曲ID")
        sql.AppendLine("                ,TMLA.リスト曲ID)")
        sql.AppendLine("        ,TMLE.リスト曲ID")
        sql.AppendLine("       )   AS リスト曲ID")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.ファイル重複枝番")
        sql.AppendLine("                ,TMLA.ファイル重複枝番)")
        sql.AppendLine("        ,TMLE.ファイル重複枝番")
        sql.AppendLine("       )   AS ファイル重複枝番")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.ファイル名")
        sql.AppendLine("                ,TMLA.ファイル名)")
        sql.AppendLine("        ,TMLE.ファイル名")
        sql.AppendLine("       )   AS ファイル名")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.フォルダパス")
        sql.AppendLine("                ,TMLA.フォルダパス)")
        sql.AppendLine("        ,TMLE.フォルダパス")
        sql.AppendLine("       )   AS フォルダパス")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.ファイル状態区分")
        sql.AppendLine("                ,TMLA.ファイル状態区分)")
        sql.AppendLine("        ,TMLE.ファイル状態区分")
        sql.AppendLine("       )   AS ファイル状態区分")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.並び順標準")
        sql.AppendLine("                ,TMLA.並び順標準)")
        sql.AppendLine("        ,TMLE.並び順標準")
        sql.AppendLine("       )   AS 並び順標準")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.並び順")
        sql.AppendLine("                ,TMLA.並び順)")
        sql.AppendLine("        ,TMLE.並び順")
        sql.AppendLine("       )   AS 並び順")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.ランダム値")
        sql.AppendLine("                ,TMLA.ランダム値)")
        sql.AppendLine("        ,TMLE.ランダム値")
        sql.AppendLine("       )   AS ランダム値")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.再生数")
        sql.AppendLine("                ,TMLA.再生数)")
        sql.AppendLine("        ,TMLE.再生数")
        sql.AppendLine("       )   AS 再生数")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.長さ")
        sql.AppendLine("                ,TMLA.長さ)")
        sql.AppendLine("        ,TMLE.長さ")
        sql.AppendLine("       )   AS 長さ")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.ビットレート")
        sql.AppendLine("                ,TMLA.ビットレート)")
        sql.AppendLine("        ,TMLE.ビットレート")
        sql.AppendLine("       )   AS ビットレート")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.更新日時")
        sql.AppendLine("                ,TMLA.更新日時)")
        sql.AppendLine("        ,TMLE.更新日時")
        sql.AppendLine("       )   AS 更新日時")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.作成日時")
        sql.AppendLine("                ,TMLA.作成日時)")
        sql.AppendLine("        ,TMLE.作成日時")
        sql.AppendLine("       )   AS 作成日時")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.サイズ")
        sql.AppendLine("                ,TMLA.サイズ)")
        sql.AppendLine("        ,TMLE.サイズ")
        sql.AppendLine("       )   AS サイズ")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.アルバム")
        sql.AppendLine("                ,TMLA.アルバム)")
        sql.AppendLine("        ,TMLE.アルバム")
        sql.AppendLine("       )   AS アルバム")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.ジャンル")
        sql.AppendLine("                ,TMLA.ジャンル)")
        sql.AppendLine("        ,TMLE.ジャンル")
        sql.AppendLine("       )   AS ジャンル")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.タイトル")
        sql.AppendLine("                ,TMLA.タイトル)")
        sql.AppendLine("        ,TMLE.タイトル")
        sql.AppendLine("       )   AS タイトル")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.作成者")
        sql.AppendLine("                ,TMLA.作成者)")
        sql.AppendLine("        ,TMLE.作成者")
        sql.AppendLine("       )   AS 作成者")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.作曲者")
        sql.AppendLine("                ,TMLA.作曲者)")
        sql.AppendLine("        ,TMLE.作曲者")
        sql.AppendLine("       )   AS 作曲者")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.アルバムアーティスト")
        sql.AppendLine("                ,TMLA.アルバムアーティスト)")
        sql.AppendLine("        ,TMLE.アルバムアーティスト")
        sql.AppendLine("       )   AS アルバムアーティスト")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.トラック番号")
        sql.AppendLine("                ,TMLA.トラック番号)")
        sql.AppendLine("        ,TMLE.トラック番号")
        sql.AppendLine("       )   AS トラック番号")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.年")
        sql.AppendLine("                ,TMLA.年)")
        sql.AppendLine("        ,TMLE.年")
        sql.AppendLine("       )   AS 年")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.コメント")
        sql.AppendLine("                ,TMLA.コメント)")
        sql.AppendLine("        ,TMLE.コメント")
        sql.AppendLine("       )   AS コメント")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.コーデック")
        sql.AppendLine("                ,TMLA.コーデック)")
        sql.AppendLine("        ,TMLE.コーデック")
        sql.AppendLine("       )   AS コーデック")
        sql.AppendLine("   ,IIF( ISNULL( TMLA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TMLE.周波数")
        sql.AppendLine("                ,TMLA.周波数)")
        sql.AppendLine("        ,TMLE.周波数")
        sql.AppendLine("       )   AS 周波数")
        sql.AppendLine("FROM")
        sql.AppendLine("    @DT_MusicListAll AS TMLA ")
        ' The FULL JOIN keeps rows from either side. A pair forms only when all five key columns
        ' are equal, and a NULL never compares equal, so a row with any null key column comes out
        ' once from each side instead of as one merged row.
        sql.AppendLine("FULL JOIN")
        sql.AppendLine("    @DT_MusicListEdt AS TMLE ")
        sql.AppendLine("    ON  TMLE.リストID         = TMLA.リストID")
        sql.AppendLine("    AND TMLE.フォルダパス     = TMLA.フォルダパス")
        sql.AppendLine("    AND TMLE.ファイル名       = TMLA.ファイル名")
        sql.AppendLine("    AND TMLE.ファイル重複枝番 = TMLA.ファイル重複枝番")
        sql.AppendLine("    AND TMLE.リスト曲ID       = TMLA.リスト曲ID")
        ' Sorting uses only full-list columns. Rows that exist only in the edited table have nulls
        ' there, and SQL Server sorts nulls first in ascending order, so those rows come before
        ' all the others.
        sql.AppendLine("ORDER BY")
        sql.AppendLine("    TMLA.リストID")
        sql.AppendLine("   ,TMLA.リスト曲ID")
        sql.AppendLine("   ,TMLA.ファイル名")
        sql.AppendLine("   ,TMLA.フォルダパス")
        sql.AppendLine("   ,TMLA.ファイル重複枝番")

        ' SqlCommandを構築する
        Dim cmd As SqlClient.SqlCommand = _
                 CType(DA_SQLServer.command, SqlClient.SqlCommand)
        Try
            'パラメータ設定
            cmd.Parameters.Clear()
            ' Structured with a TypeName makes each DataTable arrive as a table-valued parameter,
            ' which the query reads as a table in FROM. Clearing the parameters first removes any
            ' left on the shared command from an earlier use.
            cmd.Parameters.Add("@DT_MusicListAll", SqlDbType.Structured)
            cmd.Parameters("@DT_MusicListAll").TypeName = "TYPE_ET_ミュージックリスト"
            cmd.Parameters("@DT_MusicListAll").Value = dtMusicListAll
            cmd.Parameters.Add("@DT_MusicListEdt", SqlDbType.Structured)
            cmd.Parameters("@DT_MusicListEdt").TypeName = "TYPE_ET_ミュージックリスト"
            cmd.Parameters("@DT_MusicListEdt").Value = dtMusicListSel

            ' *************
            ' * SQL({0})実行
            ' *************
            Dim lstData As IEnumerable = DA_SQLServer.ExecuteReader(Of ET_ミュージックリスト) _
                                                   (DA_SQLServer.connection, _
                                                    cmd, _
                                                    sql.ToString, _
                                                    CommandType.Text, _
                                                    trans)

            ' As in Find, a Nothing result becomes an empty list, and a result that is not an
            ' IList fails the cast and goes to the Catch block.
            If IsNothing(lstData) = False Then
                Return New SystemCommon.SortableBindingList(Of ET_ミュージックリスト)(CType(lstData, IList(Of ET_ミュージックリスト)))
            Else
                Return New SystemCommon.SortableBindingList(Of ET_ミュージックリスト)
            End If
        Catch ex As Exception
            MsgBox(String.Format("[{0}]{1}" & vbCrLf & "{2}", Err.Number, ex.Message, ex.StackTrace))
            Return Nothing
        Finally
            ' The command is disposed on success and on failure alike, after the result has been
            ' returned or the error shown.
            cmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Deletes T_プレイリスト rows. The only key read from dic条件 is "リストID"; any other keys are ignored.
    ''' Passing Nothing for dic条件 throws at ContainsKey, outside the Try, so that exception reaches
    ''' the caller.
    ''' </summary>
    Public Function Delete_T_プレイリスト(dic条件 As Dictionary(Of String, String),
                                          Optional trans As IDbTransaction = Nothing) As Integer

        Dim sql As New System.Text.StringBuilder
        sql.Clear()
        sql.AppendLine("DELETE")
        sql.AppendLine("FROM  T_プレイリスト")

        ' Without a "リストID" entry no WHERE clause is added, and every row of the table is deleted.
        ' With {"リストID": "3"}, only the rows matching DBConvStr("3") are removed.
        If dic条件.ContainsKey("リストID") Then
            sql.Append("WHERE リストID = " & DBConvStr(dic条件("リストID")))
        End If

        Try
            Dim i As Integer = DA_SQLServer.Execute(DA_SQLServer.connection, sql.ToString, trans)

            ' Returns the count that Execute reports, or -1 after an error has been shown, so
            ' callers can tell zero deletions apart from a failure.
            Return i
        Catch ex As Exception
            MsgBox(String.Format("[{0}]{1}" & vbCrLf & "{2}", Err.Number, ex.Message, ex.StackTrace))
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Copies all the given models into the table in one bulk operation through
    ''' ExecuteSqlBulkCopyByList and returns the count that helper reports.
    ''' </summary>
    Public Function Insert_BulkCopy_T_プレイリスト(lstData As IList(Of MD_T_プレイリスト),
                                                   Optional trans As IDbTransaction = Nothing) As Integer

        Try
            Dim insertCount As Integer = DA_SQLServer.ExecuteSqlBulkCopyByList(Of MD_T_プレイリスト) _
                               (DA_SQLServer.connection, lstData, trans)

            Return insertCount
        Catch ex As Exception
            ' Unlike the other methods, a bulk-copy error shows no message box and is thrown back
            ' to the caller.
            Throw ex
        End Try

    End Function

    Public Function Truncate_T_プレイリスト(
        Optional trans As IDbTransaction = Nothing
        ) As Integer

        Dim sql As New System.Text.StringBuilder
        sql.Clear()
        sql.AppendLine("TRUNCATE TABLE T_プレイリスト")

        Try
            Dim i As Integer = DA_SQLServer.Execute(DA_SQLServer.connection, sql.ToString, trans)

            ' TRUNCATE reports no row count (-1), so a success is returned as 0.
            Return Math.Max(i, 0)
        Catch ex As Exception
            ' -1 marks a failure and cannot clash with the 0 that a successful truncate returns.
            MsgBox(String.Format("[{0}]{1}" & vbCrLf & "{2}", Err.Number, ex.Message, ex.StackTrace))
            Return -1
        End Try

    End Function


End Class
