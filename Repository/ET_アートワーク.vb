''' <summary>
''' アートワーク情報取得用エンティティ
''' </summary>
Public Class ET_アートワーク
    Inherits MD_T_アートワーク
    ''' <summary>エンティティ名</summary>
    Public Const ENTITY_NAME As String = NameOf(ET_アートワーク)
    ''' <summary>ユーザー定義テーブル型名</summary>
    Public Const ユーザー定義テーブル型名 As String = "TYPE_" & NameOf(ET_アートワーク)
    ''' <summary>メンバ順</summary>
    Public Enum メンバ順
        ファイル名
        フォルダパス
        アートID
        アート番号
        アートINDEX
        アートタイプ
        編集中
        削除フラグ
        フォルダファイル名
        アートワーク
        アート追加
        ドラッグアンドドロップ

    End Enum
    ''' <summary>編集中</summary>
    Public Property 編集中 As Boolean
    ''' <summary>削除フラグ</summary>
    Public Property 削除フラグ As Boolean
    ''' <summary>フォルダファイル名</summary>
    Public ReadOnly Property フォルダファイル名 As String
        Get
            ' The same path serves as the cache key and as the file TagLib opens for アートワーク below.
            Return フォルダパス & "\" & ファイル名
        End Get
    End Property
    ''' <summary>
    ''' アートワーク：音楽ファイルのタグにある アートINDEX 番目の画像（元の画像形式のまま）
    ''' 読めない時（ファイルなし、アートINDEX -1・範囲外）は 1x1 の空画像。
    ''' ファイル・アートINDEX・ファイル更新日時が同じ間は、読込済の画像を返す。
    ''' </summary>
    Public ReadOnly Property アートワーク As Image
        Get
            ' The key joins path and picture index, so a change to either forces a reload on the
            ' next read.
            Dim key As String = フォルダファイル名 & "|" & アートINDEX
            Try
                ' The last-write time is added inside the Try, so an edited file on disk also
                ' changes the key and is read again.
                key &= "|" & IO.File.GetLastWriteTimeUtc(フォルダファイル名).Ticks
                ' With the same file, index and write time as the last load, the cached image
                ' comes back and the file is not opened.
                If key = _アートワーク読込キー Then Return _アートワーク
                ' Using closes the TagLib file once the picture bytes have been read.
                Using fileTag As TagLib.File = TagLib.File.Create(フォルダファイル名)
                    ' Pictures(アートINDEX) throws for -1 or for an index past the picture count,
                    ' which sends control to the Catch.
                    _アートワーク = Image.FromStream(New IO.MemoryStream(fileTag.Tag.Pictures(アートINDEX).Data.Data))
                End Using
            Catch ex As Exception
                ' Any failure leaves a 1x1 blank image in place of the picture.
                _アートワーク = New Bitmap(1, 1)
            End Try
            ' The key is stored after a failure as well, so a missing picture is not looked for
            ' again until the file or index changes.
            _アートワーク読込キー = key
            Return _アートワーク
        End Get
    End Property
    ''' <summary>
    ''' Both fields are Nothing until the first read, so the first read always loads.
    ''' </summary>
    Private _アートワーク As Image
    Private _アートワーク読込キー As String
    ''' <summary>FileTag</summary>
    Public Property FileTag As TagLib.File
    ''' <summary>アート追加（ボタン表示）</summary>
    Public Property アート追加 As String
    ''' <summary>ドラッグアンドドロップ</summary>
    Public Property ドラッグアンドドロップ As Image

    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        MyBase.New()
        編集中 = False
        削除フラグ = False
        アート追加 = "追加"
    End Sub
End Class
