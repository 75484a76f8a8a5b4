' Reads, deletes, bulk-inserts and truncates rows of the T_AutoComplete table through DA_SQLServer
' on its shared connection. Each method takes an optional transaction, so callers can run several
' of these calls as one unit. Find and Delete_T_AutoComplete build their SQL text on a "1 = 1"
' base condition, so an optional コントロールID filter can be appended with AND. Find,
' Delete_T_AutoComplete and Truncate_T_AutoComplete catch errors, show a message box and return
' Nothing or -1, while the bulk insert passes exceptions on to the caller.
Imports System.Text
Imports DataAccess
Imports SystemCommon

Public Class RP_T_AutoComplete
    Inherits RP_ベース

    Public Function Find(dic条件 As Dictionary(Of String, String), Optional trans As IDbTransaction = Nothing) As SortableBindingList(Of UserControl.ET_AutoComplete)
        Dim sql = New StringBuilder
        sql.Clear()
        sql.AppendLine("SELECT")
        sql.AppendLine("    * ")
        sql.AppendLine("FROM")
        sql.AppendLine("    T_AutoComplete")

        sql.AppendLine("WHERE")
        ' The constant condition keeps the WHERE clause valid when the dictionary has no コントロールID
        ' key, and in that case every row is returned.
        sql.AppendLine("    1 = 1 ")
        If dic条件.ContainsKey("コントロールID") = True Then
            sql.Append("AND")
            sql.Append(vbCrLf)
            sql.Append("    コントロールID = " + DBConvStr(dic条件("コントロールID")))
            sql.Append(vbCrLf)
        End If

        sql.AppendLine("ORDER BY")
        sql.AppendLine("    順序 ASC ")

        Try
            Dim lst = DA_SQLServer.ExecuteQuery(Of UserControl.ET_AutoComplete)(DA_SQLServer.connection, sql.ToString(), Nothing, trans)
            ' A Nothing result from the query becomes an empty list, so Find returns Nothing only
            ' when an exception was caught.
            If IsNothing(lst) = False Then
                Find = New SortableBindingList(Of UserControl.ET_AutoComplete)(lst)
            Else
                Find = New SortableBindingList(Of UserControl.ET_AutoComplete)
            End If
        Catch ex As Exception
            MsgBox("[" & Err().Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Find = Nothing
        End Try
    End Function

    Public Function Delete_T_AutoComplete(dic条件 As Dictionary(Of String, String), Optional trans As IDbTransaction = Nothing) As Integer
        Dim sql = New StringBuilder
        sql.Clear()
        sql.AppendLine("DELETE")
        sql.AppendLine("FROM T_AutoComplete")

        sql.AppendLine("WHERE")
        ' Without a コントロールID key, this statement deletes every row in the table.
        sql.AppendLine("    1 = 1 ")
        If dic条件.ContainsKey("コントロールID") = True Then
            sql.Append("AND コントロールID = " + DBConvStr(dic条件("コントロールID")))
            sql.Append(vbCrLf)
        End If

        Try
            ' Returns the count from Execute, and -1 after a caught error.
            Delete_T_AutoComplete = DA_SQLServer.Execute(DA_SQLServer.connection, sql.ToString(), trans)
        Catch ex As Exception
            MsgBox("[" & Err().Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Delete_T_AutoComplete = -1
        End Try
    End Function

    Public Function Insert_BulkCopy_T_AutoComplete(lstData As IList(Of UserControl.MD_T_AutoComplete), Optional trans As IDbTransaction = Nothing) As Integer
        Try
            ' Returns whatever count ExecuteSqlBulkCopyByList reports.
            Insert_BulkCopy_T_AutoComplete = DA_SQLServer.ExecuteSqlBulkCopyByList(DA_SQLServer.connection, lstData, trans)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Truncate_T_AutoComplete(Optional trans As IDbTransaction = Nothing) As Integer
        Dim sql = New StringBuilder
        sql.Clear()
        sql.AppendLine("TRUNCATE TABLE T_AutoComplete")

        Try
            ' TRUNCATE reports no row count (-1), so a success is returned as 0.
            Truncate_T_AutoComplete = Math.Max(DA_SQLServer.Execute(DA_SQLServer.connection, sql.ToString(), trans), 0)
        Catch ex As Exception
            MsgBox("[" & Err().Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Truncate_T_AutoComplete = -1
        End Try
    End Function

End Class
