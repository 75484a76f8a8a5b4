''' <summary>
''' アートワーク選択リスト（アートメドレー設定でアートワークを選ぶ一覧の行）
''' </summary>
Public Class ET_アートワーク選択リスト
    ''' <summary>アートINDEX</summary>
    Public Property アートINDEX As Integer
    ''' <summary>アート番号</summary>
    Public Property アート番号 As Integer
    ''' <summary>アートワーク</summary>
    Public Property アートワーク As Image
    ''' <summary>アート選択（ボタン表示）</summary>
    Public Property アート選択 As String

    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        アートINDEX = 0
        アート番号 = -1
        アート選択 = "選択"
    End Sub
End Class
