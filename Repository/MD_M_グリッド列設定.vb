''' <summary>
''' One saved column layout of a grid: which grid, which column, its display position, width and
''' visibility.
''' </summary>
Public Class MD_M_グリッド列設定
    ''' <summary>
    ''' Name of the table whose rows this class holds.
    ''' </summary>
    Public Const TABLE_NAME As String = "M_グリッド列設定"

    Private _グリッド名 As String
    Public Property グリッド名() As String
        Get
            Return Me._グリッド名
        End Get
        Set(ByVal value As String)
            Me._グリッド名 = value
        End Set
    End Property

    Private _項目名 As String
    Public Property 項目名() As String
        Get
            Return Me._項目名
        End Get
        Set(ByVal value As String)
            Me._項目名 = value
        End Set
    End Property

    ''' <summary>
    ''' Saved display position of the column within its grid.
    ''' </summary>
    Private _列順 As Integer
    Public Property 列順() As Integer
        Get
            Return Me._列順
        End Get
        Set(ByVal value As Integer)
            Me._列順 = value
        End Set
    End Property

    Private _列幅 As Integer
    Public Property 列幅() As Integer
        Get
            Return Me._列幅
        End Get
        Set(ByVal value As Integer)
            Me._列幅 = value
        End Set
    End Property

    Private _表示 As Boolean
    Public Property 表示() As Boolean
        Get
            Return Me._表示
        End Get
        Set(ByVal value As Boolean)
            Me._表示 = value
        End Set
    End Property

    ''' <summary>
    ''' New instances start with empty names and with position and width 0. 表示 is True, so an object
    ''' not filled from the table describes a visible column.
    ''' </summary>
    Public Sub New()
        Me.グリッド名 = String.Empty
        Me.項目名 = String.Empty
        Me.列順 = 0
        Me.列幅 = 0
        Me.表示 = True
    End Sub
End Class
