' Draws a border over a standard ComboBox. After the base window procedure handles each WM_PAINT
' message, the control draws a rectangle around its client area, using BorderColor, BorderWidth
' and BorderStyle for all four sides. BorderStyle defaults to None, so no border shows until a
' caller or the designer changes it. The three properties only store values, and a new value shows
' on the next WM_PAINT.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Public Class UC_ComboBox
    Inherits System.Windows.Forms.ComboBox
    Const WM_PAINT As Integer = &HF
    Private _BorderColor As Color = SystemColors.ControlText
    Private _BorderStyle As ButtonBorderStyle = ButtonBorderStyle.None
    Private _BorderWidth As Integer = 1
    Dim strCodeKey As String

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base call comes first so that its painting is finished before the border is drawn on
        ' top of it.
        MyBase.WndProc(m)
        Select Case m.Msg
            Case WM_PAINT
                DrawRectangle()
        End Select
    End Sub

    ' 四角い枠を描く 
    Private Sub DrawRectangle()
        ' Any exception from creating the Graphics or drawing is discarded, which leaves only the
        ' base painting.
        Try
            Using g As Graphics = Me.CreateGraphics()
            ControlPaint.DrawBorder(g, _
                                    Me.ClientRectangle, _
                                    BorderColor, BorderWidth, _
                                    BorderStyle, _
                                    BorderColor, BorderWidth, _
                                    BorderStyle, _
                                    BorderColor, BorderWidth, _
                                    BorderStyle, _
                                    BorderColor, BorderWidth, _
                                    BorderStyle)
            End Using
        Catch

        End Try
    End Sub

    <System.ComponentModel.Category("表示")> _
    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property

    <System.ComponentModel.Category("表示")> _
    Public Property BorderStyle() As ButtonBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As ButtonBorderStyle)
            _BorderStyle = value
        End Set
    End Property

    <System.ComponentModel.Category("表示")> _
    Public Property BorderWidth() As Integer
        Get
            Return _BorderWidth
        End Get
        Set(ByVal value As Integer)
            ' Width is kept within 0 to 3: -2 becomes 1, 5 becomes 3, and 0 stays 0.
            If value < 0 Then value = 1
            If value > 3 Then value = 3
            _BorderWidth = value
        End Set
    End Property

End Class
