' Button cell for a DataGridView that can be shown greyed out. When Enabled is False, Paint draws
' the requested background and border, then a disabled push button inset by the border widths,
' with any string value in grey text; otherwise the base cell paints normally. Editable sets
' TabStop and Enabled together, and Enabled also sets TabStop, so these flags stay equal unless
' TabStop is set on its own. Clone carries Editable, CanuseAnyTime and Enabled over to the copy.
Option Explicit On
Option Strict On
Public Class UC_DataGridViewButtonCell
    Inherits DataGridViewButtonCell

    Dim blnEnabled As Boolean
    Private blnTabstop As Boolean
    Dim blnEditable As Boolean = True
    Dim blnCanuseAnyTime As Boolean = False
    Dim strText As String = ""

    ''' <summary>
    ''' Enabled and Editable start True, while TabStop and CanuseAnyTime start False.
    ''' </summary>
    Sub New()
        blnEnabled = True
        blnEditable = True
    End Sub

    Public Property CanuseAnyTime() As Boolean
        Get
            Return blnCanuseAnyTime
        End Get
        Set(ByVal value As Boolean)
            blnCanuseAnyTime = value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return blnEnabled
        End Get
        Set(ByVal value As Boolean)
            blnEnabled = value
            TabStop = value
        End Set
    End Property

    Public Overrides Function Clone() As Object
        ' The cast relies on the base clone producing an instance of this class.
        Dim c As UC_DataGridViewButtonCell = CType(MyBase.Clone, UC_DataGridViewButtonCell)

        ' Editable and CanuseAnyTime are copied as fields; assigning Enabled also gives the copy's TabStop the same value.
        c.blnEditable = blnEditable
        c.blnCanuseAnyTime = blnCanuseAnyTime
        c.Enabled = Enabled
        Return c
    End Function

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, _
    ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, _
    ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, _
    ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
    ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        If blnEnabled = False Then
            ' Each part is painted only when paintParts asks for it, so a partial repaint of a
            ' disabled cell draws just those parts.
            If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                Dim cellBackground As New SolidBrush(cellStyle.BackColor)
                graphics.FillRectangle(cellBackground, cellBounds)
                cellBackground.Dispose()
            End If
            If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
                PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
            End If
            Dim buttonArea As Rectangle = cellBounds
            ' BorderWidths holds the left and top widths in X and Y, and the right and bottom
            ' widths in Width and Height. With widths 0, 0, 1, 1, a 100 by 22 cell at (0,0) gives
            ' a button at (0,0) that is 99 by 21.
            Dim buttonAdjustment As Rectangle = Me.BorderWidths(advancedBorderStyle)
            buttonArea.X += buttonAdjustment.X
            buttonArea.Y += buttonAdjustment.Y
            buttonArea.Height -= buttonAdjustment.Height
            buttonArea.Width -= buttonAdjustment.Width
            ButtonRenderer.DrawButton(graphics, buttonArea, Windows.Forms.VisualStyles.PushButtonState.Disabled)
            ' Only String values get text, so any other formatted value leaves the disabled button
            ' blank; the text uses the grid's font, not the cell style's.
            If TypeOf formattedValue Is String Then
                TextRenderer.DrawText(graphics, CStr(formattedValue), _
                    Me.DataGridView.Font, buttonArea, SystemColors.GrayText)
            End If
        Else
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, _
                elementState, value, formattedValue, errorText, _
                cellStyle, advancedBorderStyle, paintParts)
        End If
    End Sub

    ''' <summary>
    ''' Setting Editable to False also turns Enabled off, so the cell paints as disabled.
    ''' </summary>
    Public Property Editable() As Boolean
        Get
            Return blnEditable
        End Get
        Set(ByVal value As Boolean)
            blnEditable = value
            TabStop = value
            Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' MustInput always reads False and ignores assignments.
    ''' </summary>
    Public Property MustInput() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property TabStop() As Boolean
        Get
            Return blnTabstop
        End Get
        Set(ByVal value As Boolean)
            blnTabstop = value
        End Set
    End Property

End Class
