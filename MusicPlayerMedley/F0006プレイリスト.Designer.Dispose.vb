' Declares the disposal logic and the member fields of the playlist form, a partial class built on
' UC_Form. Dispose releases the designer component container before handing off to the base form.
' The fields hold grid columns, menu items, data-access and repository objects, two sortable lists
' of ET_ミュージックリスト, and the popup controls used for grid and context-menu settings.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports System.Text
Imports DataAccess
Imports Repository
Imports SystemCommon
Imports UserControl

Partial Public Class F0006プレイリスト
    Inherits UserControl.UC_Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees that the base Dispose runs even if releasing the components throws.
        Try
            ' Components are released only on an explicit dispose (disposing True), and only when
            ' a container has been created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these columns and menu items through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents トラック番号 As DataGridViewTextBoxColumn
    Friend WithEvents 年 As DataGridViewTextBoxColumn
    Friend WithEvents コメント As DataGridViewTextBoxColumn
    Friend WithEvents コーデック As DataGridViewTextBoxColumn
    Friend WithEvents 周波数 As DataGridViewTextBoxColumn
    Friend WithEvents ファイル状態区分 As DataGridViewTextBoxColumn
    Friend WithEvents ファイル状態表示 As DataGridViewImageColumn
    Friend WithEvents ランダム値 As DataGridViewTextBoxColumn
    Friend WithEvents 並び順標準 As DataGridViewTextBoxColumn
    Friend WithEvents 並び順 As DataGridViewTextBoxColumn
    Friend WithEvents tsmiヘッダソート As ToolStripMenuItem
    Friend WithEvents tsmi次に再生 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsmi再生 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents tsmiランダム化 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents tsmi行Noコピー As ToolStripMenuItem
    Friend WithEvents tsmi行移動 As ToolStripMenuItem
    Friend WithEvents 再生数 As DataGridViewTextBoxColumn

#Region "宣言"
    Public Const Title As String = "プレイリスト"
#Region "DA"
    ''' <summary>
    ''' Field initializers create the data-access and repository objects once for each form
    ''' instance, when the form is constructed.
    ''' </summary>
    Private DA_SQLServer As New DA_SQLServer
#End Region

#Region "RP"
    Private T_プレイリスト As New RP_T_プレイリスト
    Private M_グリッド列設定 As New RP_M_グリッド列設定
    Private T_AutoComplete As New RP_T_AutoComplete
#End Region

#Region "変数"
    ''' <summary>
    ''' Both lists are declared without New, so they stay Nothing until they are assigned, and code
    ''' that reads them must allow for that.
    ''' </summary>
    Public lstPlayListAll As SortableBindingList(Of ET_ミュージックリスト)
    Public lstPlayListSel As SortableBindingList(Of ET_ミュージックリスト)
    Public Property MainForm As F0001ミュージックメイン

    'グリッド選択行キー
    Public Property グリッド選択行キー As New Dictionary(Of String, String)

    Public WithEvents AutoCompleteプレイリスト名 As New UC_AutoComplete
#End Region

#Region "メンバー宣言(コンテキストメニューテスト)"
    Public DgvSettingPlayList As New UC_DataGridViewPopUp

    ''' <summary>
    ''' These menu strips and contents start as Nothing, unlike the popup, label and buttons around
    ''' them, which are created with New.
    ''' </summary>
    Public FormContextMenuStrip行移動設定 As UC_FormContextMenuStrip
    Public FormContextMenuStripContents行移動設定 As UC_FormContextMenuStripContents

    Public FormContextMenuStrip再生数設定 As UC_FormContextMenuStrip
    Public FormContextMenuStripContents再生数設定 As UC_FormContextMenuStripContents

    Private strToolTip1 As New System.Text.StringBuilder

    Public lblDgvSettingPlayList_CtrlRowTop1 As New UC_Label
    Public btnDgvSettingPlayList_CtrlRowTop1_キャンセル As New UC_Button
    Public btnDgvSettingPlayList_CtrlRowTop1_設定 As New UC_Button

    Public lstDataGridViewSetColClone As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
#End Region
#End Region

End Class
