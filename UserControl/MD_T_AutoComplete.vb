' Holds one row of the T_AutoComplete table as plain properties, each backed by a private field
' whose trailing comment records the column's SQL type. A new instance starts with empty strings,
' リストID 0, 順序 -1 and 選択回数 0.
Option Explicit On
Option Strict On

Public Class MD_T_AutoComplete
    '【テーブル名文字列】
    Public Const TABLE_NAME As String = "T_AutoComplete"
    ''' <summary>
    ''' Setters do no checking, so a コントロールID longer than its 254-character column, or Nothing in
    ''' 内容, is stored exactly as given.
    ''' </summary>
    Private _コントロールID As String ' NVARCHAR(254),
    Private _リストID As Int32 '  int ,
    Private _内容 As String '  nvarchar(MAX) NOT NULL ,
    Private _順序 As Int32 '  int NOT NULL ,
    Private _選択回数 As Int32 '  int NOT NULL 
    Public Property コントロールID() As String
        Get
            Return _コントロールID
        End Get
        Set(ByVal Value As String)
            _コントロールID = Value
        End Set
    End Property

    Public Property リストID() As Int32
        Get
            Return _リストID
        End Get
        Set(ByVal Value As Int32)
            _リストID = Value
        End Set
    End Property

    Public Property 内容() As String
        Get
            Return _内容
        End Get
        Set(ByVal Value As String)
            _内容 = Value
        End Set
    End Property

    Public Property 順序() As Int32
        Get
            Return _順序
        End Get
        Set(ByVal Value As Int32)
            _順序 = Value
        End Set
    End Property

    Public Property 選択回数() As Int32
        Get
            Return _選択回数
        End Get
        Set(ByVal Value As Int32)
            _選択回数 = Value
        End Set
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'メンバーの初期化
        コントロールID = ""
        リストID = 0
        内容 = ""
        順序 = -1
        選択回数 = -1

        'メンバーの初期化
        コントロールID = ""
        リストID = 0
        内容 = ""
        順序 = -1
        選択回数 = 0
    End Sub

End Class
