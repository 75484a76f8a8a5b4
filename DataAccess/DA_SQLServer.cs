/*
 * Wraps SQL Server access around one SqlConnection held in the connection field. Callers set
 * パラメータ_接続文字列, call DBConnectionOpen to get the open connection, and pass it, with an optional
 * transaction from BeginTransaction, to the query, execute and bulk-copy methods. BeginTransaction
 * and Close always act on the connection field, not on a connection passed in. In the query,
 * execute and bulk-copy methods, a SqlException is shown in a message box and then rethrown inside
 * a new Exception. Of the IDbConnection members, only Dispose and Close do anything here: Open,
 * CreateCommand and ChangeDatabase throw NotSupportedException.
 */
using Dapper;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Text;

namespace DataAccess
{
    /// <summary>
    /// Sql Serverを使用したデータベースアクセスクラス
    /// </summary>
    public class DA_SQLServer : IDbConnection
    {
        /// <summary>
        /// 対象データベース接続オブジェクト
        /// </summary>
        public IDbConnection connection;
        /// <summary>
        /// The connection string that DBConnectionOpen actually uses. The public ConnectionString
        /// property is a separate value and is never read when opening.
        /// </summary>
        private StringBuilder str接続文字列;

        public StringBuilder パラメータ_接続文字列
        {
            get => str接続文字列;

            // Assigning null or an empty builder selects the 接続文字列 setting, or when that is empty
            // the LocalDB default below, so the setter
            // must be called at least once to get a usable connection string; the constructor
            // leaves it empty.
            set
            {
                if ((value is object) && value.ToString() != "")
                {
                    // The caller's builder is kept by reference, so later Append calls made by the
                    // caller change the string used at the next open.
                    str接続文字列 = value;
                }
                else if (My.MySettings.Default.接続文字列 != "")
                {
                    str接続文字列 = new StringBuilder(My.MySettings.Default.接続文字列);
                }
                else
                {
                    // The path comes from the current directory when the setter runs, not when the
                    // connection opens. For a current directory of C:\App, the result is
                    // AttachDbFilename='C:\App\DBMedley.mdf', in single quotes.
                    string AttachDBPath = "'" + System.IO.Directory.GetCurrentDirectory() + @"\" + "DBMedley.mdf" + "'";
                    str接続文字列 = new StringBuilder();
                    str接続文字列.Append(@"Data Source=(LocalDB)\" + "DBMedleyLocal" + @";");
                    str接続文字列.Append("AttachDbFilename=" + AttachDBPath + ";"); //制作側および配布用の場所
                    str接続文字列.Append("Integrated Security=True;");      //「ユーザーインスタンス＝真」と同等
                    str接続文字列.Append("Connect Timeout=30");
                }
            }
        }

        /// <summary>
        ///  データベースへの接続に使用する文字列 (CreateDBConnection で必要な場合のみを使用してください)
        /// </summary>
        public string ConnectionString { get; set; }

        /// <summary>
        /// 接続の現在の状態
        /// </summary>
        public ConnectionState State => _State;

        private ConnectionState _State;

        /// <summary>
        /// 接続を開いた後に使用する現在のデータベースの名前。
        /// </summary>
        public string Database => _Database;
        private string _Database;

        /// <summary>
        /// トランザクション中のデータベース
        /// </summary>
        public IDbTransaction transaction;

        /// <summary>
        /// DB 操作オブジェクト
        /// </summary>
        public IDbCommand command;

        /// <summary>
        /// Dapper用動的パラメータオブジェクト
        /// </summary>
        public DynamicParameters dynamicParams;

        /// <summary>
        /// 接続試行中およびデータベースが応答していないことを
        /// 示すエラーの生成前の待機時間
        /// </summary>
        public int ConnectionTimeout => _ConnectionTimeout;

        private int _ConnectionTimeout;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public DA_SQLServer()
        {
            str接続文字列 = new StringBuilder();
            dynamicParams = new DynamicParameters();
            // This initial SqlConnection has an empty ConnectionString. That is the exact
            // condition DBConnectionOpen checks before replacing it with one built from str接続文字列.
            connection = new SqlConnection();
            command = new SqlCommand();

            ConnectionString = string.Empty;
        }

        /// <summary>
        /// デストラクタ
        /// </summary>
        public void Dispose()
        {
            // Each field is set to null after disposing, so a second Dispose call skips it. The
            // transaction field is not touched.
            if (command is object)
            {
                command.Dispose();
                command = null;
            }

            if (connection is object)
            {
                connection.Dispose();
                connection = null;
            }
        }

        /// <summary>
        /// データベース接続オブジェクトを取得する
        /// </summary>
        /// <returns>コネクションオブジェクト</returns>
        public IDbConnection DBConnectionOpen()
        {
            try
            {
                // A connection that already has a non-empty string is returned as it is, without
                // checking or reopening its state.
                if (connection is null || connection.ConnectionString == "")
                {
                    // 現在の接続が存在しない
                    connection = new SqlConnection();
                    connection.ConnectionString = str接続文字列.ToString();
                    // Open throws a SqlException on failure. The State check below covers the case
                    // where it returns without the connection being open.
                    connection.Open();
                    // 接続失敗した時の対応
                    if (connection.State != ConnectionState.Open)
                    {
                        throw new Exception("DB接続に失敗しました。");
                    }
                }

                return connection;
            }
            catch (SqlException ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// DB接続を閉じます。
        /// </summary>
        public void Close()
        {
            try
            {
                connection.Close();   // 接続を閉じる
                connection.Dispose(); // 現在の接続を削除
            }
            catch (SqlException ex)
            {
                throw ex;
            }
            finally
            {
                if (connection is null)
                {
                    connection.Dispose();
                }
            }
        }

        /// <summary>
        /// トランザクションを開始します!
        /// </summary>
        /// <returns>トランザクションオブジェクト</returns>
        public IDbTransaction BeginTransaction()
        {
            try
            {
                // [デフォルト]共有ロック20190513
                return connection.BeginTransaction(IsolationLevel.ReadCommitted);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// トランザクションを開始します!
        /// </summary>
        /// <param name="分離レベル">分離レベル</param>
        /// <returns>トランザクションオブジェクト</returns>
        public IDbTransaction BeginTransaction(IsolationLevel 分離レベル)
        {
            try
            {
                return connection.BeginTransaction(分離レベル);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// トランザクションをコミットする
        /// </summary>
        /// <param name="trans">トランザクション</param>
        public void CommitTransaction(IDbTransaction trans)
        {
            try
            {
                // An explicit message is thrown here instead of letting the Commit call fail with
                // a NullReferenceException.
                if (trans is null)
                {
                    throw new Exception("トランザクションのインスタンスがありません。");
                }

                trans.Commit();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// トランザクションをロールバックする
        /// </summary>
        /// <param name="trans">トランザクション</param>
        public void RollbackTransaction(IDbTransaction trans)
        {
            try
            {
                if (trans is null)
                {
                    throw new Exception("トランザクションのインスタンスがありません。");
                }

                trans.Rollback();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// クエリを実行する
        /// </summary>
        /// <param name="connection">対象データベース接続オブジェクト</param>
        /// <param name="sql">実行するSQL文字列</param>
        /// <param name="param">SQLに渡すパラメータ</param>
        /// <param name="trans">トランザクション</param>
        /// <returns>抽出結果</returns>
        public IEnumerable ExecuteQuery(IDbConnection connection, string sql, object param, IDbTransaction trans = null)
        {
            try
            {
                // With buffered set to true, Dapper reads the whole result into memory before
                // returning. The reader is then closed, and the connection can run the next
                // command at once.
                return SqlMapper.Query(connection, sql, param, trans, true);
            }
            catch (SqlException ex)
            {
                Interaction.MsgBox("[" + Conversions.ToString(Information.Err().Number) + "]" + ex.Message + Constants.vbCrLf + ex.StackTrace, MsgBoxStyle.OkOnly);
                throw new Exception("[ExecuteQuery] 実行エラー", ex);
            }
        }

        /// <summary>
        /// クエリを実行する
        /// </summary>
        /// <param name="connection">対象データベース接続オブジェクト</param>
        /// <param name="sql">実行するSQL文字列</param>
        /// <param name="param">SQLに渡すパラメータ</param>
        /// <param name="trans">トランザクション</param>
        /// <returns>抽出結果</returns>
        public IEnumerable ExecuteQuery<T>(IDbConnection connection, string sql, object param, IDbTransaction trans = null)
        {
            try
            {
                // Rows are mapped to T by Dapper matching column names to members. The result is
                // fully buffered, as in the non-generic overload.
                return SqlMapper.Query<T>(connection, sql, param, trans, true);
            }
            catch (SqlException ex)
            {
                Interaction.MsgBox("[" + Conversions.ToString(Information.Err().Number) + "]" + ex.Message + Constants.vbCrLf + ex.StackTrace, MsgBoxStyle.OkOnly);
                throw new Exception("[ExecuteQuery(Of T)] 実行エラー", ex);
            }
        }

        /// <summary>
        /// Executeに渡すパラメータにSqlCommandから値を詰め替えてExecuteします
        /// </summary>
        /// <param name="connection">対象データベース接続オブジェクト</param>
        /// <param name="cmdparam">パラメータSqlCommand</param>
        /// <param name="sql">実行するSQL文字列</param>
        /// <param name="cmdtype">クエリの解釈方法を示す値</param>
        /// <param name="trans">トランザクション</param>
        public IEnumerable ExecuteReader<T>(IDbConnection connection, SqlCommand cmdparam, string sql, CommandType cmdtype, IDbTransaction trans = null)
        {
            IEnumerable rtnLst;
            IDataReader dr = null;

            try
            {
                // ==========================================
                // コマンド作成
                // ==========================================
                cmdparam.Connection = (SqlConnection)connection;
                // The casts require SqlClient objects. Any other type throws InvalidCastException,
                // which the SqlException handler does not catch. A null trans stays null, so the
                // command runs outside any transaction.
                cmdparam.CommandText = sql.ToString();
                cmdparam.CommandType = cmdtype;
                cmdparam.Transaction = (SqlTransaction)trans;
                // A CommandTimeout of 0 lets the command run with no time limit.
                cmdparam.CommandTimeout = 0;

                // ==========================================
                // 検索実行
                // ==========================================
                dr = cmdparam.ExecuteReader();
                var dt = new DataTable();
                // Load reads every row into the DataTable, so the reader can be closed in finally
                // before the list is returned.
                dt.Load(dr);

                rtnLst = SystemCommon.CM_Utility.Convert_DataTableToList<T>(dt);
            }
            catch (SqlException ex)
            {
                Interaction.MsgBox("[" + Conversions.ToString(Information.Err().Number) + "]" + ex.Message + Constants.vbCrLf + ex.StackTrace, MsgBoxStyle.OkOnly);
                throw new Exception("[ExecuteQuery(Of T)] 実行エラー", ex);
            }
            finally
            {
                if (dr is object)
                {
                    dr.Close();
                    dr.Dispose();
                    dr = null;
                }

                // The passed SqlCommand is disposed even when the call succeeds, so the caller
                // must not reuse it.
                cmdparam.Dispose();
            }

            return rtnLst;
        }

        /// <summary>
        /// 引数を元にExecuteを呼び出す
        /// </summary>
        /// <param name="connection">対象データベース接続オブジェクト</param>
        /// <param name="sql">実行するSQL文字列</param>
        /// <param name="trans">トランザクション</param>
        /// <returns>実行結果を返す。</returns>
        public int Execute(IDbConnection connection, string sql, IDbTransaction trans = null)
        {
            try
            {
                // No parameter object is passed, so any values must already be inside the sql
                // text. The timeout is 300 seconds, and the return value is Dapper's count of
                // affected rows.
                return SqlMapper.Execute(connection, sql, null, trans, commandTimeout: 300);
            }
            catch (System.Data.SqlClient.SqlException SqlEx)
            {
                Interaction.MsgBox("[" + Conversions.ToString(Information.Err().Number) + "]" + SqlEx.Message + Constants.vbCrLf + SqlEx.StackTrace, MsgBoxStyle.OkOnly);
                throw new Exception("[ExecuteQuery] 実行エラー", SqlEx);
            }
        }

        /// <summary>
        /// リストの内容をバルクコピーで保存する
        /// </summary>
        public int ExecuteSqlBulkCopyByList<T>(IDbConnection connection, IList<T> lstData, IDbTransaction trans = null)
        {
            int row = 0;
            bool ownTrans = false;

            try
            {
                // トランザクション-----
                // 引数にトランザクションが渡されない場合、トランザクションを開始する
                if (trans is null)
                {
                    // The transaction is started on the connection field. When no trans is passed,
                    // the connection argument must be that same open connection, or the bulk copy
                    // cannot use the transaction.
                    trans = BeginTransaction();
                    ownTrans = true;
                }

                // 引数チェック
                if (lstData is null || lstData.Count == 0)
                {
                    // This is thrown inside the try block, so the catch below rolls back the
                    // transaction begun just above.
                    throw new Exception("[ExecuteSqlBulkCopyByList] 引数エラー");
                }

                // ジェネリック→datatable変換
                var dt = SystemCommon.CM_Utility.Convert_IListToDataTable<T>(lstData, true);

                // 引数データ(lstData)チェック
                if (lstData is null || lstData.Count == 0)
                {
                    throw new Exception("[ExecuteSqlBulkCopyByList] 引数データ変換エラー");
                }

                // ****************************************
                // 一時保存チェック
                // ****************************************
                string tableName = string.Empty;
                // Only the first row's TABLE_NAME becomes the destination, and the column is
                // removed so it is not copied as data. For example, items whose TABLE_NAME is T_A
                // are written to T_A. Without that column, tableName stays empty.
                if (dt.Columns.Contains("TABLE_NAME"))
                {
                    tableName = dt.Rows[0]["TABLE_NAME"].ToString(); // 代入
                    dt.Columns.Remove("TABLE_NAME"); // 削除
                }

                // ****************************************
                // 保存実行
                // ****************************************
                SqlBulkCopy bulkCopy = new SqlBulkCopy((SqlConnection)connection, SqlBulkCopyOptions.Default, (SqlTransaction)trans);
                // 項目紐づけ
                foreach (var column in dt.Columns)
                    bulkCopy.ColumnMappings.Add(column.ToString(), column.ToString());

                // Each DataTable column is mapped to a destination column of the same name. Every
                // remaining column must therefore exist in the target table, while column order
                // does not matter.
                try
                {
                    bulkCopy.DestinationTableName = tableName;
                    // A BulkCopyTimeout of 0 removes the time limit for WriteToServer.
                    bulkCopy.BulkCopyTimeout = 0;
                    bulkCopy.WriteToServer(dt);
                }
                catch (SqlException ex)
                {
                    // ExecuteSqlBulkCopyByList終了
                    Interaction.MsgBox("[" + Conversions.ToString(Information.Err().Number) + "]" + ex.Message + Constants.vbCrLf + ex.StackTrace, MsgBoxStyle.OkOnly);
                    // This wrapped exception is caught by the outer catch. That handler shows a
                    // second message box and rolls back a transaction started here, so a SQL
                    // failure produces two dialogs.
                    throw new Exception("[ExecuteSqlBulkCopyByList] 実行エラー", ex);
                }

                // The count is taken from the input list, not reported by the server. For example,
                // 250 items return 250.
                row = lstData.Count; // 戻り値

                // 内部で開始したトランザクションはここで確定する
                if (ownTrans)
                {
                    // Only a transaction begun by this method is committed here. A transaction
                    // passed in by the caller stays open for the caller to commit or roll back.
                    trans.Commit();
                    trans.Dispose();
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox("[" + Conversions.ToString(Information.Err().Number) + "]" + ex.Message + Constants.vbCrLf + ex.StackTrace, MsgBoxStyle.OkOnly);
                // 内部で開始したトランザクションは取り消す
                if (ownTrans && trans.Connection is object)
                {
                    trans.Rollback();
                }
                throw new Exception("[ExecuteSqlBulkCopyByList] 例外エラー", ex);
            }

            // Return
            return row;
        }

        /// <summary>
        /// Required by IDbConnection but not supported. Connections are opened through
        /// DBConnectionOpen, and commands are built by the methods above.
        /// </summary>
        public void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException();
        }

        public IDbCommand CreateCommand()
        {
            throw new NotSupportedException();
        }

        public void Open()
        {
            throw new NotSupportedException();
        }
    }
}
