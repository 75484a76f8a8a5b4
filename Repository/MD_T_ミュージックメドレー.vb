''' <summary>
''' Holds one row of T_ミュージックメドレー, tying a list (リストID, リスト名) and a file (ファイル名, フォルダパス, ファイル重複枝番)
''' to a medley entry with its start and end times, fade flags, delay, speed and a use flag. Times,
''' delay and speed are all strings, so callers format and parse them themselves, and the properties
''' do no checks.
''' </summary>
Public Class MD_T_ミュージックメドレー
    Public Const TABLE_NAME As String = "T_ミュージックメドレー"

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
    ''' Typed String here, whereas MD_T_プレイリスト keeps a property of the same name as Integer, so
    ''' moving a value between the two records needs an explicit conversion.
    ''' </summary>
    Private _ファイル重複枝番 As String
    Public Property ファイル重複枝番() As String
        Get
            Return Me._ファイル重複枝番
        End Get
        Set(ByVal value As String)
            Me._ファイル重複枝番 = value
        End Set
    End Property

    Private _メドレー番号 As Integer
    Public Property メドレー番号() As Integer
        Get
            Return Me._メドレー番号
        End Get
        Set(ByVal value As Integer)
            Me._メドレー番号 = value
        End Set
    End Property

    ''' <summary>
    ''' Start and end are separate strings with no link enforced between them, so nothing here stops
    ''' an end time that is earlier than the start or missing.
    ''' </summary>
    Private _メドレー開始時間 As String
    Public Property メドレー開始時間() As String
        Get
            Return Me._メドレー開始時間
        End Get
        Set(ByVal value As String)
            Me._メドレー開始時間 = value
        End Set
    End Property

    Private _メドレー終了時間 As String
    Public Property メドレー終了時間() As String
        Get
            Return Me._メドレー終了時間
        End Get
        Set(ByVal value As String)
            Me._メドレー終了時間 = value
        End Set
    End Property

    Private _フェードインフラグ As Boolean
    Public Property フェードインフラグ() As Boolean
        Get
            Return Me._フェードインフラグ
        End Get
        Set(ByVal value As Boolean)
            Me._フェードインフラグ = value
        End Set
    End Property

    Private _フェードアウトフラグ As Boolean
    Public Property フェードアウトフラグ() As Boolean
        Get
            Return Me._フェードアウトフラグ
        End Get
        Set(ByVal value As Boolean)
            Me._フェードアウトフラグ = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text, and the constructor seeds "0", so the value is a numeric string rather than
    ''' empty and parses as 0 when a caller converts it untouched.
    ''' </summary>
    Private _再生開始遅延 As String
    Public Property 再生開始遅延() As String
        Get
            Return Me._再生開始遅延
        End Get
        Set(ByVal value As String)
            Me._再生開始遅延 = value
        End Set
    End Property

    ''' <summary>
    ''' Seeded with the text "1.00", so a caller that parses an unchanged record gets 1.
    ''' </summary>
    Private _再生速度 As String
    Public Property 再生速度() As String
        Get
            Return Me._再生速度
        End Get
        Set(ByVal value As String)
            Me._再生速度 = value
        End Set
    End Property

    Private _使用可否 As Boolean
    Public Property 使用可否() As Boolean
        Get
            Return Me._使用可否
        End Get
        Set(ByVal value As Boolean)
            Me._使用可否 = value
        End Set
    End Property

    ''' <summary>
    ''' The lasting defaults are リストID -1, ファイル重複枝番 String.Empty, メドレー番号 0, empty time strings, both
    ''' fade flags True and 使用可否 True, so a record left unset after construction stores those
    ''' values.
    ''' </summary>
    Public Sub New()
        Me.リストID = -1
        Me.ファイル重複枝番 = ""

        Me.リストID = -1
        Me.リスト名 = String.Empty
        Me.ファイル名 = String.Empty
        Me.フォルダパス = String.Empty
        Me.ファイル重複枝番 = String.Empty
        Me.メドレー番号 = 0
        Me.メドレー開始時間 = String.Empty
        Me.メドレー終了時間 = String.Empty
        Me.フェードインフラグ = True
        Me.フェードアウトフラグ = True
        Me.再生開始遅延 = "0"
        Me.再生速度 = "1.00"
        Me.使用可否 = True
    End Sub
End Class
