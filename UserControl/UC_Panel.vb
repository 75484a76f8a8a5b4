''' <summary>
''' A user control that draws a one-pixel border in a settable colour around its client area and
''' fully repaints whenever it is resized.
''' </summary>
Public Class UC_Panel
    Dim _borderColor As Color = Color.Black
    Public Property BorderColor() As Color
        Get
            Return _borderColor
        End Get
        Set(ByVal borderColorParameter As Color)
            ' Setting the colour does not trigger a repaint, so the new colour appears at the next
            ' paint.
            _borderColor = borderColorParameter
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Subtracting one keeps the lines inside the area; a width of 100 puts the right edge at x
        ' 99.
        Dim borderWidth As Integer = ClientRectangle.Right - 1
        Dim borderHeigth As Integer = Me.ClientRectangle.Bottom - 1
        Dim mypen As Pen = New Pen(_borderColor)
        Dim g As Graphics = Me.CreateGraphics()

        'top line
        g.DrawLine(mypen, 0, 0, borderWidth, 0)

        'left line
        g.DrawLine(mypen, 0, 0, 0, borderHeigth)

        'right line
        g.DrawLine(mypen, borderWidth, 0, borderWidth, borderHeigth)

        'bottom
        g.DrawLine(mypen, 0, borderHeigth, borderWidth, borderHeigth)

        mypen.Dispose()
        g.Dispose()
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        ' Forces an immediate full redraw so the border follows the new edges.
        Me.Refresh()
        MyBase.OnSizeChanged(e)
    End Sub
End Class
