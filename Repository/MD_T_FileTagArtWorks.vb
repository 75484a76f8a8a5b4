''' <summary>
''' Holds one row's values for the T_FileTagArtWorks table as plain read/write properties with no
''' checks, so any value, Nothing included, can be assigned after construction.
''' </summary>
Public Class MD_T_FileTagArtWorks
    ''' <summary>
    ''' Const members are implicitly Shared in Visual Basic, so callers read the table name through
    ''' the class itself without creating an instance.
    ''' </summary>
    Public Const TABLE_NAME As String = "T_FileTagArtWorks"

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

    Private _更新日時 As String
    Public Property 更新日時() As String
        Get
            Return Me._更新日時
        End Get
        Set(ByVal value As String)
            Me._更新日時 = value
        End Set
    End Property

    ''' <summary>
    ''' Strings start as String.Empty and アートINDEX as 0, so a fresh record holds no Nothing values
    ''' until a caller assigns one.
    ''' </summary>
    Public Sub New()
        Me.ファイル名 = String.Empty
        Me.フォルダパス = String.Empty
        Me.アートINDEX = 0
        Me.アートタイプ = String.Empty
        Me.更新日時 = String.Empty
    End Sub
End Class
