''' <summary>
''' ファイルタグ情報エンティティ（音楽ファイルのタグ・ファイル情報、MD_T_ミュージックの基底）
''' </summary>
Public Class ET_ファイルタグ
    ''' <summary>長さ（hh:mm:ss）</summary>
    Public Property 長さ As String
    ''' <summary>ビットレート</summary>
    Public Property ビットレート As String
    ''' <summary>更新日時</summary>
    Public Property 更新日時 As String
    ''' <summary>作成日時</summary>
    Public Property 作成日時 As String
    ''' <summary>サイズ</summary>
    Public Property サイズ As String
    ''' <summary>アルバム</summary>
    Public Property アルバム As String
    ''' <summary>ジャンル</summary>
    Public Property ジャンル As String
    ''' <summary>タイトル</summary>
    Public Property タイトル As String
    ''' <summary>作成者</summary>
    Public Property 作成者 As String
    ''' <summary>作曲者</summary>
    Public Property 作曲者 As String
    ''' <summary>アルバムアーティスト</summary>
    Public Property アルバムアーティスト As String
    ''' <summary>トラック番号</summary>
    Public Property トラック番号 As String
    ''' <summary>年</summary>
    Public Property 年 As String
    ''' <summary>コメント</summary>
    Public Property コメント As String
    ''' <summary>コーデック</summary>
    Public Property コーデック As String
    ''' <summary>周波数</summary>
    Public Property 周波数 As String

    ''' <summary>
    ''' ファイルタグ設定の入力値を、項目名（プロパティ名：ジャンル、アルバム…）の項目に設定する
    ''' </summary>
    ''' <param name="項目">ファイルタグの項目名</param>
    ''' <param name="値">入力値</param>
    Public Sub SET_ファイルタグ設定_入力値(ByVal 項目 As String, ByVal 値 As String)
        ' Reflection finds the public property whose name is exactly 項目 and stores 値 in it. For
        ' example, 項目 "アルバム" with 値 "X" sets アルバム to "X". The lookup uses GetType(ET_ファイルタグ), not
        ' Me.GetType, so only properties visible on this class are found, not those a subclass
        ' adds. A name with no matching property makes GetProperty return Nothing, and the
        ' SetValue call then throws.
        GetType(ET_ファイルタグ).GetProperty(項目).SetValue(Me, 値, Nothing)
    End Sub
End Class
