' Reads and writes the T_ミュージックメドレー table on SQL Server through the shared DA_SQLServer helper,
' and merges in-memory medley and music-list DataTables by sending them to the server as
' table-valued parameters. Find reads the saved medley rows and attaches each song's length and
' list name. The two DataTable methods first drop display-only columns so each table fits its
' server table type, then let SQL join the tables and return the rows as a sortable binding list
' of ET_ミュージックメドレー設定. Both of those methods use one DA_SQLServer command object, so its parameter
' setup and execution run under a single class-wide lock. Every method passes its optional
' transaction straight through, and all but the bulk insert report a failure in a message box and
' return Nothing or -1.
Imports System.Data.SqlClient
Imports System.Text
Imports DataAccess
Imports SystemCommon

''' <summary>
''' RP_T_ミュージックメドレー
''' </summary>
Public Class RP_T_ミュージックメドレー
    Inherits RP_ベース

    ''' <summary>
    ''' Shared rather than per-instance, so separate repository objects on different threads still
    ''' take turns with DA_SQLServer.command and cannot mix each other's parameters.
    ''' </summary>
    Private Shared syncLockObj As Object = New Object()

    ''' <summary>
    ''' Returns every stored medley segment with its song length and playlist name. A query that
    ''' yields Nothing gives an empty list, and only an exception gives Nothing, so callers must
    ''' handle both cases.
    ''' </summary>
    Public Function Find(Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_ミュージックメドレー設定)
        '文字列生成
        Dim Sql As New StringBuilder
        Sql.Clear()
        Sql.AppendLine("SELECT")
        Sql.AppendLine("    TMDL.リストID")
        Sql.AppendLine("   ,TPLY.リスト名")
        Sql.AppendLine("   ,TMDL.ファイル名")
        Sql.AppendLine("   ,TMDL.フォルダパス")
        Sql.AppendLine("   ,TMDL.ファイル重複枝番")
        Sql.AppendLine("   ,TMDL.メドレー番号")
        Sql.AppendLine("   ,TMDL.メドレー開始時間")
        Sql.AppendLine("   ,TMDL.メドレー終了時間")
        Sql.AppendLine("   ,TMDL.フェードインフラグ")
        Sql.AppendLine("   ,TMDL.フェードアウトフラグ")
        Sql.AppendLine("   ,TMDL.再生開始遅延")
        Sql.AppendLine("   ,TMDL.再生速度")
        Sql.AppendLine("   ,TMDL.使用可否")
        ' CONCAT treats a NULL part as an empty string, so the combined path is never NULL; for
        ' example, folder C:\Music and file a.mp3 give C:\Music\a.mp3.
        Sql.AppendLine("   ,CONCAT( TMDL.フォルダパス, '\' ")
        Sql.AppendLine("           ,TMDL.ファイル名")
        Sql.AppendLine("          )                                     AS フォルダファイル名")
        ' Because this is a LEFT JOIN, a segment whose file has no row in T_ミュージック is still
        ' returned, with a NULL song length.
        Sql.AppendLine("   ,TMSC.長さ AS 曲全長時間")
        Sql.AppendLine("FROM")
        Sql.AppendLine("    T_ミュージックメドレー AS TMDL ")
        Sql.AppendLine("LEFT JOIN")
        Sql.AppendLine("    T_ミュージック         AS TMSC ")
        Sql.AppendLine("    ON  TMSC.ファイル名   = TMDL.ファイル名")
        Sql.AppendLine("    AND TMSC.フォルダパス = TMDL.フォルダパス")
        ' The playlist must match on all four key columns; with no match the segment is kept and
        ' リスト名 comes back NULL.
        Sql.AppendLine("LEFT JOIN")
        Sql.AppendLine("    T_プレイリスト         AS TPLY ")
        Sql.AppendLine("    ON  TPLY.リストID         = TMDL.リストID")
        Sql.AppendLine("    AND TPLY.フォルダパス     = TMDL.フォルダパス")
        Sql.AppendLine("    AND TPLY.ファイル名       = TMDL.ファイル名")
        Sql.AppendLine("    AND TPLY.ファイル重複枝番 = TMDL.ファイル重複枝番")
        ' Sorting by the file key and then メドレー番号 keeps each file's segments together and in
        ' segment order.
        Sql.AppendLine("ORDER BY")
        Sql.AppendLine("    TMDL.リストID")
        Sql.AppendLine("   ,TMDL.ファイル名")
        Sql.AppendLine("   ,TMDL.フォルダパス")
        Sql.AppendLine("   ,TMDL.ファイル重複枝番")
        Sql.AppendLine("   ,TMDL.メドレー番号")

        Try
            Dim resultList As IEnumerable

            resultList = DA_SQLServer.ExecuteQuery(Of ET_ミュージックメドレー設定)(DA_SQLServer.connection _
                                                                  , Sql.ToString() _
                                                                  , Nothing _
                                                                  , trans)

            If IsNothing(resultList) = False Then
                Return New SortableBindingList(Of ET_ミュージックメドレー設定)(resultList)
            Else
                Return New SortableBindingList(Of ET_ミュージックメドレー設定)
            End If
        Catch ex As Exception
            ' Err.Number is filled from the caught exception, so the message shows the error
            ' number, text and stack trace before the method returns Nothing.
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' T_ミュージックメドレーを検索
    ''' </summary>
    Public Function Find_ミュージックメドレー選曲リスト(dtMusicMedleyAll As DataTable _
                                                       , dtMusicListAll As DataTable _
                                                       , Optional trans As IDbTransaction = Nothing) _
                                                        As SortableBindingList(Of ET_ミュージックメドレー設定)

        ' DataColumnCollection.Remove(String) throws when the column is absent, and this runs
        ' outside the Try, so the caller's table must contain ファイル状態表示. The removal also changes
        ' the caller's own table.
        dtMusicMedleyAll.Columns.Remove("ファイル状態表示")

        ' The upper bound is evaluated once when the loop starts, but removals shrink the
        ' collection while the loop runs, so the loop body has to guard its own index.
        For i As Integer = 0 To dtMusicListAll.Columns.Count - 1
            ' Each pass either advances i or shrinks Count by one, so the gap between them closes
            ' by exactly one per pass and this equality check stops the loop before Columns(i)
            ' goes out of range.
            If dtMusicListAll.Columns.Count = i Then
                Exit For
            End If
            Select Case dtMusicListAll.Columns(i).ColumnName
                Case "ENTITY_NAME"
                    dtMusicListAll.Columns.Remove(dtMusicListAll.Columns(i))
                    ' Stepping back means the column that slid into index i after the removal is
                    ' examined on the next pass instead of being skipped.
                    i = i - 1
                Case "ユーザー定義テーブル型名"
                    dtMusicListAll.Columns.Remove(dtMusicListAll.Columns(i))
                    i = i - 1
                Case "ファイル重複枝番表示"
                    dtMusicListAll.Columns.Remove(dtMusicListAll.Columns(i))
                    i = i - 1
                Case "ファイル状態表示"
                    dtMusicListAll.Columns.Remove(dtMusicListAll.Columns(i))
                    i = i - 1
                Case "フォルダファイル名"
                    dtMusicListAll.Columns.Remove(dtMusicListAll.Columns(i))
                    i = i - 1
                Case "ドラッグアンドドロップ"
                    dtMusicListAll.Columns.Remove(dtMusicListAll.Columns(i))
                    i = i - 1
            End Select
        Next

        'JOIN用のユニークインデックスを設定
        dtMusicMedleyAll.DefaultView.Sort = "リストID ,フォルダパス ,ファイル名 ,ファイル重複枝番"

        'JOIN用のユニークインデックスを設定
        dtMusicListAll.DefaultView.Sort = "リストID ,フォルダパス ,ファイル名 ,ファイル重複枝番"

        '文字列生成
        Dim Sql As New StringBuilder
        Sql.Clear()
        Sql.AppendLine("SELECT ")
        Sql.AppendLine("    * ")
        Sql.AppendLine("FROM ")
        Sql.AppendLine("    ( SELECT ")
        ' A NULL or empty TMMA.ファイル名 means the list entry has no matching medley row. In that case
        ' every column below takes the list value or a fixed default instead of the medley value.
        Sql.AppendLine("          IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,TMLK.リストID")
        Sql.AppendLine("              ,TMMA.リストID")
        Sql.AppendLine("             )   AS リストID")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,TMLK.リスト名")
        ' Both branches read TMLK, so the list name always comes from the music-list table
        ' whatever the match.
        Sql.AppendLine("              ,TMLK.リスト名")
        Sql.AppendLine("             )   AS リスト名")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,TMLK.ファイル名")
        Sql.AppendLine("              ,TMMA.ファイル名")
        Sql.AppendLine("             )   AS ファイル名")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,TMLK.フォルダパス")
        Sql.AppendLine("              ,TMMA.フォルダパス")
        Sql.AppendLine("             )   AS フォルダパス")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,TMLK.ファイル重複枝番")
        Sql.AppendLine("              ,TMMA.ファイル重複枝番")
        Sql.AppendLine("             )   AS ファイル重複枝番")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        ' An unmatched song becomes a single default segment: number 1 starting at 00:00:00, with
        ' fade in, fade out and usable set to True, a delay of 0 and a speed of 1.00.
        Sql.AppendLine("              , 1 ")
        Sql.AppendLine("              ,TMMA.メドレー番号")
        Sql.AppendLine("             )   AS メドレー番号")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'00:00:00' ")
        Sql.AppendLine("              ,TMMA.メドレー開始時間")
        Sql.AppendLine("             )   AS メドレー開始時間")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        ' With no stored segment the end time defaults to the full song length; for example, a
        ' 00:03:45 track gives a 00:00:00–00:03:45 segment.
        Sql.AppendLine("              ,TMLK.長さ")
        Sql.AppendLine("              ,TMMA.メドレー終了時間")
        Sql.AppendLine("             )   AS メドレー終了時間")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'True' ")
        Sql.AppendLine("              ,TMMA.フェードインフラグ")
        Sql.AppendLine("             )   AS フェードインフラグ")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'True' ")
        Sql.AppendLine("              ,TMMA.フェードアウトフラグ")
        Sql.AppendLine("             )   AS フェードアウトフラグ")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'0' ")
        Sql.AppendLine("              ,TMMA.再生開始遅延")
        Sql.AppendLine("             )   AS 再生開始遅延")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,1.00 ")
        Sql.AppendLine("              ,TMMA.再生速度")
        Sql.AppendLine("             )   AS 再生速度")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'True' ")
        Sql.AppendLine("              ,TMMA.使用可否")
        Sql.AppendLine("             )   AS 使用可否")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'' ")
        Sql.AppendLine("              ,TMMA.ファイル状態区分")
        Sql.AppendLine("             )   AS ファイル状態区分")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMLK.並び順,0 ) = '' ")
        Sql.AppendLine("              , 0 ")
        Sql.AppendLine("              ,TMLK.並び順")
        Sql.AppendLine("             )   AS 並び順")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,TMLK.長さ")
        Sql.AppendLine("              ,TMMA.曲全長時間")
        Sql.AppendLine("             )   AS 曲全長時間")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'' ")
        Sql.AppendLine("              ,TMMA.メドレー開始時間_入力前値")
        Sql.AppendLine("             )   AS メドレー開始時間_入力前値")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        ' The ♪ and 追加 values are display values for the grid, put on default rows in place of
        ' stored settings.
        Sql.AppendLine("              ,'♪' ")
        Sql.AppendLine("              ,TMMA.メドレー開始時間設定")
        Sql.AppendLine("             )   AS メドレー開始時間設定")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'' ")
        Sql.AppendLine("              ,TMMA.メドレー終了時間_入力前値")
        Sql.AppendLine("             )   AS メドレー終了時間_入力前値")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'♪' ")
        Sql.AppendLine("              ,TMMA.メドレー終了時間設定")
        Sql.AppendLine("             )   AS メドレー終了時間設定")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'追加' ")
        Sql.AppendLine("              ,TMMA.メドレー追加")
        Sql.AppendLine("             )   AS メドレー追加")
        Sql.AppendLine("          ")
        Sql.AppendLine("         ,IIF( ISNULL( TMMA.ファイル名, '') = '' ")
        Sql.AppendLine("              ,'' ")
        Sql.AppendLine("              ,TMMA.編集中")
        Sql.AppendLine("             )   AS 編集中")
        Sql.AppendLine("          ")
        Sql.AppendLine("      FROM ")
        ' The music list drives the join, so every list entry yields at least one row. An entry
        ' with several stored segments (different メドレー番号) yields one row per segment, and medley
        ' rows with no list entry are dropped.
        Sql.AppendLine("          @DT_MusicListKeys  AS TMLK ")
        Sql.AppendLine("      LEFT JOIN ")
        Sql.AppendLine("          @DT_MusicMedleyAll AS TMMA ")
        Sql.AppendLine("          ON  TMLK.リストID         = TMMA.リストID")
        Sql.AppendLine("          AND TMLK.フォルダパス     = TMMA.フォルダパス")
        Sql.AppendLine("          AND TMLK.ファイル名       = TMMA.ファイル名")
        Sql.AppendLine("          AND TMLK.ファイル重複枝番 = TMMA.ファイル重複枝番")
        Sql.AppendLine("    ) AS Q1 ")
        Sql.AppendLine("ORDER BY")
        ' The output follows the music list's order, not the medley table's key order.
        Sql.AppendLine("    Q1.並び順")

        ' This is the helper's shared command object, not a new one, which is why its parameters
        ' are cleared and set only while the lock is held.
        Dim cmd As SqlCommand = DA_SQLServer.command
        Try

            SyncLock syncLockObj
                ' Parameters left over from an earlier call on the same command must go first, or
                ' adding the same names again would fail.
                cmd.Parameters.Clear()
                ' A Structured parameter is sent as a table-valued parameter. TypeName must name
                ' the server-side table type, and the DataTable's remaining columns must line up
                ' with that type, hence the column removals above.
                cmd.Parameters.Add("@DT_MusicMedleyAll", SqlDbType.Structured)
                cmd.Parameters.Item("@DT_MusicMedleyAll").TypeName = "TYPE_ET_ミュージックメドレー設定"
                cmd.Parameters.Item("@DT_MusicMedleyAll").Value = dtMusicMedleyAll

                cmd.Parameters.Add("@DT_MusicListKeys", SqlDbType.Structured)
                cmd.Parameters.Item("@DT_MusicListKeys").TypeName = "TYPE_ET_ミュージックリスト"
                cmd.Parameters.Item("@DT_MusicListKeys").Value = dtMusicListAll

                Dim resultList As IEnumerable

                ' The query text is run on the prepared command, so the two table parameters are
                ' in scope as @DT_MusicMedleyAll and @DT_MusicListKeys.
                resultList = DA_SQLServer.ExecuteReader(Of ET_ミュージックメドレー設定)(DA_SQLServer.connection _
                                                                      , cmd _
                                                                      , Sql.ToString() _
                                                                      , CommandType.Text _
                                                                      , trans)

                ' Returning from inside SyncLock releases the lock, and the Finally block still
                ' runs after the return value is set.
                If IsNothing(resultList) = False Then
                    Return New SortableBindingList(Of ET_ミュージックメドレー設定)(resultList)
                Else
                    Return New SortableBindingList(Of ET_ミュージックメドレー設定)
                End If
            End SyncLock
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            cmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' T_ミュージックメドレーを検索
    ''' </summary>
    Public Function Find_ミュージックメドレー全曲リスト_Merge(dtMusicMedleyAll As DataTable _
                                                             , dtMusicMedleySel As DataTable _
                                                             , Optional trans As IDbTransaction = Nothing) _
                                                            As SortableBindingList(Of ET_ミュージックメドレー設定)
        ' Each named column must exist in both tables, because Remove throws otherwise and these
        ' lines are outside the Try. Both tables are the caller's own and lose these columns.
        dtMusicMedleySel.Columns.Remove("ENTITY_NAME")
        dtMusicMedleySel.Columns.Remove("ユーザー定義テーブル型名")
        dtMusicMedleySel.Columns.Remove("ファイル重複枝番表示")
        dtMusicMedleySel.Columns.Remove("ファイル状態表示")
        dtMusicMedleySel.Columns.Remove("フォルダファイル名")

        dtMusicMedleyAll.Columns.Remove("ENTITY_NAME")
        dtMusicMedleyAll.Columns.Remove("ユーザー定義テーブル型名")
        dtMusicMedleyAll.Columns.Remove("ファイル重複枝番表示")
        dtMusicMedleyAll.Columns.Remove("ファイル状態表示")
        dtMusicMedleyAll.Columns.Remove("フォルダファイル名")

        'JOIN用のユニークインデックスを設定
        dtMusicMedleySel.DefaultView.Sort = "リストID ,フォルダパス ,ファイル名 ,ファイル重複枝番 ,メドレー番号"

        'JOIN用のユニークインデックスを設定
        dtMusicMedleyAll.DefaultView.Sort = "リストID ,フォルダパス ,ファイル名 ,ファイル重複枝番 ,メドレー番号"
        '文字列生成
        Dim Sql As New StringBuilder
        Sql.Clear()
        Sql.AppendLine("SELECT")
        ' Selected rows override the full list. When an All row exists, each Sel value is used and
        ' falls back to the All value only where Sel is NULL; when there is no All row, the Sel
        ' row is taken as is. For example, if both hold key (1, path, a.mp3, 0, 2) with start
        ' times 00:00:10 and 00:00:20, the result has 00:00:20. An All row whose リストID is -1 is
        ' handled as if it were missing.
        Sql.AppendLine("    IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.リストID")
        Sql.AppendLine("                ,TMMA.リストID)")
        Sql.AppendLine("        ,TMMS.リストID")
        Sql.AppendLine("       )   AS リストID")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.リスト名")
        Sql.AppendLine("                ,TMMA.リスト名)")
        Sql.AppendLine("        ,TMMS.リスト名")
        Sql.AppendLine("       )   AS リスト名")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.ファイル名")
        Sql.AppendLine("                ,TMMA.ファイル名)")
        Sql.AppendLine("        ,TMMS.ファイル名")
        Sql.AppendLine("       )   AS ファイル名")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.フォルダパス")
        Sql.AppendLine("                ,TMMA.フォルダパス)")
        Sql.AppendLine("        ,TMMS.フォルダパス")
        Sql.AppendLine("       )   AS フォルダパス")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.ファイル重複枝番")
        Sql.AppendLine("                ,TMMA.ファイル重複枝番)")
        Sql.AppendLine("        ,TMMS.ファイル重複枝番")
        Sql.AppendLine("       )   AS ファイル重複枝番")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.メドレー番号")
        Sql.AppendLine("                ,TMMA.メドレー番号)")
        Sql.AppendLine("        ,TMMS.メドレー番号")
        Sql.AppendLine("       )   AS メドレー番号")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.メドレー開始時間")
        Sql.AppendLine("                ,TMMA.メドレー開始時間)")
        Sql.AppendLine("        ,TMMS.メドレー開始時間")
        Sql.AppendLine("       )   AS メドレー開始時間")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.メドレー終了時間")
        Sql.AppendLine("                ,TMMA.メドレー終了時間)")
        Sql.AppendLine("        ,TMMS.メドレー終了時間")
        Sql.AppendLine("       )   AS メドレー終了時間")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.フェードインフラグ")
        Sql.AppendLine("                ,TMMA.フェードインフラグ)")
        Sql.AppendLine("        ,TMMS.フェードインフラグ")
        Sql.AppendLine("       )   AS フェードインフラグ")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.フェードアウトフラグ")
        Sql.AppendLine("                ,TMMA.フェードアウトフラグ)")
        Sql.AppendLine("        ,TMMS.フェードアウトフラグ")
        Sql.AppendLine("       )   AS フェードアウトフラグ")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.再生開始遅延")
        Sql.AppendLine("                ,TMMA.再生開始遅延)")
        Sql.AppendLine("        ,TMMS.再生開始遅延")
        Sql.AppendLine("       )   AS 再生開始遅延")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.再生速度")
        Sql.AppendLine("                ,TMMA.再生速度)")
        Sql.AppendLine("        ,TMMS.再生速度")
        Sql.AppendLine("       )   AS 再生速度")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.使用可否")
        Sql.AppendLine("                ,TMMA.使用可否)")
        Sql.AppendLine("        ,TMMS.使用可否")
        Sql.AppendLine("       )   AS 使用可否")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.ファイル状態区分")
        Sql.AppendLine("                ,TMMA.ファイル状態区分)")
        Sql.AppendLine("        ,TMMS.ファイル状態区分")
        Sql.AppendLine("       )   AS ファイル状態区分")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.並び順")
        Sql.AppendLine("                ,TMMA.並び順)")
        Sql.AppendLine("        ,TMMS.並び順")
        Sql.AppendLine("       )   AS 並び順")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.曲全長時間")
        Sql.AppendLine("                ,TMMA.曲全長時間)")
        Sql.AppendLine("        ,TMMS.曲全長時間")
        Sql.AppendLine("       )   AS 曲全長時間")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.メドレー開始時間_入力前値")
        Sql.AppendLine("                ,TMMA.メドレー開始時間_入力前値)")
        Sql.AppendLine("        ,TMMS.メドレー開始時間_入力前値")
        Sql.AppendLine("       )   AS メドレー開始時間_入力前値")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.メドレー開始時間設定")
        Sql.AppendLine("                ,TMMA.メドレー開始時間設定)")
        Sql.AppendLine("        ,TMMS.メドレー開始時間設定")
        Sql.AppendLine("       )   AS メドレー開始時間設定")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.メドレー終了時間_入力前値")
        Sql.AppendLine("                ,TMMA.メドレー終了時間_入力前値)")
        Sql.AppendLine("        ,TMMS.メドレー終了時間_入力前値")
        Sql.AppendLine("       )   AS メドレー終了時間_入力前値")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.メドレー終了時間設定")
        Sql.AppendLine("                ,TMMA.メドレー終了時間設定)")
        Sql.AppendLine("        ,TMMS.メドレー終了時間設定")
        Sql.AppendLine("       )   AS メドレー終了時間設定")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.メドレー追加")
        Sql.AppendLine("                ,TMMA.メドレー追加)")
        Sql.AppendLine("        ,TMMS.メドレー追加")
        Sql.AppendLine("       )   AS メドレー追加")

        Sql.AppendLine("   ,IIF( ISNULL( TMMA.リストID, -1) <> -1 ")
        Sql.AppendLine("        ,ISNULL( TMMS.編集中")
        Sql.AppendLine("                ,TMMA.編集中)")
        Sql.AppendLine("        ,TMMS.編集中")
        Sql.AppendLine("       )   AS 編集中")
        Sql.AppendLine("FROM")
        Sql.AppendLine("    @DT_MusicMedleyAll AS TMMA ")
        ' FULL JOIN on the five-part key keeps rows found in only one table: an All-only row
        ' passes through unchanged and a Sel-only row becomes a new segment.
        Sql.AppendLine("FULL JOIN")
        Sql.AppendLine("    @DT_MusicMedleySel AS TMMS ")
        Sql.AppendLine("    ON  TMMS.リストID         = TMMA.リストID")
        Sql.AppendLine("    AND TMMS.フォルダパス     = TMMA.フォルダパス")
        Sql.AppendLine("    AND TMMS.ファイル名       = TMMA.ファイル名")
        Sql.AppendLine("    AND TMMS.ファイル重複枝番 = TMMA.ファイル重複枝番")
        Sql.AppendLine("    AND TMMS.メドレー番号     = TMMA.メドレー番号")
        ' The sort uses TMMA's columns only, so Sel-only rows have NULL sort keys and come first,
        ' because SQL Server sorts NULL lowest in ascending order.
        Sql.AppendLine("ORDER BY")
        Sql.AppendLine("    TMMA.リストID")
        Sql.AppendLine("   ,TMMA.フォルダパス")
        Sql.AppendLine("   ,TMMA.ファイル名")
        Sql.AppendLine("   ,TMMA.ファイル重複枝番")
        Sql.AppendLine("   ,TMMA.メドレー番号")

        Dim cmd As SqlCommand = DA_SQLServer.command
        Try
            ' The same lock as the selection method, because both methods load their parameters
            ' onto the one shared command.
            SyncLock syncLockObj
                cmd.Parameters.Clear()
                cmd.Parameters.Add("@DT_MusicMedleyAll", SqlDbType.Structured)
                cmd.Parameters.Item("@DT_MusicMedleyAll").TypeName = "TYPE_ET_ミュージックメドレー設定"
                cmd.Parameters.Item("@DT_MusicMedleyAll").Value = dtMusicMedleyAll

                cmd.Parameters.Add("@DT_MusicMedleySel", SqlDbType.Structured)
                ' Both tables use the medley table type, so after the same five columns are
                ' removed they must have identical layouts.
                cmd.Parameters.Item("@DT_MusicMedleySel").TypeName = "TYPE_ET_ミュージックメドレー設定"
                cmd.Parameters.Item("@DT_MusicMedleySel").Value = dtMusicMedleySel

                Dim resultList As IEnumerable

                resultList = DA_SQLServer.ExecuteReader(Of ET_ミュージックメドレー設定)(DA_SQLServer.connection _
                                                                      , cmd _
                                                                      , Sql.ToString() _
                                                                      , CommandType.Text _
                                                                      , trans)

                If IsNothing(resultList) = False Then
                    Return New SortableBindingList(Of ET_ミュージックメドレー設定)(resultList)
                Else
                    Return New SortableBindingList(Of ET_ミュージックメドレー設定)
                End If
            End SyncLock
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' T_ミュージックメドレーを削除
    ''' </summary>
    Public Function Delete_T_ミュージックメドレー(Optional trans As IDbTransaction = Nothing) As Integer
        '文字列生成
        Dim Sql As New StringBuilder
        Sql.Clear()
        ' With no WHERE clause every medley row is removed. The return value is the affected-row
        ' count from DA_SQLServer.Execute, so an empty table gives 0.
        Sql.AppendLine("DELETE")
        Sql.AppendLine("FROM T_ミュージックメドレー")

        Try
            Dim aryCnt As Integer = DA_SQLServer.Execute(DA_SQLServer.connection _
                                                      , Sql.ToString() _
                                                      , trans)

            Return aryCnt
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' -1 on failure cannot be confused with a real count, which is never below 0.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' T_ミュージックメドレーに一括登録
    ''' </summary>
    Public Function Insert_BulkCopy_T_ミュージックメドレー(lstData As IList(Of MD_T_ミュージックメドレー) _
                                               , Optional trans As IDbTransaction = Nothing) As Integer
        Try
            ' Writes the whole list through the helper's bulk-copy routine inside the given
            ' transaction and returns the count that routine reports.
            Dim aryCnt As Integer = DA_SQLServer.ExecuteSqlBulkCopyByList(Of MD_T_ミュージックメドレー)(DA_SQLServer.connection _
                                                                                             , lstData _
                                                                                             , trans)
            Return aryCnt
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' Unlike the other methods, this one rethrows after the message box, so the caller
            ' sees the failure and can stop or roll back its transaction.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' T_ミュージックメドレーを削除
    ''' </summary>
    Public Function Truncate_T_ミュージックメドレー(Optional trans As IDbTransaction = Nothing) As Integer
        '文字列生成
        Dim Sql As New StringBuilder
        Sql.Clear()
        ' Empties the whole table like Delete_T_ミュージックメドレー, but through TRUNCATE TABLE.
        Sql.AppendLine("TRUNCATE TABLE T_ミュージックメドレー")

        Try
            Dim aryCnt As Integer = DA_SQLServer.Execute(DA_SQLServer.connection _
                                                      , Sql.ToString() _
                                                      , trans)

            ' TRUNCATE reports no row count (-1), so a success is returned as 0.
            Return Math.Max(aryCnt, 0)
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' Because success is clamped to 0 or more, -1 here always means the statement failed.
            Return -1
        End Try
    End Function

End Class
