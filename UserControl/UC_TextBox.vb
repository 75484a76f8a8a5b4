Imports System.ComponentModel

''' <summary>
''' TextBox with the input-rule settings the designers set (numbers only, decimals, formatting, allowed characters,
''' required input, width/kana conversion and a clear button). The windows leave every rule off, so none is applied.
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
    <Description("【UserControl】入力内容を消すボタンを表示します。")>
    Public Property クリアボタンVisible As Boolean
End Class
