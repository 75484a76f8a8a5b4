-- DBMedley: tables, table types and seed options used by DataAccess.DA_SQLServer and the Repository classes.
-- On SQL Server (e.g. LocalDB): create the database (file DBMedley.mdf beside the program), then run this script in it:
--   sqlcmd -S "(LocalDB)\DBMedleyLocal" -Q "CREATE DATABASE DBMedley ON (NAME = DBMedley, FILENAME = '<program folder>\DBMedley.mdf') COLLATE Japanese_CI_AS"
--   sqlcmd -S "(LocalDB)\DBMedleyLocal" -d DBMedley -i DBMedley.sql
-- The SQL Server stand-in (stubs/SqlServerStandIn) builds its SQLite file from this script.
-- Bulk copies map columns by name, so every column is named exactly as the MD_ class property.
-- Table types list their columns in the order CM_Utility.Convert_IListToDataTable sends them
-- (derived class properties first, then the base class, declaration order within each class).

CREATE TABLE T_ミュージック (
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    ファイル状態区分 NVARCHAR(MAX) NULL,
    並び順標準 INT NULL,
    並び順 INT NULL,
    ランダム値 INT NULL,
    再生数 INT NULL,
    長さ NVARCHAR(MAX) NULL,
    ビットレート NVARCHAR(MAX) NULL,
    更新日時 NVARCHAR(MAX) NULL,
    作成日時 NVARCHAR(MAX) NULL,
    サイズ NVARCHAR(MAX) NULL,
    アルバム NVARCHAR(MAX) NULL,
    ジャンル NVARCHAR(MAX) NULL,
    タイトル NVARCHAR(MAX) NULL,
    作成者 NVARCHAR(MAX) NULL,
    作曲者 NVARCHAR(MAX) NULL,
    アルバムアーティスト NVARCHAR(MAX) NULL,
    トラック番号 NVARCHAR(MAX) NULL,
    年 NVARCHAR(MAX) NULL,
    コメント NVARCHAR(MAX) NULL,
    コーデック NVARCHAR(MAX) NULL,
    周波数 NVARCHAR(MAX) NULL
)
GO

CREATE TABLE T_プレイリスト (
    リストID INT NULL,
    リスト名 NVARCHAR(MAX) NULL,
    リスト曲ID INT NULL,
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    ファイル重複枝番 INT NULL,
    ファイル状態区分 NVARCHAR(MAX) NULL,
    並び順標準 INT NULL,
    並び順 INT NULL,
    ランダム値 INT NULL,
    再生数 INT NULL
)
GO

CREATE TABLE T_ミュージックメドレー (
    リストID INT NULL,
    リスト名 NVARCHAR(MAX) NULL,
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    ファイル重複枝番 NVARCHAR(MAX) NULL,
    メドレー番号 INT NULL,
    メドレー開始時間 NVARCHAR(MAX) NULL,
    メドレー終了時間 NVARCHAR(MAX) NULL,
    フェードインフラグ BIT NULL,
    フェードアウトフラグ BIT NULL,
    再生開始遅延 NVARCHAR(MAX) NULL,
    再生速度 NVARCHAR(MAX) NULL,
    使用可否 BIT NULL
)
GO

CREATE TABLE T_アートメドレー (
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    アートID INT NULL,
    アートINDEX INT NULL,
    メドレー番号 INT NULL,
    メドレー開始時間 NVARCHAR(MAX) NULL,
    メドレー開始時間ミリ秒 NVARCHAR(MAX) NULL,
    メドレー終了時間 NVARCHAR(MAX) NULL,
    使用可否 BIT NULL
)
GO

CREATE TABLE T_アートワーク (
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    アートID INT NULL,
    アート番号 INT NULL,
    アートINDEX INT NULL,
    アートタイプ NVARCHAR(MAX) NULL
)
GO

CREATE TABLE T_FileTagArtWorks (
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    アートINDEX INT NULL,
    アートタイプ NVARCHAR(MAX) NULL,
    更新日時 NVARCHAR(MAX) NULL
)
GO

CREATE TABLE T_ミュージックフォルダ (
    フォルダ状態区分 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL
)
GO

CREATE TABLE M_グリッド列設定 (
    グリッド名 NVARCHAR(MAX) NULL,
    項目名 NVARCHAR(MAX) NULL,
    列順 INT NULL,
    列幅 INT NULL,
    表示 BIT NULL
)
GO

CREATE TABLE T_AutoComplete (
    コントロールID NVARCHAR(254) NULL,
    リストID INT NULL,
    内容 NVARCHAR(MAX) NOT NULL,
    順序 INT NOT NULL,
    選択回数 INT NOT NULL
)
GO

CREATE TABLE M_オプション (
    項目名 NVARCHAR(MAX) NULL,
    キー NVARCHAR(MAX) NULL,
    値 NVARCHAR(MAX) NULL
)
GO

-- ET_ミュージックリスト, then MD_T_ミュージック, then ET_ファイルタグ
CREATE TYPE TYPE_ET_ミュージックリスト AS TABLE (
    リストID INT NULL,
    リスト名 NVARCHAR(MAX) NULL,
    リスト曲ID INT NULL,
    ファイル重複枝番 INT NULL,
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    ファイル状態区分 NVARCHAR(MAX) NULL,
    並び順標準 INT NULL,
    並び順 INT NULL,
    ランダム値 INT NULL,
    再生数 INT NULL,
    長さ NVARCHAR(MAX) NULL,
    ビットレート NVARCHAR(MAX) NULL,
    更新日時 NVARCHAR(MAX) NULL,
    作成日時 NVARCHAR(MAX) NULL,
    サイズ NVARCHAR(MAX) NULL,
    アルバム NVARCHAR(MAX) NULL,
    ジャンル NVARCHAR(MAX) NULL,
    タイトル NVARCHAR(MAX) NULL,
    作成者 NVARCHAR(MAX) NULL,
    作曲者 NVARCHAR(MAX) NULL,
    アルバムアーティスト NVARCHAR(MAX) NULL,
    トラック番号 NVARCHAR(MAX) NULL,
    年 NVARCHAR(MAX) NULL,
    コメント NVARCHAR(MAX) NULL,
    コーデック NVARCHAR(MAX) NULL,
    周波数 NVARCHAR(MAX) NULL
)
GO

-- ET_ミュージックメドレー設定, then MD_T_ミュージックメドレー
CREATE TYPE TYPE_ET_ミュージックメドレー設定 AS TABLE (
    ファイル状態区分 NVARCHAR(MAX) NULL,
    並び順 INT NULL,
    曲全長時間 NVARCHAR(MAX) NULL,
    メドレー開始時間_入力前値 NVARCHAR(MAX) NULL,
    メドレー開始時間設定 NVARCHAR(MAX) NULL,
    メドレー終了時間_入力前値 NVARCHAR(MAX) NULL,
    メドレー終了時間設定 NVARCHAR(MAX) NULL,
    メドレー追加 NVARCHAR(MAX) NULL,
    編集中 BIT NULL,
    リストID INT NULL,
    リスト名 NVARCHAR(MAX) NULL,
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    ファイル重複枝番 NVARCHAR(MAX) NULL,
    メドレー番号 INT NULL,
    メドレー開始時間 NVARCHAR(MAX) NULL,
    メドレー終了時間 NVARCHAR(MAX) NULL,
    フェードインフラグ BIT NULL,
    フェードアウトフラグ BIT NULL,
    再生開始遅延 NVARCHAR(MAX) NULL,
    再生速度 NVARCHAR(MAX) NULL,
    使用可否 BIT NULL
)
GO

-- ET_アートメドレー設定, then MD_T_アートメドレー. メドレー開始時間_入力前値 is DATETIME: Find_アートメドレー選曲リスト's
-- IIF(…, 0, メドレー開始時間_入力前値) takes that type, and both 0 and a time text ('00:00:00') convert to it.
CREATE TYPE TYPE_ET_アートメドレー設定 AS TABLE (
    ファイル状態区分 NVARCHAR(MAX) NULL,
    並び順 INT NULL,
    曲全長時間 NVARCHAR(MAX) NULL,
    メドレー開始時間_入力前値 DATETIME NULL,
    メドレー開始時間ミリ秒_入力前値 NVARCHAR(MAX) NULL,
    メドレー開始時間設定 NVARCHAR(MAX) NULL,
    メドレー終了時間_入力前値 NVARCHAR(MAX) NULL,
    メドレー終了時間設定 NVARCHAR(MAX) NULL,
    メドレー追加 NVARCHAR(MAX) NULL,
    編集中 BIT NULL,
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    アートID INT NULL,
    アートINDEX INT NULL,
    メドレー番号 INT NULL,
    メドレー開始時間 NVARCHAR(MAX) NULL,
    メドレー開始時間ミリ秒 NVARCHAR(MAX) NULL,
    メドレー終了時間 NVARCHAR(MAX) NULL,
    使用可否 BIT NULL
)
GO

-- ET_アートワーク, then MD_T_アートワーク
CREATE TYPE TYPE_ET_アートワーク AS TABLE (
    編集中 BIT NULL,
    削除フラグ BIT NULL,
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    アートID INT NULL,
    アート番号 INT NULL,
    アートINDEX INT NULL,
    アートタイプ NVARCHAR(MAX) NULL
)
GO

-- MD_T_FileTagArtWorks
CREATE TYPE TYPE_T_FileTagArtWorks AS TABLE (
    ファイル名 NVARCHAR(MAX) NULL,
    フォルダパス NVARCHAR(MAX) NULL,
    アートINDEX INT NULL,
    アートタイプ NVARCHAR(MAX) NULL,
    更新日時 NVARCHAR(MAX) NULL
)
GO

-- Options the splash screen and the settings screen read (M_オプション is rewritten whole at every start).
INSERT INTO M_オプション (項目名, キー, 値) VALUES
    (N'全般', N'スプラッシュスクリーンロード時間', N'0'),
    (N'メインメニュー.オプション', N'txt歌詞データフォルダ', N'..\Lylics'),
    (N'アートワーク', N'アートワーク登録機能', N'使用しない'),
    (N'歌詞ビュー', N'歌詞登録機能', N'使用しない'),
    (N'ミュージックリスト', N'ファイルタグ登録機能', N'使用しない')
GO
