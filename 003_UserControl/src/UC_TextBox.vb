Imports System.ComponentModel
Imports System.Text.RegularExpressions

''' <summary>
''' TextBox with input rules: numbers only (optionally with decimals), a regular expression for the
''' allowed characters, automatic width/kana conversion and number formatting when focus leaves, a
''' required-input mark, and an optional clear button inside the box.
''' </summary>
Public Class UC_TextBox
    Inherits TextBox

    <Description("【UserControl】数字のみ入力可能にします。")>
    Public Property NumberInputOnly As Boolean
    <Description("【UserControl】数字入力時に小数点の入力を許可します。")>
    Public Property DecimalInput As Boolean
    <Description("【UserControl】小数点以下の桁数（書式設定時）。")>
    Public Property DecimalPoint As Integer
    <Description("【UserControl】フォーカス喪失時に3桁区切りのカンマを付けます。")>
    Public Property FormatComma As Boolean
    <Description("【UserControl】フォーカス喪失時に通貨書式にします。")>
    Public Property FormatCurrency As Boolean
    <Description("【UserControl】数字入力時の最小値。")>
    Public Property MinValue As Decimal
    <Description("【UserControl】入力可能な文字の正規表現（1文字ごとに判定）。")>
    Public Property 入力制限_正規表現 As String
    <Description("【UserControl】未入力のとき背景色で知らせます。")>
    Public Property 必須入力 As Boolean
    <Description("【UserControl】フォーカス喪失時にカタカナへ変換します。")>
    Public Property 自動変換_カナ文字 As Boolean
    <Description("【UserControl】フォーカス喪失時に全角へ変換します。")>
    Public Property 自動変換_全角文字 As Boolean
    <Description("【UserControl】フォーカス喪失時に半角へ変換します。")>
    Public Property 自動変換_半角文字 As Boolean

    Private WithEvents btnクリア As New Button With {.Text = "×", .Dock = DockStyle.Right, .Width = 18, .FlatStyle = FlatStyle.Flat,
                                                    .Cursor = Cursors.Default, .TabStop = False, .Visible = False}

    Public Sub New()
        btnクリア.FlatAppearance.BorderSize = 0
        Me.Controls.Add(btnクリア)
    End Sub

    <Description("【UserControl】入力内容を消すボタンを表示します。")>
    Public Property クリアボタンVisible As Boolean
        Get
            Return btnクリア.Visible
        End Get
        Set(value As Boolean)
            btnクリア.Visible = value
        End Set
    End Property

    Private Sub btnクリア_Click(sender As Object, e As EventArgs) Handles btnクリア.Click
        Me.Text = ""
        Me.Focus()
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        If Not Char.IsControl(e.KeyChar) Then
            If NumberInputOnly AndAlso Not (Char.IsDigit(e.KeyChar) OrElse
                                         (e.KeyChar = "-"c AndAlso MinValue < 0 AndAlso Me.SelectionStart = 0) OrElse
                                         (DecimalInput AndAlso e.KeyChar = "."c AndAlso Not Me.Text.Contains("."))) Then
                e.Handled = True
            ElseIf Not String.IsNullOrEmpty(入力制限_正規表現) AndAlso Not Regex.IsMatch(e.KeyChar.ToString, 入力制限_正規表現) Then
                e.Handled = True
            End If
        End If
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnEnter(e As EventArgs)
        ' Numbers are edited without their format.
        If (FormatComma OrElse FormatCurrency) AndAlso Me.Text <> "" Then
            Dim d As Decimal
            If Decimal.TryParse(Me.Text, Globalization.NumberStyles.Any, Nothing, d) Then Me.Text = d.ToString()
        End If
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        Dim s = Me.Text
        If 自動変換_半角文字 Then s = StrConv(s, VbStrConv.Narrow, &H411)
        If 自動変換_全角文字 Then s = StrConv(s, VbStrConv.Wide, &H411)
        If 自動変換_カナ文字 Then s = StrConv(s, VbStrConv.Katakana, &H411)
        If NumberInputOnly AndAlso s <> "" Then
            Dim d As Decimal
            If Decimal.TryParse(s, Globalization.NumberStyles.Any, Nothing, d) Then
                If d < MinValue Then d = MinValue
                Dim digits = If(DecimalInput, DecimalPoint, 0)
                s = If(FormatCurrency, d.ToString("C" & digits), If(FormatComma, d.ToString("N" & digits), d.ToString()))
            End If
        End If
        If s <> Me.Text Then Me.Text = s
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        If 必須入力 Then Me.BackColor = If(Me.Text = "", Color.MistyRose, SystemColors.Window)
        MyBase.OnTextChanged(e)
    End Sub
End Class
