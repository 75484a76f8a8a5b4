''' <summary>
''' Holds one row of T_ミュージック列, pairing a 項目名 with an integer 列順 and 列幅, and the record neither
''' validates nor orders anything, leaving any ordering by 列順 to the code that reads it.
''' </summary>
Public Class MD_T_ミュージック列
    Public Const TABLE_NAME As String = "T_ミュージック列"

    Private _項目名 As String
    Public Property 項目名() As String
        Get
            Return Me._項目名
        End Get
        Set(ByVal value As String)
            Me._項目名 = value
        End Set
    End Property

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

    ''' <summary>
    ''' A new record has an empty 項目名, 列順 0 and 列幅 0 until a caller sets them.
    ''' </summary>
    Public Sub New()
        Me.項目名 = String.Empty
        Me.列順 = 0
        Me.列幅 = 0
    End Sub
End Class
