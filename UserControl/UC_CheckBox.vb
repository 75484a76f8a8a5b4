''' <summary>
''' Records where the mouse last moved over the control, in both screen and client coordinates, and
''' exposes the two positions as properties. The control's own MouseMove handler raises
''' MouseMoveBefore, and the class itself handles that event to store both positions and then pump
''' pending window messages with DoEvents. The class's Handles clause is attached when the instance
''' is created, before outside code can subscribe. Outside MouseMoveBefore handlers therefore read
''' positions already updated for the current move. Both positions stay at (0, 0) until the first
''' move.
''' </summary>
Public Class UC_CheckBox

#Region "メンバー変数"
    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' マウス.座標保持.スクリーン座標
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 2009/05/16 Windows フォーム Mマネージャー 自動作成.
    ''' </history>
    '''-----------------------------------------------------------------------------
    Private _MousePointScreen As New Point

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' テキストボックス.座標保持.クライアント座標
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 2009/05/16 Windows フォーム Mマネージャー 自動作成.
    ''' </history>
    '''-----------------------------------------------------------------------------
    Private _MousePointClient As New Point
#End Region

#Region "コンストラクタ"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
#End Region

#Region "プロパティー"
    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' マウス.座標保持.スクリーン座標
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 2025/01/05 Windows フォーム Mマネージャー 自動作成.
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Property MousePointScreen() As Point
        Get
            ' Returns the screen position stored at the latest mouse move; the setter is public,
            ' so callers can overwrite it between moves.
            Return _MousePointScreen
        End Get
        Set(ByVal Value As Point)
            _MousePointScreen = Value
        End Set
    End Property

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' マウス.座標保持.クライアント座標
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 2025/01/05 Windows フォーム Mマネージャー 自動作成.
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Property MousePointClient() As Point
        Get
            ' The client position comes straight from the event arguments, not from converting the
            ' stored screen position.
            Return _MousePointClient
        End Get
        Set(ByVal Value As Point)
            _MousePointClient = Value
        End Set
    End Property
#End Region

#Region "イベントソース"

    '-----------------------------------------------------------------------------
    ' マウスが移動した時に発生します。
    '-----------------------------------------------------------------------------
    Private Sub UC_CheckBox_MouseMoveBefore(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMoveBefore
        ' MousePosition is the cursor's screen position when this handler runs, so it can differ
        ' from the point the event reported if the cursor has moved since.
        Me.MousePointScreen = MousePosition
        ' e.X and e.Y are relative to the control's top-left corner; a move 5 pixels right of and
        ' 3 pixels below that corner stores (5, 3).
        Me.MousePointClient = New Point(e.X, e.Y)

        ' Processes queued window messages before returning, so repaints and other input are
        ' handled while a stream of moves arrives.
        System.Windows.Forms.Application.DoEvents()
    End Sub


#End Region

#Region "イベント"
    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' MouseMoveイベントの発生前に、発生します。
    ''' </summary>
    '''-----------------------------------------------------------------------------
    <System.ComponentModel.Description("【UserEvent】MouseMoveイベントの発生前に、発生します。")> _
    Public Event MouseMoveBefore(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    ' マウスが移動した時に発生します。
    Private Sub UC_CheckBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Passes the original sender and arguments through unchanged, so MouseMoveBefore handlers
        ' see the same values as MouseMove handlers.
        RaiseEvent MouseMoveBefore(sender, e)
    End Sub
#End Region


End Class
