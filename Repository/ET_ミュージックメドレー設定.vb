''' <summary>
''' ミュージックメドレー設定情報取得用エンティティ
''' </summary>
Public Class ET_ミュージックメドレー設定
    Inherits MD_T_ミュージックメドレー
    ''' <summary>エンティティ名</summary>
    Public Const ENTITY_NAME As String = NameOf(ET_ミュージックメドレー設定)
    ''' <summary>ユーザー定義テーブル型名</summary>
    Public Const ユーザー定義テーブル型名 As String = "TYPE_" & NameOf(ET_ミュージックメドレー設定)
    ''' <summary>メンバ順</summary>
    Public Enum メンバ順
        リストID
        リスト名
        ファイル名
        フォルダパス
        ファイル重複枝番
        メドレー番号
        メドレー開始時間
        メドレー終了時間
        フェードインフラグ
        フェードアウトフラグ
        再生開始遅延
        再生速度
        使用可否
        フォルダファイル名
        ファイル重複枝番表示
        ファイル状態区分
        ファイル状態表示
        並び順
        曲全長時間
        メドレー開始時間_入力前値
        メドレー開始時間設定
        メドレー終了時間_入力前値
        メドレー終了時間設定
        メドレー追加
        編集中

    End Enum

    ''' <summary>フォルダファイル名</summary>
    Public ReadOnly Property フォルダファイル名 As String
        Get
            ' The path is rebuilt from the two stored fields on each read, so it always follows
            ' later edits to them. For example, "C:\Music" and "a.mp3" give "C:\Music\a.mp3".
            Return フォルダパス & "\" & ファイル名
        End Get
    End Property
    ''' <summary>ファイル重複枝番表示</summary>
    Public ReadOnly Property ファイル重複枝番表示 As String
        Get
            ' The number is wrapped for display, so a branch number of 2 gives "(2)".
            Return "(" & ファイル重複枝番 & ")"
        End Get
    End Property
    ''' <summary>ファイル状態区分</summary>
    Public Property ファイル状態区分 As String
    ''' <summary>ファイル状態表示</summary>
    Public Property ファイル状態表示 As Image
    ''' <summary>並び順</summary>
    Public Property 並び順 As Integer
    ''' <summary>曲全長時間</summary>
    Public Property 曲全長時間 As String = "00:00:00"
    ''' <summary>メドレー開始時間_入力前値</summary>
    Public Property メドレー開始時間_入力前値 As String
    ''' <summary>メドレー開始時間設定</summary>
    Public Property メドレー開始時間設定 As String = "♪"
    ''' <summary>メドレー終了時間_入力前値</summary>
    Public Property メドレー終了時間_入力前値 As String
    ''' <summary>メドレー終了時間設定</summary>
    Public Property メドレー終了時間設定 As String = "♪"
    ''' <summary>メドレー追加</summary>
    Public Property メドレー追加 As String = "追加"
    ''' <summary>編集中</summary>
    Public Property 編集中 As Boolean = False
    ''' <summary>
    ''' 端数時間曲：曲の一部だけの区間（開始が 00:00:00 でない、または終了が曲全長時間でない）。
    ''' 関数なので、テーブル型の列にはならない。
    ''' </summary>
    Public Function 端数時間曲() As Boolean
        ' The comparison is on plain strings, not parsed times, so the formats must match exactly.
        ' With 曲全長時間 "00:03:15", the range "00:00:00" to "00:03:15" gives False, while a start of
        ' "00:00:30" gives True.
        Return メドレー開始時間 <> "00:00:00" OrElse メドレー終了時間 <> 曲全長時間
    End Function

    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        ' The base constructor runs first. Then the fields are set to the same values as their
        ' initializers. The 1x1 Bitmap gives the status column a non-Nothing image before a real
        ' status is set.
        MyBase.New()
        ファイル状態区分 = String.Empty
        ファイル状態表示 = New Bitmap(1, 1)
        並び順 = 0
        曲全長時間 = "00:00:00"
        メドレー開始時間_入力前値 = String.Empty
        メドレー開始時間設定 = "♪"
        メドレー終了時間_入力前値 = String.Empty
        メドレー終了時間設定 = "♪"
        メドレー追加 = "追加"
        編集中 = False
    End Sub
End Class
