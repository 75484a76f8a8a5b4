''' <summary>
''' 全リポジトリ（RP_）の基底クラス
''' 画面が設定したデータアクセス（DA_SQLServer）と、SQL組立て用の共通処理を持つ。
''' </summary>
Public Class RP_ベース

    ''' <summary>データアクセス（各画面の接続を代入して使う）</summary>
    Public DA_SQLServer As DataAccess.DA_SQLServer

    ''' <summary>
    ''' 値をSQLの文字列リテラルに変換する（N'…'、中の ' は '' に重ねる）
    ''' Nothing は空文字 N'' になる。
    ''' </summary>
    Public Function DBConvStr(ByVal value As Object) As String
        ' Convert.ToString turns Nothing into "" and any other value into its text. Doubling each
        ' quote keeps it inside the literal, so it's becomes N'it''s'. The N prefix makes SQL
        ' Server read the literal as Unicode.
        Return "N'" & Convert.ToString(value).Replace("'", "''") & "'"
    End Function

    ''' <summary>クエリ実行（DA_SQLServer.ExecuteQuery、パラメータ省略可）</summary>
    Public Function ExecuteQuery(Of T)(ByVal connection As IDbConnection, ByVal sql As String,
                                      Optional ByVal param As Object = Nothing,
                                      Optional ByVal trans As IDbTransaction = Nothing) As IEnumerable
        ' Each wrapper only forwards to DA_SQLServer, so that field has to be assigned before any
        ' call is made.
        Return DA_SQLServer.ExecuteQuery(Of T)(connection, sql, param, trans)
    End Function

    ''' <summary>SQL実行（DA_SQLServer.Execute）</summary>
    Public Function Execute(ByVal connection As IDbConnection, ByVal sql As String,
                            Optional ByVal trans As IDbTransaction = Nothing) As Integer
        ' Returns the count reported by DA_SQLServer unchanged.
        Return DA_SQLServer.Execute(connection, sql, trans)
    End Function

    ''' <summary>バルクコピー挿入（DA_SQLServer.ExecuteSqlBulkCopyByList）</summary>
    Public Function ExecuteSqlBulkCopyByList(Of T)(ByVal connection As IDbConnection, ByVal lstData As IList(Of T),
                                                  Optional ByVal trans As IDbTransaction = Nothing) As Integer
        Return DA_SQLServer.ExecuteSqlBulkCopyByList(Of T)(connection, lstData, trans)
    End Function

End Class
