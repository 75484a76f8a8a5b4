/*
 * Integration tests run DA_SQLServer against a live database and cover bulk copy inside committed
 * and rolled-back transactions, bulk copy without a transaction, and how SQL errors surface. The
 * static constructor puts the connection string into DataAccess's settings before any test runs.
 * Open then builds and opens an instance from that setting, and Folders reads the folder table
 * back ordered by path. ThrowsWithMsgBox captures an exception while a timer dismisses the modal
 * message box. All tests share the same folder table and clear it before writing.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using DataAccess;
using Xunit;

namespace CSharpTests
{
    // Runs DataAccess.DA_SQLServer against the database tests/run.sh starts (SQL Server stand-in); its
    // connection string comes in MEDLEY_DB and goes into DataAccess's 接続文字列 setting, as the program's config does.
    public class DA_SQLServerTests
    {
        public class MD_Folder
        {
            public const string TABLE_NAME = "T_ミュージックフォルダ";
            public string フォルダ状態区分 { get; set; }
            public string フォルダパス { get; set; }
        }

        public class MD_Option { public string 項目名 { get; set; } public string キー { get; set; } public string 値 { get; set; } }

        static DA_SQLServerTests()
        {
            string cs = Environment.GetEnvironmentVariable("MEDLEY_DB");
            Assert.False(string.IsNullOrEmpty(cs), "MEDLEY_DB is not set: run the tests with tests/run.sh");
            // Reflection reaches the generated settings' Default instance so the setting can be
            // written by name through its indexer.
            var settings = (ApplicationSettingsBase)typeof(DA_SQLServer).Assembly.GetType("DataAccess.My.MySettings").GetProperty("Default").GetValue(null);
            settings["接続文字列"] = cs;
        }

        static DA_SQLServer Open()
        {
            var da = new DA_SQLServer();
            // A null parameter makes the instance fall back to the 接続文字列 setting set above.
            da.パラメータ_接続文字列 = null;   // as every form does: the setting is used
            da.DBConnectionOpen();
            return da;
        }

        // DA_SQLServer shows a MsgBox before rethrowing; under Xvfb it is modal, so a timer on this thread closes it.
        static Exception ThrowsWithMsgBox(Action act)
        {
            // A Windows Forms timer ticks through the message loop that the modal box itself runs,
            // so it fires while the box is open.
            var timer = new System.Windows.Forms.Timer { Interval = 200 };
            // ToList copies OpenForms first because closing a form changes that collection during
            // the loop.
            timer.Tick += (s, e) => { foreach (var f in System.Windows.Forms.Application.OpenForms.Cast<System.Windows.Forms.Form>().ToList()) f.Close(); };
            timer.Start();
            // Disposing in finally stops the timer from closing forms during later tests.
            try { return Record.Exception(act); }
            finally { timer.Dispose(); }
        }

        List<MD_Folder> Folders(DA_SQLServer da, IDbTransaction trans = null) =>
            da.ExecuteQuery<MD_Folder>(da.connection, "SELECT * FROM T_ミュージックフォルダ ORDER BY フォルダパス", null, trans).Cast<MD_Folder>().ToList();

        [Fact]
        public void BulkCopyByTableName_CommitKeepsRows_RollbackDropsThem()
        {
            using (DA_SQLServer da = Open())
            {
                IDbTransaction trans = da.BeginTransaction();
                da.Execute(da.connection, "TRUNCATE TABLE T_ミュージックフォルダ", trans);
                int n = da.ExecuteSqlBulkCopyByList(da.connection, new List<MD_Folder> { new MD_Folder { フォルダ状態区分 = "", フォルダパス = @"C:\曲\B" }, new MD_Folder { フォルダパス = @"C:\曲\A" } }, trans);
                da.CommitTransaction(trans);
                Assert.Equal(2, n);
                var rows = Folders(da);
                Assert.Equal(new[] { @"C:\曲\A", @"C:\曲\B" }, rows.Select(r => r.フォルダパス));
                // Path A sorts first and its フォルダ状態区分 was never set, so it reads back as null.
                Assert.Null(rows[0].フォルダ状態区分);

                trans = da.BeginTransaction();
                // A count of 2 shows the earlier commit persisted.
                Assert.Equal(2, da.Execute(da.connection, "DELETE FROM T_ミュージックフォルダ WHERE 1 = 1", trans));
                da.ExecuteSqlBulkCopyByList(da.connection, new List<MD_Folder> { new MD_Folder { フォルダパス = @"C:\曲\C" } }, trans);
                // A read inside the transaction sees only the newly copied row.
                Assert.Single(Folders(da, trans));
                da.RollbackTransaction(trans);
                // After rollback both the delete and the copy are undone, so the two committed
                // rows remain.
                Assert.Equal(2, Folders(da).Count);
            }
        }

        [Fact]
        public void BulkCopyWithoutTransaction_CommitsItsOwn()
        {
            using (DA_SQLServer da = Open())
            {
                da.Execute(da.connection, "DELETE FROM T_ミュージックフォルダ WHERE 1 = 1");
                Assert.Equal(1, da.ExecuteSqlBulkCopyByList(da.connection, new List<MD_Folder> { new MD_Folder { フォルダパス = @"C:\曲\D" } }));
            }
            // A fresh connection proves the bulk copy committed on its own.
            using (DA_SQLServer da = Open())
                Assert.Equal(@"C:\曲\D", Folders(da).Single().フォルダパス);
        }

        [Fact]
        public void SqlError_SurfacesAsException()
        {
            using (DA_SQLServer da = Open())
            {
                Exception ex = ThrowsWithMsgBox(() => da.ExecuteQuery<MD_Option>(da.connection, "SELECT * FROM M_存在しない", null));
                Assert.Equal("[ExecuteQuery(Of T)] 実行エラー", ex.Message);
                // SQL Server error 208 means an invalid object name; the original SqlException is
                // kept as the inner exception.
                Assert.Equal(208, Assert.IsType<SqlException>(ex.InnerException).Number);
            }
        }
    }
}
