#Region "Import"

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading

#End Region

''' <summary>
''' Plays an animated GIF onto a PictureBox. A DispatcherTimer advances the frame and
''' invalidates the box, and PicBox_Paint draws the current frame scaled to fit.
''' </summary>
Public Class UC_Image_GifAnimation

#Region "Define"

#Region "Field"

    Private _PicBox As PictureBox = Nothing

    Private _ImgGif As Image = Nothing

    Private _ImgPath As String = Nothing

    Private _ImgGifBitmap As Bitmap

    Private _ImgGifStream As Stream = Nothing

    Private _Timer As DispatcherTimer = Nothing

    Private _Dimension As FrameDimension

    ''' <summary>
    ''' 0x5100 is the GDI+ frame-delay property tag. Convert.ToInt32 with base 16 accepts the 0x
    ''' prefix, giving 20736.
    ''' </summary>
    Private ReadOnly FrameDelay As Integer = Convert.ToInt32("0x5100", 16) ' Get 0xPropertyTagFrameDelay

    ''' <summary>
    ''' 0x5101 is the GDI+ loop-count property tag.
    ''' </summary>
    Private ReadOnly LoopCountTag As Integer = Convert.ToInt32("0x5101", 16)

    ''' <summary>
    ''' Per-frame timer intervals in milliseconds, indexed 0 to FrameCountMax - 1. Only
    ''' Paint準備_GifAnimation fills this, so Position throws if it is used before that call.
    ''' </summary>
    Private FrameDelays As Integer()

    Private _RepeatEnd_LoopCntMax As Int16

    Private _LoopCnt As Int16 = 0

    Public FrameCountMax As Integer

    ''' <summary>
    ''' One-based: the frame on screen is FrameCount - 1, and 0 means no frame has been shown
    ''' yet.
    ''' </summary>
    Public FrameCount As Integer = 0

    Private _Position As TimeSpan

    Private _AnimationFlg As Boolean

    Private PItemDelay As System.Drawing.Imaging.PropertyItem

    Private PItemLenDelay As Integer

    Private PItemLoopCnt As System.Drawing.Imaging.PropertyItem

    Private PItemLenLoop As Integer

#End Region

#Region "Property"

    ''' <summary>
    ''' ビットマップビットマップ格納PictureBox
    ''' </summary>  
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PicBox As PictureBox
        Get
            Return _PicBox
        End Get
        Set(ByVal value As PictureBox)
            _PicBox = value
        End Set
    End Property

    ''' <summary>
    ''' Gifイメージデータ
    ''' </summary>  
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ImgGif As Image
        Get
            Return _ImgGif
        End Get
        Set(ByVal value As Image)
            _ImgGif = value
        End Set
    End Property

    ''' <summary>
    ''' Gifイメージパス
    ''' </summary>  
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ImgPath As String
        Get
            Return _ImgPath
        End Get
        Set(ByVal value As String)
            _ImgPath = value
        End Set
    End Property

    ''' <summary>
    ''' BitMap + Gifイメージデータ
    ''' </summary>  
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ImgGifBitmap As Bitmap
        Get
            Return _ImgGifBitmap
        End Get
        Set(ByVal value As Bitmap)
            _ImgGifBitmap = value
        End Set
    End Property

    ''' <summary>
    ''' Gifバイナリデータ
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property BinImg As Byte()
        Get
            Dim oReturnValue As Byte()
            Dim imgcvt As New ImageConverter

            If Not IsNothing(ImgGif) Then
                oReturnValue = CType(imgcvt.ConvertTo(ImgGif, GetType(Byte())), Byte())
            Else
                oReturnValue = Nothing
            End If

            Return oReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Gifファイルストリーム
    ''' </summary>  
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ImgGifStream As Stream
        Get
            Return _ImgGifStream
        End Get
        Set(ByVal value As Stream)
            _ImgGifStream = value
        End Set
    End Property

    ''' <summary>
    ''' タイマー
    ''' </summary>  
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Timer As DispatcherTimer
        Get
            Return _Timer
        End Get
        Set(ByVal value As DispatcherTimer)
            _Timer = value
        End Set
    End Property

    ''' <summary>
    ''' DimensionId
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Dimension As FrameDimension
        Get
            Return _Dimension
        End Get
        Set(ByVal value As FrameDimension)
            _Dimension = value
        End Set
    End Property

    ''' <summary>
    ''' RepeatEnd_LoopCntMax
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RepeatEnd_LoopCntMax As Int16
        Get
            Return _RepeatEnd_LoopCntMax
        End Get
        Set(ByVal value As Int16)
            _RepeatEnd_LoopCntMax = value
        End Set
    End Property

    ''' <summary>
    ''' LoopCnt
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LoopCnt As Int16
        Get
            Return _LoopCnt
        End Get
        Set(ByVal value As Int16)
            _LoopCnt = value
        End Set
    End Property

    ''' <summary>
    ''' タイマー 経過時間
    ''' </summary>  
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Position As TimeSpan
        Get
            Dim _totalTime As Integer = 0
            ' Adds twice each delay for frames 0 through FrameCount inclusive. With delays
            ' 16,17,16 and FrameCount 1 this gives 2*16 + 2*17 = 66 ms.
            For idx As Integer = 0 To FrameDelays.Length - 1
                _totalTime = _totalTime + (FrameDelays(idx) * 2)

                If idx >= FrameCount Then
                    Exit For
                End If
            Next
            Me._Position = New TimeSpan(0, 0, 0, 0, _totalTime)

            Return Me._Position
        End Get
        Set(ByVal value As TimeSpan)
            'ビットマップFrame合計TimeCntを算出 Start--------
            Dim _totalTime = 0
            For idx As Integer = 0 To FrameDelays.Length - 1
                _totalTime = _totalTime + FrameDelays(idx)
            Next
            '--------------------------------------------------

            _totalTime = 0
            ' Finds the first frame whose doubled running total reaches the target time. The
            ' same doubling is used in the getter.
            For idx As Integer = 0 To FrameDelays.Length - 1
                _totalTime = _totalTime + (FrameDelays(idx) * 2)
                If _totalTime >= value.TotalMilliseconds Then
                    ' FrameCount is one-based (the frame on screen is FrameCount - 1).
                    FrameCount = idx + 1
                    Exit For
                End If

                If idx = FrameDelays.Length - 1 Then
                    ' If the target is past one full pass, the setter runs again with the
                    ' overflow and has then chosen the frame and position itself. For example,
                    ' a 130 ms pass and a 200 ms target re-enter with 70 ms.
                    If _totalTime - value.TotalMilliseconds < 0 Then
                        Me.Position = New TimeSpan(0, 0, 0, 0, CInt(value.TotalMilliseconds - _totalTime))
                        Exit Property
                    End If
                    FrameCount = FrameDelays.Length
                End If
            Next

            Me._Position = New TimeSpan(0, 0, 0, 0, _totalTime)

            ' A failure to select the frame only sounds a beep, and the position fields keep
            ' their new values.
            Try
                If Not IsNothing(ImgGifBitmap) Then
                    ImgGifBitmap.SelectActiveFrame(Dimension, FrameCount - 1)
                End If
            Catch ex As Exception
                Beep()
            End Try
        End Set
    End Property

    ''' <summary>
    ''' アニメ再生フラグ
    ''' </summary>  
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AnimationFlg As Boolean
        Get
            Return Me._AnimationFlg
        End Get
        Set(ByVal value As Boolean)
            Me._AnimationFlg = value
        End Set
    End Property

#End Region

#End Region

#Region "Constructor"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>  
    ''' <remarks></remarks>
    Public Sub New(ByVal _picBox As PictureBox, ByVal _imgGif As Image)
        Me.New(_picBox, _imgGif, "")
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>  
    ''' <remarks></remarks>
    Public Sub New(ByVal _picBox As PictureBox, ByVal _imgGif As Image, ByVal _imgPath As String)
        ' A path that does not exist becomes "", so the stream is built from the in-memory
        ' image instead.
        If IO.File.Exists(_imgPath) Then
        Else
            _imgPath = ""
        End If

        Me.PicBox = _picBox
        Me.ImgGif = _imgGif
        Me.ImgPath = _imgPath

        AddHandler Me.PicBox.Paint, AddressOf PicBox_Paint

        'ダブルバッファを有効にする
        Dim tProp As System.Reflection.PropertyInfo = GetType(DataGridView).GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        ' DoubleBuffered is protected on Control, so it is set through reflection. This
        ' reduces flicker from the Invalidate on every frame.
        tProp.SetValue(Me.PicBox, True, Nothing)

        Me.Init_初期化処理()
        Me.Init_タイマー()

        '初期ファイルPath パスが空の場合はメモリStream
        If _imgPath <> "" Then
            ' The file stays open in ImgGifStream for the life of this object, because
            ' Paint準備_GifAnimation counts the frames from it.
            Me.ImgGifStream = File.OpenRead(_imgPath)
        End If

        If IsNothing(Me.ImgGifStream) Then
            Dim imgcvt As New ImageConverter
            Dim imgByte As Byte() = CType(imgcvt.ConvertTo(Me.ImgGif, GetType(Byte())), Byte())
            ' Fallback: ImgGif is encoded to bytes and wrapped in a read-only MemoryStream.
            Me.ImgGifStream = New System.IO.MemoryStream(imgByte, False)
        End If
    End Sub

#End Region

#Region "Method"

    ''' <summary>
    ''' 初期化処理
    ''' </summary>  
    ''' <remarks></remarks>
    Public Sub Init_初期化処理()
    End Sub

    ''' <summary>
    ''' タイマー初期化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Init_タイマー()
        ' A new timer replaces the old one, and Tick is attached only to the new instance.
        ' DispatcherTimer raises Tick on the thread that created it.
        Me.Timer = Nothing
        Me.Timer = New DispatcherTimer
        AddHandler Me.Timer.Tick, AddressOf DispatcherTimer_Tick
    End Sub

    ''' <summary>
    ''' GifAnimation 描画準備
    ''' </summary>  
    ''' <remarks></remarks>
    Public Sub Paint準備_GifAnimation()
        ' The timer is stopped first so that no tick touches the bitmap while it is disposed
        ' and rebuilt.
        Me.Timer.Stop()
        If Me.ImgGifBitmap IsNot Nothing Then
            '使用済みのBitmapは破棄する
            Me.ImgGifBitmap.Dispose()

            Me.LoopCnt = 0
            Me.FrameCount = 0
            Me.AnimationFlg = False
            Me.Dimension = Nothing
        End If

        'アニメーションGif 準備 Start------------------------------------------
        Dim i_Frame As Integer
        ' The WPF decoder is used only to count frames. The GDI+ Bitmap does the selecting and
        ' drawing.
        Dim decoder As BitmapDecoder = BitmapDecoder.Create(Me.ImgGifStream, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.Default)
        ' The frames are taken from a copy of the image itself, not read back from the stream: Mono's GIF encoder
        ' (libgdiplus) writes each frame's control flags as 3, which marks palette index 0 transparent, so a
        ' re-encoded GIF read back see-through (Windows' re-encoding hands back the file's own bytes).
        Me.ImgGifBitmap = CType(Me.ImgGif.Clone(), Bitmap)
        Me.Dimension = New FrameDimension(Me.ImgGifBitmap.FrameDimensionsList(0))
        Me.FrameCountMax = decoder.Frames.Count
        ReDim FrameDelays(Me.FrameCountMax - 1)

        '新しいFrameに含まれる'プロパティ'を取得
        ' A one-frame GIF has no frame delays and a play-once GIF no loop count; GetPropertyItem
        ' throws for a missing item, so each is read only when present.
        If Me.ImgGifBitmap.PropertyIdList.Contains(Me.FrameDelay) Then
            PItemDelay = Me.ImgGifBitmap.GetPropertyItem(Me.FrameDelay)
            PItemLenDelay = PItemDelay.Len
        End If
        If Me.ImgGifBitmap.PropertyIdList.Contains(Me.LoopCountTag) Then
            PItemLoopCnt = Me.ImgGifBitmap.GetPropertyItem(Me.LoopCountTag)
            PItemLenLoop = PItemLoopCnt.Len
        End If

        'Frameごとの再生間隔を取得
        'Timer.TicK間隔が1msecでは同じ最小値が設定される為、データを格納してframrate変換後に間隔を調整する。
        For i_Frame = 0 To Me.FrameCountMax - 1
            ' The GIF's own delays are replaced by a fixed 16,17,16 cycle: frames 0-5 get
            ' 16,17,16,16,17,16, so every 3 frames take 49 ms (about 60 fps).
            If (i_Frame - 1) Mod 3 = 0 Then
                Me.FrameDelays(i_Frame) = 17
            Else
                Me.FrameDelays(i_Frame) = 16
            End If
        Next
        'アニメーションGif 準備 End--------------------------------------------

        Me.ImgGifBitmap.SelectActiveFrame(Me.Dimension, 0)
        ' Image must be Nothing, because PicBox_Paint disposes the animation bitmap whenever
        ' PicBox.Image is set.
        Me.PicBox.Image = Nothing
        Using g As Graphics = Me.PicBox.CreateGraphics()
            g.DrawImage(Me.ImgGifBitmap, 0, 0)
        End Using
        ' Frame 0 is already drawn, so the counter starts at 1.
        Me.FrameCount = 1
        ' A 1 ms first interval makes the first tick come almost at once. Later ticks use
        ' FrameDelays.
        Me.Timer.Interval = New TimeSpan(0, 0, 0, 0, 1)
        Me.Timer.Start()
        Me.AnimationFlg = True
    End Sub

    ''' <summary>
    ''' タイマーTick 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)
        If Me.AnimationFlg Then
            Me.Paint_GifAnimation()
        End If
    End Sub

    ''' <summary>
    ''' Pause
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsPause As Boolean = False

    ''' <summary>
    ''' GifAnimation 描画処理
    ''' </summary>  
    ''' <remarks></remarks>
    Private Sub Paint_GifAnimation()
        ' Stops at the last frame once LoopCnt reaches the limit. With RepeatEnd_LoopCntMax 2,
        ' three passes play (the limit plus one); with the default 0, one pass plays.
        If (Me.FrameCountMax <= Me.FrameCount AndAlso Me.RepeatEnd_LoopCntMax <= Me.LoopCnt) OrElse
           IsNothing(Me.ImgGifBitmap) Then
            Me.AnimationFlg = False
            Me.Timer.Stop()
            ' The last frame stays as the box's image, since PicBox_Paint draws nothing once the animation is over:
            ' Mono paints the box again on every expose, the first time perhaps only after the last tick.
            If Not IsNothing(Me.ImgGifBitmap) Then Me.PicBox.Image = New Bitmap(Me.ImgGifBitmap)
            Return
        End If

        'Start/Stop
        If Not Me.IsPause Then
            If Me.FrameCountMax <= Me.FrameCount Then
                Me.FrameCount = 1
                Me.LoopCnt = CShort(Me.LoopCnt + 1)
            Else
                Me.FrameCount += 1
            End If
        End If

        Try
            If Not IsNothing(Me.ImgGifBitmap) Then
                Me.ImgGifBitmap.SelectActiveFrame(Me.Dimension, Me.FrameCount - 1)
            End If
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
        End Try

        ' The next tick waits for the delay of the frame just selected.
        Me.Timer.Interval = New TimeSpan(0, 0, 0, 0, FrameDelays(Me.FrameCount - 1))

        Me.PicBox.Invalidate(True)
    End Sub

    ''' <summary>
    ''' PicBox_Paint
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub PicBox_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        Dim pImgPntWidth As Integer   'ピクチャーボックスイメージ絵の描画幅
        Dim pImgPntHeight As Integer  'ピクチャーボックスイメージ絵の描画縦幅

        Select Case Me.AnimationFlg
            Case True
                ' Assigning PicBox.Image from outside disposes the animation bitmap. Its
                ' Nothing value then stops the timer on the next tick.
                If Not IsNothing(Me.PicBox.Image) AndAlso Not IsNothing(Me.ImgGifBitmap) Then
                    Me.ImgGifBitmap.Dispose()
                    Me.ImgGifBitmap = Nothing
                End If

                '▽形状を変えない
                If Not IsNothing(Me.ImgGifBitmap) Then
                    ' Aspect-fit. A 200x100 bitmap in a 300x300 box gives ratio 2.0, which is
                    ' not below 1.0, so it is drawn 300x150 and centred 75 px down.
                    If Me.ImgGifBitmap.Width / Me.ImgGifBitmap.Height < Me.PicBox.Width / Me.PicBox.Height Then
                        '幅が大きい時
                        pImgPntWidth = CInt((Me.PicBox.Height * Me.ImgGifBitmap.Width) / Me.ImgGifBitmap.Height)
                        pImgPntHeight = Me.PicBox.Height
                    Else
                        'ピクチャーボックスの横位置と縦位置
                        'ピクチャーボックスイメージ絵の描画横位置と描画縦位置
                        'ピクチャーボックスイメージ絵の描画幅と描画縦幅

                        '高さが大きい時
                        pImgPntWidth = Me.PicBox.Width
                        pImgPntHeight = CInt((Me.PicBox.Width * Me.ImgGifBitmap.Height) / Me.ImgGifBitmap.Width)
                    End If

                    ' e.Graphics is the box's own client area, so the image is centred from 0,0.
                    e.Graphics.DrawImage(Me.ImgGifBitmap,
                                     CInt((Me.PicBox.Width - pImgPntWidth) / 2),
                                     CInt((Me.PicBox.Height - pImgPntHeight) / 2),
                                     pImgPntWidth, pImgPntHeight)
                End If

                Exit Select
            Case Else
                e.Graphics.DrawImage(New Bitmap(1, 1), 0, 0, 0, 0)
        End Select
    End Sub

#End Region

End Class
