''' <summary>
''' オプション設定情報取得用エンティティ
''' </summary>
Public Class ET_オプション設定
    ''' <summary>エンティティ名</summary>
    Public Const ENTITY_NAME As String = "オプション設定"
    ''' <summary>メインメニュー表示_ステータスバー</summary>
    Public Property メインメニュー表示_ステータスバー As String
    ''' <summary>メインメニュー表示_ミュージックリスト</summary>
    Public Property メインメニュー表示_ミュージックリスト As String
    ''' <summary>メインメニュー表示_ミュージックプレイヤー</summary>
    Public Property メインメニュー表示_ミュージックプレイヤー As String

    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        メインメニュー表示_ステータスバー = String.Empty
        メインメニュー表示_ミュージックリスト = String.Empty
        メインメニュー表示_ミュージックプレイヤー = String.Empty
    End Sub
End Class
