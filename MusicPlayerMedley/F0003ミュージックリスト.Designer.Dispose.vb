' Declares part of the music list form: its context-menu items, a play-count grid column, and
' public fields for the folder list and popup menus. It also overrides Dispose to release the
' designer's component container. The container is released only when disposing is true, and the
' base form's cleanup runs in every case.
Imports System.Data.SqlClient
Imports System.Text
Imports Repository
Imports UserControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class F0003ミュージックリスト
    Inherits UC_Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to these controls' events, and assigning
    ''' a new object to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents tsmi歌詞データファイル出力 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsmiランダム化 As ToolStripMenuItem
    Friend WithEvents tsmiランダムリスト表示 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmiプレイリストへ追加 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsmiミュージックリスト削除 As ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents 再生数 As DataGridViewTextBoxColumn
    Friend WithEvents tsmiファイル名をタイトルへ設定 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator

    'T_ミュージック


    'T_ミュージックフォルダ
    'M_グリッド列設定（ヘッダー固定化）

    'フォルダ選択コンボボックス用
    Public lstMusicDir As SystemCommon.SortableBindingList(Of ET_ミュージックフォルダ)
    'フォルダ情報取得用

    '全曲リスト用
    'フォルダファイル用




    'フォルダ変更ポップアップ
    Public DgvSettingMusicList As New UC_DataGridViewPopUp
    Private strToolTip1 As New System.Text.StringBuilder

    '行移動ポップアップ

    'タグ設定ポップアップ
    Public FormContextMenuStripファイルタグ設定 As UC_FormContextMenuStrip
    ''' <summary>
    ''' Each popup pairs a menu-strip host with its contents object; both stay Nothing until
    ''' assigned.
    ''' </summary>
    Public FormContextMenuStripContentsファイルタグ設定 As UC_FormContextMenuStripContents

    '再生数設定
    Public FormContextMenuStrip再生数設定 As UC_FormContextMenuStrip
    Public FormContextMenuStripContents再生数設定 As UC_FormContextMenuStripContents

    '機能解除フラグ

    'グリッド表示列位置（クローン）

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing when the designer added no components, and disposing is False
            ' on the finalizer path, where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes the base form's cleanup run even if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
