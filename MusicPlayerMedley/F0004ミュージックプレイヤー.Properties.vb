' Holds the music player form's shared state: the current track's tag data, three dispatcher
' timers, an interval value defaulting to 100, the player controls with active and background
' instances, the playlist and its selected row, and medley settings. The repeat-mode property also
' sets the repeat button's image and checked state.
Imports System.Windows.Threading
Imports SystemCommon
Imports DataAccess
Imports Repository
Imports UserControl
Imports System.IO
Imports System.Windows
Imports System.Drawing.Imaging


Partial Public Class F0004ミュージックプレイヤー
    Inherits UC_Form

    Public Property MainForm As F0001ミュージックメイン
    Public Property FileTag As TagLib.File
    Public Property Timer As DispatcherTimer
    Public Property Timer_シークバー用 As DispatcherTimer
    Public Property Timer_アートワーク表示用 As DispatcherTimer
    Public Property タイマー間隔ミリ秒 As Integer = 100

    Public Property アクティブリスト As String

    Public Property Player As New List(Of UC_MediaPlayer)

    Public Property PIndex As PlayerInstance
    ''' <summary>
    ''' The background instance starts as Ins2, while PIndex has no initial value here.
    ''' </summary>
    Public Property PIndexBkGround As PlayerInstance = PlayerInstance.Ins2
    Public Property 再生リスト As SortableBindingList(Of ET_ミュージックリスト)
    Public Property 再生リスト選択行 As Integer

    Public Property ArtWork_GifAnimetion As UC_Image_GifAnimation

    Public Property ミュージックメドレー対象曲情報 As SortableBindingList(Of ET_ミュージックメドレー設定)

    Public Property 再生中ミュージックメドレー番号 As Integer

    Public Property ミュート前ボリューム値 As Integer

    Public Property シークバー選択状態 As シークバー選択

    ''' <summary>
    ''' The setter stores the mode and swaps the button image. The button is checked for either
    ''' repeat mode and unchecked for no repeat. A value outside the three cases changes neither the
    ''' field nor the button.
    ''' </summary>
    Public Property 連続再生選択状態 As 連続再生選択
        Get
            Return _連続再生選択状態
        End Get
        Set(value As 連続再生選択)
            Select Case value
                Case 連続再生選択.繰返しなし
                    btn連続再生.BackgroundImage = My.Resources.繰返しなし
                    _連続再生選択状態 = 連続再生選択.繰返しなし
                    btn連続再生.Checked = False
                Case 連続再生選択.繰返し一曲
                    btn連続再生.BackgroundImage = My.Resources.繰返し一曲
                    _連続再生選択状態 = 連続再生選択.繰返し一曲
                    btn連続再生.Checked = True
                Case 連続再生選択.繰返し全曲
                    btn連続再生.BackgroundImage = My.Resources.繰返し全曲
                    _連続再生選択状態 = 連続再生選択.繰返し全曲
                    btn連続再生.Checked = True
            End Select
        End Set
    End Property

End Class
