using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using DataAccess;
using SystemCommon;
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

        public class MD_FileTagArtWorks
        {
            public string ファイル名 { get; set; }
            public string フォルダパス { get; set; }
            public int アートINDEX { get; set; }
            public string アートタイプ { get; set; }
            public string 更新日時 { get; set; }
        }

        public class MD_ArtWork
        {
            public string ファイル名 { get; set; }
            public string フォルダパス { get; set; }
            public int アートID { get; set; }
            public int アート番号 { get; set; }
            public int アートINDEX { get; set; }
            public string アートタイプ { get; set; }
        }

        public class ET_ArtWork : MD_ArtWork
        {
            public bool 編集中 { get; set; }
            public bool 削除フラグ { get; set; }
        }

        static DA_SQLServerTests()
        {
            string cs = Environment.GetEnvironmentVariable("MEDLEY_DB");
            Assert.False(string.IsNullOrEmpty(cs), "MEDLEY_DB is not set: run the tests with tests/run.sh");
            var settings = (ApplicationSettingsBase)typeof(DA_SQLServer).Assembly.GetType("DataAccess.My.MySettings").GetProperty("Default").GetValue(null);
            settings["接続文字列"] = cs;
        }

        static DA_SQLServer Open()
        {
            var da = new DA_SQLServer();
            da.パラメータ_接続文字列 = null;   // as every form does: the setting is used
            da.DBConnectionOpen();
            return da;
        }

        // DA_SQLServer shows a MsgBox before rethrowing; under Xvfb it is modal, so a timer on this thread closes it.
        static Exception ThrowsWithMsgBox(Action act)
        {
            var timer = new System.Windows.Forms.Timer { Interval = 200 };
            timer.Tick += (s, e) => { foreach (var f in System.Windows.Forms.Application.OpenForms.Cast<System.Windows.Forms.Form>().ToList()) f.Close(); };
            timer.Start();
            try { return Record.Exception(act); }
            finally { timer.Dispose(); }
        }

        List<MD_Folder> Folders(DA_SQLServer da, IDbTransaction trans = null) =>
            da.ExecuteQuery<MD_Folder>(da.connection, "SELECT * FROM T_ミュージックフォルダ ORDER BY フォルダパス", null, trans).Cast<MD_Folder>().ToList();

        [Fact]
        public void Query_ReadsTheSeedOptions()
        {
            using (DA_SQLServer da = Open())
            {
                var rows = da.ExecuteQuery<MD_Option>(da.connection, "SELECT * FROM M_オプション WHERE 項目名 = N'全般'", null).Cast<MD_Option>().ToList();
                Assert.Equal("スプラッシュスクリーンロード時間", rows.Single().キー);
                Assert.Equal("0", rows.Single().値);
            }
        }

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
                Assert.Null(rows[0].フォルダ状態区分);

                trans = da.BeginTransaction();
                Assert.Equal(2, da.Execute(da.connection, "DELETE FROM T_ミュージックフォルダ WHERE 1 = 1", trans));
                da.ExecuteSqlBulkCopyByList(da.connection, new List<MD_Folder> { new MD_Folder { フォルダパス = @"C:\曲\C" } }, trans);
                Assert.Single(Folders(da, trans));
                da.RollbackTransaction(trans);
                Assert.Equal(2, Folders(da).Count);
            }
        }

        [Fact]
        public void ReaderWithTwoTableValuedParameters_GivesSqlServerTypesAndComparisons()
        {
            var tags = new List<MD_FileTagArtWorks> { new MD_FileTagArtWorks { ファイル名 = "a.MP3", フォルダパス = @"C:\曲", アートINDEX = 0, アートタイプ = "3" },
                                                     new MD_FileTagArtWorks { ファイル名 = "b.mp3", フォルダパス = @"C:\曲", アートINDEX = 1, アートタイプ = "3" } };
            var arts = new List<ET_ArtWork> { new ET_ArtWork { ファイル名 = "A.mp3", フォルダパス = @"c:\曲", アートID = 7, アートINDEX = 0, アートタイプ = "3" } };
            var cmd = new SqlCommand();
            cmd.Parameters.Add("@DT_FileTagArtWorks", SqlDbType.Structured).TypeName = "TYPE_T_FileTagArtWorks";
            cmd.Parameters["@DT_FileTagArtWorks"].Value = CM_Utility.Convert_IListToDataTable(tags, false);
            cmd.Parameters.Add("@DT_ArtWorkAll", SqlDbType.Structured).TypeName = "TYPE_ET_アートワーク";
            cmd.Parameters["@DT_ArtWorkAll"].Value = CM_Utility.Convert_IListToDataTable(arts, false);
            string sql = @"SELECT FTAW.ファイル名, FTAW.アートINDEX
                                 ,IIF( ISNULL( TAWA.ファイル名, '') = '', 'True', TAWA.編集中 ) AS 編集中
                                 ,IIF( ISNULL( TAWA.アートINDEX, 0) = '', -1, TAWA.アートID ) AS アートID
                           FROM @DT_FileTagArtWorks AS FTAW
                           LEFT JOIN @DT_ArtWorkAll AS TAWA
                             ON FTAW.フォルダパス = TAWA.フォルダパス AND FTAW.ファイル名 = TAWA.ファイル名 AND FTAW.アートINDEX = TAWA.アートINDEX
                           ORDER BY FTAW.ファイル名";
            using (DA_SQLServer da = Open())
            {
                var rows = da.ExecuteReader<ET_ArtWork>(da.connection, cmd, sql, CommandType.Text).Cast<ET_ArtWork>().ToList();
                Assert.Equal(2, rows.Count);
                // a.MP3 meets A.mp3 (comparison ignores case); its アートINDEX 0 equals '' as in SQL Server, so the ID is -1.
                Assert.Equal(new[] { false, true }, rows.Select(r => r.編集中));
                Assert.Equal(new[] { -1, -1 }, rows.Select(r => r.アートID));
            }
        }

        [Fact]
        public void SqlError_SurfacesAsException()
        {
            using (DA_SQLServer da = Open())
            {
                Exception ex = ThrowsWithMsgBox(() => da.ExecuteQuery<MD_Option>(da.connection, "SELECT * FROM M_存在しない", null));
                Assert.Equal("[ExecuteQuery(Of T)] 実行エラー", ex.Message);
                Assert.Equal(208, Assert.IsType<SqlException>(ex.InnerException).Number);
            }
        }
    }
}
