''' <summary>
''' グリッド設定（列の表示・非表示、並び順）の一覧の行
''' </summary>
Public Class ET_グリッド設定_表示非表示ソート順
    ''' <summary>メンバ順（エンティティのメンバ順 Enum の値）</summary>
    Public Property メンバ順 As Integer
    ''' <summary>表示</summary>
    Public Property 表示 As Boolean
    ''' <summary>列ID（グリッドの列名）</summary>
    Public Property 列ID As String
    ''' <summary>列名（ヘッダ表示名）</summary>
    Public Property 列名 As String
    ''' <summary>列順（1から）</summary>
    Public Property 列順 As Integer
    ''' <summary>列順実値（DisplayIndex）</summary>
    Public Property 列順実値 As Integer
    ''' <summary>列順元値（変更前の列順）</summary>
    Public Property 列順元値 As Integer
    ''' <summary>列幅</summary>
    Public Property 列幅 As Integer

    ''' <summary>メンバ名（＝列ID。関数なので一覧の列にはならない）</summary>
    Public Function メンバ名() As String
        ' As a function rather than a property, this gets no grid column when the list is bound.
        ' It returns 列ID unchanged.
        Return 列ID
    End Function
    ''' <summary>表示非表示（＝表示）</summary>
    Public Function 表示非表示() As Boolean
        ' Returns the same value as 表示.
        Return 表示
    End Function
    ''' <summary>左から順（＝列順実値。DisplayIndex と同じく0から）</summary>
    Public Function 左から順() As Integer
        ' Returns the zero-based display index. 列順 counts from 1 instead.
        Return 列順実値
    End Function

    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        列ID = String.Empty
        列名 = String.Empty
    End Sub
End Class
