/*
 * Tests CM_Utility's conversions between object lists and DataTables in both directions, and how
 * CM_Log behaves when its output file is locked. The nested row classes copy a base class holding
 * a constant and a derived class adding a settable property and a computed read-only one. That
 * layout lets the tests check which members become columns and in what order.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using SystemCommon;
using Xunit;

namespace CSharpTests
{
    public class CM_UtilityTests
    {
        // Shaped like the repository's row classes: a base row class with TABLE_NAME and a screen entity on top.
        public class MD_Row
        {
            public const string TABLE_NAME = "T_Row";
            public string ファイル名 { get; set; }
            public int 再生数 { get; set; }
            public bool 使用可否 { get; set; }
        }

        public class ET_Row : MD_Row
        {
            public const string ENTITY_NAME = "ET_Row";
            public int リストID { get; set; }
            public string 表示 { get { return "(" + リストID + ")"; } }
        }

        [Fact]
        public void ListToTable_AllGivesEveryPropertyAndOwnConstants()
        {
            var lst = new List<ET_Row> { new ET_Row { ファイル名 = null, 再生数 = 3, 使用可否 = true, リストID = 7 } };
            DataTable dt = CM_Utility.Convert_IListToDataTable(lst, true);
            string[] cols = dt.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray();
            // With true, the derived class's own members come first, then the inherited ones, then
            // constants as columns; the read-only 表示 is included, but the base's TABLE_NAME is
            // not.
            Assert.Equal(new[] { "リストID", "表示", "ファイル名", "再生数", "使用可否", "ENTITY_NAME" }, cols);
            Assert.Equal("(7)", dt.Rows[0]["表示"]);
            // A null string property is stored as DBNull rather than null.
            Assert.Equal(DBNull.Value, dt.Rows[0]["ファイル名"]);
            Assert.Equal(typeof(int), dt.Columns["再生数"].DataType);

            // TABLE_NAME shows up here only because it is MD_Row's own constant.
            DataTable md = CM_Utility.Convert_IListToDataTable(new List<MD_Row> { new MD_Row() }, true);
            Assert.Equal("T_Row", md.Rows[0]["TABLE_NAME"]);
        }

        [Fact]
        public void ListToTable_FalseGivesSettablePropertiesOnly()
        {
            DataTable dt = CM_Utility.Convert_IListToDataTable(new List<ET_Row> { new ET_Row() }, false);
            // With false, the read-only 表示 and the ENTITY_NAME constant are left out.
            Assert.Equal(new[] { "リストID", "ファイル名", "再生数", "使用可否" }, dt.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray());
        }

        [Fact]
        public void TableToList_ConvertsDatabaseTypesAndSkipsDBNull()
        {
            var dt = new DataTable();
            dt.Columns.Add("ファイル名", typeof(string));
            dt.Columns.Add("再生数", typeof(long));
            dt.Columns.Add("使用可否", typeof(string));
            dt.Columns.Add("余分", typeof(string));
            // The long 12 must land in an int property and the string "True" in a bool; 余分 has no
            // matching property and is ignored.
            dt.Rows.Add(DBNull.Value, 12L, "True", "x");
            List<ET_Row> lst = CM_Utility.Convert_DataTableToList<ET_Row>(dt);
            Assert.Single(lst);
            Assert.Null(lst[0].ファイル名);
            Assert.Equal(12, lst[0].再生数);
            Assert.True(lst[0].使用可否);
        }

        [Fact]
        public void LogWrite_FileLocked_ThrowsOnceRetried()
        {
            // This write creates the log file so that FileMode.Open below can find it.
            CM_Log.WriteFormat(CM_Log.Level.Inf, "作成");
            // FileShare.None holds the file exclusively, so the next write is expected to surface
            // an IOException rather than swallow it.
            using (new FileStream(CM_Log.出力フォルダ名 + CM_Log.出力ファイル名, FileMode.Open, FileAccess.Read, FileShare.None))
                Assert.IsType<IOException>(Record.Exception(() => CM_Log.WriteFormat(CM_Log.Level.Err, "ロック中")));
        }
    }
}
