''' <summary>
''' Button with centred text that, on each MouseMove, first raises its own MouseMoveBefore event.
''' The class's handler for that event stores the cursor's screen position and the event's
''' button-relative position in MousePointScreen and MousePointClient, then lets pending messages
''' run.
''' </summary>
Public Class UC_Button
    Inherits System.Windows.Forms.Button

    Public Sub New()
        Call InitializeComponent()

        TextAlign = ContentAlignment.MiddleCenter
        UseVisualStyleBackColor = True
    End Sub

    ''' <summary>
    ''' スクリーン座標（モニタ左上が0,0）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MousePointScreen() As Point
    ''' <summary>
    ''' クライアント座標（ボタン左上が0,0）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MousePointClient() As Point

    ''' <summary>
    ''' MouseMove時の座標情報を取得するタイミングを変更するため
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>MouseMoveが発生した時点の座標情報がまだ古い場合がある</remarks>
    Private Sub UC_Button_MouseMoveBefore(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles Me.MouseMoveBefore
        ' Cursor.Position is read when this handler runs, so it can differ from the e.X, e.Y
        ' delivered with the message if the pointer has moved since.
        MousePointScreen = Cursor.Position
        MousePointClient = New Point(e.X, e.Y)
        ' DoEvents processes queued window messages, including further mouse moves, before this
        ' MouseMove handling returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' MouseMoveイベントの発生前に発生するイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>発生させるタイミングをコントロールするため</remarks>
    <System.ComponentModel.Description("【UserEvent】MouseMoveイベントの発生前に、発生します。")> _
    Public Event MouseMoveBefore(ByVal sender As Object, ByVal e As MouseEventArgs)

    Private Sub UC_Button_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        RaiseEvent MouseMoveBefore(sender, e)
    End Sub
End Class
