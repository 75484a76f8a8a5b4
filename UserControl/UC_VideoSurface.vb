' Paints a MediaPlayer's current video frame onto a WPF element, scaled to fit with black bars,
' and reports double left-clicks and right-clicks as its own events. Assigning Player moves the
' MediaOpened subscription from the old player to the new one. Both that assignment and the
' opening of media force a re-render, because the video's natural size is only known once media
' has opened.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Public Class UC_VideoSurface
    Inherits FrameworkElement

#Region "Private Property"

    ''' <summary>
    ''' When Nothing, rendering draws only the black background.
    ''' </summary>
    Private _Player As MediaPlayer = Nothing

#End Region

#Region "Public Property"

    Public Event SurfaceDoubleClick As EventHandler
    Public Event SurfaceRightClick As EventHandler

    Public Property Player As MediaPlayer
        Get
            Return _Player
        End Get
        Set(value As MediaPlayer)
            ' Reassigning the same player is skipped, so the MediaOpened handler is never attached
            ' twice.
            If ReferenceEquals(_Player, value) = False Then
                If Not IsNothing(_Player) Then RemoveHandler _Player.MediaOpened, AddressOf Player_MediaOpened
                _Player = value
                If Not IsNothing(_Player) Then AddHandler _Player.MediaOpened, AddressOf Player_MediaOpened
                Me.InvalidateVisual()
            End If
        End Set
    End Property

#End Region

    Public Sub ClearPlayer()
        Me.Player = Nothing
    End Sub

    Private Sub Player_MediaOpened(sender As Object, e As EventArgs)
        Me.InvalidateVisual()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseButtonEventArgs)
        MyBase.OnMouseDown(e)

        If Not IsNothing(e) Then

            ' ClickCount of two or more, so a triple click also raises SurfaceDoubleClick.
            If e.ChangedButton = MouseButton.Left AndAlso e.ClickCount >= 2 Then
                RaiseEvent SurfaceDoubleClick(Me, EventArgs.Empty)
                e.Handled = True
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseButtonEventArgs)
        MyBase.OnMouseUp(e)
        If Not IsNothing(e) Then
            ' Right clicks are reported on release, not on press.
            If e.ChangedButton = MouseButton.Right Then
                RaiseEvent SurfaceRightClick(Me, EventArgs.Empty)
                e.Handled = True
            End If
        End If
    End Sub

    Protected Overrides Sub OnRender(drawingContext As DrawingContext)
        MyBase.OnRender(drawingContext)

        If IsNothing(drawingContext) = False Then

            ' Black is painted every time, so the letterbox bars and the no-player state are
            ' black.
            drawingContext.DrawRectangle(System.Windows.Media.Brushes.Black, Nothing, New Rect(0, 0, Me.ActualWidth, Me.ActualHeight))

            If IsNothing(_Player) OrElse Me.ActualWidth <= 0 OrElse Me.ActualHeight <= 0 Then
                Exit Sub
            End If

            Dim renderRect As Rect = GetVideoRect()

            drawingContext.DrawVideo(_Player, renderRect)

        End If

    End Sub

    Private Function GetVideoRect() As Rect
        Dim renderWidth As Double = Me.ActualWidth
        Dim renderHeight As Double = Me.ActualHeight

        Dim videoWidth As Double = _Player.NaturalVideoWidth
        Dim videoHeight As Double = _Player.NaturalVideoHeight

        ' Before media opens, the natural size is zero, so the video is stretched over the whole
        ' element.
        If videoWidth <= 0 OrElse videoHeight <= 0 Then
            Return New Rect(0, 0, renderWidth, renderHeight)
        End If

        ' Uniform fit. E.g. 1920x1080 video in an 800x600 element gives a scale of 0.4167, a size
        ' of 800x450, and 75-pixel bars top and bottom.
        Dim scale As Double = Math.Min(renderWidth / videoWidth, renderHeight / videoHeight)
        Dim scaledWidth As Double = videoWidth * scale
        Dim scaledHeight As Double = videoHeight * scale
        Dim offsetX As Double = (renderWidth - scaledWidth) / 2
        Dim offsetY As Double = (renderHeight - scaledHeight) / 2

        Return New Rect(offsetX, offsetY, scaledWidth, scaledHeight)
    End Function

End Class
