''' <summary>
''' ミュージックフォルダ情報取得用エンティティ
''' </summary>
Public Class ET_ミュージックフォルダ
    Inherits MD_T_ミュージックフォルダ
    ''' <summary>フォルダ状態表示</summary>
    Public Property フォルダ状態表示 As Image

    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        MyBase.New()
        フォルダ状態表示 = New Bitmap(1, 1)
    End Sub
End Class
