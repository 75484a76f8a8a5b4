' Holds the designer's disposal logic for this form together with the state its other parts share:
' sortable binding lists for grid rows, popup grids, context menus, tooltips, stored hash codes,
' cell sizing values, a drag source row, and a shared lock with a counter. Dispose releases the
' designer's component container first and then hands cleanup to the base form class.
Imports gTrackBar.gTrackBar_Audio
Imports System.ComponentModel
Imports BetterFolderBrowser
Imports Repository
Imports DataAccess
Imports System.Data.SqlClient
Imports SystemCommon
Imports WK.Libraries.BetterFolderBrowserNS
Imports WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser
Imports UserControl.UC_InfoList_Item
Imports TagLib
Imports TagLib.Mpeg
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no components, and disposing is
            ' False on the finalizer path, where other managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form still releases its own resources even if
            ' disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Public Const Title As String = "アートメドレー設定"

    Public lstArtMedleyAll As SortableBindingList(Of ET_アートメドレー設定)   'グリッドに既存のデータを反映するリスト
    Public lstArtMedleySel As SortableBindingList(Of ET_アートメドレー設定)   'グリッドに選択したデータから追加するリスト

    Public DgvSettingMusicMedley As New UserControl.UC_DataGridViewPopUp                                        'チェックボックス選択Form
    Public Dgvアートワーク選択リスト As New UserControl.UC_DataGridViewPopUp                                    'アートワークの選択Form
    Public FormContextMenuStripチェックボックス設定 As UserControl.UC_FormContextMenuStrip
    Public FormContextMenuStripContentsチェックボックス設定 As UC_FormContextMenuStripContents

    Public UC_ToolTip1 As New List(Of UserControl.UC_ToolTip)

    Private strToolTip1 As New System.Text.StringBuilder

    '******************************************************************************************************
    '  値の保持
    '******************************************************************************************************
    Private 前回HashCode_lstMusicList As Integer              'Form_UC_CheckBoxList からのアプローチ時に前回取得したHashCode一致しない場合、MusicList更新(初期化)するためのHashCode
    Private lstSelectedRows As List(Of Integer)
    Private lstSelectedRows前回 As List(Of Integer)
    Private 前回HashCode_lstFileTagArtWorks As Integer

    Private intDgvCellHeight As Integer
    Private intDgvCellWidth As Integer
    Private dblDgvCellWidth_縮小率 As Double
    Private bitmapアートワーク As Bitmap

    Public lblDgvSettingMusicMedley_CtrlRowTop1 As New UserControl.UC_Label
    Public btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル As New UserControl.UC_Button
    Public btnDgvSettingMusicMedley_CtrlRowTop1_設定 As New UserControl.UC_Button
    Public lstDataGridViewSetColClone As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)

    Public imgDgvアートワーク選択リスト_CtrlRowTop1_Close As New UserControl.UC_PictureBox
    Public lblDgvアートワーク選択リスト_CtrlRowTop1 As New UserControl.UC_Label
    Public Dgvアートワーク選択リスト_選択元RowIndex As Integer

    Private intDrag元RowIndex As Integer
    Private folderDialog As WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser

    ''' <summary>
    ''' Being Shared, this one lock object is common to every instance of the form, so all instances
    ''' synchronize on the same monitor rather than one each.
    ''' </summary>
    Private Shared syncLockObj_Merge_アートメドレー全曲リスト As New Object
    ''' <summary>
    ''' Shared as well, so the count starts at zero once per type load and is read and changed by
    ''' every instance of the form.
    ''' </summary>
    Private Shared threadCount_Merge_アートメドレー全曲リスト As Integer = 0

End Class
