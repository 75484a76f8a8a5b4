''' <summary>
''' Holds one row of T_ミュージック, and its own properties carry the file location, a state string,
''' ordering values, a random value and a play count, while the tag values it assigns are inherited
''' from ET_ファイルタグ. Every tag value it sets, including 長さ, ビットレート, サイズ and トラック番号, is set as a
''' string, so callers convert them when they need numbers or dates.
''' </summary>
Public Class MD_T_ミュージック
    Inherits ET_ファイルタグ

    Public Const TABLE_NAME As String = "T_ミュージック"

    Private _ファイル名 As String
    Public Property ファイル名() As String
        Get
            Return Me._ファイル名
        End Get
        Set(ByVal value As String)
            Me._ファイル名 = value
        End Set
    End Property

    Private _フォルダパス As String
    Public Property フォルダパス() As String
        Get
            Return Me._フォルダパス
        End Get
        Set(ByVal value As String)
            Me._フォルダパス = value
        End Set
    End Property

    Private _ファイル状態区分 As String
    Public Property ファイル状態区分() As String
        Get
            Return Me._ファイル状態区分
        End Get
        Set(ByVal value As String)
            Me._ファイル状態区分 = value
        End Set
    End Property

    Private _並び順標準 As Integer
    Public Property 並び順標準() As Integer
        Get
            Return Me._並び順標準
        End Get
        Set(ByVal value As Integer)
            Me._並び順標準 = value
        End Set
    End Property

    Private _並び順 As Integer
    Public Property 並び順() As Integer
        Get
            Return Me._並び順
        End Get
        Set(ByVal value As Integer)
            Me._並び順 = value
        End Set
    End Property

    Private _ランダム値 As Integer
    Public Property ランダム値() As Integer
        Get
            Return Me._ランダム値
        End Get
        Set(ByVal value As Integer)
            Me._ランダム値 = value
        End Set
    End Property

    Private _再生数 As Integer
    Public Property 再生数() As Integer
        Get
            Return Me._再生数
        End Get
        Set(ByVal value As Integer)
            Me._再生数 = value
        End Set
    End Property

    ''' <summary>
    ''' The class's own strings are set to String.Empty and its integers to 0, and then each
    ''' inherited tag property listed below is set to String.Empty.
    ''' </summary>
    Public Sub New()
        Me.ファイル名 = String.Empty
        Me.フォルダパス = String.Empty
        Me.ファイル状態区分 = String.Empty
        Me.並び順標準 = 0
        Me.並び順 = 0
        Me.ランダム値 = 0
        Me.再生数 = 0

        ' Visual Basic runs the base constructor before this body, so these assignments replace
        ' whatever ET_ファイルタグ set for the same properties.
        Me.長さ = String.Empty
        Me.ビットレート = String.Empty
        Me.更新日時 = String.Empty
        Me.作成日時 = String.Empty
        Me.サイズ = String.Empty
        Me.アルバム = String.Empty
        Me.ジャンル = String.Empty
        Me.タイトル = String.Empty
        Me.作成者 = String.Empty
        Me.作曲者 = String.Empty
        Me.アルバムアーティスト = String.Empty
        Me.トラック番号 = String.Empty
        Me.年 = String.Empty
        Me.コメント = String.Empty
        Me.コーデック = String.Empty
        Me.周波数 = String.Empty
    End Sub
End Class
