''' <summary>
''' Holds one row of T_ミュージックフォルダ, a folder path with a state string, both unchecked and both
''' starting as String.Empty so a new record exposes no Nothing.
''' </summary>
Public Class MD_T_ミュージックフォルダ
    Public Const TABLE_NAME As String = "T_ミュージックフォルダ"

    Private _フォルダ状態区分 As String
    Public Property フォルダ状態区分() As String
        Get
            Return Me._フォルダ状態区分
        End Get
        Set(ByVal value As String)
            Me._フォルダ状態区分 = value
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

    Public Sub New()
        Me.フォルダ状態区分 = String.Empty
        Me.フォルダパス = String.Empty
    End Sub
End Class
