' Supports the artwork form: nested constants name the rows of a table layout and give each row a
' height, one function issues the next art ID, and two routines renumber art numbers in the
' selected-artwork list. Text comparison mode makes the folder/file name match in the renumbering
' case-insensitive.
Option Compare Text

Imports WeifenLuo.WinFormsUI.Docking
Imports System.Data.SqlClient
Imports DataAccess
Imports System.Data
Imports Repository
Imports SystemCommon

Partial Public Class F0007アートワーク
    Inherits UserControl.UC_Form

    'UI連携ミュージック一覧_アートワーク紐づけEdit用


#Region "F0007アートワーク（Form）"

#Region "内部クラス"
    Public Class TableLayoutPanelBaseClass

        ''' <summary>
        ''' Each Index entry has a Height constant of the same name.
        ''' </summary>
        Public Enum Index
            インフォメーション
            アート画像一括設定
            アートワーク表示パフォーマンス設定
            アートワークリスト
        End Enum
        Public Structure Height
            Public Const インフォメーション As Single = 24
            Public Const アート画像一括設定 As Single = 36
            Public Const アートワーク表示パフォーマンス設定 As Single = 36
            Public Const アートワークリスト As Single = 56
        End Structure
    End Class

#End Region


#End Region

#Region "F002 アートワーク - 全体"

#Region "データ取得処理"
    Public Function GetData_アートID採番() As Integer
        ' Returns the larger maximum of the two lists plus one. For example, an all-list maximum
        ' of 10 and a selected maximum of 7 gives 11. The selected list must hold items, since Max
        ' throws on an empty sequence.
        If lstArtWorkAll.Count > 0 AndAlso lstArtWorkAll.Max(Function(s) s.アートID) > lstArtWorkSel.Max(Function(s) s.アートID) Then
            Return lstArtWorkAll.Max(Function(s) s.アートID) + 1
        Else
            Return lstArtWorkSel.Max(Function(s) s.アートID) + 1
        End If
    End Function

#End Region

#Region "更新処理"
    ''' <summary>
    ''' An iRow of -1 means the grid's current row. Every entry sharing that row's folder/file name
    ''' is numbered 1, 2, 3… in list order, so entries at indices 1, 4 and 6 become 1, 2 and 3.
    ''' </summary>
    Public Sub SetData_アートワーク選曲リスト_アート番号整列_対象フォルダファイル(Optional iRow As Integer = -1)

        ' A: アートワーク選択済みList<ET_アートワーク>に対してアート番号をSort⇒連番で設定
        If iRow = -1 Then
            iRow = dgvArtWork.CurrentRow.Index
        End If
        ' アートワーク選択済みList<ET_アートワーク>内で選択されているレコード位置が複数存在するケース用
        Dim icnt As Integer = 0
        ' 選択されている行の「フォルダファイル名」で該当箇所をListOrderByで返す。
        Dim con = lstArtWorkSel.
            Select(Function(item, index) New With {
                .Item = item, .Index = index
            }).ToList().
            Where(Function(s) s.Item.フォルダファイル名 = lstArtWorkSel(iRow).フォルダファイル名).ToList()
        con.OrderBy(Function(o) o.Index).ToList().
            ForEach(Sub(f)
                        icnt += 1
                        f.Item.アート番号 = icnt
                    End Sub
                )
    End Sub

    Public Sub SetData_アートワーク選曲リスト_アート番号整列_全体()

        ' A1: アートワーク選択済みList<ET_アートワーク>を一度DataTableに変換 ※SortKey 0001,0002アートID,アート番号コードで整列
        Dim dt As DataTable = CM_Utility.Convert_IListToDataTable(lstArtWorkSel, False)

        '「アートワーク選曲リスト_アート番号整列」Sort
        lstArtWorkSel = T_アートワーク.Find_アートワーク選曲リスト_アート番号整列(dt, Nothing)
        ' lstArtWorkSel now refers to the sorted result, so the grid must be bound again to show
        ' it.
        dgvArtWork.DataSource = lstArtWorkSel

        'lstArtWorkAllは更新処理結果反映済みのためList結合
        Merge_アートワーク全曲リスト()

        'Sortすると表示が乱れる事象の対応
        dgvArtWork.Refresh()
    End Sub

#End Region

#End Region


End Class
