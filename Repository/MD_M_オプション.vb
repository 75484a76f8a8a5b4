''' <summary>
''' One option setting: the item (screen or group) it belongs to, its key and its value, all held
''' as text.
''' </summary>
Public Class MD_M_オプション
    Public Const TABLE_NAME As String = "M_オプション"

    Private _項目名 As String
    Public Property 項目名() As String
        Get
            Return Me._項目名
        End Get
        Set(ByVal value As String)
            Me._項目名 = value
        End Set
    End Property

    Private _キー As String
    Public Property キー() As String
        Get
            Return Me._キー
        End Get
        Set(ByVal value As String)
            Me._キー = value
        End Set
    End Property

    Private _値 As String
    Public Property 値() As String
        Get
            Return Me._値
        End Get
        Set(ByVal value As String)
            Me._値 = value
        End Set
    End Property

    Public Sub New()
        Me.項目名 = String.Empty
        Me.キー = String.Empty
        Me.値 = String.Empty
    End Sub
End Class
