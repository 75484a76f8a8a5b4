' Reads and writes the T_アートワーク table on SQL Server, and builds artwork lists by sending in-memory
' DataTables to queries as table-valued parameters. Find, Delete, Truncate and Insert_BulkCopy
' work on the stored table directly. The three list methods join the caller's tables with each
' other, and Find_アートワーク選曲リスト also reads the highest stored アートID. Each list method first removes
' named columns from the DataTables it receives, which changes the caller's objects, so that the
' remaining columns can be sent as the named user-defined table types. Find_アートワーク選曲リスト gives new
' artworks fresh IDs and an アート番号 of -1, and Find_アートワーク選曲リスト_アート番号整列 later renumbers a list into
' 1, 2, 3… per file.
Imports SystemCommon

''' <summary>
''' Every statement runs on DA_SQLServer.connection, and joins the caller's transaction when one is
''' passed.
''' </summary>
Public Class RP_T_アートワーク
    Inherits RP_ベース

    ''' <summary>
    ''' １レコード取得
    ''' </summary>
    ''' <param name="trans"></param>
    ''' <returns></returns>
    Public Function Find(Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of MD_T_アートワーク)

        Dim sql As New System.Text.StringBuilder

        sql.Clear()
        sql.AppendLine("SELECT")
        ' CONCAT treats NULL as an empty string, so folder "C:\Music" and file "a.mp3" give
        ' "C:\Music\a.mp3", and a NULL folder gives "\a.mp3".
        sql.AppendLine("    CONCAT( フォルダパス, '\' ")
        sql.AppendLine("           ,ファイル名) AS フォルダファイル名")
        sql.AppendLine("   ,* ")
        sql.AppendLine("FROM")
        sql.AppendLine("    T_アートワーク")
        sql.AppendLine("ORDER BY")
        sql.AppendLine("    ファイル名")
        sql.AppendLine("   ,フォルダパス")
        sql.AppendLine("   ,アート番号")

        Try
            ' The query has no parameters, which is why Nothing is passed; ExecuteQuery maps the
            ' result columns onto MD_T_アートワーク.
            Dim lst = DA_SQLServer.ExecuteQuery(Of MD_T_アートワーク)(DA_SQLServer.connection, sql.ToString, Nothing, trans)

            ' A list is returned even when there are no rows, so callers can tell "no rows" (empty
            ' list) apart from "error" (Nothing, returned below).
            If IsNothing(lst) = False Then
                Return New SortableBindingList(Of MD_T_アートワーク)(lst)
            Else
                Return New SortableBindingList(Of MD_T_アートワーク)
            End If
        Catch ex As Exception
            ' The error is shown to the user and swallowed; the caller only sees Nothing.
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' 一覧取得_アートワーク選曲リスト
    ''' 選曲した音楽ファイルに紐づくアートワークを表示する
    ''' </summary>
    ''' <returns></returns>
    Public Function Find_アートワーク選曲リスト(dtMusicListSel As DataTable,
                                 dtFileTagArtWorks As DataTable,
                                 dtArtWorkAll As DataTable,
                                 Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_アートワーク)
        ' Strips the listed columns from the caller's table so that the remaining columns can be
        ' sent as TYPE_ET_ミュージックリスト, whose columns are matched by position.
        For intCntCol As Integer = 0 To dtMusicListSel.Columns.Count - 1
            ' The upper bound is fixed when the loop starts, so removals let the index reach the
            ' new column count. For example, with 5 columns and the last one removed, the index
            ' returns to 3, then steps to 4, which now equals Count, and the loop ends.
            If dtMusicListSel.Columns.Count = intCntCol Then
                Exit For
            Else
                Select Case dtMusicListSel.Columns(intCntCol).ColumnName
                    Case Is = "ENTITY_NAME" _
                           , "ユーザー定義テーブル型名" _
                           , "ファイル重複枝番表示" _
                           , "ファイル状態表示" _
                           , "フォルダファイル名" _
                           , "ドラッグアンドドロップ"
                        dtMusicListSel.Columns.Remove(dtMusicListSel.Columns(intCntCol))
                        ' After a removal the next column slides into the same position, so
                        ' stepping back makes the loop check that position again.
                        intCntCol -= 1
                End Select
            End If
        Next

        ' DataColumnCollection.Remove throws ArgumentException when the column is missing. This
        ' runs outside the Try, so passing a table that has already lost these columns makes the
        ' exception reach the caller.
        dtArtWorkAll.Columns.Remove("FileTag")
        dtArtWorkAll.Columns.Remove("アート追加")
        dtArtWorkAll.Columns.Remove("ドラッグアンドドロップ")

        ' The row order of the result comes from the query's ORDER BY, not from these view sorts.
        dtMusicListSel.DefaultView.Sort = "リストID " _
                                        & "," & "フォルダパス " _
                                        & "," & "ファイル名 " _
                                        & "," & "ファイル重複枝番"

        dtFileTagArtWorks.DefaultView.Sort = "フォルダパス " _
                                           & "," & "ファイル名 " _
                                           & "," & "アートINDEX"

        dtArtWorkAll.DefaultView.Sort = "フォルダパス " _
                                      & "," & "ファイル名 " _
                                      & "," & "アートINDEX"

        Dim sql As New System.Text.StringBuilder

        sql.Clear()
        ' Q2 keeps one or more rows for every selected song. When Q1 has no match, the song's own
        ' file and folder are used, the ID, number and index are all -1, the type is DBConvStr(0),
        ' and both flags are 'False'.
        sql.AppendLine("SELECT ")
        sql.AppendLine("    * ")
        sql.AppendLine("FROM ")
        sql.AppendLine("    ( ")
        sql.AppendLine("      SELECT ")
        sql.AppendLine("          IIF( ISNULL( Q1.ファイル名, '') = '' ")
        sql.AppendLine("              ,TMLS.ファイル名")
        sql.AppendLine("              ,Q1.ファイル名")
        sql.AppendLine("             ) AS ファイル名")
        sql.AppendLine("         ,IIF( ISNULL( Q1.ファイル名, '') = '' ")
        sql.AppendLine("              ,TMLS.フォルダパス")
        sql.AppendLine("              ,Q1.フォルダパス")
        sql.AppendLine("             ) AS フォルダパス")
        sql.AppendLine("         ,IIF( ISNULL( Q1.ファイル名, '') = '' ")
        sql.AppendLine("              ,-1 ")
        sql.AppendLine("              ,Q1.アートID")
        sql.AppendLine("             ) AS アートID")
        sql.AppendLine("         ,IIF( ISNULL( Q1.ファイル名, '') = '' ")
        sql.AppendLine("              ,-1 ")
        sql.AppendLine("              ,Q1.アート番号")
        sql.AppendLine("             ) AS アート番号")
        sql.AppendLine("         ,IIF( ISNULL( Q1.ファイル名, '') = '' ")
        sql.AppendLine("              ,-1 ")
        sql.AppendLine("              ,Q1.アートINDEX")
        sql.AppendLine("             ) AS アートINDEX")
        sql.AppendLine("         ,IIF( ISNULL( Q1.ファイル名, '') = '' ")
        sql.AppendLine("              ," & DBConvStr(0) & "")
        sql.AppendLine("              ,Q1.アートタイプ")
        sql.AppendLine("             ) AS アートタイプ")
        sql.AppendLine("         ,IIF( ISNULL( Q1.ファイル名, '') = '' ")
        sql.AppendLine("              ,'False' ")
        sql.AppendLine("              ,Q1.編集中")
        sql.AppendLine("             ) AS 編集中")
        sql.AppendLine("          ")
        sql.AppendLine("         ,IIF( ISNULL( Q1.ファイル名, '') = '' ")
        sql.AppendLine("              ,'False' ")
        sql.AppendLine("              ,Q1.削除フラグ")
        sql.AppendLine("             ) AS 削除フラグ")
        sql.AppendLine("          ")

        sql.AppendLine("      FROM ")
        ' The LEFT JOIN keeps every selected song and drops artworks of songs that are not in the
        ' selection.
        sql.AppendLine("          @DT_MusicListSel  AS TMLS ")
        sql.AppendLine("      LEFT JOIN ")
        sql.AppendLine("          ( ")
        sql.AppendLine("            SELECT ")
        ' Inside Q1, a row found only in the file tags (TAWA empty) takes its values from FTAW.
        ' Any row with a TAWA side keeps TAWA's file, folder, ID and number.
        sql.AppendLine("                IIF( ISNULL( TAWA.ファイル名, '') = '' ")
        sql.AppendLine("                    ,FTAW.ファイル名")
        sql.AppendLine("                    ,TAWA.ファイル名")
        sql.AppendLine("                   )        AS ファイル名")
        sql.AppendLine("               ,IIF( ISNULL( TAWA.ファイル名, '') = '' ")
        sql.AppendLine("                    ,FTAW.フォルダパス")
        sql.AppendLine("                    ,TAWA.フォルダパス")
        sql.AppendLine("                   )        AS フォルダパス")
        sql.AppendLine("               ,IIF( ISNULL( TAWA.ファイル名, '') = '' ")
        ' Artworks that are only in the file tags get the newly numbered ID from the FTAW
        ' subquery.
        sql.AppendLine("                    ,FTAW.アートID採番 ")
        sql.AppendLine("                    ,TAWA.アートID")
        sql.AppendLine("                   )        AS アートID")
        sql.AppendLine("               ,IIF( ISNULL( TAWA.ファイル名, '') = '' ")
        ' New artworks have no アート番号 yet. The -1 sorts them first within their file until the 整列
        ' method renumbers them.
        sql.AppendLine("                    , -1 ")
        sql.AppendLine("                    ,TAWA.アート番号")
        sql.AppendLine("                   )        AS アート番号")
        sql.AppendLine("               ,IIF( ISNULL( TAWA.ファイル名, '') = '' ")
        sql.AppendLine("                    ,FTAW.アートINDEX")
        ' A list row with no matching file tag gets -1 as its index and DBConvStr(0) as its type.
        sql.AppendLine("                    ,IIF( ISNULL( FTAW.ファイル名, '') = '' ")
        sql.AppendLine("                         ,-1 ")
        sql.AppendLine("                         ,FTAW.アートINDEX")
        sql.AppendLine("                        ) ")
        sql.AppendLine("                   )        AS アートINDEX")
        sql.AppendLine("               ,IIF( ISNULL( TAWA.ファイル名, '') = '' ")
        sql.AppendLine("                    ,FTAW.アートタイプ")
        sql.AppendLine("                    ,IIF( ISNULL( FTAW.ファイル名, '') = '' ")
        sql.AppendLine("                         ," & DBConvStr(0) & "")
        sql.AppendLine("                         ,FTAW.アートタイプ")
        sql.AppendLine("                        ) ")
        sql.AppendLine("                   )        AS アートタイプ")
        ' Both branches yield 'False', so every row leaves this query with 編集中 = 'False'.
        sql.AppendLine("               ,IIF( ISNULL( TAWA.ファイル名, '') = '' ")
        sql.AppendLine("                    ,'False' ")
        sql.AppendLine("                    ,'False' ")
        sql.AppendLine("                   )        AS 編集中")
        ' A row is marked deleted only when it is in the artwork list, missing from the file tags,
        ' and has a real index. For example, a TAWA row with アートINDEX 2 and no FTAW match gives
        ' 'True', while the same row with アートINDEX -1 gives 'False'.
        sql.AppendLine("               ,IIF( ISNULL( TAWA.ファイル名, '') = '' ")
        sql.AppendLine("                    ,'False' ")
        sql.AppendLine("                    ,IIF( ISNULL( FTAW.ファイル名, '') = '' ")
        sql.AppendLine("                         ,IIF( TAWA.アートINDEX <> -1 ")
        sql.AppendLine("                              ,'True'  ")
        sql.AppendLine("                              ,'False' ")
        sql.AppendLine("                             ) ")
        sql.AppendLine("                         ,'False' ")
        sql.AppendLine("                        ) ")
        sql.AppendLine("                   )        AS 削除フラグ")

        sql.AppendLine("            FROM ")
        sql.AppendLine("                ( SELECT ")
        ' New IDs continue after the highest stored ID. With MAX(アートID) = 10 and three tag rows,
        ' they get 11, 12 and 13 in folder, file and index order; with an empty table, they get 1,
        ' 2 and 3.
        sql.AppendLine("                      ISNULL(( SELECT MAX(アートID) FROM T_アートワーク ), 0) + ")
        sql.AppendLine("                      ROW_NUMBER() OVER( ORDER BY フォルダパス")
        sql.AppendLine("                                                 ,ファイル名")
        sql.AppendLine("                                                 ,アートINDEX")
        sql.AppendLine("                                       ) AS アートID採番 ")
        sql.AppendLine("                    ,* ")
        sql.AppendLine("                  FROM @DT_FileTagArtWorks")
        sql.AppendLine("                )                     AS FTAW ")
        ' The FULL JOIN keeps tag-only rows, list-only rows and matched rows, matched on folder,
        ' file and アートINDEX.
        sql.AppendLine("            FULL JOIN ")
        sql.AppendLine("                @DT_ArtWorkAll AS TAWA ")
        sql.AppendLine("                ON  TAWA.フォルダパス                = FTAW.フォルダパス")
        sql.AppendLine("                AND TAWA.ファイル名                  = FTAW.ファイル名")
        sql.AppendLine("                AND TAWA.アートINDEX = FTAW.アートINDEX")
        sql.AppendLine("          ) AS Q1 ")
        ' The join uses only folder and file, so a song with several artworks yields one row per
        ' artwork.
        sql.AppendLine("          ON  TMLS.フォルダパス = Q1.フォルダパス")
        sql.AppendLine("          AND TMLS.ファイル名   = Q1.ファイル名")
        sql.AppendLine("    ) AS Q2 ")
        ' Within a file, new artworks (アート番号 -1) and placeholder rows come before numbered ones.
        sql.AppendLine("ORDER BY")
        sql.AppendLine("    Q2.ファイル名")
        sql.AppendLine("   ,Q2.フォルダパス")
        sql.AppendLine("   ,Q2.アート番号")

        ' The command object is shared through DA_SQLServer, which is why its parameters are
        ' cleared before use.
        Dim cmd As SqlClient.SqlCommand = CType(DA_SQLServer.command, SqlClient.SqlCommand)
        Try
            'パラメータを設定
            cmd.Parameters.Clear()
            ' SqlDbType.Structured with a TypeName sends the DataTable as a table-valued
            ' parameter. The named type must exist on the server, and the table's remaining
            ' columns must line up with it.
            cmd.Parameters.Add("@DT_MusicListSel", SqlDbType.Structured)
            cmd.Parameters("@DT_MusicListSel").TypeName = "TYPE_ET_ミュージックリスト"
            cmd.Parameters("@DT_MusicListSel").Value = dtMusicListSel

            cmd.Parameters.Add("@DT_FileTagArtWorks", SqlDbType.Structured)
            cmd.Parameters("@DT_FileTagArtWorks").TypeName = "TYPE_T_FileTagArtWorks"
            cmd.Parameters("@DT_FileTagArtWorks").Value = dtFileTagArtWorks

            cmd.Parameters.Add("@DT_ArtWorkAll", SqlDbType.Structured)
            cmd.Parameters("@DT_ArtWorkAll").TypeName = "TYPE_ET_アートワーク"
            cmd.Parameters("@DT_ArtWorkAll").Value = dtArtWorkAll

            ' The SQL text and the parameters travel together on cmd; ExecuteReader maps the rows
            ' onto ET_アートワーク.
            Dim lst = DA_SQLServer.ExecuteReader(Of ET_アートワーク)(DA_SQLServer.connection,
                                                                cmd,
                                                                sql.ToString,
                                                                CommandType.Text,
                                                                trans)

            If IsNothing(lst) = False Then
                Return New SortableBindingList(Of ET_アートワーク)(lst)
            Else
                Return New SortableBindingList(Of ET_アートワーク)
            End If
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            ' The command is disposed whether the query succeeds or fails.
            cmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' 一覧取得_アートワーク全曲リスト_Merge
    ''' </summary>
    ''' <returns></returns>
    Public Function Find_アートワーク全曲リスト_Merge(dtArtWorkAll As DataTable,
                                                      dtArtWorkSel As DataTable,
                                                      Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_アートワーク)

        ' These removals run outside the Try. Both tables must still have all three columns, or
        ' Remove throws to the caller.
        dtArtWorkAll.Columns.Remove("FileTag")
        dtArtWorkAll.Columns.Remove("アート追加")
        dtArtWorkAll.Columns.Remove("ドラッグアンドドロップ")

        dtArtWorkSel.Columns.Remove("FileTag")
        dtArtWorkSel.Columns.Remove("アート追加")
        dtArtWorkSel.Columns.Remove("ドラッグアンドドロップ")

        ' As above, the result order comes from ORDER BY, not from these view sorts.
        dtArtWorkAll.DefaultView.Sort = "フォルダパス " _
                                      & "," & "ファイル名 " _
                                      & "," & "アートID"

        dtArtWorkSel.DefaultView.Sort = "フォルダパス " _
                                      & "," & "ファイル名 " _
                                      & "," & "アートID"

        Dim sql As New System.Text.StringBuilder

        sql.Clear()
        sql.AppendLine("SELECT")
        ' Each column follows one rule. If an "All" row exists, the "Sel" value wins and the "All"
        ' value is used only where Sel is NULL. A row that exists only in Sel takes Sel's values.
        ' So edited rows overwrite their match, new Sel rows are added, and unmatched All rows are
        ' kept.
        sql.AppendLine("    IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TAWS.ファイル名")
        sql.AppendLine("                ,TAWA.ファイル名)")
        sql.AppendLine("        ,TAWS.ファイル名")
        sql.AppendLine("       )   AS ファイル名")
        sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TAWS.フォルダパス")
        sql.AppendLine("                ,TAWA.フォルダパス)")
        sql.AppendLine("        ,TAWS.フォルダパス")
        sql.AppendLine("       )   AS フォルダパス")
        sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TAWS.アートID")
        sql.AppendLine("                ,TAWA.アートID)")
        sql.AppendLine("        ,TAWS.アートID")
        sql.AppendLine("       )   AS アートID")
        sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TAWS.アート番号")
        sql.AppendLine("                ,TAWA.アート番号)")
        sql.AppendLine("        ,TAWS.アート番号")
        sql.AppendLine("       )   AS アート番号")
        sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TAWS.アートINDEX")
        sql.AppendLine("                ,TAWA.アートINDEX)")
        sql.AppendLine("        ,TAWS.アートINDEX")
        sql.AppendLine("       )   AS アートINDEX")
        sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TAWS.アートタイプ")
        sql.AppendLine("                ,TAWA.アートタイプ)")
        sql.AppendLine("        ,TAWS.アートタイプ")
        sql.AppendLine("       )   AS アートタイプ")
        sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        sql.AppendLine("        ,ISNULL( TAWS.編集中")
        sql.AppendLine("                ,TAWA.編集中)")
        sql.AppendLine("        ,TAWS.編集中")
        sql.AppendLine("       )   AS 編集中")

        sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        ' ISNULL works per column, so a matched Sel row with a NULL 削除フラグ inherits the All row's
        ' flag while its other columns still come from Sel.
        sql.AppendLine("        ,ISNULL( TAWS.削除フラグ")
        sql.AppendLine("                ,TAWA.削除フラグ)")
        sql.AppendLine("        ,TAWS.削除フラグ")
        sql.AppendLine("       )   AS 削除フラグ")

        sql.AppendLine("FROM")
        sql.AppendLine("    @DT_MusicMedleyAll AS TAWA ")
        sql.AppendLine("FULL JOIN")
        sql.AppendLine("    @DT_MusicMedleySel AS TAWS ")
        ' Rows are matched by file, folder and アートID. A Sel row whose ID differs from every All
        ' row becomes an extra row, not a replacement.
        sql.AppendLine("    ON  TAWS.ファイル名                  = TAWA.ファイル名")
        sql.AppendLine("    AND TAWS.フォルダパス                = TAWA.フォルダパス")
        sql.AppendLine("    AND TAWS.アートID                    = TAWA.アートID")
        ' Rows found only in Sel have NULL TAWA keys, and SQL Server sorts NULLs first in
        ' ascending order, so those rows lead the result.
        sql.AppendLine("ORDER BY")
        sql.AppendLine("    TAWA.ファイル名")
        sql.AppendLine("   ,TAWA.フォルダパス")
        sql.AppendLine("   ,TAWA.アートID")

        Dim cmd As SqlClient.SqlCommand = CType(DA_SQLServer.command, SqlClient.SqlCommand)
        Try
            'パラメータを設定
            cmd.Parameters.Clear()
            ' Both parameters use TYPE_ET_アートワーク, so after the removals both tables must share
            ' that column layout.
            cmd.Parameters.Add("@DT_MusicMedleyAll", SqlDbType.Structured)
            cmd.Parameters("@DT_MusicMedleyAll").TypeName = "TYPE_ET_アートワーク"
            cmd.Parameters("@DT_MusicMedleyAll").Value = dtArtWorkAll

            cmd.Parameters.Add("@DT_MusicMedleySel", SqlDbType.Structured)
            cmd.Parameters("@DT_MusicMedleySel").TypeName = "TYPE_ET_アートワーク"
            cmd.Parameters("@DT_MusicMedleySel").Value = dtArtWorkSel

            Dim lst = DA_SQLServer.ExecuteReader(Of ET_アートワーク)(DA_SQLServer.connection,
                                                                     cmd,
                                                                     sql.ToString,
                                                                     CommandType.Text,
                                                                     trans)

            If IsNothing(lst) = False Then
                Return New SortableBindingList(Of ET_アートワーク)(lst)
            Else
                Return New SortableBindingList(Of ET_アートワーク)
            End If
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            cmd.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' 一覧取得_アートワーク選曲リスト_アート番号整列
    ''' </summary>
    ''' <returns></returns>
    Public Function Find_アートワーク選曲リスト_アート番号整列(dtArtWorkSel As DataTable,
                                           Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_アートワーク)
        ' This uses the same index-and-step-back removal loop as Find_アートワーク選曲リスト. Here it drops
        ' the seven named columns so that the table fits TYPE_ET_アートワーク.
        For intCntCol As Integer = 0 To dtArtWorkSel.Columns.Count - 1
            If dtArtWorkSel.Columns.Count = intCntCol Then
                Exit For
            Else
                Select Case dtArtWorkSel.Columns(intCntCol).ColumnName
                    Case Is = "ENTITY_NAME" _
                    , "ユーザー定義テーブル型名" _
                    , "FileTag" _
                    , "フォルダファイル名" _
                    , "アートワーク" _
                    , "アート追加" _
                    , "ドラッグアンドドロップ"
                        dtArtWorkSel.Columns.Remove(dtArtWorkSel.Columns(intCntCol))
                        intCntCol -= 1
                End Select
            End If
        Next

        ' The view sort does not decide the result order; the query's ORDER BY on the recomputed
        ' number does.
        dtArtWorkSel.DefaultView.Sort = "ファイル名 " _
                                      & "," & "フォルダパス " _
                                      & "," & "アートID"

        Dim sql As New System.Text.StringBuilder

        sql.Clear()
        sql.AppendLine("SELECT ")
        sql.AppendLine("    * ")
        sql.AppendLine("FROM ")
        sql.AppendLine("    ( SELECT ")
        sql.AppendLine("          ファイル名")
        sql.AppendLine("         ,フォルダパス")
        sql.AppendLine("         ,アートID")
        ' Any incoming アート番号 is ignored and numbers are rebuilt from 1 within each file, following
        ' アートINDEX. For example, indexes -1, 0 and 2 become 1, 2 and 3. Rows of one file that
        ' share an アートINDEX get consecutive numbers in no fixed order.
        sql.AppendLine("         ,ROW_NUMBER() OVER( PARTITION BY ファイル名")
        sql.AppendLine("                                         ,フォルダパス")
        sql.AppendLine("                             ORDER BY     ファイル名")
        sql.AppendLine("                                         ,フォルダパス")
        sql.AppendLine("                                         ,アートINDEX")
        sql.AppendLine("                           ) AS アート番号")
        sql.AppendLine("         ,アートINDEX")
        sql.AppendLine("         ,アートタイプ")
        sql.AppendLine("         ,編集中")

        sql.AppendLine("         ,削除フラグ")

        sql.AppendLine("      FROM ")
        sql.AppendLine("          @DT_ArtWorkSel")
        sql.AppendLine("    ) AS Q1 ")
        sql.AppendLine("ORDER BY")
        sql.AppendLine("    Q1.ファイル名")
        sql.AppendLine("   ,Q1.フォルダパス")
        sql.AppendLine("   ,Q1.アート番号")

        ' This uses the shared command again; it is cleared before use and disposed in Finally, as
        ' in the other list methods.
        Dim cmd As SqlClient.SqlCommand = CType(DA_SQLServer.command, SqlClient.SqlCommand)
        Try
            'パラメータを設定
            cmd.Parameters.Clear()
            ' Only this one table is sent; the query reads nothing from T_アートワーク.
            cmd.Parameters.Add("@DT_ArtWorkSel", SqlDbType.Structured)
            cmd.Parameters("@DT_ArtWorkSel").TypeName = "TYPE_ET_アートワーク"
            cmd.Parameters("@DT_ArtWorkSel").Value = dtArtWorkSel

            Dim lst = DA_SQLServer.ExecuteReader(Of ET_アートワーク)(DA_SQLServer.connection,
                                                                cmd,
                                                                sql.ToString,
                                                                CommandType.Text,
                                                                trans)

            If IsNothing(lst) = False Then
                Return New SortableBindingList(Of ET_アートワーク)(lst)
            Else
                Return New SortableBindingList(Of ET_アートワーク)
            End If
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' 全件削除
    ''' </summary>
    ''' <param name="trans"></param>
    ''' <returns></returns>
    Public Function Delete(Optional trans As IDbTransaction = Nothing) As Integer
        Dim sql As New System.Text.StringBuilder

        sql.Clear()
        ' With no WHERE clause, every row of T_アートワーク is removed.
        sql.AppendLine("DELETE")
        sql.AppendLine("FROM T_アートワーク")

        Try
            ' Returns the number of deleted rows, or -1 after an error has been shown.
            Return DA_SQLServer.Execute(DA_SQLServer.connection, sql.ToString, trans)
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' データ登録
    ''' </summary>
    ''' <param name="lstData"></param>
    ''' <param name="trans"></param>
    ''' <returns></returns>
    Public Function Insert_BulkCopy(lstData As IList(Of MD_T_アートワーク),
                          Optional trans As IDbTransaction = Nothing) As Integer
        Try
            ' The list goes to the table through ExecuteSqlBulkCopyByList, inside the caller's
            ' transaction when one is given.
            Return DA_SQLServer.ExecuteSqlBulkCopyByList(DA_SQLServer.connection,
                                                         lstData,
                                                         trans)
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' Unlike the other methods, this one rethrows after the message, so a failed load
            ' reaches the caller as an exception instead of as a return value.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Truncate
    ''' </summary>
    ''' <param name="trans"></param>
    ''' <returns></returns>
    Public Function Truncate(Optional trans As IDbTransaction = Nothing) As Integer
        Dim sql As New System.Text.StringBuilder

        sql.Clear()
        ' TRUNCATE empties the whole table, like Delete, but returns no count of removed rows.
        sql.AppendLine("TRUNCATE TABLE T_アートワーク")

        Try
            ' TRUNCATE reports no row count (-1), so a success is returned as 0.
            Return Math.Max(DA_SQLServer.Execute(DA_SQLServer.connection, sql.ToString, trans), 0)
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' -1 is kept only for failure, because the Math.Max above turns the -1 reported on
            ' success into 0.
            Return -1
        End Try

    End Function


End Class
