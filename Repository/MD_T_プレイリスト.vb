''' <summary>
''' Holds one row of T_プレイリスト, pairing a list's identity (リストID, リスト名) with one entry (リスト曲ID) and
''' the file it points to through ファイル名 and フォルダパス. Three integer columns, 並び順標準, 並び順 and ランダム値, sit
''' side by side, so a caller can order the same rows by whichever one it picks. The properties do
''' no checks.
''' </summary>
Public Class MD_T_プレイリスト
    Public Const TABLE_NAME As String = "T_プレイリスト"

    Private _リストID As Integer
    Public Property リストID() As Integer
        Get
            Return Me._リストID
        End Get
        Set(ByVal value As Integer)
            Me._リストID = value
        End Set
    End Property

    Private _リスト名 As String
    Public Property リスト名() As String
        Get
            Return Me._リスト名
        End Get
        Set(ByVal value As String)
            Me._リスト名 = value
        End Set
    End Property

    Private _リスト曲ID As Integer
    Public Property リスト曲ID() As Integer
        Get
            Return Me._リスト曲ID
        End Get
        Set(ByVal value As Integer)
            Me._リスト曲ID = value
        End Set
    End Property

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

    ''' <summary>
    ''' The constructor does not assign this field, so it starts at the Integer default of 0.
    ''' </summary>
    Private _ファイル重複枝番 As Integer
    Public Property ファイル重複枝番() As Integer
        Get
            Return Me._ファイル重複枝番
        End Get
        Set(ByVal value As Integer)
            Me._ファイル重複枝番 = value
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

    ''' <summary>
    ''' A plain Integer with no increment logic here, so code that counts plays must read it, add to
    ''' it and write it back itself.
    ''' </summary>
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
    ''' リストID starts at -1, while リスト曲ID and the ordering, random and count values start at 0, and
    ''' the strings start as String.Empty, so readers of a new record do not meet Nothing in them.
    ''' </summary>
    Public Sub New()
        Me.リストID = -1
        Me.リストID = -1
        Me.リスト名 = String.Empty
        Me.リスト曲ID = 0
        Me.ファイル名 = String.Empty
        Me.フォルダパス = String.Empty
        Me.ファイル状態区分 = String.Empty
        Me.並び順標準 = 0
        Me.並び順 = 0
        Me.ランダム値 = 0
        Me.再生数 = 0
    End Sub
End Class
