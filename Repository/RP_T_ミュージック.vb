' Reads, merges, clears and bulk-loads the rows of the T_ミュージック table through the DA_SQLServer
' connection. Find returns every row in 並び順 order, with a combined folder-and-file path added. The
' merge method sends two in-memory song lists to the server as table-valued parameters and
' full-joins them, preferring the selected list's values. Delete_T_ミュージック and Truncate_T_ミュージック
' empty the table, and Insert_BulkCopy_T_ミュージック bulk-loads new rows. Each method takes an optional
' transaction and passes it straight to DA_SQLServer, so a clear and a reload can run in one
' transaction.
Imports DataAccess
Imports SystemCommon
Imports System.Data.SqlClient
Imports System.Data
Imports System.Text

Public Class RP_T_ミュージック
    Inherits RP_ベース

    ''' <summary>
    ''' Because this lock object is Shared, one merge at a time runs across all instances of the
    ''' class while it fills and executes the command taken from DA_SQLServer.command. No other
    ''' method here uses it.
    ''' </summary>
    Private Shared syncLockObj As New Object

    ''' <summary>
    ''' ミュージックリスト全件取得
    ''' </summary>
    ''' <returns>SortableBindingList(Of ET_ミュージックリスト)</returns>
    Public Function Find(Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_ミュージックリスト)
        Dim rtnColl As IEnumerable
        Dim Sql As StringBuilder = New StringBuilder

        Sql.Clear()
        Sql.AppendLine("SELECT")
        ' CONCAT treats NULL as an empty string. For example, folder C:\Music and file a.mp3 give
        ' C:\Music\a.mp3, while a NULL folder gives \a.mp3 rather than NULL.
        Sql.AppendLine("    CONCAT( フォルダパス, '\' ")
        Sql.AppendLine("           ,ファイル名) AS フォルダファイル名")
        ' The computed path comes first, followed by every column of the table, so the result rows
        ' carry both the stored columns and フォルダファイル名.
        Sql.AppendLine("   ,* ")
        Sql.AppendLine("FROM")
        Sql.AppendLine("    T_ミュージック")
        Sql.AppendLine("ORDER BY")
        Sql.AppendLine("    並び順 ASC ")

        Try

            ' The query has no parameters, so Nothing is passed for them. The caller's transaction
            ' is passed through so the read can see uncommitted changes made in the same
            ' transaction.
            rtnColl = DA_SQLServer.ExecuteQuery(Of ET_ミュージックリスト)(DA_SQLServer.connection, Sql.ToString, Nothing, trans)

            ' A Nothing result from ExecuteQuery becomes an empty list. So on success the caller
            ' always gets a list, and Nothing only means an exception was caught below.
            If Not IsNothing(rtnColl) Then
                Return New SortableBindingList(Of ET_ミュージックリスト)(rtnColl)
            Else
                Return New SortableBindingList(Of ET_ミュージックリスト)
            End If

        Catch ex As Exception
            ' The error is shown in a message box instead of being rethrown, so callers must test
            ' the result for Nothing.
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return Nothing

        End Try

    End Function


    ''' <summary>
    ''' ミュージックリスト全曲リスト抽出＆Merge
    ''' </summary>
    ''' <returns>SortableBindingList(Of ET_ミュージックリスト)</returns>
    Public Function Find_ミュージックリスト全曲リスト_Merge(dtMusicListAll As DataTable, dtMusicListSel As DataTable, Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of ET_ミュージックリスト)
        Dim rtnColl As IEnumerable
        Dim Sql As StringBuilder = New StringBuilder

        ' These columns are removed from the caller's DataTables in place, so the caller sees the
        ' change afterwards. Columns.Remove throws if a name is missing, which means both tables
        ' must contain all six columns. The remaining columns are sent as TYPE_ET_ミュージックリスト, and
        ' they must line up with that type's columns.
        With dtMusicListAll
            .Columns.Remove("ENTITY_NAME")
            .Columns.Remove("ユーザー定義テーブル型名")
            .Columns.Remove("ファイル状態表示")
            .Columns.Remove("フォルダファイル名")
            .Columns.Remove("ファイル重複枝番表示")
            .Columns.Remove("ドラッグアンドドロップ")
        End With

        With dtMusicListSel
            .Columns.Remove("ENTITY_NAME")
            .Columns.Remove("ユーザー定義テーブル型名")
            .Columns.Remove("ファイル状態表示")
            .Columns.Remove("フォルダファイル名")
            .Columns.Remove("ファイル重複枝番表示")
            .Columns.Remove("ドラッグアンドドロップ")
        End With

        ' 変更された選択リストと全曲リストのソートをキーに合わせ昇順に設定する
        dtMusicListAll.DefaultView.Sort = "リストID ,リスト曲ID ,ファイル重複枝番 ,フォルダパス ,ファイル名"
        dtMusicListSel.DefaultView.Sort = "リストID ,リスト曲ID ,ファイル重複枝番 ,フォルダパス ,ファイル名"


        Sql.Clear()
        Sql.AppendLine("SELECT")
        ' Every output column follows the same rule. If the All side matched with a non-empty file
        ' name, the Sel value is used, falling back to All when Sel is NULL. Otherwise the Sel
        ' value is used. For example, a row only in All gets NULLs from Sel, so its All values
        ' come through. A row only in Sel has a NULL TAWA.ファイル名, which becomes '' and takes the
        ' Sel values. A row in both takes Sel, except for columns that are NULL in Sel.
        Sql.AppendLine("    IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.リストID")
        Sql.AppendLine("                ,TAWA.リストID)")
        Sql.AppendLine("        ,TAWS.リストID")
        Sql.AppendLine("       )   AS リストID")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.リスト名")
        Sql.AppendLine("                ,TAWA.リスト名)")
        Sql.AppendLine("        ,TAWS.リスト名")
        Sql.AppendLine("       )   AS リスト名")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.リスト曲ID")
        Sql.AppendLine("                ,TAWA.リスト曲ID)")
        Sql.AppendLine("        ,TAWS.リスト曲ID")
        Sql.AppendLine("       )   AS リスト曲ID")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.ファイル重複枝番")
        Sql.AppendLine("                ,TAWA.ファイル重複枝番)")
        Sql.AppendLine("        ,TAWS.ファイル重複枝番")
        Sql.AppendLine("       )   AS ファイル重複枝番")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.ファイル名")
        Sql.AppendLine("                ,TAWA.ファイル名)")
        Sql.AppendLine("        ,TAWS.ファイル名")
        Sql.AppendLine("       )   AS ファイル名")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.フォルダパス")
        Sql.AppendLine("                ,TAWA.フォルダパス)")
        Sql.AppendLine("        ,TAWS.フォルダパス")
        Sql.AppendLine("       )   AS フォルダパス")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.並び順標準")
        Sql.AppendLine("                ,TAWA.並び順標準)")
        Sql.AppendLine("        ,TAWS.並び順標準")
        Sql.AppendLine("       )   AS 並び順標準")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.並び順")
        Sql.AppendLine("                ,TAWA.並び順)")
        Sql.AppendLine("        ,TAWS.並び順")
        Sql.AppendLine("       )   AS 並び順")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.ランダム値")
        Sql.AppendLine("                ,TAWA.ランダム値)")
        Sql.AppendLine("        ,TAWS.ランダム値")
        Sql.AppendLine("       )   AS ランダム値")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.再生数")
        Sql.AppendLine("                ,TAWA.再生数)")
        Sql.AppendLine("        ,TAWS.再生数")
        Sql.AppendLine("       )   AS 再生数")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.長さ")
        Sql.AppendLine("                ,TAWA.長さ)")
        Sql.AppendLine("        ,TAWS.長さ")
        Sql.AppendLine("       )   AS 長さ")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.ビットレート")
        Sql.AppendLine("                ,TAWA.ビットレート)")
        Sql.AppendLine("        ,TAWS.ビットレート")
        Sql.AppendLine("       )   AS ビットレート")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.更新日時")
        Sql.AppendLine("                ,TAWA.更新日時)")
        Sql.AppendLine("        ,TAWS.更新日時")
        Sql.AppendLine("       )   AS 更新日時")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.作成日時")
        Sql.AppendLine("                ,TAWA.作成日時)")
        Sql.AppendLine("        ,TAWS.作成日時")
        Sql.AppendLine("       )   AS 作成日時")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.サイズ")
        Sql.AppendLine("                ,TAWA.サイズ)")
        Sql.AppendLine("        ,TAWS.サイズ")
        Sql.AppendLine("       )   AS サイズ")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.アルバム")
        Sql.AppendLine("                ,TAWA.アルバム)")
        Sql.AppendLine("        ,TAWS.アルバム")
        Sql.AppendLine("       )   AS アルバム")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.ジャンル")
        Sql.AppendLine("                ,TAWA.ジャンル)")
        Sql.AppendLine("        ,TAWS.ジャンル")
        Sql.AppendLine("       )   AS ジャンル")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.タイトル")
        Sql.AppendLine("                ,TAWA.タイトル)")
        Sql.AppendLine("        ,TAWS.タイトル")
        Sql.AppendLine("       )   AS タイトル")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.作成者")
        Sql.AppendLine("                ,TAWA.作成者)")
        Sql.AppendLine("        ,TAWS.作成者")
        Sql.AppendLine("       )   AS 作成者")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.作曲者")
        Sql.AppendLine("                ,TAWA.作曲者)")
        Sql.AppendLine("        ,TAWS.作曲者")
        Sql.AppendLine("       )   AS 作曲者")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.アルバムアーティスト")
        Sql.AppendLine("                ,TAWA.アルバムアーティスト)")
        Sql.AppendLine("        ,TAWS.アルバムアーティスト")
        Sql.AppendLine("       )   AS アルバムアーティスト")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.トラック番号")
        Sql.AppendLine("                ,TAWA.トラック番号)")
        Sql.AppendLine("        ,TAWS.トラック番号")
        Sql.AppendLine("       )   AS トラック番号")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.年")
        Sql.AppendLine("                ,TAWA.年)")
        Sql.AppendLine("        ,TAWS.年")
        Sql.AppendLine("       )   AS 年")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.コメント")
        Sql.AppendLine("                ,TAWA.コメント)")
        Sql.AppendLine("        ,TAWS.コメント")
        Sql.AppendLine("       )   AS コメント")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.コーデック")
        Sql.AppendLine("                ,TAWA.コーデック)")
        Sql.AppendLine("        ,TAWS.コーデック")
        Sql.AppendLine("       )   AS コーデック")
        Sql.AppendLine("   ,IIF( ISNULL( TAWA.ファイル名, '') <> '' ")
        Sql.AppendLine("        ,ISNULL( TAWS.周波数")
        Sql.AppendLine("                ,TAWA.周波数)")
        Sql.AppendLine("        ,TAWS.周波数")
        Sql.AppendLine("       )   AS 周波数")
        Sql.AppendLine("FROM")
        ' The FULL JOIN keeps rows found on either side only, as well as matched rows. The result
        ' is therefore the union of both lists, with no row dropped.
        Sql.AppendLine("    @DT_ArtMedleyAll AS TAWA ")
        Sql.AppendLine("FULL JOIN")
        Sql.AppendLine("    @DT_ArtMedleySel AS TAWS ")
        ' All five keys must be equal. Because they are compared with =, a NULL in any key never
        ' matches, so such a row comes out twice, once from each side.
        Sql.AppendLine("    ON  TAWS.リストID         = TAWA.リストID")
        Sql.AppendLine("    AND TAWS.リスト曲ID       = TAWA.リスト曲ID")
        Sql.AppendLine("    AND TAWS.ファイル重複枝番 = TAWA.ファイル重複枝番")
        Sql.AppendLine("    AND TAWS.ファイル名       = TAWA.ファイル名")
        Sql.AppendLine("    AND TAWS.フォルダパス     = TAWA.フォルダパス")
        ' The sort uses only the All-side keys. Rows found only in Sel have NULL keys there, and
        ' SQL Server sorts NULLs first in ascending order, so those rows lead the result.
        Sql.AppendLine("ORDER BY")
        Sql.AppendLine("    TAWA.リストID")
        Sql.AppendLine("   ,TAWA.リスト曲ID")
        Sql.AppendLine("   ,TAWA.ファイル重複枝番")
        Sql.AppendLine("   ,TAWA.ファイル名")
        Sql.AppendLine("   ,TAWA.フォルダパス")

        ' The command is taken from DA_SQLServer and is disposed in Finally whatever the outcome.
        Dim cmd As SqlCommand = DA_SQLServer.command

        Try

            SyncLock syncLockObj
                ' Clearing the parameters first removes any left from an earlier use of the
                ' command, so the two Add calls below cannot fail on a duplicate name.
                cmd.Parameters.Clear()
                ' Structured plus TypeName sends the whole DataTable as a table-valued parameter.
                ' The type named here must exist in the database, and the same type serves both
                ' lists.
                cmd.Parameters.Add("@DT_ArtMedleyAll", SqlDbType.Structured)     ' ★DataTable 
                cmd.Parameters("@DT_ArtMedleyAll").TypeName = "TYPE_ET_ミュージックリスト"
                cmd.Parameters("@DT_ArtMedleyAll").Value = dtMusicListAll
                cmd.Parameters.Add("@DT_ArtMedleySel", SqlDbType.Structured)     ' ★DataTable 
                cmd.Parameters("@DT_ArtMedleySel").TypeName = "TYPE_ET_ミュージックリスト"
                cmd.Parameters("@DT_ArtMedleySel").Value = dtMusicListSel

                ' Unlike Find, this passes the prepared command so that the two table parameters
                ' travel with the SQL text.
                rtnColl = DA_SQLServer.ExecuteReader(Of ET_ミュージックリスト)(DA_SQLServer.connection, cmd, Sql.ToString, CommandType.Text, trans)

                ' As in Find, a Nothing result becomes an empty list, so Nothing is returned only
                ' from the Catch path.
                If Not IsNothing(rtnColl) Then
                    Return New SortableBindingList(Of ET_ミュージックリスト)(rtnColl)
                Else
                    Return New SortableBindingList(Of ET_ミュージックリスト)
                End If
            End SyncLock


        Catch ex As Exception
            ' The error is written to the log before the message box, so it is recorded even if
            ' the dialog is dismissed.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return Nothing

        Finally
            ' Finally runs after the Return inside SyncLock, so the command is disposed on success
            ' as well as on error. Setting it to Nothing clears only this local variable.
            cmd.Dispose() : cmd = Nothing

        End Try

    End Function

    ''' <summary>
    ''' T_ミュージック 全件削除
    ''' </summary>
    Public Function Delete_T_ミュージック(Optional trans As IDbTransaction = Nothing) As Integer
        Dim Sql As StringBuilder = New StringBuilder

        Sql.Clear()
        ' With no WHERE clause, every row of the table is removed.
        Sql.AppendLine("DELETE")
        Sql.AppendLine("FROM T_ミュージック")

        Try

            ' The value from DA_SQLServer.Execute is returned unchanged. It can be 0 when the
            ' table was already empty.
            Return DA_SQLServer.Execute(DA_SQLServer.connection, Sql.ToString, trans)

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            ' -1 marks failure and cannot be confused with a row count of 0 or more.
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Tテーブル INSERT(IList)
    ''' </summary>
    Public Function Insert_BulkCopy_T_ミュージック(lstData As IList(Of MD_T_ミュージック), Optional trans As IDbTransaction = Nothing) As Integer
        Try
            ' The whole list goes to a single bulk copy on the shared connection and inside the
            ' caller's transaction, if one is given.
            Return DA_SQLServer.ExecuteSqlBulkCopyByList(Of MD_T_ミュージック)(DA_SQLServer.connection, lstData, trans)
        Catch ex As Exception
            ' Unlike the other methods, this one shows no message box and rethrows, so the caller
            ' must handle a failed load.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' T_ミュージック TRUNCATE
    ''' </summary>
    Public Function Truncate_T_ミュージック(Optional trans As IDbTransaction = Nothing) As Integer
        Dim Sql As StringBuilder = New StringBuilder

        Sql.Clear()
        ' TRUNCATE empties the whole table, like Delete_T_ミュージック, but it does not report how many
        ' rows it removed.
        Sql.AppendLine("TRUNCATE TABLE T_ミュージック")

        Try

            ' TRUNCATE reports no row count (-1), so a success is returned as 0.
            Return Math.Max(DA_SQLServer.Execute(DA_SQLServer.connection, Sql.ToString, trans), 0)

        Catch ex As Exception
            ' Math.Max lifts a successful result to 0, so -1 here is returned only for a caught
            ' exception.
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return -1
        End Try

    End Function

End Class
