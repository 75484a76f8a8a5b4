Imports System.Windows.Media
Imports SystemCommon

''' <summary>
''' UC_MediaPlayer
''' </summary>
''' <remarks></remarks>
Public Class UC_MediaPlayer
    Inherits MediaPlayer

#Region "Define"

#Region "Field"

    ''' <summary>
    ''' Shared zero TimeSpan that all instances use as the start-time default.
    ''' </summary>
    Private Shared _ミュージック時間初期値 As New TimeSpan(0, 0, 0, 0, 0) 'ミュージック開始時間の初期値

#End Region

#Region "Property"

    ''' <summary>
    ''' DicKey 再生曲情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Property 再生曲キー As New Dictionary(Of String, String)

    ''' <summary>
    ''' MediaPlayerTime初期値
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ミュージック時間初期値 As TimeSpan
        Get
            Return UC_MediaPlayer._ミュージック時間初期値
        End Get
    End Property

    ''' <summary>
    ''' ミュージック開始時間
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ミュージック開始時間 As TimeSpan = New TimeSpan(0, 0, 0, 0, 0)

    ''' <summary>
    ''' ミュージック終了時間
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ミュージック終了時間 As TimeSpan

    ''' <summary>
    ''' メドレー番号
    ''' </summary>
    ''' <remarks></remarks>
    Public Property メドレー番号 As Integer = -1

    Private _メドレー開始時間 As TimeSpan
    ''' <summary>
    ''' MediaPlayer シーク開始時間
    ''' </summary>
    ''' <remarks></remarks>
    Public Property メドレー開始時間 As TimeSpan
        Get
            Return Me._メドレー開始時間
        End Get
        Set
            Me._メドレー開始時間 = Value

            ' After any set, _メドレー開始時間前 holds the same value as _メドレー開始時間.
            If Me._メドレー開始時間 <> Me._メドレー開始時間前 Then
                Me._メドレー開始時間前 = Me._メドレー開始時間
            End If
        End Set
    End Property
    Private _メドレー開始時間前 As TimeSpan

    ''' <summary>
    ''' MediaPlayer シーク終了時間
    ''' </summary>
    ''' <remarks></remarks>
    Public Property メドレー終了時間 As TimeSpan = Nothing

    ''' <summary>
    ''' MediaPlayer シーク終了時間バックアップ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property メドレー終了時間バックアップ As TimeSpan = Nothing

    ''' <summary>
    ''' 音声フェード率
    ''' </summary>
    ''' <remarks></remarks>
    Public Property 音声フェード率 As Double = 0.00

    ''' <summary>
    ''' 音声フェード率初期値
    ''' </summary>
    ''' <remarks></remarks>
    Public Property 音声フェード率_初期値 As Double = 0.00

    ''' <summary>
    ''' フェードイン 可否フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property フェードイン可否フラグ As Boolean = False

    ''' <summary>
    ''' フェードアウト 可否フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property フェードアウト可否フラグ As Boolean = False

    ''' <summary>
    ''' フェード処理中フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property フェード処理中フラグ As Boolean = False

    ''' <summary>
    ''' 一時停止フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public Property 一時停止フラグ As Boolean = False

    ''' <summary>
    ''' 遅延して再生
    ''' </summary>
    ''' <remarks></remarks>
    Public Property 遅延再生フラグ As Boolean = False

#End Region

#End Region

#Region "Method"

#Region "Event"
    ''' <summary>
    ''' メディア再生時エラー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UC_MediaPlayer_MediaFailed(sender As Object, e As Windows.Media.ExceptionEventArgs) Handles MyBase.MediaFailed
        ' The log entry carries only a fixed tag and the handler name. The failure details in e
        ' are not written.
        CM_Log.WriteFormat("[ ERROR ]", "UC_MediaPlayer_MediaFailed()")
    End Sub

#End Region

#End Region

End Class
