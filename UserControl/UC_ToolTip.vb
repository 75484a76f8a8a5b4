' Shows an owner-drawn tooltip made of a title and three text blocks, each with an optional image
' beside, above or below its text. The Popup handler measures every block and sizes the window.
' The Draw handler paints the blocks top to bottom, records the control and text, and starts the
' stopwatch. A dispatcher timer ticks every millisecond and watches that stopwatch: in the first
' 50 ms after a Draw it wires focus and leave handlers onto the control and its parent, then
' re-shows the tip at an offset that keeps it on the primary screen. The focus handler hides the
' tip, and both handlers reset the stopwatch, as does the tick handler once AutoPopDelay has
' passed.
Imports System.ComponentModel


Public Class UC_ToolTip
    Inherits ToolTip

    ''' <summary>
    ''' Only the first four members have distinct values; every other name is an alias equal to one
    ''' of them, so Select Case on an alias runs the same branch as the member it equals.
    ''' </summary>
    Public Enum ImageAlignment
        Left
        Right
        Top
        Bottom
        ' Names the callers use: an image beside a title sits left of it, one under a text sits below.
        TopLeft = Left
        左上 = Left
        左端 = Left
        ''' <summary>
        ''' BottomCenter and BottomRight both equal Bottom, so they are measured and drawn exactly
        ''' like Bottom, with the image under the text at the block's left edge.
        ''' </summary>
        BottomCenter = Bottom
        BottomRight = Bottom
    End Enum

    ''' <summary>
    ''' Created in Init_タイマー and left running for the life of the object; each tick acts only on the
    ''' state of StopWatch, so it does nothing while no tip has been drawn.
    ''' </summary>
    Public Timer As System.Windows.Threading.DispatcherTimer = Nothing
    ''' <summary>
    ''' Runs from a Draw until a focus change, the mouse leaving the control or AutoPopDelay. Its
    ''' elapsed time gates both the tick handler and the focus handler.
    ''' </summary>
    Public StopWatch As New System.Diagnostics.Stopwatch

    ''' <summary>
    ''' Runs on every tick. While the stopwatch reads 1 to 50 ms after a Draw, it wires the
    ''' control's events, picks an offset that keeps the tip on the primary screen and shows it
    ''' there. On any tick it ends the stopwatch once AutoPopDelay has passed.
    ''' </summary>
    Private Sub DispatcherTimer_Tick(sender As Object, e As EventArgs)
        ' A reset stopwatch reads 0, so this window is skipped until Draw starts it; several ticks
        ' can land inside the 50 ms, so everything in this block has to be safe to repeat.
        If StopWatch.ElapsedMilliseconds >= 1 AndAlso StopWatch.ElapsedMilliseconds <= 50 Then
            If Not IsNothing(表示先コントロール) Then
                ' Each subscription is removed before it is added, so repeated ticks leave exactly
                ' one handler per event rather than stacking copies; removing a handler that is
                ' not attached does nothing.
                RemoveHandler 表示先コントロール.Enter, AddressOf 表示先コントロール_FocusChanged
                RemoveHandler 表示先コントロール.Click, AddressOf 表示先コントロール_FocusChanged
                RemoveHandler 表示先コントロール.Leave, AddressOf 表示先コントロール_FocusChanged
                RemoveHandler 表示先コントロール.MouseDown, AddressOf 表示先コントロール_FocusChanged
                ' The parent's Enter, Click, Leave and MouseDown also reach the focus handler, so
                ' clicking the surrounding container dismisses the tip too.
                RemoveHandler 表示先コントロール.Parent.Enter, AddressOf 表示先コントロール_FocusChanged
                RemoveHandler 表示先コントロール.Parent.Click, AddressOf 表示先コントロール_FocusChanged
                RemoveHandler 表示先コントロール.Parent.Leave, AddressOf 表示先コントロール_FocusChanged
                RemoveHandler 表示先コントロール.Parent.MouseDown, AddressOf 表示先コントロール_FocusChanged
                RemoveHandler 表示先コントロール.Leave, AddressOf 表示先コントロール_Leave
                RemoveHandler 表示先コントロール.MouseLeave, AddressOf 表示先コントロール_Leave
                AddHandler 表示先コントロール.Enter, AddressOf 表示先コントロール_FocusChanged
                AddHandler 表示先コントロール.Click, AddressOf 表示先コントロール_FocusChanged
                AddHandler 表示先コントロール.Leave, AddressOf 表示先コントロール_FocusChanged
                AddHandler 表示先コントロール.MouseDown, AddressOf 表示先コントロール_FocusChanged
                AddHandler 表示先コントロール.Parent.Enter, AddressOf 表示先コントロール_FocusChanged
                AddHandler 表示先コントロール.Parent.Click, AddressOf 表示先コントロール_FocusChanged
                AddHandler 表示先コントロール.Parent.Leave, AddressOf 表示先コントロール_FocusChanged
                AddHandler 表示先コントロール.Parent.MouseDown, AddressOf 表示先コントロール_FocusChanged
                ' On Leave the focus handler is added before this one and so runs first: it still
                ' sees a running stopwatch and hides the tip, and only then does this handler
                ' reset it. In the reverse order the reset would come first and the tip would stay
                ' up.
                AddHandler 表示先コントロール.Leave, AddressOf 表示先コントロール_Leave
                AddHandler 表示先コントロール.MouseLeave, AddressOf 表示先コントロール_Leave
            End If

            ' Vertical offset, relative to the control. If the room from the control's top to the
            ' bottom of the primary screen exceeds control height plus content height, the tip
            ' goes just under the control: screen 1080, control top 600, height 20, content 200
            ' gives 480 > 220, so Y = 20. Otherwise it goes above: control top 900 gives 180, not
            ' above 220, so Y = -220.
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 表示先コントロール.PointToScreen(New Point(0, 0)).Y > 表示先コントロール.Height + カスタムToolTipsHeight Then
                カスタムToolTipsLocationY = 表示先コントロール.Height
            Else
                カスタムToolTipsLocationY = (表示先コントロール.Height + カスタムToolTipsHeight) * -1
                ' The left side reduces to the control's screen top. If that is less than the
                ' upward offset, the offset shrinks so the tip starts at the screen top: control
                ' top 100 with Y = -220 gives -220 - (100 - 220) = -100, which puts the tip at
                ' screen Y 0.
                If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 表示先コントロール.PointToScreen(New Point(0, 0)).Y) < カスタムToolTipsLocationY * -1 Then
                    カスタムToolTipsLocationY = カスタムToolTipsLocationY - (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 表示先コントロール.PointToScreen(New Point(0, 0)).Y) + カスタムToolTipsLocationY)
                End If
            End If

            ' Horizontal offset. With room to the right for control width plus content width, the
            ' tip starts at the control's middle. Otherwise it is shifted left by its width, so
            ' its right edge sits at that middle. Control width 80 and content 300 give X = 40, or
            ' 40 - 300 = -260. Width / 2 is a Double and is rounded on assignment to the Integer
            ' property.
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 表示先コントロール.PointToScreen(New Point(0, 0)).X > 表示先コントロール.Width + カスタムToolTipsWidth Then
                カスタムToolTipsLocationX = 表示先コントロール.Width / 2
            Else
                カスタムToolTipsLocationX = (カスタムToolTipsWidth * -1) - (表示先コントロール.Width / 2 * -1)
            End If

            ' The computed offsets plus the 補正値 values place the tip relative to the control for
            ' AutoPopDelay ms. The width and height used above exclude Padding, so placement works
            ' from the content size rather than the full window size.
            Show(カスタムToolTipValue, 表示先コントロール, カスタムToolTipsLocationX + カスタムToolTipsLocation補正値X, カスタムToolTipsLocationY + カスタムToolTipsLocation補正値Y, AutoPopDelay)
            TooleTipDisplayed = True

        End If

        ' Once AutoPopDelay (30000 ms from the constructor) has passed, the stopwatch is stopped
        ' and zeroed. After that, focus events no longer hide anything and the window above stays
        ' closed until the next Draw.
        If AutoPopDelay <= StopWatch.ElapsedMilliseconds Then
            StopWatch.Stop()
            StopWatch.Reset()
        End If
    End Sub
    ''' <summary>
    ''' Wired to Enter, Click, Leave and MouseDown of the control and its parent. It hides the tip
    ''' only while the stopwatch runs, then resets it, so a second event in a row does nothing; the
    ''' handlers stay attached after hiding.
    ''' </summary>
    Private Sub 表示先コントロール_FocusChanged(sender As Object, e As EventArgs)
        If Not IsNothing(表示先コントロール) AndAlso StopWatch.ElapsedMilliseconds >= 1 Then
            Hide(表示先コントロール)
            StopWatch.Stop()
            StopWatch.Reset()
        End If
    End Sub
    ''' <summary>
    ''' Clears the flag and resets the stopwatch. Hiding is done by the focus handler.
    ''' </summary>
    Private Sub 表示先コントロール_Leave(sender As Object, e As EventArgs)
        ' Also runs on MouseLeave, where the focus handler is not attached. In that case nothing
        ' hides the tip here, and because the stopwatch is now zero, later focus events will not
        ' hide it either until the next Draw.
        TooleTipDisplayed = False
        StopWatch.Stop()
        StopWatch.Reset()
    End Sub

    ''' <summary>
    ''' Replaces Timer with a new one and starts it; each call attaches the tick handler to the new
    ''' timer only. Called from the constructor.
    ''' </summary>
    Public Sub Init_タイマー()
        Timer = Nothing
        Timer = New System.Windows.Threading.DispatcherTimer
        Timer.IsEnabled = True
        AddHandler Timer.Tick, AddressOf DispatcherTimer_Tick
        ' A 1 ms interval asks for ticks as often as the dispatcher allows; the tick handler's 50
        ' ms window relies on ticks arriving well within it.
        Timer.Interval = New TimeSpan(0, 0, 0, 0, 1)
    End Sub

    Private _TooleTipDisplayed As Boolean
    ''' <summary>
    ''' Set True by Draw and by each re-show in the tick handler, and False by the leave handler;
    ''' nothing in this class reads it.
    ''' </summary>
    Public Property TooleTipDisplayed() As Boolean
        Get
            Return _TooleTipDisplayed
        End Get
        Set(ByVal Value As Boolean)
            _TooleTipDisplayed = Value
        End Set
    End Property

    ''' <summary>
    ''' Gap in pixels between text and a side image; it is also added to the measured width of text
    ''' containing a CRLF.
    ''' </summary>
    Private Margin As Integer = 5
    Private _Padding As New Padding(10)
    ''' <summary>
    ''' Space in pixels around the content: added on both sides of the window size in Popup and to
    ''' every drawn position. Padding is a structure, so change it by assigning a whole new value.
    ''' </summary>
    Public Property Padding() As Padding
        Get
            Padding = _Padding
        End Get
        Set
            _Padding = Value
        End Set
    End Property

    Private _表示先コントロール As Control = Nothing
    ''' <summary>
    ''' Captured from e.AssociatedControl in Draw; the tick handler wires events onto it and its
    ''' Parent and places the tip relative to it.
    ''' </summary>
    Public Property 表示先コントロール() As Control
        Get
            Return _表示先コントロール
        End Get
        Set(ByVal Value As Control)
            _表示先コントロール = Value
        End Set
    End Property
    Private _カスタムToolTipValue As String = ""
    ''' <summary>
    ''' Tip text captured from e.ToolTipText in Draw and passed back to Show on each re-show; the
    ''' painted blocks come from the other properties, not from this text.
    ''' </summary>
    Public Property カスタムToolTipValue() As String
        Get
            Return _カスタムToolTipValue
        End Get
        Set(ByVal Value As String)
            _カスタムToolTipValue = Value
        End Set
    End Property
    Private _カスタムToolTipsLocationX As Integer = 0
    ''' <summary>
    ''' Offset from the control, chosen by the tick handler on each re-show; a value set from
    ''' outside is overwritten there.
    ''' </summary>
    Public Property カスタムToolTipsLocationX() As Integer
        Get
            カスタムToolTipsLocationX = _カスタムToolTipsLocationX
        End Get
        Set
            _カスタムToolTipsLocationX = Value
        End Set
    End Property
    Private _カスタムToolTipsLocationY As Integer = 0
    Public Property カスタムToolTipsLocationY() As Integer
        Get
            カスタムToolTipsLocationY = _カスタムToolTipsLocationY
        End Get
        Set
            _カスタムToolTipsLocationY = Value
        End Set
    End Property
    Private _カスタムToolTipsLocation補正値X As Integer = 0
    ''' <summary>
    ''' Added to the computed X offset in Show and 0 by default; the tick handler never changes it,
    ''' so it shifts the tip on top of the placement rules.
    ''' </summary>
    Public Property カスタムToolTipsLocation補正値X() As Integer
        Get
            カスタムToolTipsLocation補正値X = _カスタムToolTipsLocation補正値X
        End Get
        Set
            _カスタムToolTipsLocation補正値X = Value
        End Set
    End Property
    Private _カスタムToolTipsLocation補正値Y As Integer = 0
    Public Property カスタムToolTipsLocation補正値Y() As Integer
        Get
            カスタムToolTipsLocation補正値Y = _カスタムToolTipsLocation補正値Y
        End Get
        Set
            _カスタムToolTipsLocation補正値Y = Value
        End Set
    End Property
    Private _カスタムToolTipsWidth As Integer = 0
    ''' <summary>
    ''' Largest block width, excluding Padding; computed by Popup and read by the tick handler's
    ''' placement.
    ''' </summary>
    Public Property カスタムToolTipsWidth() As Integer
        Get
            カスタムToolTipsWidth = _カスタムToolTipsWidth
        End Get
        Set
            _カスタムToolTipsWidth = Value
        End Set
    End Property
    Private _カスタムToolTipsHeight As Integer = 0
    ''' <summary>
    ''' Sum of block heights, excluding Padding; accumulated by Popup from zero on each popup.
    ''' </summary>
    Public Property カスタムToolTipsHeight() As Integer
        Get
            カスタムToolTipsHeight = _カスタムToolTipsHeight
        End Get
        Set
            _カスタムToolTipsHeight = Value
        End Set
    End Property


    Private _タイトル_Value As String = Nothing
    ''' <summary>
    ''' Nothing and "" compare equal in VB string comparison, so either value skips drawing the
    ''' title in Draw, though Popup still measures the block.
    ''' </summary>
    Public Property タイトル_Value() As String
        Get
            Return _タイトル_Value
        End Get
        Set(ByVal Value As String)
            _タイトル_Value = Value
        End Set
    End Property
    Private _タイトル_Font As New Font("Yu Gothic UI", 12)
    Public Property タイトル_Font() As Font
        Get
            Return _タイトル_Font
        End Get
        Set(ByVal Value As Font)
            _タイトル_Font = Value
        End Set
    End Property
    Private _タイトル_FontColor As Color = Color.MediumBlue
    ''' <summary>
    ''' The brush is rebuilt whenever the colour changes, after the old one is disposed, because
    ''' Draw paints with the brush, not with the colour.
    ''' </summary>
    Public Property タイトル_FontColor() As Color
        Get
            Return _タイトル_FontColor
        End Get
        Set(ByVal Value As Color)
            _タイトル_FontColor = Value
            _タイトル_FontBrush.Dispose()
            _タイトル_FontBrush = New SolidBrush(Value)
        End Set
    End Property
    ''' <summary>
    ''' Initialised through the colour property, which reads _タイトル_FontColor. Field initialisers run
    ''' in declaration order, so the colour field must stay declared above this one or the brush
    ''' would get the default colour.
    ''' </summary>
    Private _タイトル_FontBrush As Brush = New SolidBrush(タイトル_FontColor)
    Private Property タイトル_FontBrush() As Brush
        Get
            Return _タイトル_FontBrush
        End Get
        Set(ByVal Value As Brush)
            _タイトル_FontBrush = Value
        End Set
    End Property
    Private _タイトル_CharSize As New Size
    ''' <summary>
    ''' Measured text size, written by Popup and passed to SetData_ImageAlign; the Right and Bottom
    ''' cases use it to place the image after the text.
    ''' </summary>
    Private Property タイトル_CharSize() As Size
        Get
            Return _タイトル_CharSize
        End Get
        Set(ByVal Value As Size)
            _タイトル_CharSize = Value
        End Set
    End Property
    Private _タイトル_Width As Integer = 0
    ''' <summary>
    ''' Block size, recomputed by every Popup, so a value set from outside lasts only until the next
    ''' popup.
    ''' </summary>
    Public Property タイトル_Width() As Integer
        Get
            Return _タイトル_Width
        End Get
        Set(ByVal Value As Integer)
            _タイトル_Width = Value
        End Set
    End Property
    Private _タイトル_Height As Integer = 0
    Public Property タイトル_Height() As Integer
        Get
            Return _タイトル_Height
        End Get
        Set(ByVal Value As Integer)
            _タイトル_Height = Value
        End Set
    End Property
    Private _タイトル_Image As Image = Nothing
    Public Property タイトル_Image() As Image
        Get
            Return _タイトル_Image
        End Get
        Set(ByVal Value As Image)
            _タイトル_Image = Value
        End Set
    End Property
    Private _タイトル_ImageAlign As ImageAlignment = ImageAlignment.Left
    Public Property タイトル_ImageAlign() As ImageAlignment
        Get
            Return _タイトル_ImageAlign
        End Get
        Set(ByVal Value As ImageAlignment)
            _タイトル_ImageAlign = Value
        End Set
    End Property
    Private _タイトル_ImageLocation As New Point(0, 0)
    ''' <summary>
    ''' Offset added to the image's computed position in SetData_ImageAlign; it moves only the
    ''' image, not the text rectangle.
    ''' </summary>
    Public Property タイトル_ImageLocation() As Point
        Get
            Return _タイトル_ImageLocation
        End Get
        Set(ByVal Value As Point)
            _タイトル_ImageLocation = Value
        End Set
    End Property
    ''' <summary>
    ''' Size of the image as drawn, or 0 x 0 without one, so the measuring arithmetic works the same
    ''' with or without an image.
    ''' </summary>
    Public ReadOnly Property タイトル_ImageSize() As Size
        Get
            If Not IsNothing(タイトル_Image) Then
                Return _タイトル_Image.Size
            Else
                Return New Size(0, 0)
            End If
        End Get
    End Property


    Private _内容01_Value As String = Nothing
    ''' <summary>
    ''' The three content blocks repeat the title's members, but default to 9 pt DimGray text with
    ''' the image below (Bottom) instead of 12 pt MediumBlue with the image on the left.
    ''' </summary>
    Public Property 内容01_Value() As String
        Get
            Return _内容01_Value
        End Get
        Set(ByVal Value As String)
            _内容01_Value = Value
        End Set
    End Property
    Private _内容01_Font As New Font("Yu Gothic UI", 9)
    Public Property 内容01_Font() As Font
        Get
            Return _内容01_Font
        End Get
        Set(ByVal Value As Font)
            _内容01_Font = Value
        End Set
    End Property
    Private _内容01_FontColor As Color = Color.DimGray
    Public Property 内容01_FontColor() As Color
        Get
            Return _内容01_FontColor
        End Get
        Set(ByVal Value As Color)
            _内容01_FontColor = Value
            _内容01_FontBrush.Dispose()
            _内容01_FontBrush = New SolidBrush(Value)
        End Set
    End Property
    Private _内容01_FontBrush As Brush = New SolidBrush(内容01_FontColor)
    Private Property 内容01_FontBrush() As Brush
        Get
            Return _内容01_FontBrush
        End Get
        Set(ByVal Value As Brush)
            _内容01_FontBrush = Value
        End Set
    End Property
    Private _内容01_CharSize As New Size
    Private Property 内容01_CharSize() As Size
        Get
            Return _内容01_CharSize
        End Get
        Set(ByVal Value As Size)
            _内容01_CharSize = Value
        End Set
    End Property
    Private _内容01_Width As Integer = 0
    Public Property 内容01_Width() As Integer
        Get
            Return _内容01_Width
        End Get
        Set(ByVal Value As Integer)
            _内容01_Width = Value
        End Set
    End Property
    Private _内容01_Height As Integer = 0
    Public Property 内容01_Height() As Integer
        Get
            Return _内容01_Height
        End Get
        Set(ByVal Value As Integer)
            _内容01_Height = Value
        End Set
    End Property
    Private _内容01_Image As Image = Nothing
    Public Property 内容01_Image() As Image
        Get
            Return _内容01_Image
        End Get
        Set(ByVal Value As Image)
            _内容01_Image = Value
        End Set
    End Property
    Private _内容01_ImageAlign As ImageAlignment = ImageAlignment.Bottom
    Public Property 内容01_ImageAlign() As ImageAlignment
        Get
            Return _内容01_ImageAlign
        End Get
        Set(ByVal Value As ImageAlignment)
            _内容01_ImageAlign = Value
        End Set
    End Property
    Private _内容01_ImageLocation As New Point(0, 0)
    Public Property 内容01_ImageLocation() As Point
        Get
            Return _内容01_ImageLocation
        End Get
        Set(ByVal Value As Point)
            _内容01_ImageLocation = Value
        End Set
    End Property
    Public ReadOnly Property 内容01_ImageSize() As Size
        Get
            If Not IsNothing(内容01_Image) Then
                Return _内容01_Image.Size
            Else
                Return New Size(0, 0)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Second content block, drawn below the first under the same layout rules.
    ''' </summary>
    Private _内容02_Value As String = Nothing
    Public Property 内容02_Value() As String
        Get
            Return _内容02_Value
        End Get
        Set(ByVal Value As String)
            _内容02_Value = Value
        End Set
    End Property
    Private _内容02_Font As New Font("Yu Gothic UI", 9)
    Public Property 内容02_Font() As Font
        Get
            Return _内容02_Font
        End Get
        Set(ByVal Value As Font)
            _内容02_Font = Value
        End Set
    End Property
    Private _内容02_FontColor As Color = Color.DimGray
    Public Property 内容02_FontColor() As Color
        Get
            Return _内容02_FontColor
        End Get
        Set(ByVal Value As Color)
            _内容02_FontColor = Value
            _内容02_FontBrush.Dispose()
            _内容02_FontBrush = New SolidBrush(Value)
        End Set
    End Property
    Private _内容02_FontBrush As Brush = New SolidBrush(内容02_FontColor)
    Private Property 内容02_FontBrush() As Brush
        Get
            Return _内容02_FontBrush
        End Get
        Set(ByVal Value As Brush)
            _内容02_FontBrush = Value
        End Set
    End Property
    Private _内容02_CharSize As New Size
    Private Property 内容02_CharSize() As Size
        Get
            Return _内容02_CharSize
        End Get
        Set(ByVal Value As Size)
            _内容02_CharSize = Value
        End Set
    End Property
    Private _内容02_Width As Integer = 0
    Public Property 内容02_Width() As Integer
        Get
            Return _内容02_Width
        End Get
        Set(ByVal Value As Integer)
            _内容02_Width = Value
        End Set
    End Property
    Private _内容02_Height As Integer = 0
    Public Property 内容02_Height() As Integer
        Get
            Return _内容02_Height
        End Get
        Set(ByVal Value As Integer)
            _内容02_Height = Value
        End Set
    End Property
    Private _内容02_Image As Image = Nothing
    Public Property 内容02_Image() As Image
        Get
            Return _内容02_Image
        End Get
        Set(ByVal Value As Image)
            _内容02_Image = Value
        End Set
    End Property
    Private _内容02_ImageAlign As ImageAlignment = ImageAlignment.Bottom
    Public Property 内容02_ImageAlign() As ImageAlignment
        Get
            Return _内容02_ImageAlign
        End Get
        Set(ByVal Value As ImageAlignment)
            _内容02_ImageAlign = Value
        End Set
    End Property
    Private _内容02_ImageLocation As New Point(0, 0)
    Public Property 内容02_ImageLocation() As Point
        Get
            Return _内容02_ImageLocation
        End Get
        Set(ByVal Value As Point)
            _内容02_ImageLocation = Value
        End Set
    End Property
    Public ReadOnly Property 内容02_ImageSize() As Size
        Get
            If Not IsNothing(内容02_Image) Then
                Return _内容02_Image.Size
            Else
                Return New Size(0, 0)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Third and last block; its height is the final term added to the window height.
    ''' </summary>
    Private _内容03_Value As String = Nothing
    Public Property 内容03_Value() As String
        Get
            Return _内容03_Value
        End Get
        Set(ByVal Value As String)
            _内容03_Value = Value
        End Set
    End Property
    Private _内容03_Font As New Font("Yu Gothic UI", 9)
    Public Property 内容03_Font() As Font
        Get
            Return _内容03_Font
        End Get
        Set(ByVal Value As Font)
            _内容03_Font = Value
        End Set
    End Property
    Private _内容03_FontColor As Color = Color.DimGray
    Public Property 内容03_FontColor() As Color
        Get
            Return _内容03_FontColor
        End Get
        Set(ByVal Value As Color)
            _内容03_FontColor = Value
            _内容03_FontBrush.Dispose()
            _内容03_FontBrush = New SolidBrush(Value)
        End Set
    End Property
    Private _内容03_FontBrush As Brush = New SolidBrush(内容03_FontColor)
    Private Property 内容03_FontBrush() As Brush
        Get
            Return _内容03_FontBrush
        End Get
        Set(ByVal Value As Brush)
            _内容03_FontBrush = Value
        End Set
    End Property
    Private _内容03_CharSize As New Size
    Private Property 内容03_CharSize() As Size
        Get
            Return _内容03_CharSize
        End Get
        Set(ByVal Value As Size)
            _内容03_CharSize = Value
        End Set
    End Property
    Private _内容03_Width As Integer = 0
    Public Property 内容03_Width() As Integer
        Get
            Return _内容03_Width
        End Get
        Set(ByVal Value As Integer)
            _内容03_Width = Value
        End Set
    End Property
    Private _内容03_Height As Integer = 0
    Public Property 内容03_Height() As Integer
        Get
            Return _内容03_Height
        End Get
        Set(ByVal Value As Integer)
            _内容03_Height = Value
        End Set
    End Property
    Private _内容03_Image As Image = Nothing
    Public Property 内容03_Image() As Image
        Get
            Return _内容03_Image
        End Get
        Set(ByVal Value As Image)
            _内容03_Image = Value
        End Set
    End Property
    Private _内容03_ImageAlign As ImageAlignment = ImageAlignment.Bottom
    Public Property 内容03_ImageAlign() As ImageAlignment
        Get
            Return _内容03_ImageAlign
        End Get
        Set(ByVal Value As ImageAlignment)
            _内容03_ImageAlign = Value
        End Set
    End Property
    Private _内容03_ImageLocation As New Point(0, 0)
    Public Property 内容03_ImageLocation() As Point
        Get
            Return _内容03_ImageLocation
        End Get
        Set(ByVal Value As Point)
            _内容03_ImageLocation = Value
        End Set
    End Property
    Public ReadOnly Property 内容03_ImageSize() As Size
        Get
            If Not IsNothing(内容03_Image) Then
                Return _内容03_Image.Size
            Else
                Return New Size(0, 0)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Turns on owner drawing so the Popup and Draw handlers size and paint the tip, then starts
    ''' the timer that runs for the object's lifetime.
    ''' </summary>
    Sub New()
        Me.InitializeComponent()

        Me.OwnerDraw = True
        ' AutoPopDelay doubles as the Show duration and as the stopwatch cutoff in the tick
        ' handler.
        Me.AutoPopDelay = 30000
        Me.InitialDelay = 500
        Me.UseFading = True
        ' The controls sit on docked windows, which are never the active form themselves.
        Me.ShowAlways = True

        Init_タイマー()
    End Sub

    ''' <summary>
    ''' Runs before each display. Every block is sized as text plus image according to its
    ''' alignment; widths combine by maximum and heights by sum. Example with Padding 10 and Margin
    ''' 5: a 40 x 21 title with a 16 x 16 image Left gives 61 x 21, and 内容01 at 180 x 15 with no
    ''' image gives 180 x 15. If the other two measure zero, content is 180 x 36 and the window 200
    ''' x 57.
    ''' </summary>
    Private Sub UC_ToolTip_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles Me.Popup
        カスタムToolTipsWidth = 0
        カスタムToolTipsHeight = 0

        _タイトル_CharSize = TextRenderer.MeasureText(_タイトル_Value, _タイトル_Font)
        ' Text containing a CRLF gets Margin extra width: 120 measured becomes 125.
        If Not IsNothing(_タイトル_Value) AndAlso _タイトル_Value.Contains(vbCrLf) Then
            _タイトル_CharSize = New Size(_タイトル_CharSize.Width + Margin, _タイトル_CharSize.Height)
        End If
        ' Side images (Left, Right and their aliases) add width, and the block takes the taller of
        ' text and image; Top and Bottom take the wider and stack the heights. Text 100 x 20 with
        ' a 16 x 16 image gives 121 x 20 for Left and 100 x 36 for Bottom. A value matching none
        ' of the four keeps the sizes from the previous popup.
        Select Case _タイトル_ImageAlign
            Case ImageAlignment.Left, ImageAlignment.Right
                _タイトル_Width = _タイトル_CharSize.Width + Margin + タイトル_ImageSize.Width
                If _タイトル_CharSize.Height < タイトル_ImageSize.Height Then
                    _タイトル_Height = タイトル_ImageSize.Height
                Else
                    _タイトル_Height = _タイトル_CharSize.Height
                End If
            Case ImageAlignment.Top, ImageAlignment.Bottom
                If _タイトル_CharSize.Width < タイトル_ImageSize.Width Then
                    _タイトル_Width = タイトル_ImageSize.Width
                Else
                    _タイトル_Width = _タイトル_CharSize.Width
                End If
                _タイトル_Height = タイトル_ImageSize.Height + _タイトル_CharSize.Height
        End Select
        カスタムToolTipsWidth = _タイトル_Width
        カスタムToolTipsHeight += _タイトル_Height

        _内容01_CharSize = TextRenderer.MeasureText(_内容01_Value, _内容01_Font)
        If Not IsNothing(_内容01_Value) AndAlso _内容01_Value.Contains(vbCrLf) Then
            _内容01_CharSize = New Size(_内容01_CharSize.Width + Margin, _内容01_CharSize.Height)
        End If
        Select Case _内容01_ImageAlign
            Case ImageAlignment.Left, ImageAlignment.Right
                _内容01_Width = _内容01_CharSize.Width + Margin + 内容01_ImageSize.Width
                If _内容01_CharSize.Height < 内容01_ImageSize.Height Then
                    _内容01_Height = 内容01_ImageSize.Height
                Else
                    _内容01_Height = _内容01_CharSize.Height
                End If
            Case ImageAlignment.Top, ImageAlignment.Bottom
                If _内容01_CharSize.Width < 内容01_ImageSize.Width Then
                    _内容01_Width = 内容01_ImageSize.Width
                Else
                    _内容01_Width = _内容01_CharSize.Width
                End If
                _内容01_Height = 内容01_ImageSize.Height + _内容01_CharSize.Height
        End Select
        ' Widths after the title are compared, not summed; the title width was assigned directly,
        ' which drops the width left from the previous popup.
        If カスタムToolTipsWidth < 内容01_Width Then
            カスタムToolTipsWidth = 内容01_Width
        End If
        カスタムToolTipsHeight += 内容01_Height

        _内容02_CharSize = TextRenderer.MeasureText(_内容02_Value, _内容02_Font)
        If Not IsNothing(_内容02_Value) AndAlso _内容02_Value.Contains(vbCrLf) Then
            _内容02_CharSize = New Size(_内容02_CharSize.Width + Margin, _内容02_CharSize.Height)
        End If
        Select Case _内容02_ImageAlign
            Case ImageAlignment.Left, ImageAlignment.Right

                _内容02_Width = _内容02_CharSize.Width + Margin + 内容02_ImageSize.Width
                If _内容02_CharSize.Height < 内容02_ImageSize.Height Then
                    _内容02_Height = 内容02_ImageSize.Height
                Else
                    _内容02_Height = _内容02_CharSize.Height
                End If
            Case ImageAlignment.Top, ImageAlignment.Bottom
                If _内容02_CharSize.Width < 内容02_ImageSize.Width Then
                    _内容02_Width = 内容02_ImageSize.Width
                Else
                    _内容02_Width = _内容02_CharSize.Width
                End If
                _内容02_Height = 内容02_ImageSize.Height + _内容02_CharSize.Height
        End Select
        If カスタムToolTipsWidth < 内容02_Width Then
            カスタムToolTipsWidth = 内容02_Width
        End If
        カスタムToolTipsHeight += 内容02_Height

        _内容03_CharSize = TextRenderer.MeasureText(_内容03_Value, _内容03_Font)
        If Not IsNothing(_内容03_Value) AndAlso _内容03_Value.Contains(vbCrLf) Then
            _内容03_CharSize = New Size(_内容03_CharSize.Width + Margin, _内容03_CharSize.Height)
        End If
        Select Case _内容03_ImageAlign
            Case ImageAlignment.Left, ImageAlignment.Right

                _内容03_Width = _内容03_CharSize.Width + Margin + 内容03_ImageSize.Width
                If _内容03_CharSize.Height < 内容03_ImageSize.Height Then
                    _内容03_Height = 内容03_ImageSize.Height
                Else
                    _内容03_Height = _内容03_CharSize.Height
                End If
            Case ImageAlignment.Top, ImageAlignment.Bottom
                If _内容03_CharSize.Width < 内容03_ImageSize.Width Then
                    _内容03_Width = 内容03_ImageSize.Width
                Else
                    _内容03_Width = _内容03_CharSize.Width
                End If
                _内容03_Height = 内容03_ImageSize.Height + _内容03_CharSize.Height
        End Select
        If カスタムToolTipsWidth < 内容03_Width Then
            カスタムToolTipsWidth = 内容03_Width
        End If
        カスタムToolTipsHeight += 内容03_Height

        ' Window size is Padding on both sides of the content size, with 1 more pixel of height.
        e.ToolTipSize = New Size(Padding.Left + カスタムToolTipsWidth + Padding.Right, Padding.Top + カスタムToolTipsHeight + Padding.Bottom + 1)
    End Sub

    ''' <summary>
    ''' Draws one block's image and returns the rectangle for its text, setting horizontal and
    ''' vertical alignment on the caller's StringFormat object. All_Height is the block's y offset,
    ''' the summed heights of the blocks drawn above it. Each returned rectangle spans Padding.Left
    ''' + width + Padding.Right and the block's full height, and Draw adds that height to
    ''' All_Height.
    ''' </summary>
    Private Function SetData_ImageAlign(ByVal e As DrawToolTipEventArgs, 対象_ImageAlign As ImageAlignment, 対象_Image As Image, ByVal 対象_ImageLocation As Point, 対象_ImageSize As Size, ByVal 対象_Width As Integer, ByVal 対象_Height As Integer, ByVal 対象_CharSize As Size, ByRef 対象_StringFormat As StringFormat, ByVal All_Height As Integer) As Rectangle

        Select Case 対象_ImageAlign
            ' Image at the block's left edge; text starts right after the image width (without
            ' Margin) and is centred vertically in the block's height.
            Case ImageAlignment.Left
                対象_StringFormat.Alignment = System.Drawing.StringAlignment.Near
                対象_StringFormat.LineAlignment = System.Drawing.StringAlignment.Center


                If Not IsNothing(対象_Image) Then
                    e.Graphics.DrawImage(対象_Image, Padding.Left + 対象_ImageLocation.X, Padding.Top + All_Height + 対象_ImageLocation.Y, 対象_ImageSize.Width, 対象_ImageSize.Height)
                End If
                Return New Rectangle(New Point(Padding.Left + 対象_ImageSize.Width, Padding.Top + All_Height + 0), New Size(Padding.Left + 対象_Width + Padding.Right, 対象_Height))

            Case ImageAlignment.Top
                対象_StringFormat.Alignment = System.Drawing.StringAlignment.Near
                対象_StringFormat.LineAlignment = System.Drawing.StringAlignment.Near

                If Not IsNothing(対象_Image) Then
                    e.Graphics.DrawImage(対象_Image, Padding.Left + 対象_ImageLocation.X, Padding.Top + All_Height + 対象_ImageLocation.Y, 対象_ImageSize.Width, 対象_ImageSize.Height)
                End If
                ' Text starts one image height lower while the rectangle keeps the whole block
                ' height, and Draw advances All_Height by that height.
                Return New Rectangle(New Point(Padding.Left + 0, Padding.Top + All_Height + 対象_ImageSize.Height + 0), New Size(Padding.Left + 対象_Width + Padding.Right, 対象_Height))

            Case ImageAlignment.Right
                対象_StringFormat.Alignment = System.Drawing.StringAlignment.Near
                対象_StringFormat.LineAlignment = System.Drawing.StringAlignment.Center

                ' The text rectangle starts at the block's left edge and is centred vertically.
                Dim rect As Rectangle = New Rectangle(New Point(Padding.Left + 0, Padding.Top + All_Height + 0), New Size(Padding.Left + 対象_Width + Padding.Right, 対象_Height))

                If Not IsNothing(対象_Image) Then
                    ' Image x is two Padding.Left plus the text width plus the offset: Padding 10
                    ' and text 100 wide put it at 120.
                    e.Graphics.DrawImage(対象_Image, Padding.Left + 対象_CharSize.Width + Padding.Left + 対象_ImageLocation.X, Padding.Top + All_Height + 対象_ImageLocation.Y, 対象_ImageSize.Width, 対象_ImageSize.Height)
                End If
                Return rect

            Case ImageAlignment.Bottom
                対象_StringFormat.Alignment = System.Drawing.StringAlignment.Near
                対象_StringFormat.LineAlignment = System.Drawing.StringAlignment.Near

                If Not IsNothing(対象_Image) Then
                    ' The image goes under the text at y + text height; the text keeps the top of
                    ' the block.
                    e.Graphics.DrawImage(対象_Image, Padding.Left + 対象_ImageLocation.X, Padding.Top + All_Height + 対象_CharSize.Height + 対象_ImageLocation.Y, 対象_ImageSize.Width, 対象_ImageSize.Height)
                End If
                Return New Rectangle(New Point(Padding.Left + 0, Padding.Top + All_Height + 0), New Size(Padding.Left + 対象_Width + Padding.Right, 対象_Height))

            ' Reached only for a value matching none of the four; Nothing gives an all-zero
            ' Rectangle, so the block adds no height to All_Height.
            Case Else
                Return Nothing
        End Select

    End Function
    ''' <summary>
    ''' Paints each non-empty block top to bottom with the sizes Popup left behind. It then hands
    ''' the control, the text and a started stopwatch to the tick handler, which re-shows the tip at
    ''' its own position.
    ''' </summary>
    Private Sub UC_ToolTip_Draw(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawToolTipEventArgs) Handles Me.Draw
        ' The surface is cleared to the system Info colour before the default background and
        ' border are painted over it.
        e.Graphics.Clear(System.Drawing.SystemColors.Info)
        e.DrawBackground()
        e.DrawBorder()

        ' Starts at 0 and grows by each drawn block's rectangle height, so skipped blocks leave no
        ' gap.
        Dim All_Height As Integer

        ' Nothing compares equal to "" here, so unset and empty titles are both skipped.
        If Not タイトル_Value = "" Then

            Dim stringFormat As New StringFormat

            Dim rect As System.Drawing.Rectangle
            rect = SetData_ImageAlign(e, タイトル_ImageAlign, _タイトル_Image, _タイトル_ImageLocation, タイトル_ImageSize, _タイトル_Width, _タイトル_Height, _タイトル_CharSize, stringFormat, All_Height)

            e.Graphics.DrawString(_タイトル_Value, _タイトル_Font, _タイトル_FontBrush, rect, stringFormat)
            stringFormat.Dispose()

            All_Height += rect.Height

        End If
        If Not 内容01_Value = "" Then

            Dim stringFormat As New StringFormat

            Dim rect As System.Drawing.Rectangle
            rect = SetData_ImageAlign(e, 内容01_ImageAlign, _内容01_Image, _内容01_ImageLocation, 内容01_ImageSize, _内容01_Width, _内容01_Height, _内容01_CharSize, stringFormat, All_Height)

            e.Graphics.DrawString(内容01_Value, 内容01_Font, 内容01_FontBrush, rect, stringFormat)
            stringFormat.Dispose()
            All_Height += rect.Height

        End If
        If Not 内容02_Value = "" Then

            Dim stringFormat As New StringFormat

            Dim rect As System.Drawing.Rectangle
            rect = SetData_ImageAlign(e, 内容02_ImageAlign, _内容02_Image, _内容02_ImageLocation, 内容02_ImageSize, _内容02_Width, _内容02_Height, _内容02_CharSize, stringFormat, All_Height)

            e.Graphics.DrawString(内容02_Value, 内容02_Font, 内容02_FontBrush, rect, stringFormat)
            stringFormat.Dispose()
            All_Height += rect.Height

        End If
        If Not 内容03_Value = "" Then

            Dim stringFormat As New StringFormat

            Dim rect As System.Drawing.Rectangle
            rect = SetData_ImageAlign(e, 内容03_ImageAlign, _内容03_Image, _内容03_ImageLocation, 内容03_ImageSize, _内容03_Width, _内容03_Height, _内容03_CharSize, stringFormat, All_Height)

            e.Graphics.DrawString(内容03_Value, 内容03_Font, 内容03_FontBrush, rect, stringFormat)
            stringFormat.Dispose()
            All_Height += rect.Height

        End If
        ' From here the tick handler takes over: these values feed its placement and its call to
        ' Show.
        TooleTipDisplayed = True
        表示先コントロール = e.AssociatedControl
        カスタムToolTipValue = e.ToolTipText
        ' Start on a running stopwatch keeps its elapsed time, so the Draw that each re-show
        ' triggers does not reopen the 1 to 50 ms window.
        StopWatch.Start()

    End Sub

End Class
