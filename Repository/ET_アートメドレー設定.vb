''' <summary>
''' アートメドレー設定情報取得用エンティティ
''' </summary>
Public Class ET_アートメドレー設定
    Inherits MD_T_アートメドレー
    ''' <summary>メンバ順</summary>
    Public Enum メンバ順
        ファイル名
        フォルダパス
        アートID
        アートINDEX
        メドレー番号
        メドレー開始時間
        メドレー開始時間ミリ秒
        メドレー終了時間
        使用可否
        フォルダファイル名
        アートワーク
        ファイル状態区分
        ファイル状態表示
        並び順
        曲全長時間
        メドレー開始時間_入力前値
        メドレー開始時間ミリ秒_入力前値
        メドレー開始時間設定
        メドレー終了時間_入力前値
        メドレー終了時間設定
        メドレー追加
        編集中

    End Enum

    ''' <summary>フォルダファイル名</summary>
    Public ReadOnly Property フォルダファイル名 As String
        Get
            ' Rebuilt from the two base-class fields on every read, so it follows any change to
            ' either; for example フォルダパス "C:\Music" and ファイル名 "a.mp3" give "C:\Music\a.mp3".
            Return フォルダパス & "\" & ファイル名
        End Get
    End Property
    ''' <summary>ファイル状態区分</summary>
    Public Property ファイル状態区分 As String
    ''' <summary>ファイル状態表示</summary>
    Public Property ファイル状態表示 As Image
    ''' <summary>並び順</summary>
    Public Property 並び順 As Integer
    ''' <summary>曲全長時間</summary>
    Public Property 曲全長時間 As String
    ''' <summary>メドレー開始時間_入力前値</summary>
    Public Property メドレー開始時間_入力前値 As String
    ''' <summary>メドレー開始時間ミリ秒_入力前値</summary>
    Public Property メドレー開始時間ミリ秒_入力前値 As String
    ''' <summary>メドレー開始時間設定</summary>
    Public Property メドレー開始時間設定 As String
    ''' <summary>メドレー終了時間_入力前値</summary>
    Public Property メドレー終了時間_入力前値 As String
    ''' <summary>メドレー終了時間設定</summary>
    Public Property メドレー終了時間設定 As String
    ''' <summary>メドレー追加</summary>
    Public Property メドレー追加 As String
    ''' <summary>編集中</summary>
    Public Property 編集中 As Boolean
    ''' <summary>アートワーク（サムネイル）</summary>
    Public Property アートワーク As Image
    ''' <summary>FileTag</summary>
    Public Property FileTag As TagLib.File

    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        ' The base constructor runs first. Then each field the grid shows gets a non-null start
        ' value: both images are 1x1 blank bitmaps, so an image cell has something to draw. The
        ' length starts at "00:00:00". The start and end setting cells show "♪", and the add cell
        ' shows "追加".
        MyBase.New()
        ファイル状態区分 = String.Empty
        ファイル状態表示 = New Bitmap(1, 1)
        並び順 = 0
        曲全長時間 = "00:00:00"
        メドレー開始時間_入力前値 = String.Empty
        メドレー開始時間ミリ秒_入力前値 = String.Empty
        メドレー開始時間設定 = "♪"
        メドレー終了時間_入力前値 = String.Empty
        メドレー終了時間設定 = "♪"
        メドレー追加 = "追加"
        編集中 = False
        アートワーク = New Bitmap(1, 1)
    End Sub
End Class
