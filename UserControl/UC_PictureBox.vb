' Swaps the control's foreground and background images on mouse move, press and leave, and shows a
' clone of the stored image each time. It can also paint a repeated linear gradient with a frame
' in place of the normal background. Its third job is playing animated PNG data: every frame is
' decoded up front, frames are composited on demand into a cache keyed by frame index, and a
' dispatcher timer advances them with an interval that follows each frame's own delay. Playback
' starts through ImageAPNG, which builds the timer and frame buffers that StartAnimationAPNG, the
' Tick handler and RenderAPNG read, and StopAnimationAPNG releases them all again. A nested
' encoder turns a list of bitmaps back into a full-frame APNG byte stream, and SaveAPNGFromImage
' uses it to re-encode APNG data to a file.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Public Class UC_PictureBox

    ''' <summary>
    ''' DoubleBuffered is protected, so it is set through reflection with the NonPublic and Instance
    ''' flags rather than assigned directly.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        ' AutoSizeの変換が発生するので、AutoSizeはFalseに設定
        AutoSize = False

        ' BorderStyleを設定することで上下左右に空白が出来る
        BorderStyle = BorderStyle.None

        ' ダブルバッファを有効化 ※透過した場合必須
        Me.GetType().InvokeMember("DoubleBuffered",
                System.Reflection.BindingFlags.SetProperty Or
                System.Reflection.BindingFlags.Instance Or
                System.Reflection.BindingFlags.NonPublic,
                Nothing,
                Me,
                New Object() {True})

    End Sub


    ' マウス動作時に変更する画像
    Private _ImageMouseMove As Image = Nothing
    Private _ImageMouseDown As Image = Nothing
    Private _ImageMouseLeave As Image = Nothing

    Private _BackgroundImageMouseMove As Image = Nothing
    Private _BackgroundImageMouseDown As Image = Nothing
    Private _BackgroundImageMouseLeave As Image = Nothing

    ''' <summary>
    ''' These hold the clone currently on display for hover. MouseMove compares against them by
    ''' reference to decide whether a new clone is needed, and disposes the old one when it replaces
    ''' it.
    ''' </summary>
    Private _ImageMouseMoveShown As Image = Nothing
    Private _BackgroundImageMouseMoveShown As Image = Nothing
#Region "画像変更イベント"
    '=========================================================================================
    ' 処理概要　：　PROPERTY
    '=========================================================================================
    Public Property ImageMouseMove As Image
        Get
            Return _ImageMouseMove
        End Get
        Set(value As Image)
            _ImageMouseMove = value
        End Set
    End Property

    Public Property ImageMouseDown As Image
        Get
            Return _ImageMouseDown
        End Get
        Set(value As Image)
            _ImageMouseDown = value
        End Set
    End Property

    Public Property ImageMouseLeave As Image
        Get
            Return _ImageMouseLeave
        End Get
        Set(value As Image)
            _ImageMouseLeave = value
            ' MouseLeaveが一度も発生しなかった場合対応(起動後最初にマウスオーバーしてからマウスリーブすることが前提)
            If Not IsNothing(value) Then
                ' 画像が変更されてしまうため複製を表示する
                Me.Image = CType(value.Clone(), Image)
            End If
        End Set
    End Property

    Public Property BackgroundImageMouseMove As Image
        Get
            Return _BackgroundImageMouseMove
        End Get
        Set(value As Image)
            _BackgroundImageMouseMove = value
        End Set
    End Property

    Public Property BackgroundImageMouseDown As Image
        Get
            Return _BackgroundImageMouseDown
        End Get
        Set(value As Image)
            _BackgroundImageMouseDown = value
        End Set
    End Property

    Public Property BackgroundImageMouseLeave As Image
        Get
            Return _BackgroundImageMouseLeave
        End Get
        Set(value As Image)
            _BackgroundImageMouseLeave = value
            ' MouseLeaveが一度も発生しなかった場合対応(起動後最初にマウスオーバーしてからマウスリーブすることが前提)
            If Not IsNothing(value) Then
                ' 画像が変更されてしまうため複製を表示する
                Me.BackgroundImage = CType(value.Clone(), Image)
            End If
        End Set
    End Property
    '=========================================================================================
    ' 処理概要　：　画像上にマウス移動
    '=========================================================================================
    Private Sub UC_PictureBox_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        ' The hover clone is rebuilt only when nothing has been shown yet or something else has
        ' since replaced Image. For example, after MouseDown puts its own clone in Image, the
        ' reference no longer matches, so the next move shows the hover image again.
        If Not IsNothing(ImageMouseMove) AndAlso (IsNothing(_ImageMouseMoveShown) OrElse Me.Image IsNot _ImageMouseMoveShown) Then
            ' MouseMove fires on every movement, so a clone is made only when the hover image is
            ' not already on display, and the clone shown before is released.
            If Not IsNothing(_ImageMouseMoveShown) Then _ImageMouseMoveShown.Dispose()
            _ImageMouseMoveShown = CType(ImageMouseMove.Clone(), Image)
            Me.Image = _ImageMouseMoveShown
        End If

        ' Same rule as for Image, applied to BackgroundImage with its own tracked clone, so the
        ' two layers are refreshed independently.
        If Not IsNothing(BackgroundImageMouseMove) AndAlso (IsNothing(_BackgroundImageMouseMoveShown) OrElse Me.BackgroundImage IsNot _BackgroundImageMouseMoveShown) Then
            If Not IsNothing(_BackgroundImageMouseMoveShown) Then _BackgroundImageMouseMoveShown.Dispose()
            _BackgroundImageMouseMoveShown = CType(BackgroundImageMouseMove.Clone(), Image)
            Me.BackgroundImage = _BackgroundImageMouseMoveShown
        End If
    End Sub
    '=========================================================================================
    ' 処理概要　：　クリック
    '=========================================================================================
    Private Sub UC_PictureBox_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ' A fresh clone is made on every press, so the stored images are never handed to the
        ' control and can be reused for later events.
        If Not IsNothing(ImageMouseDown) Then
            Me.Image = CType(ImageMouseDown.Clone(), Image)
        End If

        If Not IsNothing(BackgroundImageMouseDown) Then
            Me.BackgroundImage = CType(BackgroundImageMouseDown.Clone(), Image)
        End If
    End Sub
    '=========================================================================================
    ' 処理概要　：　マウスリーブ
    '=========================================================================================
    Private Sub UC_PictureBox_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave
        ' Restores the leave images. The setters already showed them once, so the resting look is
        ' right even before the first leave event.
        If Not IsNothing(ImageMouseLeave) Then
            Me.Image = CType(ImageMouseLeave.Clone(), Image)
        End If

        If Not IsNothing(BackgroundImageMouseLeave) Then
            Me.BackgroundImage = CType(BackgroundImageMouseLeave.Clone(), Image)
        End If
    End Sub
#End Region

#Region "グラデーション"
    '=========================================================================================
    ' 処理概要　：　グラデーションプロパティ設定
    '=========================================================================================
    <Category("Display"), Description("【UserControl】グラデーション使用可否 [True:有効、False:無効(デフォルト)] ")>
    Public Property GradientEnabled As Boolean = False

    <Category("Display"), Description("【UserControl】グラデーション開始色")>
    Public Property GradientBackColor1 As Color
        Get
            ' An unset colour is Color.Empty, so the gradient falls back to the parent's
            ' BackColor, or to the control default when there is no parent yet. The getter
            ' therefore never returns Empty to OnPaintBackground.
            If _GradientBackColor1 <> Color.Empty Then
                Return _GradientBackColor1
            ElseIf Me.Parent IsNot Nothing Then
                '親の背景色を返す
                Return Me.Parent.BackColor
            End If
            '既定の背景色を返す
            Return Control.DefaultBackColor
        End Get
        Set(ByVal value As Color)
            _GradientBackColor1 = value
            ' Repaints at once so a change made in the designer or at run time shows immediately.
            ' The same holds for the other gradient setters.
            Me.Invalidate()
        End Set
    End Property
    Private _GradientBackColor1 As Color

    <Category("Display"), Description("【UserControl】グラデーション終了色")>
    Public Property GradientBackColor2 As Color
        Get
            If _GradientBackColor2 <> Color.Empty Then
                Return _GradientBackColor2
            ElseIf Me.Parent IsNot Nothing Then
                '親の背景色を返す
                Return Me.Parent.BackColor
            End If
            '既定の背景色を返す
            Return Control.DefaultBackColor
        End Get
        Set(ByVal value As Color)
            _GradientBackColor2 = value
            Me.Invalidate()
        End Set
    End Property
    Private _GradientBackColor2 As Color

    <Category("Display"), Description("【UserControl】グラデーション枠色")>
    Public Property GradientFrameColor As Color
        Get
            ' Unlike the fill colours, an unset frame colour does not follow the parent; it falls
            ' back to black.
            If _GradientFrameColor <> Color.Empty Then
                Return _GradientFrameColor
            Else
                Return Color.Black
            End If
        End Get
        Set(ByVal value As Color)
            _GradientFrameColor = value
            Me.Invalidate()
        End Set
    End Property
    Private _GradientFrameColor As Color = Color.Empty

    <Category("Display"), DefaultValue(GetType(LinearGradientMode), "Horizontal"),
    Description("【UserControl】グラデーションの方向")>
    Public Property GradientMode() As LinearGradientMode
        Get
            Return _GradientMode
        End Get
        Set(ByVal value As LinearGradientMode)
            _GradientMode = value
            Me.Invalidate()
        End Set
    End Property
    Private _GradientMode As LinearGradientMode = LinearGradientMode.Horizontal

    <Category("Display"), DefaultValue(GetType(Integer), "1"),
    Description("【UserControl】グラデーションの回数")>
    Public Property GradientCount() As Integer
        Get
            Return _GradientCount
        End Get
        Set(ByVal value As Integer)
            ' Clamps to the range 1 to 10, so 0 becomes 1 and 15 becomes 10. OnPaintBackground
            ' relies on this because it divides by the count and sizes its arrays from it.
            If value < 1 Then
                value = 1
            End If
            If value > 10 Then
                value = 10
            End If
            _GradientCount = value
            Me.Invalidate()
        End Set
    End Property
    Private _GradientCount As Integer = 1
    '=========================================================================================
    ' 処理概要　：　グラデーション処理
    '=========================================================================================
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' With the gradient off, painting is exactly the base behaviour and nothing below runs.
        If GradientEnabled = False Then
            '通常の背景描画
            MyBase.OnPaintBackground(pevent)
            Exit Sub
        End If

        Dim g As Graphics = pevent.Graphics

        '上のコントロールが透明なら、
        'コントロールそのものの背景を描画する
        If GradientBackColor1.A < 255 OrElse GradientBackColor2.A < 255 Then
            ' When either colour is partly transparent, the normal background is painted first so
            ' it shows through the gradient instead of leaving undrawn pixels.
            MyBase.OnPaintBackground(pevent)
        End If

        '指定された方向へのグラデーションブラシを作成
        Dim r As New Rectangle(0, 0, Me.Width, Me.Height)
        ' The two colours given here are overridden once InterpolationColors is assigned below, so
        ' only the direction and rectangle matter.
        Dim gb As Drawing2D.LinearGradientBrush =
            New Drawing2D.LinearGradientBrush(
                r,
                Color.Red,
                Color.Violet,
                _GradientMode)


        ' Builds count+1 stops that alternate between the two colours at even spacing. For a count
        ' of 3 the colours are C1, C2, C1, C2 at positions 0, 0.333, 0.667 and 1, which gives
        ' three bands. A count of 1 is a plain two-colour gradient. The first position is always 0
        ' and the last is always 1, which ColorBlend requires.
        Dim cb As ColorBlend = New ColorBlend()
        Dim cc(_GradientCount) As Color
        Dim cp(_GradientCount) As Single
        For i As Integer = 0 To _GradientCount
            If (i And 1) = 0 Then
                cc(i) = GradientBackColor1
            Else
                cc(i) = GradientBackColor2
            End If
            cp(i) = CType(i / _GradientCount, Single)
        Next
        cb.Colors = cc
        cb.Positions = cp
        gb.InterpolationColors = cb

        'グラデーションで塗りつぶす
        g.FillRectangle(gb, r)
        gb.Dispose()

        '枠の描画
        Using p As New Pen(GradientFrameColor, 2)
            p.DashStyle = DashStyle.Solid
            g.DrawRectangle(p, r)
        End Using
    End Sub
#End Region
    Public Property clsApng As LibAPNG.APNG

    ''' <summary>
    ''' A WPF DispatcherTimer raises Tick on the dispatcher of the thread that created it. That
    ''' thread is the one that calls ImageAPNG.
    ''' </summary>
    Public Property APNGTimer As Windows.Threading.DispatcherTimer
    ''' <summary>
    ''' The fallback interval in milliseconds, used whenever a frame's computed delay is zero or
    ''' less. GetFrameDelay also uses it as a divisor when a frame has no fcTL chunk.
    ''' </summary>
    Public Property FrameDelayDefaultValue As Integer = 24
    Private frameIndex As Integer = 0
    ''' <summary>
    ''' One decoded bitmap per APNG frame, in the same order as clsApng.Frames, so an index means
    ''' the same frame in both.
    ''' </summary>
    Private lstFramesBitmapBuffered As List(Of Bitmap)
    ''' <summary>
    ''' Composited full-size canvases keyed by frame index. After the first loop, each frame comes
    ''' from here instead of being composited again.
    ''' </summary>
    Private lstFrameImageCache As New Dictionary(Of Integer, Image)
    ''' <summary>
    ''' The order matters. StopAnimationAPNG must run before the new buffers are built, because it
    ''' disposes and clears the frame list, cache, timer and the previous snapshot. The new timer
    ''' must exist before StartAnimationAPNG, because RenderAPNG returns early without one.
    ''' </summary>
    Public Sub ImageAPNG(byteAPNG As Byte())
        clsApng = Nothing
        clsApng = New LibAPNG.APNG(byteAPNG)

        StopAnimationAPNG()


        Application.DoEvents()
        APNGTimer = Nothing
        ' Timer初期化
        APNGTimer = New Windows.Threading.DispatcherTimer()
        APNGTimer.IsEnabled = True
        AddHandler APNGTimer.Tick, AddressOf DispatcherTimer_Tick

        ' 全てのフレームのBitMapを作成
        lstFramesBitmapBuffered = New List(Of Bitmap)
        For Each f In clsApng.Frames
            lstFramesBitmapBuffered.Add(GetFrameBitmap(f))
        Next

        StartAnimationAPNG()
    End Sub

    ''' <summary>
    ''' Shows frame 0 at once and sets the first interval from that frame's delay, so a delay of 0
    ''' gives a 24 ms interval with the default setting.
    ''' </summary>
    Private Sub StartAnimationAPNG()
        frameIndex = 0

        Me.Image = RenderAPNG(frameIndex)
        frameDelay = GetFrameDelay(clsApng.Frames(frameIndex))
        APNGTimer.Interval = New TimeSpan(0, 0, 0, 0, If(frameDelay > 0, frameDelay, FrameDelayDefaultValue))

        APNGTimer.Start()
    End Sub

    ''' <summary>
    ''' Disposes, in turn, the compositing snapshot, every decoded frame, every cached canvas and
    ''' the timer subscription. Afterwards RenderAPNG returns the current Image without rendering,
    ''' because APNGTimer is Nothing, and the cache is recreated on the next render.
    ''' </summary>
    Public Sub StopAnimationAPNG()
        ''--------------
        ' メモリ解放
        ''--------------
        If Not IsNothing(previousFrameImage) Then
            ' 前のフレームのBitMapがある場合
            previousFrameImage.Dispose()
            previousFrameImage = Nothing
        End If
        If Not IsNothing(lstFramesBitmapBuffered) Then
            ' 全てのフレームのBitMapを削除
            For Each bmp As Bitmap In lstFramesBitmapBuffered
                bmp.Dispose()
            Next
            lstFramesBitmapBuffered.Clear()
            lstFramesBitmapBuffered = Nothing
        End If
        If Not IsNothing(lstFrameImageCache) Then
            ' メモリ解放
            For Each img As Image In lstFrameImageCache.Values
                img.Dispose()
            Next
            lstFrameImageCache.Clear()
            lstFrameImageCache = Nothing
        End If

        If Not IsNothing(APNGTimer) Then
            APNGTimer.Stop()
            RemoveHandler APNGTimer.Tick, AddressOf DispatcherTimer_Tick
            APNGTimer = Nothing
        End If

        Image = Nothing

        ' Forces a collection so the bitmaps just released are reclaimed straight away rather than
        ' at the next automatic collection.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' タイマーのイベントハンドラー。 次のフレームを表示し、タイマーの間隔を更新します。
    ''' </summary>
    Private Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)
        ' フレームインデックスを更新
        frameIndex = (frameIndex + 1) Mod clsApng.Frames.Length

        ' 現在のフレームを更新
        Me.SuspendLayout()
        Me.Image = RenderAPNG(frameIndex)
        Me.ResumeLayout()

        ' タイマーの次の間隔を変更
        frameDelay = GetFrameDelay(clsApng.Frames(frameIndex))
        ' The interval is updated after each frame, so every frame keeps its own delay. The check
        ' skips the update when the timer has already been released.
        If Not IsNothing(APNGTimer) Then
            APNGTimer.Interval = New TimeSpan(0, 0, 0, 0, If(frameDelay > 0, frameDelay, FrameDelayDefaultValue))
        End If
    End Sub

    ''' <summary>
    ''' 次のAPNGフレームを表示するタイム間隔
    ''' </summary>
    Private frameDelay As Integer = -1
    Private newImage As Image = Nothing
    Private fctlChunk As LibAPNG.fcTLChunk = Nothing
    ''' <summary>
    ''' Kept between calls. When a frame has no fcTL chunk, GetFrameDelay reuses the numerator from
    ''' the previous frame, which is 0 if none was read yet.
    ''' </summary>
    Private delayNumerator As UInt16
    Private delayDenominator As Integer
    ''' <summary>
    ''' The canvas state the next uncached frame is drawn on top of. It is set by the DisposeOp
    ''' handling in RenderAPNG and is Nothing before the first frame.
    ''' </summary>
    Private previousFrameImage As Bitmap
    ''' <summary>
    ''' Returns the frame delay in milliseconds. With DelayNum 10 and DelayDen 100 that is 100 ms.
    ''' With DelayDen 0, 100 is used as the denominator, so 10 gives 100 ms.
    ''' </summary>
    Private Function GetFrameDelay(frame As LibAPNG.Frame) As Integer
        fctlChunk = frame.fcTLChunk
        If Not IsNothing(fctlChunk) Then
            delayNumerator = fctlChunk.DelayNum
            delayDenominator = If(fctlChunk.DelayDen = 0, 100, fctlChunk.DelayDen)
            ' DelayNum widens to Integer before the multiplication, so even 65535 × 1000 does not
            ' overflow. The division yields a Double that CInt rounds, so 1/30 s gives 33.33 and
            ' then 33 ms.
            Return CInt((delayNumerator * 1000) / delayDenominator)
        Else
            ' Without an fcTL chunk the result is the stored numerator × 1000 / 24. A leftover
            ' numerator of 10 gives 416.67, rounded to 417 ms. A numerator of 0 gives 0, and the
            ' caller then uses the default interval.
            Return CInt((delayNumerator * 1000) / FrameDelayDefaultValue)
        End If
    End Function


    Private frameBitmap As Bitmap
    Private frame As LibAPNG.Frame
    ''' <summary>
    ''' Instance fields rather than locals, so every RenderAPNG call, including one run from
    ''' UpdateFrameAsync on a worker thread, uses the same three variables.
    ''' </summary>
    Private canvas As Bitmap

    ''' <summary>
    ''' 指定されたフレームを描画し、描画された画像を返します。 
    ''' </summary>
    Public Function RenderAPNG(frameIndex As Integer) As Image
        ' Without a timer there is no playback state, so the image already on display is returned
        ' unchanged.
        If IsNothing(APNGTimer) Then
            Return Image
        End If


        '--------------------------------------------------------
        ' フレームBitmap内のビットマップ画像がキャッシュされているか
        '--------------------------------------------------------
        Try
            If Not IsNothing(APNGTimer) AndAlso Not IsNothing(lstFrameImageCache) Then
                ' The Dictionary indexer throws for a missing key. The empty Catch turns that into
                ' a cache miss, and compositing then runs below.
                Return lstFrameImageCache(frameIndex)
            End If
        Catch ex As Exception
            ' キャッシュにフレームが見つかりません
        End Try

        ' Framesがキャッシュにない場合
        frameBitmap = lstFramesBitmapBuffered(frameIndex)
        frame = clsApng.Frames(frameIndex)

        ' Canvasの初期化またはコピー
        If IsNothing(previousFrameImage) Then
            ' The first frame, or the first one after a Stop, starts on a blank canvas the size of
            ' the whole animation from the IHDR chunk. Later frames start from a copy of the
            ' previous snapshot so they draw over what came before.
            canvas = New Bitmap(clsApng.IHDRChunk.Width, clsApng.IHDRChunk.Height)
        Else
            canvas = New Bitmap(CType(previousFrameImage, Image))
        End If

        Using g As Graphics = Graphics.FromImage(canvas)
            g.CompositingQuality = CompositingQuality.HighSpeed
            g.InterpolationMode = InterpolationMode.Low
            g.PixelOffsetMode = PixelOffsetMode.HighSpeed

            ' If the timer was released in the meantime, a cleared canvas is returned and nothing
            ' is cached.
            If IsNothing(APNGTimer) Then
                g.Clear(Color.Transparent)
                Return canvas
            End If

            ' Disposeの処理
            Select Case frame.fcTLChunk.DisposeOp
                Case LibAPNG.DisposeOps.Background
                    ' The frame's region is cleared after drawing, in the snapshot the next
                    ' frame starts from.
                Case LibAPNG.DisposeOps.Previous
                    If previousFrameImage IsNot Nothing Then previousFrameImage.Dispose()
                    previousFrameImage = New Bitmap(CType(canvas, Image))
                Case LibAPNG.DisposeOps.None
            End Select

            ' コンポジションの処理
            Select Case frame.fcTLChunk.BlendOp
                Case LibAPNG.BlendOps.Source
                    g.CompositingMode = CompositingMode.SourceCopy
                Case LibAPNG.BlendOps.Over
                    g.CompositingMode = CompositingMode.SourceOver
            End Select

            ' フレームイメージを描画
            g.DrawImage(frameBitmap, CType(frame.fcTLChunk.XOffset, Single), CType(frame.fcTLChunk.YOffset, Single))

            ' DisposeOpがNoneの場合のキャプチャ
            If frame.fcTLChunk.DisposeOp = LibAPNG.DisposeOps.None Then
                If Not IsNothing(previousFrameImage) Then previousFrameImage.Dispose()
                previousFrameImage = New Bitmap(CType(canvas, Image))
            End If
            ' With Background, the snapshot keeps the drawn canvas except the frame's own
            ' rectangle, which is cleared to transparent. A 20×10 frame at offset (5,5) clears x
            ' 5–24 and y 5–14, while the returned canvas still shows the frame.
            If frame.fcTLChunk.DisposeOp = LibAPNG.DisposeOps.Background Then
                If Not IsNothing(previousFrameImage) Then previousFrameImage.Dispose()
                previousFrameImage = New Bitmap(CType(canvas, Image))
                Using pg As Graphics = Graphics.FromImage(previousFrameImage)
                    pg.SetClip(New Rectangle(CInt(frame.fcTLChunk.XOffset), CInt(frame.fcTLChunk.YOffset), frameBitmap.Width, frameBitmap.Height))
                    pg.Clear(Color.Transparent)
                End Using
            End If
        End Using

        ' キャッシュがなければ初期化
        If IsNothing(lstFrameImageCache) Then
            lstFrameImageCache = New Dictionary(Of Integer, Image)()
        End If

        ' 現在のフレームを新規キャッシュ
        lstFrameImageCache.Add(frameIndex, canvas)
        Return canvas
    End Function


    ''' <summary>
    ''' 指定されたフレームのビットマップを取得します。 
    ''' </summary>
    Private Function GetFrameBitmap(frame As LibAPNG.Frame) As Bitmap
        ' 一時ファイル生成を回避するため、GetStreamからBitMapを生成しています
        Using streamBuffer As IO.MemoryStream = frame.GetStream()
            Return New Bitmap(streamBuffer)
        End Using

    End Function

    Private resizedImage As Bitmap
    ''' <summary>
    ''' Stretches the image to exactly the given width and height, so the aspect ratio is not kept.
    ''' The result is also held in the resizedImage field.
    ''' </summary>
    Private Function ResizeImageForFullScreen(originalImage As Image, screenWidth As Integer, screenHeight As Integer) As Image
        ' 新しいビットマップを作成し、リサイズされた画像を描画
        resizedImage = New Bitmap(screenWidth, screenHeight)

        Using g As Graphics = Graphics.FromImage(resizedImage)
            g.DrawImage(originalImage, 0, 0, screenWidth, screenHeight)
        End Using

        Return resizedImage
    End Function


    Public Function IsAPNG(imageBytes As Byte()) As Boolean
        ' Detection looks for the four ASCII bytes of the acTL chunk type anywhere in the data; a
        ' match at any position counts.
        Dim apngSignature As Byte() = System.Text.Encoding.ASCII.GetBytes("acTL")

        ' The loop stops at Length − 8, so a 12-byte array checks start positions 0 to 4, and an
        ' array shorter than 8 bytes is never scanned and returns False.
        For index As Integer = 0 To imageBytes.Length - 8
            If imageBytes(index) = apngSignature(0) AndAlso
               imageBytes(index + 1) = apngSignature(1) AndAlso
               imageBytes(index + 2) = apngSignature(2) AndAlso
               imageBytes(index + 3) = apngSignature(3) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub SaveAPNGFromImage(apngByte As Byte(), outputPath As String)
        Dim frames As New List(Of Bitmap)()
        Try
            ' APNGのバイナリデータからAPNGオブジェクトを作成
            Dim saveApng As New LibAPNG.APNG(apngByte)

            ' ループ回数を取得
            Dim loopCount As Integer = CInt(saveApng.acTLChunk.NumPlays)
            ' APNGのフレームの遅延リストを取得
            Dim delays As New List(Of Tuple(Of UInt16, UInt16))()
            For Each frame As LibAPNG.Frame In saveApng.Frames
                frames.Add(GetFrameBitmap(frame))
                ' Only the delay of each frame is carried over. The encoder writes every frame at
                ' full size at offset 0, with DisposeOp and BlendOp of 0, so the original offsets
                ' and operations are not preserved.
                delays.Add(New Tuple(Of UInt16, UInt16)(frame.fcTLChunk.DelayNum, frame.fcTLChunk.DelayDen))
            Next

            ' APNGを新しいファイルとしてエンコードし、保存
            Using outputStream As New IO.MemoryStream
                Dim encoder As New ApngEncoder()
                ' The encoder's BinaryWriter closes outputStream, but MemoryStream.ToArray still
                ' returns the contents after the stream is closed.
                encoder.Encode(outputStream, frames, delays, loopCount)

                ' MemoryStreamの内容をファイルに書き込む
                IO.File.WriteAllBytes(outputPath, outputStream.ToArray())
            End Using

        Catch ex As Exception
            ' エラーが発生した場合、例外を再スローする
            Throw ex
        Finally
            ' Runs on success and on failure alike, so every decoded frame bitmap is disposed
            ' either way.
            For Each frameBitmap As Bitmap In frames
                frameBitmap.Dispose()
            Next
        End Try
    End Sub

    ''' <summary>
    ''' フレームBitmapの一覧からAPNGデータを作成します。
    ''' </summary>
    Public Class ApngEncoder
        ''' <summary>
        ''' The size comes from the first frame, so the list must not be empty, and each later frame
        ''' is written with that same width and height. The delays list must have at least as many
        ''' entries as frames. Sequence numbers are shared between fcTL and fdAT chunks: three
        ''' frames give fcTL 0, IDAT, fcTL 1, fdAT 2, fcTL 3, fdAT 4. The first frame's data goes in
        ''' IDAT, which carries no sequence number.
        ''' </summary>
        Public Sub Encode(stream As IO.Stream, frames As List(Of Bitmap), delays As List(Of Tuple(Of UInt16, UInt16)), loopCount As Integer)
            Dim imageWidth As Integer = frames(0).Width
            Dim imageHeight As Integer = frames(0).Height

            Using writer As New IO.BinaryWriter(stream)
                ' PNGシグネチャ
                writer.Write(New Byte() {137, 80, 78, 71, 13, 10, 26, 10})
                WriteChunk(writer, "IHDR", GetIHDRChunkData(imageWidth, imageHeight))
                WriteChunk(writer, "acTL", GetACTLChunkData(frames.Count, loopCount))

                For i As Integer = 0 To frames.Count - 1
                    Dim bmp As Bitmap = frames(i)
                    Dim frameData As Byte() = GetRawScanlines(bmp)
                    Dim delayNum As UInt16 = delays(i).Item1
                    Dim delayDen As UInt16 = delays(i).Item2
                    WriteChunk(writer, "fcTL", GetFCTLChunkData(If(i = 0, 0, 2 * i - 1), imageWidth, imageHeight, delayNum, delayDen))
                    WriteChunk(writer, If(i = 0, "IDAT", "fdAT"), GetFrameData(frameData, CUInt(2 * i)))
                Next

                WriteChunk(writer, "IEND", New Byte() {})
            End Using
        End Sub

        Private Sub WriteChunk(writer As IO.BinaryWriter, chunkType As String, chunkData As Byte())
            Dim typeBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(chunkType)
            ' BitConverter emits the host's byte order, and reversing it gives the big-endian
            ' order PNG requires on a little-endian machine. The length counts only the data, not
            ' the type or CRC.
            writer.Write(Enumerable.Reverse(BitConverter.GetBytes(chunkData.Length)).ToArray())
            writer.Write(typeBytes)
            writer.Write(chunkData)
            ' The CRC covers the type bytes followed by the data, as PNG requires. An empty IEND
            ' chunk is therefore checksummed over its type alone.
            Dim crc As UInteger = CalculateCRC(typeBytes, chunkData)
            writer.Write(Enumerable.Reverse(BitConverter.GetBytes(crc)).ToArray())
        End Sub

        ''' <summary>
        ''' Produces the 13-byte IHDR body: 4-byte width, 4-byte height, then five single bytes. The
        ''' output is 8-bit RGBA, matching the four bytes per pixel that GetRawScanlines emits.
        ''' </summary>
        Private Function GetIHDRChunkData(width As Integer, height As Integer) As Byte()
            Using ms As New IO.MemoryStream()
                Using writer As New IO.BinaryWriter(ms)
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(width)).ToArray())
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(height)).ToArray())
                    writer.Write(CByte(8)) ' ビット深度
                    writer.Write(CByte(6)) ' カラータイプ(RGBA)
                    writer.Write(CByte(0)) ' 圧縮方式
                    writer.Write(CByte(0)) ' フィルター方式
                    writer.Write(CByte(0)) ' インターレース方式
                    Return ms.ToArray()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Eight bytes: the frame count, then the play count, where 0 means the animation repeats
        ''' without end.
        ''' </summary>
        Private Function GetACTLChunkData(numFrames As Integer, numPlays As Integer) As Byte()
            Using ms As New IO.MemoryStream()
                Using writer As New IO.BinaryWriter(ms)
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(numFrames)).ToArray())
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(numPlays)).ToArray())
                    Return ms.ToArray()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Produces the 26-byte fcTL body: five 4-byte fields, two 2-byte delay fields from the
        ''' UInt16 overloads, then DisposeOp and BlendOp. Both of those are 0, meaning none and
        ''' source.
        ''' </summary>
        Private Function GetFCTLChunkData(sequenceNumber As Integer, width As Integer, height As Integer, delayNum As UInt16, delayDen As UInt16) As Byte()
            Using ms As New IO.MemoryStream()
                Using writer As New IO.BinaryWriter(ms)
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(sequenceNumber)).ToArray())
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(width)).ToArray())
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(height)).ToArray())
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(0)).ToArray()) ' Xオフセット
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(0)).ToArray()) ' Yオフセット
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(delayNum)).ToArray())
                    writer.Write(Enumerable.Reverse(BitConverter.GetBytes(delayDen)).ToArray())
                    writer.Write(CByte(0)) ' DisposeOp
                    writer.Write(CByte(0)) ' BlendOp
                    Return ms.ToArray()
                End Using
            End Using
        End Function

        Private Function GetFrameData(frameData As Byte(), sequenceNumber As UInteger) As Byte()
            Dim compressedData As Byte() = CompressFrameData(frameData)
            Using ms As New IO.MemoryStream()
                Using writer As New IO.BinaryWriter(ms)
                    ' Only sequence number 0, the first frame's IDAT, is written without the
                    ' 4-byte prefix. Every fdAT body starts with its sequence number.
                    If sequenceNumber > 0 Then
                        writer.Write(Enumerable.Reverse(BitConverter.GetBytes(sequenceNumber)).ToArray())
                    End If
                    writer.Write(compressedData)
                    Return ms.ToArray()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' PNG image data must be a zlib stream, so the raw deflate output from DeflateStream is
        ''' wrapped by hand: a 2-byte zlib header first, then the big-endian Adler-32 of the
        ''' uncompressed bytes.
        ''' </summary>
        Private Function CompressFrameData(data As Byte()) As Byte()
            Using ms As New IO.MemoryStream()
                ms.WriteByte(CByte(&H78))
                ms.WriteByte(CByte(&H9C))
                ' leaveOpen True keeps ms usable after the deflate stream is disposed. Disposing
                ' it at End Using flushes the last compressed block before the checksum is
                ' appended.
                Using deflate As New IO.Compression.DeflateStream(ms, IO.Compression.CompressionLevel.Optimal, True)
                    deflate.Write(data, 0, data.Length)
                End Using
                Dim adler As Byte() = Enumerable.Reverse(BitConverter.GetBytes(CalculateAdler32(data))).ToArray()
                ms.Write(adler, 0, adler.Length)
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' Adler-32 with both sums reduced mod 65521 at every step, so neither can overflow a
        ''' UInteger. For bytes {1,2}: a goes 2 then 4, b goes 2 then 6, and the result is (6
        ''' &lt;&lt; 16) Or 4 = 393220.
        ''' </summary>
        Private Function CalculateAdler32(data As Byte()) As UInteger
            Dim a As UInteger = 1UI
            Dim b As UInteger = 0UI
            For Each d As Byte In data
                a = (a + d) Mod 65521UI
                b = (b + a) Mod 65521UI
            Next
            Return (b << 16) Or a
        End Function

        Private Function GetRawScanlines(bmp As Bitmap) As Byte()
            Dim rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
            ' Locking as 32bppArgb gives a fixed layout whatever the bitmap's own format: each
            ' pixel sits in memory as B, G, R, A.
            Dim bd As Imaging.BitmapData = bmp.LockBits(rect, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
            Try
                Dim rowBytes As Integer = bmp.Width * 4
                Dim src(rowBytes - 1) As Byte
                ' Each row is one filter byte plus 4 bytes per pixel, so a 2×1 image takes 9
                ' bytes.
                Dim result((rowBytes + 1) * bmp.Height - 1) As Byte
                For y As Integer = 0 To bmp.Height - 1
                    ' Rows are located with Stride rather than rowBytes, because GDI+ rows can be
                    ' padded.
                    Runtime.InteropServices.Marshal.Copy(IntPtr.Add(bd.Scan0, y * bd.Stride), src, 0, rowBytes)
                    Dim o As Integer = y * (rowBytes + 1)
                    ' Filter type 0 leaves the row unfiltered. The loop below reorders each pixel
                    ' from B, G, R, A to the R, G, B, A order that PNG colour type 6 expects.
                    result(o) = 0
                    For x As Integer = 0 To bmp.Width - 1
                        result(o + 1 + x * 4) = src(x * 4 + 2)
                        result(o + 2 + x * 4) = src(x * 4 + 1)
                        result(o + 3 + x * 4) = src(x * 4)
                        result(o + 4 + x * 4) = src(x * 4 + 3)
                    Next
                Next
                Return result
            Finally
                bmp.UnlockBits(bd)
            End Try
        End Function

        ''' <summary>
        ''' The standard CRC-32 used by PNG: start from all ones, run the reflected table over every
        ''' byte, invert at the end. The 256-entry table is rebuilt on every call.
        ''' </summary>
        Private Function CalculateCRC(chunkType As Byte(), chunkData As Byte()) As UInteger
            Dim table As UInteger() = CreateCRCTable()
            Dim crc As UInteger = UInteger.MaxValue
            For Each b As Byte In chunkType
                crc = table(CInt((crc Xor b) And 255UL)) Xor (crc >> 8)
            Next
            For Each b As Byte In chunkData
                crc = table(CInt((crc Xor b) And 255UL)) Xor (crc >> 8)
            Next
            Return Not crc
        End Function

        Private Function CreateCRCTable() As UInteger()
            Dim table(255) As UInteger
            For n As UInteger = 0 To 255UI
                Dim c As UInteger = n
                For k As Integer = 0 To 7
                    ' The reflected polynomial is applied when the low bit is set; otherwise the
                    ' value only shifts. Each entry takes eight such steps, one per bit of n.
                    If (c And 1UL) <> 0UL Then
                        c = &HEDB88320UI Xor (c >> 1)
                    Else
                        c >>= 1
                    End If
                Next
                table(CInt(n)) = c
            Next
            Return table
        End Function
    End Class

    Private Async Function UpdateFrameAsync() As Task
        ' Rendering runs on a thread-pool thread. It reads the shared frameIndex at the moment the
        ' task starts.
        Dim renderTask As Task(Of Image) = Task.Run(Function() RenderAPNG(frameIndex))
        newImage = Await renderTask

        ' The Image assignment is marshalled to the control's thread when this code is not already
        ' running there. A clone is shown, so the control does not hold the cached canvas itself.
        If Me.InvokeRequired Then
            Me.Invoke(CType(
                      Sub()
                          Me.Image = Nothing ' Changeが発生することを明示するためNothing挟む
                          Me.Image = CType(newImage.Clone(), Image)
                      End Sub, Action))
        Else
            Me.Image = Nothing ' Changeが発生することを明示するためNothing挟む
            Me.Image = CType(newImage.Clone(), Image)
        End If

        ' Forces a repaint after the swap.
        Me.Invalidate()
        Return
    End Function

End Class
