''' <summary>
''' DirectoryInfo取得用エンティティ
''' </summary>
Public Class ET_DirectoryInfo
    ''' <summary>エンティティ名</summary>
    Public Const ENTITY_NAME As String = "DirectoryInfo"
    ''' <summary>フォルダファイル名</summary>
    Public Property フォルダファイル名 As String
    ''' <summary>フォルダパス</summary>
    Public Property フォルダパス As String
    ''' <summary>ファイル名</summary>
    Public Property ファイル名 As String
    ''' <summary>サイズ</summary>
    Public Property サイズ As String
    ''' <summary>更新日時</summary>
    Public Property 更新日時 As String
    ''' <summary>作成日時</summary>
    Public Property 作成日時 As String
    ''' <summary>FolderPath（＝フォルダファイル名）</summary>
    Public ReadOnly Property FolderPath As String
        Get
            ' FolderPath returns the full file name, not フォルダパス, so the two folder-like properties
            ' hold different values.
            Return フォルダファイル名
        End Get
    End Property
    ''' <summary>IsEnabled：ファイルが今も存在する</summary>
    Public ReadOnly Property IsEnabled As Boolean
        Get
            ' File.Exists is called on every read, so the result can change between reads. It is
            ' False for an empty name or a directory.
            Return IO.File.Exists(フォルダファイル名)
        End Get
    End Property
    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        ' Every string starts as String.Empty, so a fresh instance never returns Nothing from
        ' these properties.
        MyBase.New()
        フォルダファイル名 = String.Empty
        フォルダパス = String.Empty
        ファイル名 = String.Empty
        サイズ = String.Empty
        更新日時 = String.Empty
        作成日時 = String.Empty
    End Sub
End Class
