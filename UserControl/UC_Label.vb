' A label that can paint its background as a linear gradient repeating between two colours, framed
' by a 2-pixel border. The constructor seeds the gradient backing fields before
' InitializeComponent runs. Each gradient setter stores its value and calls Invalidate so the
' change is repainted. OnPaintBackground reads the getters, which substitute fallbacks for unset
' colours, to build the brush; when GradientEnabled is False the ordinary background painting is
' used unchanged.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Public Class UC_Label

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        '--------------------
        '初期化の中でグラデーション描画時に参照する値をセット
        _GradientEnabled = False
        ' Empty makes the frame colour getter fall back to black.
        _GradientFrameColor = Color.Empty
        _GradientMode = LinearGradientMode.Horizontal
        _GradientCount = 1
        '--------------------


        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '認識しない設定のため、当クラス内で追記
        Me.AutoSize = False
        ' These assignments come after InitializeComponent, so they override whatever it sets for
        ' these properties.
        Me.BorderStyle = BorderStyle.None
        Me.Font = New Font("Yu Gothic UI", 9)

        'デフォルトサイズ設定
        Me.Size = New Size(96, 20)
        Me.TextAlign = ContentAlignment.MiddleLeft
    End Sub

    ''' <summary>
    ''' グラデーション使用可否
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Display"), Description("【UserControl】グラデーション使用可否 [True:有効、False:無効(デフォルト)] ")>
    Public Property GradientEnabled As Boolean


    ''' <summary>
    ''' グラデーション開始色
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Display"), Description("【UserControl】グラデーション開始色")>
    Public Property GradientBackColor1 As Color
        Get
            ' An unset field holds Color.Empty, so the start colour falls back to the parent's
            ' BackColor, or to DefaultBackColor while there is no parent.
            If _GradientBackColor1 <> Color.Empty Then
                Return _GradientBackColor1
            ElseIf Parent IsNot Nothing Then
                Return Parent.BackColor
            Else
                Return DefaultBackColor
            End If
        End Get
        Set(Value As Color)
            _GradientBackColor1 = Value
            Invalidate()
        End Set
    End Property
    Private _GradientBackColor1 As Color

    ''' <summary>
    ''' グラデーション終了色
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Display"), Description("【UserControl】グラデーション終了色")>
    Public Property GradientBackColor2 As Color
        Get
            ' Same fallback as the start colour: Empty means the parent's BackColor, else
            ' DefaultBackColor.
            If _GradientBackColor2 <> Color.Empty Then
                Return _GradientBackColor2
            ElseIf Parent IsNot Nothing Then
                Return Parent.BackColor
            Else
                Return DefaultBackColor
            End If
        End Get
        Set(ByVal value As Color)
            _GradientBackColor2 = value
            Invalidate()
        End Set
    End Property
    Private _GradientBackColor2 As Color

    ''' <summary>
    ''' グラデーション枠色
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Display"), Description("【UserControl】グラデーション枠色")>
    Public Property GradientFrameColor As Color
        Get
            If _GradientFrameColor <> Color.Empty Then
                Return _GradientFrameColor
            Else
                Return Color.Black
            End If
        End Get
        Set(value As Color)
            _GradientFrameColor = value
            Invalidate()
        End Set
    End Property
    Private _GradientFrameColor As Color

    ''' <summary>
    ''' グラデーションの方向
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Display"), DefaultValue(GetType(LinearGradientMode), "Horizontal"), Description("【UserControl】グラデーションの方向")>
    Public Property GradientMode As LinearGradientMode
        Get
            Return _GradientMode
        End Get
        Set(ByVal value As LinearGradientMode)
            _GradientMode = Value
            Invalidate()
        End Set
    End Property
    Private _GradientMode As LinearGradientMode

    ''' <summary>
    ''' グラデーションの回数
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Display"), DefaultValue(GetType(Integer), "1"), Description("【UserControl】グラデーションの回数")>
    Public Property GradientCount As Integer
        Get
            Return _GradientCount
        End Get
        Set(ByVal value As Integer)
            ' Clamped to 1..10; the lower bound also keeps the stop-position division in
            ' OnPaintBackground from dividing by zero.
            If value < 1 Then value = 1
            If value > 10 Then value = 10
            _GradientCount = value
            Invalidate()
        End Set
    End Property
    Private _GradientCount As Integer



    ''' <summary>
    ''' background draw event
    ''' 背景描画イベント
    ''' </summary>
    ''' <param name="pevent"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        If Not Me.GradientEnabled Then
            MyBase.OnPaintBackground(pevent)
            Return
        End If

        Dim Canvas As Graphics = pevent.Graphics

        ' With either colour partly transparent, the base background is painted first so it shows
        ' through the gradient.
        If Me.GradientBackColor1.A < 255 OrElse Me.GradientBackColor2.A < 255 Then MyBase.OnPaintBackground(pevent)

        Dim mRect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)

        ' The red and violet passed here are only placeholders; InterpolationColors replaces them
        ' below.
        Dim mBrush As LinearGradientBrush =
       New LinearGradientBrush(mRect, Color.Red, Color.Violet, Me._GradientMode)

        Dim mCB As ColorBlend = New ColorBlend

        ' The arrays hold GradientCount + 1 stops. For a count of 3 the colours run start, end,
        ' start, end at positions 0, 1/3, 2/3, 1, so the count is the number of colour transitions
        ' across the control.
        Dim sColors As Color() = New Color(Me._GradientCount) {}
        Dim sPositions As Single() = New Single(Me._GradientCount) {}

        For i As Integer = 0 To Me._GradientCount
            ' Even stops take the start colour and odd stops take the end colour.
            If (i And &H1) = 0 Then
                sColors(i) = Me.GradientBackColor1
            Else
                sColors(i) = Me.GradientBackColor2
            End If

            ' ColorBlend positions must run from 0 to 1; i divided by the count gives exactly 0 at
            ' the first stop and 1 at the last.
            sPositions(i) = CType(i / Me._GradientCount, Single)
        Next i

        mCB.Colors = sColors
        mCB.Positions = sPositions

        mBrush.InterpolationColors = mCB

        Canvas.FillRectangle(mBrush, mRect)
        mBrush.Dispose()

        ' The frame is drawn after the fill so it sits on top of the gradient.
        Using mPen As Pen = New Pen(Me.GradientFrameColor, 2.0F)
            mPen.DashStyle = DashStyle.Solid
            Canvas.DrawRectangle(mPen, mRect)
        End Using
    End Sub

End Class
