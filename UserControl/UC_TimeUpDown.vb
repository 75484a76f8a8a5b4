' Edits a time of day as three two-digit fields (hour, minute, second), all drawn by hand, with a
' pair of spin buttons on the right. Arrow keys, typed digits, mouse clicks, the wheel and a held
' spin button all end in SetSelectedPartValue or AddSelectedPart. These build a new time and
' assign it through Value, which is the one place that pins the date, clears pending typed digits,
' repaints and raises ValueChanged. GetTextRectangles and GetSpinRectangles rebuild the layout
' from the font and client size on every paint and every hit test, so drawing and mouse mapping
' always agree. A repeat timer steps the value while a spin button is held; BeginSpin starts it
' and StopSpin ends it.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The designer treats ValueChanged as the default event, so double-clicking the control in the
''' designer wires that event.
''' </summary>
<DefaultEvent("ValueChanged")>
Public Class UC_TimeUpDown
    Inherits Control

    Public Enum TimePart
        Hour
        Minute
        Second
    End Enum

    Private Enum SpinDirection
        None = 0
        Up = 1
        Down = -1
    End Enum

    ''' <summary>
    ''' The date part is always the same fixed day, so only the hour, minute and second carry
    ''' meaning, and equality checks in the Value setter compare times only.
    ''' </summary>
    Private _value As New DateTime(2000, 1, 1, 0, 0, 0)
    Private _selectedPart As TimePart = TimePart.Second
    ''' <summary>
    ''' Holds the first digit of a two-digit entry; when empty, the next typed digit starts a new
    ''' entry for the selected field.
    ''' </summary>
    Private _inputBuffer As String = String.Empty
    ''' <summary>
    ''' UTC time of the first buffered digit; MinValue means no digit is pending.
    ''' </summary>
    Private _inputBufferLastInputAt As DateTime = DateTime.MinValue
    ''' <summary>
    ''' If the second digit arrives more than 1.2 seconds after the first, the first is discarded
    ''' and the new digit starts a fresh entry.
    ''' </summary>
    Private Const InputBufferTimeoutMilliseconds As Double = 1200
    ''' <summary>
    ''' A Windows Forms timer, so Tick runs on the UI thread and can touch the control directly.
    ''' </summary>
    Private ReadOnly _repeatTimer As Timer
    Private _spinDirection As SpinDirection = SpinDirection.None
    ''' <summary>
    ''' False during the initial hold delay; RepeatTimer_Tick sets it on the first tick and switches
    ''' to the fast interval once.
    ''' </summary>
    Private _repeatStarted As Boolean = False

    Public Event ValueChanged As EventHandler

    Public Sub New()
        ' Selectable and UserPaint let the control take focus and draw itself; ResizeRedraw is
        ' needed because every field rectangle depends on the client size.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        Me.TabStop = True
        Me.BackColor = SystemColors.Window
        Me.ForeColor = SystemColors.WindowText
        Me.Size = New Size(100, 20)
        Me.MinimumSize = New Size(52, 18)
        _repeatTimer = New Timer()
        ' The timer is created here and is stopped, unhooked and disposed in Dispose.
        AddHandler _repeatTimer.Tick, AddressOf RepeatTimer_Tick
    End Sub

    <Browsable(False)>
    Public Property Value() As DateTime
        Get
            Return _value
        End Get
        Set(ByVal value As DateTime)
            ' Keeps only the time, e.g. assigning any date at 14:05:09 stores 14:05:09 on the
            ' fixed day, so a new date with the same time raises no event.
            Dim normalized As New DateTime(2000, 1, 1, value.Hour, value.Minute, value.Second)
            ' An unchanged time returns early without clearing the input buffer or raising
            ' ValueChanged.
            If normalized = _value Then Return
            _value = normalized
            ' Every accepted change drops a pending digit; SetSelectedPartValue restores it when
            ' the first digit of an entry must survive.
            ResetInputState()
            Invalidate()
            OnValueChanged(EventArgs.Empty)
        End Set
    End Property

    <Browsable(False)>
    Public Property SelectedPart() As TimePart
        Get
            Return _selectedPart
        End Get
        Set(ByVal value As TimePart)
            ' Out-of-range enum values, e.g. a cast integer 5, are ignored silently.
            If value < TimePart.Hour OrElse value > TimePart.Second Then Return
            If _selectedPart = value Then Return
            _selectedPart = value
            ' Switching fields drops the pending digit so it cannot combine with a digit typed
            ' into another field.
            ResetInputState()
            Invalidate()
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return _value.ToString("HH:mm:ss")
        End Get
        Set(ByVal value As String)
            Dim parsed As DateTime
            ' Unparsable text is ignored and the current value is kept.
            If TryParseTime(value, parsed) Then
                Me.Value = parsed
            End If
        End Set
    End Property

    Public Sub SelectPart(ByVal part As TimePart)
        SelectedPart = part
        Focus()
        Invalidate()
    End Sub

    Public Sub ResetInputState()
        _inputBuffer = String.Empty
        _inputBufferLastInputAt = DateTime.MinValue
    End Sub

    Public Shared Function TryParseTime(ByVal value As Object, ByRef result As DateTime) As Boolean
        ' Failure paths leave result at midnight on the fixed day.
        result = New DateTime(2000, 1, 1, 0, 0, 0)
        If value Is Nothing OrElse ReferenceEquals(value, DBNull.Value) Then Return False
        Dim trimmedText As String = Convert.ToString(value).Trim()
        If trimmedText.Length = 0 Then Return False
        Dim parsedTimeSpan As TimeSpan
        ' The TimeSpan form is tried first and accepted only from zero up to, but not including,
        ' 24 hours; e.g. "1.02:00:00" is 26 hours, so it is rejected here and falls through to the
        ' DateTime parse.
        If TimeSpan.TryParse(trimmedText, parsedTimeSpan) AndAlso parsedTimeSpan >= TimeSpan.Zero AndAlso parsedTimeSpan.TotalHours < 24 Then
            result = New DateTime(2000, 1, 1, parsedTimeSpan.Hours, parsedTimeSpan.Minutes, parsedTimeSpan.Seconds)
            Return True
        End If
        Dim parsedDateTime As DateTime
        ' The DateTime parse uses the current culture, and only its time components are kept; e.g.
        ' "2:30 PM" gives 14:30:00.
        If DateTime.TryParse(trimmedText, parsedDateTime) Then
            result = New DateTime(2000, 1, 1, parsedDateTime.Hour, parsedDateTime.Minute, parsedDateTime.Second)
            Return True
        End If
        Return False
    End Function

    Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
        RaiseEvent ValueChanged(Me, e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        ' DrawPart highlights the selected field only while focused, so gaining or losing focus
        ' must repaint.
        ResetInputState()
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        ' Ends any spin first so the timer cannot keep stepping after focus moves away.
        StopSpin()
        ResetInputState()
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' Navigation keys are normally consumed for focus movement; returning True here delivers
        ' them to OnKeyDown instead.
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Left
                MoveSelectedPart(-1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Right
                MoveSelectedPart(1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Up
                AddSelectedPart(1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Down
                AddSelectedPart(-1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.PageUp
                AddSelectedPart(10)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.PageDown
                AddSelectedPart(-10)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Home
                SetSelectedPartValue(0)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.End
                ' End sets the maximum for the selected field: 23 for hours, 59 otherwise.
                SetSelectedPartValue(If(_selectedPart = TimePart.Hour, 23, 59))
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Delete, Keys.Back
                SetSelectedPartValue(0)
                ' Needed when the field is already zero: the Value setter then returns early and
                ' would leave a pending digit in place.
                ResetInputState()
                e.Handled = True
                e.SuppressKeyPress = True
            Case Else
                MyBase.OnKeyDown(e)
        End Select
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        ' Char.IsDigit accepts any Unicode decimal digit; GetNumericValue below maps it to 0-9
        ' before it is used.
        If Char.IsDigit(e.KeyChar) Then
            e.Handled = True
            Dim currentTime As DateTime = DateTime.UtcNow
            ' Expires a stale first digit, so a pause longer than the timeout makes the next digit
            ' start over.
            If _inputBuffer.Length > 0 AndAlso _inputBufferLastInputAt <> DateTime.MinValue Then
                Dim elapsed As TimeSpan = currentTime - _inputBufferLastInputAt
                If elapsed.TotalMilliseconds > InputBufferTimeoutMilliseconds Then ResetInputState()
            End If
            Dim ch As String = CInt(Char.GetNumericValue(e.KeyChar)).ToString()
            If _inputBuffer.Length = 0 Then
                _inputBuffer = ch
                _inputBufferLastInputAt = currentTime
                ' The first digit takes effect at once, e.g. typing 7 in minutes shows 07. The
                ' preserve flag keeps the buffer that the Value setter clears, so a second digit
                ' can still follow.
                SetSelectedPartValue(CInt(ch), True)
            Else
                ' Joins the buffered and new digits, then clamps them. In minutes, 7 then 5 gives
                ' 75, which becomes 59; in hours, 2 then 9 gives 29, which becomes 23.
                Dim combined As Integer = CInt(_inputBuffer.Substring(0, 1) & ch)
                If _selectedPart = TimePart.Hour Then
                    combined = Math.Min(23, combined)
                Else
                    combined = Math.Min(59, combined)
                End If
                SetSelectedPartValue(combined)
                ResetInputState()
                ' A finished entry advances to the next field, except in seconds, where the
                ' selection stays.
                If _selectedPart < TimePart.Second Then MoveSelectedPart(1)
            End If
        Else
            MyBase.OnKeyPress(e)
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then
            MyBase.OnMouseDown(e)
            Return
        End If
        ' Focus comes first so the selection highlight shows. The spin column is tested before the
        ' text, so a click there spins instead of selecting a field.
        Focus()
        Dim upRect, downRect As Rectangle
        GetSpinRectangles(upRect, downRect)
        If upRect.Contains(e.Location) Then
            BeginSpin(SpinDirection.Up)
            Return
        ElseIf downRect.Contains(e.Location) Then
            BeginSpin(SpinDirection.Down)
            Return
        End If
        ' The field is chosen from the click's horizontal position only.
        SelectedPart = GetPartFromPoint(e.Location)
        ResetInputState()
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        StopSpin()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As EventArgs)
        ' If capture is lost while the button is still held, for example to another window, the
        ' spin stops because no MouseUp will arrive.
        If Not Capture Then StopSpin()
        MyBase.OnMouseCaptureChanged(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        ' Each wheel event moves exactly one step, whatever the size of Delta.
        If e.Delta > 0 Then AddSelectedPart(1)
        If e.Delta < 0 Then AddSelectedPart(-1)
        MyBase.OnMouseWheel(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim clientRect As Rectangle = ClientRectangle
        ' A zero-sized client area has nothing to draw, and the layout maths would produce
        ' degenerate rectangles.
        If clientRect.Width <= 0 OrElse clientRect.Height <= 0 Then
            Exit Sub
        End If
        ' When disabled, the control paints the system control colour instead of its own
        ' BackColor.
        Using backBrush As New SolidBrush(If(Enabled, BackColor, SystemColors.Control))
            g.FillRectangle(backBrush, clientRect)
        End Using
        ControlPaint.DrawBorder(g, clientRect, SystemColors.WindowFrame, ButtonBorderStyle.Solid)
        Dim hourRect As Rectangle
        Dim minuteRect As Rectangle
        Dim secondRect As Rectangle
        Dim colon1Rect As Rectangle
        Dim colon2Rect As Rectangle
        ' Uses the same layout routine as GetPartFromPoint, so what is clicked matches what is
        ' drawn.
        GetTextRectangles(hourRect, minuteRect, secondRect, colon1Rect, colon2Rect)
        DrawPart(g, hourRect, _value.Hour.ToString("00"), TimePart.Hour)
        DrawPlainText(g, colon1Rect, ":")
        DrawPart(g, minuteRect, _value.Minute.ToString("00"), TimePart.Minute)
        DrawPlainText(g, colon2Rect, ":")
        DrawPart(g, secondRect, _value.Second.ToString("00"), TimePart.Second)
        Dim upRect, downRect As Rectangle
        GetSpinRectangles(upRect, downRect)
        ' The button matching the current spin direction is drawn pushed while it is held.
        DrawSpinButton(g, upRect, True, _spinDirection = SpinDirection.Up)
        DrawSpinButton(g, downRect, False, _spinDirection = SpinDirection.Down)
    End Sub

    Private Sub DrawPart(ByVal g As Graphics, ByVal rect As Rectangle, ByVal partText As String, ByVal part As TimePart)
        Dim selected As Boolean = Focused AndAlso part = _selectedPart
        If selected Then
            Using highlightBrush As New SolidBrush(SystemColors.Highlight)
                g.FillRectangle(highlightBrush, rect)
            End Using
        End If
        Dim textColor As Color
        If Not Enabled Then
            textColor = SystemColors.GrayText
        ElseIf selected Then
            textColor = SystemColors.HighlightText
        Else
            textColor = ForeColor
        End If
        ' Widened by one pixel on each side so two digits are not clipped when segments are
        ' squeezed narrower than the text.
        Dim textRect As Rectangle = Rectangle.Inflate(rect, 1, 0)
        TextRenderer.DrawText(g, partText, Font, textRect, textColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
    End Sub

    Private Sub DrawPlainText(ByVal g As Graphics, ByVal rect As Rectangle, ByVal plainText As String)
        Dim textColor As Color = If(Enabled, ForeColor, SystemColors.GrayText)
        Dim textRect As Rectangle = Rectangle.Inflate(rect, 1, 0)
        TextRenderer.DrawText(g, plainText, Font, textRect, textColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
    End Sub

    Private Sub DrawSpinButton(ByVal g As Graphics, ByVal rect As Rectangle, ByVal isUp As Boolean, ByVal pressed As Boolean)
        If rect.Width <= 0 OrElse rect.Height <= 0 Then
            Exit Sub
        End If
        Dim state As ButtonState = If(pressed, ButtonState.Pushed, ButtonState.Normal)
        If Not Enabled Then state = state Or ButtonState.Inactive
        ControlPaint.DrawButton(g, rect, state)
        ' The arrow is a 6-by-4-pixel triangle centred in the button, pointing up or down.
        Dim centerX As Integer = rect.Left + rect.Width \ 2
        Dim centerY As Integer = rect.Top + rect.Height \ 2
        Dim arrow(2) As Point
        If isUp Then
            arrow(0) = New Point(centerX, centerY - 2)
            arrow(1) = New Point(centerX - 3, centerY + 2)
            arrow(2) = New Point(centerX + 3, centerY + 2)
        Else
            arrow(0) = New Point(centerX - 3, centerY - 2)
            arrow(1) = New Point(centerX + 3, centerY - 2)
            arrow(2) = New Point(centerX, centerY + 2)
        End If
        Using arrowBrush As New SolidBrush(If(Enabled, SystemColors.ControlText, SystemColors.GrayText))
            g.FillPolygon(arrowBrush, arrow)
        End Using
    End Sub

    Private Sub GetTextRectangles(ByRef hourRect As Rectangle, ByRef minuteRect As Rectangle, ByRef secondRect As Rectangle, ByRef colon1Rect As Rectangle, ByRef colon2Rect As Rectangle)
        Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPadding
        Dim twoDig As Size = TextRenderer.MeasureText("00", Font, New Size(Integer.MaxValue, Integer.MaxValue), flags)
        Dim colon As Size = TextRenderer.MeasureText(":", Font, New Size(Integer.MaxValue, Integer.MaxValue), flags)
        Dim textHeight As Integer = Math.Max(twoDig.Height, colon.Height)
        ' Centres the text vertically but keeps it at least one pixel down, inside the border.
        Dim textTop As Integer = Math.Max(1, (ClientSize.Height - textHeight) \ 2)
        Dim spinWidth As Integer = GetSpinWidth()
        Dim contentLeft As Integer = 1
        ' The content area runs from one pixel inside the left border to one pixel before the spin
        ' column, and is never less than one pixel wide.
        Dim contentRight As Integer = Math.Max(contentLeft + 1, ClientSize.Width - spinWidth - 1)
        Dim contentWidth As Integer = Math.Max(1, contentRight - contentLeft)
        ' The natural widths are the measured text trimmed slightly, with floors of 12 for a
        ' segment and 2 for a colon.
        Dim baseSegmentWidth As Integer = Math.Max(12, twoDig.Width - 1)
        Dim baseColonWidth As Integer = Math.Max(2, colon.Width - 3)
        Dim hourWidth As Integer = baseSegmentWidth
        Dim minuteWidth As Integer = baseSegmentWidth
        Dim secondWidth As Integer = baseSegmentWidth
        Dim colonWidth As Integer = baseColonWidth
        ' When the fields do not fit, colons shrink to 1-2 pixels and the rest is split in three.
        ' E.g. a content width of 38 gives colons of 2, leaving 34 to split: hour 11, minute 11,
        ' second 12.
        If baseSegmentWidth * 3 + baseColonWidth * 2 > contentWidth Then
            colonWidth = Math.Min(2, Math.Max(1, contentWidth \ 8))
            Dim segmentAvailableWidth As Integer = Math.Max(3, contentWidth - colonWidth * 2)
            Dim baseWidth As Integer = Math.Max(1, segmentAvailableWidth \ 3)
            Dim remainder As Integer = Math.Max(0, segmentAvailableWidth - baseWidth * 3)
            hourWidth = baseWidth
            minuteWidth = baseWidth + If(remainder >= 2, 1, 0)
            secondWidth = baseWidth + If(remainder >= 1, 1, 0)
        End If
        Dim x As Integer = contentLeft
        hourRect = New Rectangle(x, textTop, hourWidth, textHeight)
        x = hourRect.Right
        colon1Rect = New Rectangle(x, textTop, colonWidth, textHeight)
        x = colon1Rect.Right
        minuteRect = New Rectangle(x, textTop, minuteWidth, textHeight)
        x = minuteRect.Right
        colon2Rect = New Rectangle(x, textTop, colonWidth, textHeight)
        x = colon2Rect.Right
        ' The seconds field is clipped to end at contentRight so it never overlaps the spin
        ' buttons.
        secondRect = New Rectangle(x, textTop, Math.Max(1, Math.Min(secondWidth, contentRight - x)), textHeight)
    End Sub

    Private Function GetSpinWidth() As Integer
        ' The spin column is a fifth of the width, clamped to 11-13 pixels; e.g. width 100 gives
        ' 13, and width 52 gives 11.
        Return Math.Max(11, Math.Min(13, ClientSize.Width \ 5))
    End Function

    Private Sub GetSpinRectangles(ByRef upRect As Rectangle, ByRef downRect As Rectangle)
        Dim spinWidth As Integer = GetSpinWidth()
        Dim spinLeft As Integer = Math.Max(0, ClientSize.Width - spinWidth)
        ' The up button gets the lower half of the height and the down button the rest; e.g.
        ' height 19 gives up 0-8 and down 9-18.
        Dim halfHeight As Integer = ClientSize.Height \ 2
        upRect = New Rectangle(spinLeft, 0, spinWidth, Math.Max(1, halfHeight))
        downRect = New Rectangle(spinLeft, halfHeight, spinWidth, Math.Max(1, ClientSize.Height - halfHeight))
    End Sub

    Private Function GetPartFromPoint(ByVal p As Point) As TimePart
        Dim hourRect As Rectangle
        Dim minuteRect As Rectangle
        Dim secondRect As Rectangle
        Dim colon1Rect As Rectangle
        Dim colon2Rect As Rectangle
        GetTextRectangles(hourRect, minuteRect, secondRect, colon1Rect, colon2Rect)
        ' Boundaries are the right edges of the colons, so clicking a colon selects the field to
        ' its left.
        If p.X <= colon1Rect.Right Then Return TimePart.Hour
        If p.X <= colon2Rect.Right Then Return TimePart.Minute
        Return TimePart.Second
    End Function

    Protected Sub MoveSelectedPart(ByVal delta As Integer)
        ' Clamps to the first and last field without wrapping; Left on hours and Right on seconds
        ' do nothing.
        Dim newPart As Integer = CInt(_selectedPart) + delta
        newPart = Math.Max(0, Math.Min(2, newPart))
        SelectedPart = CType(newPart, TimePart)
    End Sub

    Private Sub SetSelectedPartValue(ByVal partValue As Integer, Optional ByVal preserveInputBuffer As Boolean = False)
        Dim hour As Integer = _value.Hour
        Dim minute As Integer = _value.Minute
        Dim second As Integer = _value.Second
        ' Saved because assigning Value clears the input buffer whenever the time actually
        ' changes.
        Dim savedBuffer As String = _inputBuffer
        Dim savedTimestamp As DateTime = _inputBufferLastInputAt
        Select Case _selectedPart
            Case TimePart.Hour
                hour = Math.Max(0, Math.Min(23, partValue))
            Case TimePart.Minute
                minute = Math.Max(0, Math.Min(59, partValue))
            Case TimePart.Second
                second = Math.Max(0, Math.Min(59, partValue))
        End Select
        ' Goes through the Value setter so a change repaints and raises ValueChanged.
        Me.Value = New DateTime(2000, 1, 1, hour, minute, second)
        If preserveInputBuffer Then
            _inputBuffer = savedBuffer
            _inputBufferLastInputAt = savedTimestamp
        End If
    End Sub

    Private Sub AddSelectedPart(ByVal amount As Integer)
        ' Any stepping discards a half-typed entry.
        ResetInputState()
        Dim factor As Integer
        Select Case _selectedPart
            Case TimePart.Hour
                factor = 3600
            Case TimePart.Minute
                factor = 60
            Case Else
                factor = 1
        End Select
        ' Working in total seconds lets a step carry between fields; e.g. 00:59:30 plus one minute
        ' gives 01:00:30.
        Dim total As Long = CLng(_value.Hour) * 3600 + CLng(_value.Minute) * 60 + CLng(_value.Second)
        total += CLng(amount) * factor
        ' Clamps instead of wrapping: 23:30:00 plus one hour is 88200 seconds, which becomes
        ' 86399, or 23:59:59.
        total = Math.Max(0L, Math.Min(86399L, total))
        Dim hours As Integer = CInt(total \ 3600)
        Dim remainder As Integer = CInt(total Mod 3600)
        Dim minutes As Integer = remainder \ 60
        Dim seconds As Integer = remainder Mod 60
        Me.Value = New DateTime(2000, 1, 1, hours, minutes, seconds)
    End Sub

    Private Sub BeginSpin(ByVal direction As SpinDirection)
        _spinDirection = direction
        _repeatStarted = False
        ' Capture ensures that a MouseUp outside the control still reaches OnMouseUp and stops the
        ' spin.
        Capture = True
        If direction = SpinDirection.Up Then
            ' The first step happens at once on press; the timer adds repeats only after a 450 ms
            ' hold.
            AddSelectedPart(1)
        ElseIf direction = SpinDirection.Down Then
            AddSelectedPart(-1)
        End If
        _repeatTimer.Interval = 450
        _repeatTimer.Start()
        Invalidate()
    End Sub

    Private Sub StopSpin()
        _repeatTimer.Stop()
        _spinDirection = SpinDirection.None
        _repeatStarted = False
        ' Capture is released only if held. Releasing it raises MouseCaptureChanged, which calls
        ' StopSpin again, but that pass finds no capture and does not recurse.
        If Capture Then
            Capture = False
        End If
        Invalidate()
    End Sub

    Private Sub RepeatTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' A tick with no direction shuts the timer down instead of stepping.
        If _spinDirection = SpinDirection.None Then
            StopSpin()
            Return
        End If
        If Not _repeatStarted Then
            _repeatStarted = True
            ' After the first tick, repeats speed up to one every 80 ms until StopSpin.
            _repeatTimer.Interval = 80
        End If
        If _spinDirection = SpinDirection.Up Then
            AddSelectedPart(1)
        Else
            AddSelectedPart(-1)
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If _repeatTimer IsNot Nothing Then
                ' The timer is stopped and unhooked before disposal so no tick can reach a
                ' disposed control.
                _repeatTimer.Stop()
                RemoveHandler _repeatTimer.Tick, AddressOf RepeatTimer_Tick
                _repeatTimer.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
