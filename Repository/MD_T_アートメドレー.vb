''' <summary>
''' Holds one row for the T_アートメドレー table, and each property is a plain backing-field accessor with
''' no checks, so validation and conversion fall to the code that fills or reads the record. Start
''' and end times are kept as strings, and the start time's milliseconds sit in a property of their
''' own, so callers must format and parse these parts consistently.
''' </summary>
Public Class MD_T_アートメドレー
    Public Const TABLE_NAME As String = "T_アートメドレー"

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

    Private _アートID As Integer
    Public Property アートID() As Integer
        Get
            Return Me._アートID
        End Get
        Set(ByVal value As Integer)
            Me._アートID = value
        End Set
    End Property

    Private _アートINDEX As Integer
    Public Property アートINDEX() As Integer
        Get
            Return Me._アートINDEX
        End Get
        Set(ByVal value As Integer)
            Me._アートINDEX = value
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

    Private _メドレー開始時間 As String
    Public Property メドレー開始時間() As String
        Get
            Return Me._メドレー開始時間
        End Get
        Set(ByVal value As String)
            Me._メドレー開始時間 = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text apart from メドレー開始時間, and the constructor seeds it with the three-character
    ''' "000" rather than an empty string.
    ''' </summary>
    Private _メドレー開始時間ミリ秒 As String
    Public Property メドレー開始時間ミリ秒() As String
        Get
            Return Me._メドレー開始時間ミリ秒
        End Get
        Set(ByVal value As String)
            Me._メドレー開始時間ミリ秒 = value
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
    ''' アートID and アートINDEX both start at -1 rather than 0, which leaves 0 free as an ordinary value,
    ''' while メドレー番号 starts at 0, the strings start as String.Empty, and 使用可否 starts True, so a
    ''' record built without setting it stores True.
    ''' </summary>
    Public Sub New()
        Me.アートID = -1
        Me.アートINDEX = -1

        Me.ファイル名 = String.Empty
        Me.フォルダパス = String.Empty
        Me.アートID = -1
        Me.アートINDEX = -1
        Me.メドレー番号 = 0
        Me.メドレー開始時間 = String.Empty
        Me.メドレー開始時間ミリ秒 = "000"
        Me.メドレー終了時間 = String.Empty
        Me.使用可否 = True
    End Sub
End Class
