using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Text;
using Microsoft.VisualBasic.CompilerServices;

namespace SystemCommon
{
    /// <summary>
    /// 共通処理（リスト・データテーブル変換、エンティティ複写、テキストファイル読込）
    /// </summary>
    [StandardModule]
    public static class CM_Utility
    {
        /// <summary>
        /// 画像をバイト配列（PNG）に変換します。
        /// </summary>
        public static byte[] Convert_ImageToByte(Bitmap img)
        {
            using (MemoryStream ms = new MemoryStream())
            {
                img.Save(ms, ImageFormat.Png);
                return ms.ToArray();
            }
        }

        /// <summary>
        /// データテーブルの行を T のリストに変換します。列名と同じ名前の書込み可能なプロパティに、
        /// プロパティの型へ変換した値を設定します（DBNull は既定値のまま）。
        /// </summary>
        public static List<T> Convert_DataTableToList<T>(DataTable dt)
        {
            List<T> lst = new List<T>();
            PropertyInfo[] props = typeof(T).GetProperties()
                .Where(p => p.CanWrite && p.GetIndexParameters().Length == 0 && dt.Columns.Contains(p.Name)).ToArray();
            foreach (DataRow row in dt.Rows)
            {
                T item = Activator.CreateInstance<T>();
                foreach (PropertyInfo p in props)
                {
                    object value = row[p.Name];
                    if (value is DBNull) continue;
                    p.SetValue(item, ConvertValue(value, p.PropertyType), null);
                }
                lst.Add(item);
            }
            return lst;
        }

        /// <summary>
        /// リストをデータテーブルに変換します。
        /// blnAll = True: 公開プロパティすべてと、T 自身が宣言する定数（TABLE_NAME など）を列にします。
        /// blnAll = False: 書込み可能なプロパティだけを列にします。
        /// </summary>
        public static DataTable Convert_IListToDataTable<T>(IList<T> lst, bool blnAll)
        {
            DataTable dt = new DataTable(typeof(T).Name);
            PropertyInfo[] props = typeof(T).GetProperties()
                .Where(p => p.CanRead && p.GetIndexParameters().Length == 0 && (blnAll || p.CanWrite)).ToArray();
            FieldInfo[] consts = blnAll
                ? typeof(T).GetFields(BindingFlags.Public | BindingFlags.Static | BindingFlags.DeclaredOnly).Where(f => f.IsLiteral).ToArray()
                : new FieldInfo[0];

            foreach (PropertyInfo p in props)
                dt.Columns.Add(p.Name, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType);
            foreach (FieldInfo f in consts)
                dt.Columns.Add(f.Name, f.FieldType);

            foreach (T item in lst)
            {
                DataRow row = dt.NewRow();
                foreach (PropertyInfo p in props)
                    row[p.Name] = p.GetValue(item, null) ?? DBNull.Value;
                foreach (FieldInfo f in consts)
                    row[f.Name] = f.GetValue(null) ?? DBNull.Value;
                dt.Rows.Add(row);
            }
            return dt;
        }

        /// <summary>
        /// リストの要素を複写した新しいリストを返します（List は List、それ以外は SortableBindingList）。
        /// </summary>
        public static IList<T> DeepCopy_Entity<T>(IList<T> lstFrom) where T : class
        {
            if (lstFrom == null) return null;
            IList<T> lstTo = lstFrom is List<T> ? (IList<T>)new List<T>() : new SortableBindingList<T>();
            foreach (T item in lstFrom)
                lstTo.Add(item == null ? null : (T)CopyEntity(item, item.GetType()));
            return lstTo;
        }

        /// <summary>
        /// DataSource などの Object で渡されたリストを複写します。
        /// </summary>
        public static object DeepCopy_Entity(object lstFrom)
        {
            if (lstFrom == null) return null;
            Type elementType = ElementType(lstFrom.GetType());
            MethodInfo generic = typeof(CM_Utility).GetMethods()
                .First(m => m.Name == nameof(DeepCopy_Entity) && m.IsGenericMethodDefinition)
                .MakeGenericMethod(elementType);
            return generic.Invoke(null, new object[] { lstFrom });
        }

        /// <summary>
        /// lstFrom の各要素を TTo に複写して lstTo を置き換えます（同じ名前のプロパティを複写）。
        /// </summary>
        public static void DeepCopy_EntityToEntity<TFrom, TTo>(IEnumerable<TFrom> lstFrom, IList<TTo> lstTo)
        {
            DeepCopy_EntityToEntity<TFrom, TTo>((IEnumerable)lstFrom, lstTo);
        }

        /// <summary>
        /// lstFrom の各要素を TTo に複写して lstTo を置き換えます（拡張メソッド・Object の DataSource 用）。
        /// </summary>
        public static void DeepCopy_EntityToEntity<TFrom, TTo>(this IEnumerable lstFrom, IList<TTo> lstTo)
        {
            List<object> items = lstFrom.Cast<object>().ToList();
            lstTo.Clear();
            foreach (object item in items)
                lstTo.Add(item == null ? default(TTo) : (TTo)CopyEntity(item, typeof(TTo)));
        }

        /// <summary>
        /// タブ区切りなどのテキストファイルを行ごとに区切り文字で分割して返します（1行目のヘッダーも含む）。
        /// </summary>
        /// <param name="strFilePath">ファイルパス</param>
        /// <param name="strDelimiter">区切り文字</param>
        /// <param name="blnヘッダー行除外">True: 1行目を返さない</param>
        /// <param name="bln空行除外">True: 空の行を返さない</param>
        public static List<string[]> GetData_TxtFileToArray(string strFilePath, string strDelimiter, bool blnヘッダー行除外 = false, bool bln空行除外 = true)
        {
            List<string[]> lst = new List<string[]>();
            string[] lines = File.ReadAllLines(strFilePath, Encoding.UTF8);
            for (int i = blnヘッダー行除外 ? 1 : 0; i < lines.Length; i++)
            {
                if (bln空行除外 && lines[i].Length == 0) continue;
                lst.Add(lines[i].Split(new[] { strDelimiter }, StringSplitOptions.None));
            }
            return lst;
        }

        /// <summary>
        /// 列挙型のメンバ名から値を返します。該当する名前がない場合は -1 を返します。
        /// </summary>
        public static TEnum Search_EnumValue<TEnum>(string strName) where TEnum : struct
        {
            TEnum value;
            if (strName != null && Enum.IsDefined(typeof(TEnum), strName) && Enum.TryParse(strName, out value))
                return value;
            return (TEnum)Enum.ToObject(typeof(TEnum), -1);
        }

        private static object CopyEntity(object src, Type destType)
        {
            object dest = Activator.CreateInstance(destType);
            foreach (PropertyInfo pTo in destType.GetProperties().Where(p => p.CanWrite && p.GetIndexParameters().Length == 0))
            {
                PropertyInfo pFrom = src.GetType().GetProperty(pTo.Name);
                if (pFrom == null || !pFrom.CanRead || pFrom.GetIndexParameters().Length > 0) continue;
                object value = pFrom.GetValue(src, null);
                pTo.SetValue(dest, value == null ? null : ConvertValue(value, pTo.PropertyType), null);
            }
            return dest;
        }

        private static object ConvertValue(object value, Type type)
        {
            Type target = Nullable.GetUnderlyingType(type) ?? type;
            if (target.IsInstanceOfType(value)) return value;
            if (target.IsEnum) return Enum.ToObject(target, Conversions.ToInteger(value));
            return Conversions.ChangeType(value, target);
        }

        private static Type ElementType(Type listType)
        {
            Type ilist = listType.IsGenericType && listType.GetGenericTypeDefinition() == typeof(IList<>)
                ? listType
                : listType.GetInterfaces().First(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IList<>));
            return ilist.GetGenericArguments()[0];
        }
    }
}
