Option Explicit On
Option Strict On
''' <summary>
''' テーブルのエンティティクラスの基本クラス
''' </summary>
''' <remarks></remarks>
''' <summary>
''' Adds a 削除 caption and an image to the table fields; the image stays Nothing until a caller sets
''' it.
''' </summary>
Public Class ET_AutoComplete
    Inherits MD_T_AutoComplete

    '【エンティティ名文字列】
    Public Const ENTITY_NAME As String = "ET_AutoComplete"

    Public Property 削除 As String = "削除"
    Public Property ドラッグアンドドロップ As Image

    Sub New()
        削除 = "削除"
    End Sub
End Class
