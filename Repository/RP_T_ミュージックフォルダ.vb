''' <summary>
''' Reads, deletes, bulk-inserts and truncates rows of T_ミュージックフォルダ through the shared DA_SQLServer
''' helper, with an optional transaction passed straight through. Find builds a query that can be
''' limited to folders whose state is 存在あり, sorts it by folder path, and returns an empty list when
''' the helper returns Nothing. Query and delete failures are shown in a message box and returned as
''' Nothing or -1, as are truncate failures, while bulk-insert failures are rethrown.
''' </summary>
Public Class RP_T_ミュージックフォルダ
    Inherits RP_ベース

    ''' <summary>
    ''' 追加条件
    ''' </summary>
    Public Enum 追加条件
        フォルダ状態区分_存在ありのみ = 0
        有効 = NoCondition
        ''' <summary>
        ''' 有効 takes the value of NoCondition, which is -1, so passing 有効 adds no filter; only
        ''' フォルダ状態区分_存在ありのみ (0) narrows the query.
        ''' </summary>
        NoCondition = -1
    End Enum

    ''' <summary>
    ''' 検索
    ''' </summary>
    Public Function Find(
        Optional 追加条件 As RP_T_ミュージックフォルダ.追加条件 = RP_T_ミュージックフォルダ.追加条件.NoCondition,
        Optional trans As IDbTransaction = Nothing
        ) As SystemCommon.SortableBindingList(Of MD_T_ミュージックフォルダ)

        ' *************
        ' * SQL({0})を作成する
        ' *************
        Dim sql As New System.Text.StringBuilder
        sql.Clear()
        sql.AppendLine("SELECT")
        sql.AppendLine("    * ")
        sql.AppendLine("FROM")
        sql.AppendLine("    T_ミュージックフォルダ")
        sql.AppendLine("WHERE")
        ' The always-true condition gives the optional AND clause something to attach to, and with
        ' no added condition every row matches.
        sql.AppendLine("    1 = 1")

        ' Only the 存在あり case appends a filter; NoCondition and 有効 match no Case and leave the
        ' query unfiltered.
        Select Case 追加条件
            Case RP_T_ミュージックフォルダ.追加条件.フォルダ状態区分_存在ありのみ
                sql.Append("AND フォルダ状態区分 = " & DBConvStr(SystemCommon.CM_Const.ミュージックフォルダ.フォルダ状態区分.存在あり))
                ' The line break is needed because Append adds none; without it, ORDER BY would be
                ' joined onto the end of the filter line.
                sql.Append(vbCrLf)
        End Select

        sql.AppendLine("ORDER BY")
        sql.AppendLine("    フォルダパス")

        Try
            ' *************
            ' * SQL({0})実行
            ' *************
            Dim lstData As IEnumerable = DA_SQLServer.ExecuteQuery(Of MD_T_ミュージックフォルダ)(DA_SQLServer.connection, _
                                                                                               sql.ToString, _
                                                                                               Nothing, _
                                                                                               trans)

            If IsNothing(lstData) = False Then
                Return New SystemCommon.SortableBindingList(Of MD_T_ミュージックフォルダ)(CType(lstData, IList(Of MD_T_ミュージックフォルダ)))
            Else
                Return New SystemCommon.SortableBindingList(Of MD_T_ミュージックフォルダ)
            End If
        Catch ex As Exception
            MsgBox(String.Format("[{0}]{1}" & vbCrLf & "{2}", Err.Number, ex.Message, ex.StackTrace))
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' 削除(T_ミュージックフォルダ)
    ''' </summary>
    Public Function Delete_T_ミュージックフォルダ(
        Optional trans As IDbTransaction = Nothing
        ) As Integer

        ' No WHERE clause is built, so every row of T_ミュージックフォルダ is deleted. The method returns
        ' Execute's count, or -1 after an error has been shown.
        Dim sql As New System.Text.StringBuilder
        sql.Clear()
        sql.AppendLine("DELETE")
        sql.AppendLine("FROM T_ミュージックフォルダ")

        Try
            Dim i As Integer = DA_SQLServer.Execute(DA_SQLServer.connection, sql.ToString, trans)

            Return i
        Catch ex As Exception
            MsgBox(String.Format("[{0}]{1}" & vbCrLf & "{2}", Err.Number, ex.Message, ex.StackTrace))
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' 挿入(T_ミュージックフォルダ)
    ''' </summary>
    Public Function Insert_BulkCopy_T_ミュージックフォルダ(lstData As IList(Of MD_T_ミュージックフォルダ),
                                                           Optional trans As IDbTransaction = Nothing) As Integer

        Try
            Dim i As Integer = DA_SQLServer.ExecuteSqlBulkCopyByList(Of MD_T_ミュージックフォルダ) _
                               (DA_SQLServer.connection, lstData, trans)

            Return i
        Catch ex As Exception
            ' A bulk-copy error is thrown back to the caller instead of being shown in a message
            ' box.
            Throw ex
        End Try

    End Function

    Public Function Truncate_T_ミュージックフォルダ(
        Optional trans As IDbTransaction = Nothing
        ) As Integer

        Dim sql As New System.Text.StringBuilder
        sql.Clear()
        sql.AppendLine("TRUNCATE TABLE T_ミュージックフォルダ")

        Try
            Dim i As Integer = DA_SQLServer.Execute(DA_SQLServer.connection, sql.ToString, trans)

            ' TRUNCATE reports no row count (-1), so a success is returned as 0.
            Return Math.Max(i, 0)
        Catch ex As Exception
            ' -1 marks a failure and is distinct from the 0 that a successful truncate returns.
            MsgBox(String.Format("[{0}]{1}" & vbCrLf & "{2}", Err.Number, ex.Message, ex.StackTrace))
            Return -1
        End Try

    End Function

End Class
