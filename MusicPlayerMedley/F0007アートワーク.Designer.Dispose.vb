' Declares part of a form class: its grid columns, a public title constant, lists of artwork
' entries and file-tag artwork rows, references to the main form, a tag file, context menus,
' stored hash codes and a folder browser. Dispose releases the designer component container and
' then defers to the base class.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports Repository
Imports SystemCommon
Imports WK.Libraries.BetterFolderBrowserNS

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class F0007アートワーク
    Inherits UserControl.UC_Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents 編集中 As DataGridViewCheckBoxColumn
    Friend WithEvents アート追加 As DataGridViewButtonColumn
    Friend WithEvents 削除フラグ As DataGridViewCheckBoxColumn

#Region " 定数定義 "
    Public Const Title As String = "アートワーク"
#End Region

#Region " メンバー定数 "
    'データI/F
    Public lstArtWorkAll As SortableBindingList(Of ET_アートワーク)
    Public lstArtWorkSel As SortableBindingList(Of ET_アートワーク)
    Public lstFileTagArtWorks As List(Of MD_T_FileTagArtWorks)
    Public lstFileTagArtWorksAll As List(Of MD_T_FileTagArtWorks)
    Dim _MainForm As F0001ミュージックメイン
    Dim _FileTag As TagLib.File
    Dim _FormContextMenuStrip通知メッセージ As UserControl.UC_FormContextMenuStrip
    Dim _FormContextMenuStripContents通知メッセージ As UC_FormContextMenuStripContents
    Dim _FormContextMenuStrip_Popupアートワーク As UserControl.UC_FormContextMenuStrip
    Private 前回HashCode_lstMusicList As Integer
    Private 前回HashCode_lstFileTagArtWorks As Integer
    Private folderDialog As BetterFolderBrowser

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Dispose still runs even if disposing the components
        ' throws.
        Try
            ' When disposing is False, the managed components are left alone. A null container is
            ' skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
