' Holds the designer-generated part of a form class that derives from UC_Form. It releases the
' form's component container when the form is disposed, and declares the form's grid columns, a
' title constant and two sortable binding lists of medley entries. It also declares four context
' menu strips, each paired with a contents object, plus one lock object and one counter that all
' instances share.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text
Imports DataAccess
Imports Repository
Imports SystemCommon

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' Components are released only on explicit disposal, and only when the container
            ' exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents フェードアウトフラグ As DataGridViewCheckBoxColumn
    Friend WithEvents 再生開始遅延 As DataGridViewComboBoxColumn
    Friend WithEvents 再生速度 As UserControl.UC_DataGridViewNumericUpDownColumn
    Friend WithEvents メドレー追加 As DataGridViewButtonColumn
    Friend WithEvents 編集中 As DataGridViewCheckBoxColumn

    Public Const Title As String = "ミュージックメドレー設定"

    ''' <summary> ミュージック全曲リスト(全マージリスト)</summary>
    Public lstMusicMedleyAll As SortableBindingList(Of ET_ミュージックメドレー設定)
    ''' <summary>
    ''' Has the same element type as the full list above.
    ''' </summary>
    Public lstMusicMedleySel As SortableBindingList(Of ET_ミュージックメドレー設定)

    Public FormContextMenuStrip通知メッセージ As UserControl.UC_FormContextMenuStrip
    Public FormContextMenuStripContents通知メッセージ As UC_FormContextMenuStripContents

    Public FormContextMenuStrip再生開始遅延 As UserControl.UC_FormContextMenuStrip
    Public FormContextMenuStripContents再生開始遅延 As UC_FormContextMenuStripContents

    Public FormContextMenuStrip速度設定 As UserControl.UC_FormContextMenuStrip
    Public FormContextMenuStripContents速度設定 As UC_FormContextMenuStripContents

    Public FormContextMenuStripチェックボックス設定 As UserControl.UC_FormContextMenuStrip
    Public FormContextMenuStripContentsチェックボックス設定 As UC_FormContextMenuStripContents

    ''' <summary>
    ''' These are Shared, so every instance of the form uses one lock object and one counter, which
    ''' starts at zero.
    ''' </summary>
    Private Shared syncLockObj_Merge_ミュージックメドレー全曲リスト As New Object()
    Private Shared threadCount_Merge_ミュージックメドレー全曲リスト As Integer = 0

End Class
