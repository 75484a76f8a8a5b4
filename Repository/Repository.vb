' Reads and rewrites the art-medley segment table and the file-tag artwork table on SQL Server,
' and merges in-memory grid data with stored segments. The first class reads stored segments
' joined with artwork and song length. Through table-valued parameters it can also expand a
' playlist into segments, or lay an edited selection over the full segment set. Both of those send
' caller DataTables to the server and hold a shared lock while they fill and run the command. Both
' classes also offer delete, truncate and bulk insert, and all SQL runs through DA_SQLServer with
' an optional transaction. Failures mostly end in a message box plus Nothing or -1, but bulk
' inserts rethrow.
Imports DataAccess
Imports SystemCommon
Imports System.Text
''' <summary>
''' Queries T_アートメドレー, where each row is one segment (メドレー番号) of a music file identified by folder
''' path plus file name. The DataTable-based methods rely on the server table types
''' TYPE_ET_アートメドレー設定 and TYPE_ET_ミュージックリスト, whose column layouts the sent tables must match.
''' </summary>
Public Class RP_T_アートメドレー
    Inherits RP_ベース

    ''' <summary>
    ''' Shared across every instance, so the clear-add-execute sequences in both
    ''' table-valued-parameter methods are serialized even when callers use separate repository
    ''' objects. Without it, one call could clear or replace parameters that another call had just
    ''' added to the command taken from DA_SQLServer.command.
    ''' </summary>
    Private Shared syncLockObj As Object = New Object()
    ''' <summary>
    ''' Returns every stored segment, ordered by file name, folder path and medley number, with a
    ''' combined path, the song's full length and the artwork index added. A Nothing result from the
    ''' data layer becomes an empty list, but an exception returns Nothing, so callers must tell
    ''' those two outcomes apart.
    ''' </summary>
    Public Function Find(Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_アートメドレー設定)

        Dim _sql As StringBuilder = New StringBuilder()

        _sql.Clear()
        _sql.AppendLine("SELECT")
        ' Joins folder and file with a backslash, so folder C:\Music and file a.mp3 give
        ' C:\Music\a.mp3. CONCAT treats a NULL part as an empty string instead of making the whole
        ' result NULL.
        _sql.AppendLine("    CONCAT( TAM.フォルダパス, '\' ")
        _sql.AppendLine("           ,TAM.ファイル名) AS フォルダファイル名")
        _sql.AppendLine("   ,TAM.* ")
        _sql.AppendLine("   ,TMS.長さ                  AS 曲全長時間")
        _sql.AppendLine("   ,TAW.アートINDEX           AS アートINDEX")
        _sql.AppendLine("FROM")
        _sql.AppendLine("    T_アートメドレー AS TAM ")
        ' LEFT JOINs keep segments whose file has no artwork row or no music row; for those,
        ' アートINDEX or 曲全長時間 comes back NULL. If several music rows share one file and folder, the
        ' segment repeats once per match.
        _sql.AppendLine("LEFT JOIN")
        _sql.AppendLine("    T_アートワーク   AS TAW ")
        _sql.AppendLine("    ON  TAW.ファイル名   = TAM.ファイル名")
        _sql.AppendLine("    AND TAW.フォルダパス = TAM.フォルダパス")
        _sql.AppendLine("    AND TAW.アートINDEX  = TAM.アートINDEX")
        _sql.AppendLine("LEFT JOIN")
        _sql.AppendLine("    T_ミュージック   AS TMS ")
        _sql.AppendLine("    ON  TMS.ファイル名   = TAM.ファイル名")
        _sql.AppendLine("    AND TMS.フォルダパス = TAM.フォルダパス")
        _sql.AppendLine("ORDER BY")
        _sql.AppendLine("    TAM.ファイル名")
        _sql.AppendLine("   ,TAM.フォルダパス")
        _sql.AppendLine("   ,TAM.メドレー番号")

        Try
            ' No parameters are passed because the query has none. The result is then cast to
            ' IList, and any enumerable that is not a list makes the cast throw into the Catch
            ' below.
            Dim result As System.Collections.IEnumerable = DA_SQLServer.ExecuteQuery(Of ET_アートメドレー設定)(DA_SQLServer.connection, _sql.ToString(), Nothing, trans)
            If IsNothing(result) = False Then
                Return New SortableBindingList(Of ET_アートメドレー設定)(CType(result, IList(Of ET_アートメドレー設定)))
            Else
                Return New SortableBindingList(Of ET_アートメドレー設定)()
            End If

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            ' Nothing signals failure after the message box, as distinct from the empty list
            ' returned when there are simply no rows.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' アートメドレー_選曲リスト_全選集約
    ''' </summary>
    ''' <param name="dtArtMedleyAll">全アートメドレーDataTable</param>
    ''' <param name="dtMusicListAll">全選曲リストDataTable</param>
    Public Function Find_アートメドレー選曲リスト(ByVal dtArtMedleyAll As DataTable _
                                                  , ByVal dtMusicListAll As DataTable _
                                                  , Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_アートメドレー設定)

        'メモリからは、DT⇒メモリ⇒DT⇒SQL⇒DAO(データクラスラップ)でコンバートされる

        ' !!! 【注意】コピーのため、リスト項目の参照に注意

        dtArtMedleyAll.Columns.Remove("FileTag")
        ' These removals strip display-only columns so the table lines up with TYPE_ET_アートメドレー設定,
        ' because a DataTable sent as a structured parameter is matched to the table type by
        ' column position. The caller's table is changed in place. DataColumnCollection.Remove
        ' throws ArgumentException when a named column is absent, so passing an already-stripped
        ' table fails here, outside the Try, and the exception reaches the caller.
        dtArtMedleyAll.Columns.Remove("アートワーク")
        dtArtMedleyAll.Columns.Remove("ファイル状態表示")


        ' Drops the music list's helper columns so the rest fits TYPE_ET_ミュージックリスト. Only the six
        ' names tested below are removed; every other column is sent as is.
        For projIndex As Integer = 0 To dtMusicListAll.Columns.Count - 1
            ' The For bound was fixed at the starting column count, but removals shrink the
            ' collection, and this exit keeps the index from running past the end. With 10 columns
            ' and two removed, for example, the index reaches 8 while only 8 columns remain, and
            ' the loop stops there.
            If dtMusicListAll.Columns.Count = projIndex Then
                Exit For
            End If

            Dim colName = dtMusicListAll.Columns(projIndex).ColumnName
            If colName = "ENTITY_NAME" OrElse
                colName = "ユーザー定義テーブル型名" OrElse
                colName = "ファイル重複枝番表示" OrElse
                colName = "ファイル状態表示" OrElse
                colName = "フォルダファイル名" OrElse
                colName = "ドラッグアンドドロップ" Then
                dtMusicListAll.Columns.Remove(dtMusicListAll.Columns(projIndex))
                ' Steps back so the column that shifted into this slot after the removal is
                ' checked on the next pass instead of being skipped.
                projIndex -= 1
            End If
        Next

        'ソートのソート順を登録
        dtArtMedleyAll.DefaultView.Sort = "フォルダパス ,ファイル名"
        dtMusicListAll.DefaultView.Sort = "リストID ,フォルダパス ,ファイル名 ,ファイル重複枝番"

        Dim _sql As StringBuilder = New StringBuilder()

        _sql.Clear()
        ' Expands each music-list row into its segments. The LEFT JOIN yields one row per stored
        ' segment of that file, or a single made-up row when the file has none. A missing match
        ' shows up as a NULL or empty TAMA.ファイル名, and each column then falls back to a default, so
        ' an unsegmented song becomes segment 1 running from 00:00:00 to its full length.
        _sql.AppendLine("SELECT ")
        _sql.AppendLine("    * ")
        _sql.AppendLine("FROM ")
        _sql.AppendLine("    ( SELECT ")
        _sql.AppendLine("          IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,TMLK.ファイル名")
        _sql.AppendLine("              ,TAMA.ファイル名")
        _sql.AppendLine("             )   AS ファイル名")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,TMLK.フォルダパス")
        _sql.AppendLine("              ,TAMA.フォルダパス")
        _sql.AppendLine("             )   AS フォルダパス")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        ' -1 is the アートID given to rows made up for songs with no stored segment.
        _sql.AppendLine("              , -1 ")
        _sql.AppendLine("              ,TAMA.アートID")
        _sql.AppendLine("             )   AS アートID")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              , 1 ")
        _sql.AppendLine("              ,TAMA.メドレー番号")
        _sql.AppendLine("             )   AS メドレー番号")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        ' Made-up rows start at 00:00:00 with millisecond part '000', the beginning of the song.
        _sql.AppendLine("              ,'00:00:00' ")
        _sql.AppendLine("              ,TAMA.メドレー開始時間")
        _sql.AppendLine("             )   AS メドレー開始時間")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,'000' ")
        _sql.AppendLine("              ,TAMA.メドレー開始時間ミリ秒")
        _sql.AppendLine("             )   AS メドレー開始時間ミリ秒")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        ' For a made-up row, both the end time and 曲全長時間 take the list's 長さ. A track whose 長さ is
        ' 00:03:45 thus gets one segment from 00:00:00 to 00:03:45.
        _sql.AppendLine("              ,TMLK.長さ")
        _sql.AppendLine("              ,TAMA.メドレー終了時間")
        _sql.AppendLine("             )   AS メドレー終了時間")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,'True' ")
        _sql.AppendLine("              ,TAMA.使用可否")
        _sql.AppendLine("             )   AS 使用可否")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              , 0 ")
        _sql.AppendLine("              ,TAMA.アートINDEX")
        _sql.AppendLine("             )   AS アートINDEX")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,'' ")
        _sql.AppendLine("              ,TAMA.ファイル状態区分")
        _sql.AppendLine("             )   AS ファイル状態区分")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TMLK.並び順,0 ) = '' ")
        _sql.AppendLine("              , 0 ")
        _sql.AppendLine("              ,TMLK.並び順")
        _sql.AppendLine("             )   AS 並び順")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,TMLK.長さ")
        _sql.AppendLine("              ,TAMA.曲全長時間")
        _sql.AppendLine("             )   AS 曲全長時間")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        ' Made-up rows get 0 or an empty string in the _入力前値 columns, and the literal '♪' in both
        ' time-setting columns and '追加' in メドレー追加.
        _sql.AppendLine("              ,0 ")
        _sql.AppendLine("              ,TAMA.メドレー開始時間_入力前値")
        _sql.AppendLine("             )   AS メドレー開始時間_入力前値")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,0 ")
        _sql.AppendLine("              ,TAMA.メドレー開始時間ミリ秒_入力前値")
        _sql.AppendLine("             )   AS メドレー開始時間ミリ秒_入力前値")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,'♪' ")
        _sql.AppendLine("              ,TAMA.メドレー開始時間設定")
        _sql.AppendLine("             )   AS メドレー開始時間設定")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,'' ")
        _sql.AppendLine("              ,TAMA.メドレー終了時間_入力前値")
        _sql.AppendLine("             )   AS メドレー終了時間_入力前値")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,'♪' ")
        _sql.AppendLine("              ,TAMA.メドレー終了時間設定")
        _sql.AppendLine("             )   AS メドレー終了時間設定")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,'追加' ")
        _sql.AppendLine("              ,TAMA.メドレー追加")
        _sql.AppendLine("             )   AS メドレー追加")
        _sql.AppendLine("          ")
        _sql.AppendLine("         ,IIF( ISNULL( TAMA.ファイル名, '') = '' ")
        _sql.AppendLine("              ,'' ")
        _sql.AppendLine("              ,TAMA.編集中")
        _sql.AppendLine("             )   AS 編集中")
        _sql.AppendLine("          ")
        _sql.AppendLine("      FROM ")
        ' TMLK drives the join, so every music-list row appears at least once, while stored
        ' segments for files absent from the list are left out.
        _sql.AppendLine("          @DT_MusicListKeys  AS TMLK ")
        _sql.AppendLine("      LEFT JOIN ")
        _sql.AppendLine("          @DT_ArtMedleyAll   AS TAMA ")
        _sql.AppendLine("          ON  TMLK.フォルダパス     = TAMA.フォルダパス")
        _sql.AppendLine("          AND TMLK.ファイル名       = TAMA.ファイル名")
        _sql.AppendLine("    ) AS Q1 ")
        ' Sorts by list position first, then by segment number and start time, which keeps one
        ' song's segments together in playlist order.
        _sql.AppendLine("ORDER BY")
        _sql.AppendLine("    Q1.並び順")
        _sql.AppendLine("   ,Q1.メドレー番号")
        _sql.AppendLine("   ,Q1.メドレー開始時間")

        ' Cast to SqlCommand because structured (table-valued) parameters are a SqlClient feature.
        Dim cmd = DirectCast(DA_SQLServer.command, System.Data.SqlClient.SqlCommand)
        Try
            SyncLock syncLockObj
                ' Clears any parameters left from earlier use of the command before this call adds
                ' its two tables.
                cmd.Parameters.Clear()
                cmd.Parameters.Add("@DT_ArtMedleyAll", System.Data.SqlDbType.Structured)
                ' TypeName must name the server's user-defined table type. The DataTable's rows
                ' are sent into it and read in the SQL as @DT_ArtMedleyAll.
                cmd.Parameters("@DT_ArtMedleyAll").TypeName = "TYPE_ET_アートメドレー設定"
                cmd.Parameters("@DT_ArtMedleyAll").Value = dtArtMedleyAll

                cmd.Parameters.Add("@DT_MusicListKeys", System.Data.SqlDbType.Structured)
                cmd.Parameters("@DT_MusicListKeys").TypeName = "TYPE_ET_ミュージックリスト"
                cmd.Parameters("@DT_MusicListKeys").Value = dtMusicListAll


                ' Runs inside the lock, so the command executes with exactly the two parameters
                ' just added.
                Dim result As System.Collections.IEnumerable = DA_SQLServer.ExecuteReader(Of ET_アートメドレー設定)(DA_SQLServer.connection _
                                                                                                                     , cmd _
                                                                                                                     , _sql.ToString() _
                                                                                                                     , CommandType.Text _
                                                                                                                     , trans)
                ' Returning or throwing from inside SyncLock still releases the lock.
                If IsNothing(result) = False Then
                    Return New SortableBindingList(Of ET_アートメドレー設定)(CType(result, IList(Of ET_アートメドレー設定)))
                Else
                    Return New SortableBindingList(Of ET_アートメドレー設定)()
                End If
            End SyncLock
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Return Nothing
        Finally
            cmd.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' アートメドレー全曲リスト(選択時集約)
    ''' </summary>
    ''' <param name="dtArtMedleyAll">再生パネル展開用DataTable</param>
    ''' <param name="dtArtMedleySel">再生パネルDataTable</param>
    Public Function Find_アートメドレー全曲リスト_Merge(ByVal dtArtMedleyAll As DataTable _
                                                        , ByVal dtArtMedleySel As DataTable _
                                                        , Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_アートメドレー設定)

        'メモリからは、DT⇒メモリ⇒DT⇒SQL⇒DAO(データクラスラップ)でコンバートされる

        ' !!! 【注意】コピーのため、リスト項目の参照に注意
        dtArtMedleyAll.Columns.Remove("FileTag")
        ' Strips both tables the same way as above, because both are sent as TYPE_ET_アートメドレー設定 and
        ' must share its layout. Both inputs are altered in place, and a missing column throws
        ' before the Try.
        dtArtMedleyAll.Columns.Remove("ファイル状態表示")
        dtArtMedleyAll.Columns.Remove("アートワーク")

        dtArtMedleySel.Columns.Remove("FileTag")
        dtArtMedleySel.Columns.Remove("ファイル状態表示")
        dtArtMedleySel.Columns.Remove("アートワーク")


        'ソートのソート順を登録
        dtArtMedleyAll.DefaultView.Sort = "フォルダパス ,ファイル名 ,アートID"
        dtArtMedleySel.DefaultView.Sort = "フォルダパス ,ファイル名 ,アートID"

        Dim _sql As StringBuilder = New StringBuilder()

        _sql.Clear()
        ' Lays the selection over the full set. The FULL JOIN on file, folder and medley number
        ' keeps rows from either side. Where a full-set row exists, each column takes the
        ' selection's value, falling back column by column to the full set's value when the
        ' selection's is NULL. Rows found only in the selection take their values from it alone.
        _sql.AppendLine("SELECT")
        ' Suppose the full set holds segments 1 and 2 of song X, and the selection holds an edited
        ' segment 2 plus a new segment 3. The result then has 1 from the full set, 2 with the
        ' edited values, and 3 from the selection.
        _sql.AppendLine("    IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.ファイル名")
        _sql.AppendLine("                ,TAWA.ファイル名)")
        _sql.AppendLine("        ,TAWS.ファイル名")
        _sql.AppendLine("       )   AS ファイル名")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.フォルダパス")
        _sql.AppendLine("                ,TAWA.フォルダパス)")
        _sql.AppendLine("        ,TAWS.フォルダパス")
        _sql.AppendLine("       )   AS フォルダパス")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.アートID")
        _sql.AppendLine("                ,TAWA.アートID)")
        _sql.AppendLine("        ,TAWS.アートID")
        _sql.AppendLine("       )   AS アートID")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.メドレー番号")
        _sql.AppendLine("                ,TAWA.メドレー番号)")
        _sql.AppendLine("        ,TAWS.メドレー番号")
        _sql.AppendLine("       )   AS メドレー番号")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.メドレー開始時間")
        _sql.AppendLine("                ,TAWA.メドレー開始時間)")
        _sql.AppendLine("        ,TAWS.メドレー開始時間")
        _sql.AppendLine("       )   AS メドレー開始時間")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.メドレー開始時間ミリ秒")
        _sql.AppendLine("                ,TAWA.メドレー開始時間ミリ秒)")
        _sql.AppendLine("        ,TAWS.メドレー開始時間ミリ秒")
        _sql.AppendLine("       )   AS メドレー開始時間ミリ秒")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.メドレー終了時間")
        _sql.AppendLine("                ,TAWA.メドレー終了時間)")
        _sql.AppendLine("        ,TAWS.メドレー終了時間")
        _sql.AppendLine("       )   AS メドレー終了時間")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.使用可否")
        _sql.AppendLine("                ,TAWA.使用可否)")
        _sql.AppendLine("        ,TAWS.使用可否")
        _sql.AppendLine("       )   AS 使用可否")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.アートINDEX")
        _sql.AppendLine("                ,TAWA.アートINDEX)")
        _sql.AppendLine("        ,TAWS.アートINDEX")
        _sql.AppendLine("       )   AS アートINDEX")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.ファイル状態区分")
        _sql.AppendLine("                ,TAWA.ファイル状態区分)")
        _sql.AppendLine("        ,TAWS.ファイル状態区分")
        _sql.AppendLine("       )   AS ファイル状態区分")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.並び順")
        _sql.AppendLine("                ,TAWA.並び順)")
        _sql.AppendLine("        ,TAWS.並び順")
        _sql.AppendLine("       )   AS 並び順")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.曲全長時間")
        _sql.AppendLine("                ,TAWA.曲全長時間)")
        _sql.AppendLine("        ,TAWS.曲全長時間")
        _sql.AppendLine("       )   AS 曲全長時間")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.メドレー開始時間_入力前値")
        _sql.AppendLine("                ,TAWA.メドレー開始時間_入力前値)")
        _sql.AppendLine("        ,TAWS.メドレー開始時間_入力前値")
        _sql.AppendLine("       )   AS メドレー開始時間_入力前値")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.メドレー開始時間ミリ秒_入力前値")
        _sql.AppendLine("                ,TAWA.メドレー開始時間ミリ秒_入力前値)")
        _sql.AppendLine("        ,TAWS.メドレー開始時間ミリ秒_入力前値")
        _sql.AppendLine("       )   AS メドレー開始時間ミリ秒_入力前値")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.メドレー終了時間_入力前値")
        _sql.AppendLine("                ,TAWA.メドレー終了時間_入力前値)")
        _sql.AppendLine("        ,TAWS.メドレー終了時間_入力前値")
        _sql.AppendLine("       )   AS メドレー終了時間_入力前値")
        _sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        _sql.AppendLine("        ,ISNULL( TAWS.編集中")
        _sql.AppendLine("                ,TAWA.編集中)")
        _sql.AppendLine("        ,TAWS.編集中")
        _sql.AppendLine("       )   AS 編集中")
        _sql.AppendLine("FROM")
        _sql.AppendLine("    @DT_ArtMedleyAll AS TAWA ")
        _sql.AppendLine("FULL JOIN")
        _sql.AppendLine("    @DT_ArtMedleySel AS TAWS ")
        ' アートID is not part of the match, so a selection row with the same file, folder and
        ' segment number replaces the full-set row's アートID even when the two differ.
        _sql.AppendLine("    ON  TAWS.ファイル名   = TAWA.ファイル名")
        _sql.AppendLine("    AND TAWS.フォルダパス = TAWA.フォルダパス")
        _sql.AppendLine("    AND TAWS.メドレー番号 = TAWA.メドレー番号")
        ' Sorting uses the full-set side only. Rows that exist only in the selection have NULL
        ' keys there, so under SQL Server's ascending order they come first, with no set order
        ' among themselves.
        _sql.AppendLine("ORDER BY")
        _sql.AppendLine("    TAWA.ファイル名")
        _sql.AppendLine("   ,TAWA.フォルダパス")
        _sql.AppendLine("   ,TAWA.アートID")

        Dim cmd = DirectCast(DA_SQLServer.command, System.Data.SqlClient.SqlCommand)
        Try
            SyncLock syncLockObj
                cmd.Parameters.Clear()
                cmd.Parameters.Add("@DT_ArtMedleyAll", System.Data.SqlDbType.Structured)
                cmd.Parameters("@DT_ArtMedleyAll").TypeName = "TYPE_ET_アートメドレー設定"
                cmd.Parameters("@DT_ArtMedleyAll").Value = dtArtMedleyAll

                cmd.Parameters.Add("@DT_ArtMedleySel", System.Data.SqlDbType.Structured)
                cmd.Parameters("@DT_ArtMedleySel").TypeName = "TYPE_ET_アートメドレー設定"
                cmd.Parameters("@DT_ArtMedleySel").Value = dtArtMedleySel

                Dim result As System.Collections.IEnumerable = DA_SQLServer.ExecuteReader(Of ET_アートメドレー設定)(DA_SQLServer.connection _
                                                                                                                     , cmd _
                                                                                                                     , _sql.ToString() _
                                                                                                                     , CommandType.Text _
                                                                                                                     , trans)
                If IsNothing(result) = False Then
                    Return New SortableBindingList(Of ET_アートメドレー設定)(CType(result, IList(Of ET_アートメドレー設定)))
                Else
                    Return New SortableBindingList(Of ET_アートメドレー設定)()
                End If
            End SyncLock
        Catch ex As Exception
            ' Unlike the other failure paths in this file, this one writes to the log before
            ' showing the message box.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Return Nothing
        Finally
            cmd.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Removes every row of T_アートメドレー with a DELETE and returns the count that DA_SQLServer.Execute
    ''' reports, or -1 after showing the error.
    ''' </summary>
    Public Function Delete(Optional trans As IDbTransaction = Nothing) As Integer
        Dim _sql As StringBuilder = New StringBuilder()
        _sql.Clear()
        _sql.AppendLine("DELETE")
        _sql.AppendLine("FROM T_アートメドレー")

        Try

            Dim result As Integer = DA_SQLServer.Execute(DA_SQLServer.connection, _sql.ToString(), trans)
            Return result

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Writes all items in one bulk copy through DA_SQLServer, inside trans when one is given. On
    ''' failure it shows the error and then rethrows, so unlike the other methods here the caller
    ''' receives the exception and must handle it.
    ''' </summary>
    Public Function Insert_BulkCopy(lstData As IList(Of MD_T_アートメドレー), Optional trans As IDbTransaction = Nothing) As Integer
        Try
            Dim result As Integer = DA_SQLServer.ExecuteSqlBulkCopyByList(Of MD_T_アートメドレー)(DA_SQLServer.connection _
                                                                                                , lstData _
                                                                                                , trans)
            Return result
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Empties T_アートメドレー with TRUNCATE TABLE. Because success is clamped to at least 0, a -1 from
    ''' this method comes only from the Catch.
    ''' </summary>
    Public Function Truncate(Optional trans As IDbTransaction = Nothing) As Integer
        Dim _sql As StringBuilder = New StringBuilder()

        _sql.Clear()
        _sql.AppendLine("TRUNCATE TABLE T_アートメドレー")
        Try

            Dim result As Integer = DA_SQLServer.Execute(DA_SQLServer.connection, _sql.ToString(), trans)
            ' TRUNCATE reports no row count (-1), so a success is returned as 0.
            Return Math.Max(result, 0)

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Return -1
        End Try

    End Function

End Class
''' <summary>
''' Uses the same read, delete, truncate and bulk-insert pattern for T_FileTagArtWorks, without
''' table-valued parameters or the shared lock.
''' </summary>
Public Class RP_T_FileTagArtWorks
    Inherits RP_ベース

    ''' <summary>
    ''' Reads every row ordered by file name, then folder path. DirectCast needs the data layer to
    ''' return exactly a List(Of MD_T_FileTagArtWorks); anything else throws, and the Catch turns
    ''' that into a message box and Nothing. A Nothing result becomes an empty list.
    ''' </summary>
    Public Function Find(Optional trans As IDbTransaction = Nothing) As List(Of MD_T_FileTagArtWorks)

        Dim _sql As StringBuilder = New StringBuilder()

        _sql.Clear()
        _sql.AppendLine("SELECT")
        _sql.AppendLine("    * ")
        _sql.AppendLine("FROM")
        _sql.AppendLine("    T_FileTagArtWorks")
        _sql.AppendLine("ORDER BY")
        _sql.AppendLine("    ファイル名")
        _sql.AppendLine("   ,フォルダパス")
        Try
            Dim result As System.Collections.IEnumerable = DA_SQLServer.ExecuteQuery(Of MD_T_FileTagArtWorks)(DA_SQLServer.connection, _sql.ToString(), Nothing, trans)
            If IsNothing(result) = False Then
                Return DirectCast(result, List(Of MD_T_FileTagArtWorks))
            Else
                Return New List(Of MD_T_FileTagArtWorks)
            End If

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes every row of T_FileTagArtWorks and returns the count that DA_SQLServer.Execute
    ''' reports, or -1 after showing the error.
    ''' </summary>
    Public Function Delete(Optional trans As IDbTransaction = Nothing) As Integer
        Dim _sql As StringBuilder = New StringBuilder()

        _sql.Clear()
        _sql.AppendLine("DELETE")
        _sql.AppendLine("FROM T_FileTagArtWorks")

        Try

            Dim result As Integer = DA_SQLServer.Execute(DA_SQLServer.connection, _sql.ToString(), trans)
            Return result

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Return -1
        End Try


    End Function
    ''' <summary>
    ''' Bulk-copies the given items, inside trans when one is given. Errors are shown and then
    ''' rethrown instead of being mapped to a return value.
    ''' </summary>
    Public Function Insert_BulkCopy(lstData As IList(Of MD_T_FileTagArtWorks), Optional trans As IDbTransaction = Nothing) As Integer


        Try
            Dim result As Integer = DA_SQLServer.ExecuteSqlBulkCopyByList(Of MD_T_FileTagArtWorks)(DA_SQLServer.connection _
                                                                                                    , lstData _
                                                                                                    , trans)
            Return result
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Returns DA_SQLServer.Execute's value unchanged, without the clamp used in the T_アートメドレー
    ''' version. The Catch returns -1 after showing the error.
    ''' </summary>
    Public Function Truncate(Optional trans As IDbTransaction = Nothing) As Integer
        Dim _sql As StringBuilder = New StringBuilder()

        _sql.Clear()
        _sql.AppendLine("TRUNCATE TABLE T_FileTagArtWorks")
        Try

            Dim result As Integer = DA_SQLServer.Execute(DA_SQLServer.connection, _sql.ToString(), trans)
            Return result

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & System.Environment.NewLine & ex.StackTrace)
            Return -1
        End Try

    End Function

End Class
