Imports System.Text

''' <summary>
''' オプション設定（M_オプション）の操作専用クラス
''' Find and Delete show failures in a message box and return Nothing or -1; the bulk insert lets
''' the exception reach the caller so that its transaction can roll back.
''' </summary>
Public Class RP_M_オプション
    Inherits RP_ベース

    ''' <summary>
    ''' 検索（dic条件の "項目名"・"キー" で絞込み、Nothing なら全件）
    ''' </summary>
    Public Function Find(Optional ByVal dic条件 As Dictionary(Of String, String) = Nothing,
                         Optional ByVal trans As IDbTransaction = Nothing) As List(Of MD_M_オプション)
        Dim sqlSTR As New StringBuilder
        ' The filter values travel only as named parameters, so text from dic条件 never becomes part
        ' of the SQL string.
        Dim param As New Dapper.DynamicParameters

        sqlSTR.AppendLine("SELECT")
        sqlSTR.AppendLine("    * ")
        sqlSTR.AppendLine("FROM")
        sqlSTR.AppendLine("    M_オプション")
        sqlSTR.AppendLine("WHERE")
        ' 1 = 1 lets each optional condition begin with AND whether or not an earlier one was
        ' added. For example, only "キー" in dic条件 gives WHERE 1 = 1 AND キー = @Key.
        sqlSTR.AppendLine("    1 = 1")
        ' Keys other than 項目名 and キー are ignored. Nothing, or a dictionary with neither key,
        ' returns every row.
        If Not IsNothing(dic条件) Then
            If dic条件.ContainsKey("項目名") Then
                sqlSTR.AppendLine("AND 項目名 = @Item")
                param.Add("Item", dic条件("項目名"))
            End If
            If dic条件.ContainsKey("キー") Then
                sqlSTR.AppendLine("AND キー = @Key")
                param.Add("Key", dic条件("キー"))
            End If
        End If
        ' Rows come back sorted by 項目名, then by キー.
        sqlSTR.AppendLine("ORDER BY")
        sqlSTR.AppendLine("    項目名")
        sqlSTR.AppendLine("   ,キー")

        Try
            Dim result As IEnumerable = DA_SQLServer.ExecuteQuery(Of MD_M_オプション)(DA_SQLServer.connection, sqlSTR.ToString, param, trans)
            ' A Nothing result becomes an empty list, so Find returns Nothing only when the query
            ' throws.
            If IsNothing(result) = False Then
                Return New List(Of MD_M_オプション)(DirectCast(result, IEnumerable(Of MD_M_オプション)))
            Else
                Return New List(Of MD_M_オプション)
            End If

        Catch ex As Exception
            ' After the message box the caller gets Nothing, not an empty list, and has to check
            ' for it.
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 全データ削除(M_オプション)
    ''' </summary>
    Public Function Delete_M_オプション(Optional ByVal trans As IDbTransaction = Nothing) As Integer
        Dim sqlSTR As New StringBuilder

        ' With no WHERE clause, every row of M_オプション is deleted. The delete runs on the caller's
        ' transaction when one is passed.
        sqlSTR.AppendLine("DELETE")
        sqlSTR.AppendLine("FROM M_オプション")

        Try
            Return DA_SQLServer.Execute(DA_SQLServer.connection, sqlSTR.ToString, trans)

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' -1 marks a failure and cannot be confused with a count of 0 deleted rows.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' 挿入(M_オプション) BULKコピー
    ''' </summary>
    Public Function Insert_BulkCopy_M_オプション(ByVal lstData As IList(Of MD_M_オプション),
                                                 Optional ByVal trans As IDbTransaction = Nothing) As Integer
        Return DA_SQLServer.ExecuteSqlBulkCopyByList(Of MD_M_オプション)(DA_SQLServer.connection, lstData, trans)
    End Function

End Class
