/*
 * Gathers the program's shared constants: feature-unlock file names, music file extensions, row
 * status marks, folder and CSV file names, placeholder images, the import mode enum and the file
 * tag index enum. The only logic is in static field initializers. Each folder path is built from
 * Environment.CurrentDirectory when its nested class is first initialized, so it reflects the
 * working directory at that moment and not any later change. The public const strings are copied
 * into any assembly compiled against them, while the static fields are read at run time.
 */
using System;
using System.Drawing;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SystemCommon
{
    /// <summary>
    /// 定数
    /// </summary>
    public class CM_Const
    {
        #region ※機能解除ファイル名

        /// <summary>
        /// 機能解除ファイル名_音楽ファイル保存機能
        /// </summary>
        public const string 機能解除ファイル名_音楽ファイル保存機能 = "MusicFileSave";
        /// <summary>
        /// 機能解除ファイル名_ファイルタグ保存機能
        /// </summary>
        public const string 機能解除ファイル名_ファイルタグ保存機能 = "FileTagSave";

        #endregion

        #region ※フォルダ・ファイル名定数

        /// <summary>
        /// ミュージックリストフォームの設定
        /// </summary>
        public class ミュージックリスト
        {
            public class 環境
            {
                /// <summary>
                /// Every entry is lowercase and starts with a dot, e.g. ".flac", so a match against
                /// this list needs the extension in the same form. The field is a static array and
                /// not readonly, so an element written through it changes the list for every
                /// reader.
                /// </summary>
                public static string[] 拡張子_音楽ファイル = { ".aac", ".omg", ".oma", ".aa3", ".aac", ".mp3", ".opus", ".ogg", ".oga", ".wma", ".asf", ".omg", ".oma", ".aa3", ".m4a", ".mov", ".alac", ".flac", ".ape", ".tak", ".tta", ".wma", ".asf", ".aiff", ".aif", ".aifc", ".wav", ".wave" };
            }

            /// <summary>
            /// ミュージックリストに追加する項目
            /// </summary>
            public struct ファイル状態区分
            {
                /// <summary>
                /// 存在あり and 存在なし hold the same values as the same-named constants in
                /// ミュージックフォルダ.フォルダ状態区分, so changing one pair without the other leaves the two sets
                /// out of step.
                /// </summary>
                public const string 存在あり = "";
                public const string 存在なし = "×";
                /// <summary>
                /// All five marks in this struct are distinct strings, so any one of them can be
                /// told apart by plain string comparison.
                /// </summary>
                public const string 更新あり = "UP";

                public const string 再生1 = "P1";
                public const string 再生2 = "P2";
            }
        }

        /// <summary>
        /// フォルダ・ファイル名定数
        /// </summary>
        public class PATH
        {
            /// <summary>
            /// Every CSV folder path below is built from this constant, so changing it moves all of
            /// them at once.
            /// </summary>
            public const string BackUp = "BackUp";

            #region ※文字データ用

            /// <summary>
            /// 文字データ用
            /// </summary>
            public class TXTDATA
            {
                public class 歌詞データ
                {
                    /// <summary>
                    /// FileInfo.FullName resolves the ".." step, so a working directory of
                    /// C:\App\bin gives C:\App\Lylics. Unlike the CSV folder names, the value has
                    /// no trailing backslash, and nothing here creates the folder.
                    /// </summary>
                    public static string フォルダ名 = (new System.IO.FileInfo(Environment.CurrentDirectory + "\\..\\Lylics")).FullName;
                }
            }

            #endregion

            #region ※CSV用

            /// <summary>
            /// CSV用
            /// </summary>
            public class CSVDATA
            {
                /// <summary>
                /// T_ミュージックフォルダ
                /// </summary>
                public class T_ミュージックフォルダ
                {
                    /// <summary>
                    /// ファイル名 is a const, so code compiled against this class holds its own copy of
                    /// the text and sees a new name only after it is rebuilt.
                    /// </summary>
                    public const string ファイル名 = "T_ミュージックフォルダ.csv";

                    /// <summary>
                    /// The path ends in a backslash, so appending ファイル名 gives a full path, e.g. a
                    /// working directory of C:\App\bin yields
                    /// C:\App\bin\BackUp\CsvData\T_ミュージックフォルダ.csv.
                    /// </summary>
                    public static string フォルダ名 = Environment.CurrentDirectory + "\\" + BackUp + "\\" + "CsvData" + "\\";
                }

                /// <summary>
                /// T_ミュージックリスト
                /// </summary>
                public class T_ミュージックリスト
                {
                    public const string ファイル名 = "T_ミュージックリスト.csv";

                    /// <summary>
                    /// This is built from the same expression as the other フォルダ名 fields but is a
                    /// separate field, so each holds an equal but independent string; reassigning
                    /// one does not move the others.
                    /// </summary>
                    public static string フォルダ名 = Environment.CurrentDirectory + "\\" + BackUp + "\\" + "CsvData" + "\\";
                }

                /// <summary>
                /// T_オートコンプリート
                /// </summary>
                public class T_AutoComplete
                {
                    public class プレイリスト
                    {
                        /// <summary>
                        /// プレイリスト carries only a file name; its folder is the フォルダ名 field on the
                        /// enclosing T_AutoComplete.
                        /// </summary>
                        public const string ファイル名 = "T_AutoComplete_プレイリスト.csv";
                    }

                    /// <summary>
                    /// The folder for every list nested under T_AutoComplete, e.g. プレイリスト resolves
                    /// to ...\BackUp\CsvData\T_AutoComplete_プレイリスト.csv.
                    /// </summary>
                    public static string フォルダ名 = Environment.CurrentDirectory + "\\" + BackUp + "\\" + "CsvData" + "\\";
                }

                /// <summary>
                /// T_プレイリスト
                /// </summary>
                public class T_プレイリスト
                {
                    public const string ファイル名 = "T_プレイリスト.csv";

                    /// <summary>
                    /// All the CSV files here share one folder and only their ファイル名 values tell
                    /// them apart, so each file name must stay unique within CsvData.
                    /// </summary>
                    public static string フォルダ名 = Environment.CurrentDirectory + "\\" + BackUp + "\\" + "CsvData" + "\\";
                }

                /// <summary>
                /// T_ミュージックメドレー設定
                /// </summary>
                public class T_ミュージックメドレー設定
                {
                    public const string ファイル名 = "T_ミュージックメドレー設定.csv";

                    public static string フォルダ名 = Environment.CurrentDirectory + "\\" + BackUp + "\\" + "CsvData" + "\\";
                }

                /// <summary>
                /// T_アートメドレー設定
                /// </summary>
                public class T_アートメドレー設定
                {
                    public const string ファイル名 = "T_アートメドレー設定.csv";

                    public static string フォルダ名 = Environment.CurrentDirectory + "\\" + BackUp + "\\" + "CsvData" + "\\";
                }

                /// <summary>
                /// M_オプション設定
                /// </summary>
                public class M_オプション設定
                {
                    public const string ファイル名 = "M_オプション設定.csv";

                    public static string フォルダ名 = Environment.CurrentDirectory + "\\" + BackUp + "\\" + "CsvData" + "\\";
                }

                /// <summary>
                /// M_グリッド列設定
                /// </summary>
                public class M_グリッド列設定
                {
                    public const string ファイル名 = "M_グリッド列設定.csv";

                    /// <summary>
                    /// Like every フォルダ名 here, this is a writable static field; assigning it
                    /// redirects only this file, because no nested class reads another's field.
                    /// </summary>
                    public static string フォルダ名 = Environment.CurrentDirectory + "\\" + BackUp + "\\" + "CsvData" + "\\";
                }
            }
            #endregion

        }
        #endregion

        #region ※ウィンドウメッセージ

        /// <summary>
        /// ウィンドウメッセージ
        /// </summary>
        public class WM
        {
            /// <summary>
            /// A 1x1 bitmap made by the static initializer and shared by every reader, so disposing
            /// it affects every holder of the reference. NullContent.NullImage is a separate
            /// instance of the same size, so the two are never the same object.
            /// </summary>
            public static Image NullImage = new Bitmap(1, 1);
        }

        #endregion

        #region ※パブリック 列挙型の宣言

        /// <summary>
        /// 入替・追加判定の表示用です
        /// </summary>
        public enum ImportMode : int
        {
            /// <summary>
            /// Values start at 1, so default(ImportMode), which is 0, is neither 入替 nor 追加; a field
            /// left unset matches no mode.
            /// </summary>
            入替 = 1,
            追加 = 2,
            // The names the callers use for the same two modes.
            EditMode = 入替, Input = 入替, ImportMode = 入替, Import_AllData_Delete_And_AddData = 入替,
            /// <summary>
            /// Each alias has the same value as the mode it names, e.g. (int)ImportMode.Append is 2
            /// and ImportMode.Append == ImportMode.追加 is true. Because several names share one
            /// value, turning a value back into text can yield any of those names rather than 追加.
            /// </summary>
            AddMode = 追加, Append = 追加, AppendMode = 追加, Import_AddData_Keep_OldData = 追加
        }

        #endregion

        /// <summary>
        /// ファイルタグ名
        /// </summary>
        public enum ファイルタグ : int
        {
            /// <summary>
            /// Every name carries an explicit value, running from 0 to 327 with no gaps, so each
            /// integer index in that range maps to exactly one name, and adding or removing a name
            /// does not shift the others.
            /// </summary>
            名前 = 0,
            サイズ = 1,
            項目の種類 = 2,
            更新日時 = 3,
            作成日時 = 4,
            アクセス日時 = 5,
            属性 = 6,
            オフラインの状態 = 7,
            利用可能性 = 8,
            認識された種類 = 9,
            所有者 = 10,
            分類 = 11,
            撮影日時 = 12,
            参加アーティスト = 13,
            アルバム = 14,
            年 = 15,
            ジャンル = 16,
            指揮者 = 17,
            タグ = 18,
            評価 = 19,
            作成者 = 20,
            タイトル = 21,
            件名 = 22,
            分類項目 = 23,
            コメント = 24,
            著作権 = 25,
            トラック番号 = 26,
            長さ = 27,
            ビットレート = 28,
            保護 = 29,
            カメラのモデル = 30,
            大きさ = 31,
            カメラの製造元 = 32,
            会社 = 33,
            ファイルの説明 = 34,
            マスターキーワード1 = 35,
            マスターキーワード2 = 36,
            /// <summary>
            /// The 未名称 names keep positions filled so the numbering stays continuous; their
            /// suffixes run in a separate sequence, 1 to 13, unrelated to the index each one holds.
            /// </summary>
            未名称1 = 37,
            未名称2 = 38,
            未名称3 = 39,
            未名称4 = 40,
            未名称5 = 41,
            プログラム名 = 42,
            継続時間 = 43,
            オンライン = 44,
            再帰 = 45,
            場所 = 46,
            任意出席者アドレス = 47,
            任意出席者 = 48,
            開催者住所 = 49,
            開催者名 = 50,
            アラーム時刻 = 51,
            必須出席者アドレス = 52,
            必須出席者 = 53,
            リソース = 54,
            会議の状態 = 55,
            空き時間情報 = 56,
            合計サイズ = 57,
            アカウント名 = 58,
            未名称6 = 59,
            進捗状況 = 60,
            コンピューター = 61,
            記念日 = 62,
            秘書の名前 = 63,
            秘書の電話 = 64,
            誕生日 = 65,
            住所_会社 = 66,
            市_会社 = 67,
            国_地域_会社 = 68,
            私書箱_会社 = 69,
            郵便番号_会社 = 70,
            都道府県_会社 = 71,
            番地_会社 = 72,
            FAX番号_会社 = 73,
            会社のホームページ = 74,
            会社電話 = 75,
            コールバック番号 = 76,
            自動車電話 = 77,
            子供 = 78,
            会社代表電話 = 79,
            部署 = 80,
            電子メールアドレス = 81,
            電子メール2 = 82,
            電子メール3 = 83,
            電子メールの一覧 = 84,
            電子メール表示名 = 85,
            表題2 = 86,
            名 = 87,
            氏名 = 88,
            性別 = 89,
            名2 = 90,
            趣味 = 91,
            住所_自宅 = 92,
            市_自宅 = 93,
            国_地域_自宅 = 94,
            私書箱_自宅 = 95,
            郵便番号_自宅 = 96,
            都道府県_自宅 = 97,
            番地_自宅 = 98,
            自宅FAX = 99,
            自宅電話 = 100,
            IMアドレス = 101,
            イニシャル = 102,
            役職 = 103,
            ラベル = 104,
            姓 = 105,
            住所_郵送先 = 106,
            ミドルネーム = 107,
            携帯電話 = 108,
            ニックネーム = 109,
            勤務先所在地 = 110,
            住所_その他 = 111,
            ほかの市区町村 = 112,
            他の国_地域 = 113,
            他の私書箱 = 114,
            他の郵便番号 = 115,
            他の都道府県 = 116,
            他の番地 = 117,
            ポケットベル = 118,
            肩書き = 119,
            市区町村_郵送先 = 120,
            国_地域 = 121,
            私書箱_郵送先 = 122,
            郵便番号_郵送先 = 123,
            都道府県 = 124,
            番地_郵送先 = 125,
            プライマリ電子メール = 126,
            通常の電話 = 127,
            職業 = 128,
            配偶者 = 129,
            サフィックス = 130,
            TTY_TTD電話 = 131,
            テレックス = 132,
            Webページ = 133,
            内容の状態 = 134,
            内容の種類 = 135,
            取得日時 = 136,
            アーカイブ日時 = 137,
            完了日 = 138,
            デバイスカテゴリ = 139,
            接続済み = 140,
            探索方法 = 141,
            フレンドリ名 = 142,
            ローカルコンピューター = 143,
            製造元 = 144,
            モデル = 145,
            ペアリング済み = 146,
            クラス = 147,
            状態1 = 148,
            状態2 = 149,
            クライアントID = 150,
            共同作成者 = 151,
            コンテンツの作成日時 = 152,
            前回印刷日 = 153,
            前回保存日時 = 154,
            事業部 = 155,
            ドキュメントID = 156,
            ページ数 = 157,
            スライド = 158,
            総編集時間 = 159,
            単語数 = 160,
            期限 = 161,
            終了日 = 162,
            ファイル数 = 163,
            ファイル拡張子 = 164,
            ファイル名 = 165,
            ファイルバージョン = 166,
            フラグの色 = 167,
            フラグの状態 = 168,
            空き領域 = 169,
            未名称7 = 170,
            未名称8 = 171,
            グループ = 172,
            共有の種類 = 173,
            ビットの深さ = 174,
            水平方向の解像度 = 175,
            幅 = 176,
            垂直方向の解像度 = 177,
            高さ = 178,
            重要度 = 179,
            添付 = 180,
            削除 = 181,
            暗号化の状態 = 182,
            フラグの有無 = 183,
            終了済 = 184,
            未完了 = 185,
            開封の状態 = 186,
            共有 = 187,
            製作者 = 188,
            日付時刻 = 189,
            フォルダー名 = 190,
            フォルダーのパス = 191,
            フォルダー = 192,
            参加者 = 193,
            パス = 194,
            場所ごと = 195,
            種類 = 196,
            連絡先の名 = 197,
            履歴の種類 = 198,
            言語 = 199,
            最終表示日 = 200,
            説明 = 201,
            リンクの状態 = 202,
            リンク先 = 203,
            URL = 204,
            未名称9 = 205,
            未名称10 = 206,
            未名称11 = 207,
            メディアの作成日時 = 208,
            リリース日 = 209,
            エンコード方式 = 210,
            エピソード番号 = 211,
            プロデューサー = 212,
            発行元 = 213,
            シーズン番号 = 214,
            サブタイトル = 215,
            ユーザーWebURL = 216,
            作者 = 217,
            未名称12 = 218,
            添付ファイル = 219,
            BCCアドレス = 220,
            BCC = 221,
            CCアドレス = 222,
            CC = 223,
            会話ID = 224,
            受信日時 = 225,
            送信日時 = 226,
            送信元アドレス = 227,
            差出人 = 228,
            添付ファイルの有無 = 229,
            送信者アドレス = 230,
            送信者名 = 231,
            ストア = 232,
            送信先アドレス = 233,
            Todoタイトル = 234,
            宛先 = 235,
            経費情報 = 236,
            アルバムのアーティスト = 237,
            アルバムアーティストで並べ替え = 238,
            アルバムID = 239,
            アルバムで並べ替え = 240,
            参加アーティストで並べ替え = 241,
            ビート数_分 = 242,
            作曲者 = 243,
            作曲者で並べ替え = 244,
            ディスク = 245,
            イニシャルキー = 246,
            コンパイルの一部 = 247,
            雰囲気 = 248,
            セットのパート = 249,
            期間 = 250,
            色 = 251,
            保護者による制限 = 252,
            保護者による制限の理由 = 253,
            使用領域 = 254,
            EXIFバージョン = 255,
            イベント = 256,
            露出補正 = 257,
            露出プログラム = 258,
            露出時間 = 259,
            絞り値 = 260,
            フラッシュモード = 261,
            焦点距離 = 262,
            /// <summary>
            /// The leading underscore is needed because a C# identifier cannot begin with a digit.
            /// </summary>
            _35mm焦点距離 = 263,
            ISO速度 = 264,
            レンズメーカー = 265,
            レンズモデル = 266,
            光源 = 267,
            最大絞り = 268,
            測光モード = 269,
            向き = 270,
            人物 = 271,
            プログラムのモード = 272,
            彩度 = 273,
            対象の距離 = 274,
            ホワイトバランス = 275,
            優先度 = 276,
            プロジェクト = 277,
            チャンネル番号 = 278,
            この回のタイトル = 279,
            字幕 = 280,
            再放映 = 281,
            SAP = 282,
            放送日 = 283,
            プログラムの説明 = 284,
            記録時間 = 285,
            ステーションコールサイン = 286,
            局名 = 287,
            概要 = 288,
            抜粋 = 289,
            自動要約 = 290,
            関連度 = 291,
            ファイルの所有権 = 292,
            秘密度 = 293,
            共有ユーザー = 294,
            共有状態 = 295,
            未名称13 = 296,
            製品名 = 297,
            製品バージョン = 298,
            サポートのリンク = 299,
            ソース = 300,
            開始日 = 301,
            共有中 = 302,
            可用性の状態 = 303,
            状態3 = 304,
            課金情報 = 305,
            完了 = 306,
            仕事の所有者 = 307,
            タイトルで並べ替え = 308,
            総ファイルサイズ = 309,
            商標 = 310,
            ビデオ圧縮 = 311,
            ディレクター = 312,
            データ速度 = 313,
            フレーム高 = 314,
            フレーム率 = 315,
            フレーム幅 = 316,
            球形 = 317,
            ステレオ = 318,
            ビデオの向き = 319,
            総ビットレート = 320,
            /// <summary>
            /// From here on the names are English, but the values continue the same sequence.
            /// </summary>
            Audiotracks = 321,
            Bitdepth = 322,
            Containschapters = 323,
            Contentcompression = 324,
            Subtitles = 325,
            Subtitletracks = 326,
            /// <summary>
            /// Videotracks has the highest value. Casting an int above 327 to this enum gives an
            /// unnamed value without an exception, so a caller that needs a known name must check
            /// the range.
            /// </summary>
            Videotracks = 327,
        }

        /// <summary>
        /// ミュージックフォルダフォームの設定
        /// </summary>
        public struct ミュージックフォルダ
        {
            public struct フォルダ状態区分
            {
                /// <summary>
                /// Folder rows have only the presence pair, with no update or playing marks like
                /// those in the music list.
                /// </summary>
                public const string 存在あり = "";
                public const string 存在なし = "×";
            }
        }

        /// <summary>
        /// ヌールイメージ・コンテンツ
        /// </summary>
        public class NullContent
        {
            /// <summary>
            /// This is a separate bitmap from CM_Const.WM.NullImage, so code that needs one shared
            /// placeholder must use the same field throughout.
            /// </summary>
            public static Image NullImage = new Bitmap(1, 1);
        }
    }
}
