''' <summary>
''' Holds one row of T_アートワーク as unchecked read/write properties, and the record carries an アートID
''' and an アート番号 alongside アートINDEX, each of which a caller must set explicitly.
''' </summary>
Public Class MD_T_アートワーク
    Public Const TABLE_NAME As String = "T_アートワーク"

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

    Private _アート番号 As Integer
    Public Property アート番号() As Integer
        Get
            Return Me._アート番号
        End Get
        Set(ByVal value As Integer)
            Me._アート番号 = value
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

    Private _アートタイプ As String
    Public Property アートタイプ() As String
        Get
            Return Me._アートタイプ
        End Get
        Set(ByVal value As String)
            Me._アートタイプ = value
        End Set
    End Property

    ''' <summary>
    ''' アートID and アート番号 start at -1 while アートINDEX starts at 0, so a new record's アートINDEX cannot be
    ''' told apart from a real index 0 by its value alone, and the strings start as String.Empty
    ''' rather than Nothing.
    ''' </summary>
    Public Sub New()
        Me.アートID = -1
        Me.ファイル名 = String.Empty
        Me.フォルダパス = String.Empty
        Me.アートID = -1
        Me.アート番号 = -1
        Me.アートINDEX = 0
        Me.アートタイプ = String.Empty
    End Sub
End Class
