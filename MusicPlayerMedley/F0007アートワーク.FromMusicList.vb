' Fills the artwork grid from the rows selected in the music list. When the music list is active,
' the header and grid first take that list's row colors. The method keeps any row being edited,
' takes the selected row indexes in ascending order capped by the display limit, and returns False
' without rebuilding when the list's hash code and the capped selection match the previous pass.
' For each selected file still on disk it reads the tag pictures, joins them with all stored
' artwork through T_アートワーク.Find_アートワーク選曲リスト, merges, removes rows flagged deleted, binds the grid
' and renumbers. Option Compare Text makes string "=" checks such as those on the active list name
' and file paths case-insensitive.
Option Compare Text

Imports SystemCommon
Imports Repository
Imports System.IO

Partial Public Class F0007アートワーク
    Inherits UserControl.UC_Form

    Public Function SetData_アートワークリスト_From_MusicList(ByVal lstMusicList As SortableBindingList(Of ET_ミュージックリスト), ByVal SelectedRows As DataGridViewSelectedRowCollection) As Boolean

        If MainForm.アクティブリスト = "ミュージックリスト" Then
            lblアクティブリスト.Text = " 設定対象：ミュージックリスト"

            lblアクティブリスト.GradientBackColor1 = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor
            lblアクティブリスト.GradientBackColor2 = MainForm.frmDockミュージックリスト.dgvMusicList.DefaultCellStyle.BackColor
            pnl情報ヒント.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor

            dgvArtWork.DefaultCellStyle.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.DefaultCellStyle.BackColor
            dgvArtWork.AlternatingRowsDefaultCellStyle.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor
        End If

        ' Collects the new selection list; it stays empty unless both checks below pass.
        Dim lstArtWorks_選曲リスト = New SortableBindingList(Of ET_アートワーク)

        If IsNothing(lstArtWorkAll) = False Then
            If SelectedRows.Count > 0 Then


                Dim lstSelectedRows As List(Of Integer)

                ' A row being edited is carried over as the same object so it survives the
                ' rebuild; only the first such row is kept.
                If lstArtWorkSel.Where(Function(w) w.編集中 = True).Count > 0 Then
                    lstArtWorks_選曲リスト.Add(lstArtWorkSel.Where(Function(w) w.編集中 = True).FirstOrDefault())
                End If

                lstSelectedRows = New List(Of Integer)
                For intIndex As Integer = 0 To (SelectedRows.Count - 1)
                    lstSelectedRows.Add(SelectedRows(intIndex).Index)
                Next

                Dim dbl表示上限数 As Double
                ' Limit text that is not a number means no cap; with limit 2 and selected indexes
                ' 7, 3, 5 the result is 3, 5.
                If Not Double.TryParse(txtアートワーク表示上限数.Text, dbl表示上限数) Then dbl表示上限数 = Double.MaxValue
                lstSelectedRows = lstSelectedRows.OrderBy(Function(o) o).ToList().Select(Function(item, index) New With {.Item = item, .Index = index}).ToList.Where(Function(w) w.Index < dbl表示上限数).ToList.Select(Function(s) s.Item).ToList()

                ' The saved values are updated only after this check, so the next call compares
                ' against the last pass that did rebuild.
                If 前回HashCode_lstMusicList = lstMusicList.GetHashCode AndAlso lstSelectedRows.SequenceEqual(lstSelectedRows前回) Then
                    Return False
                End If

                前回HashCode_lstMusicList = lstMusicList.GetHashCode
                lstSelectedRows前回 = lstSelectedRows.DeepClone

                ' Grid row indexes are treated as positions in lstMusicList, so the grid order
                ' must match this list's order.
                lstMusicList = New SortableBindingList(Of ET_ミュージックリスト)(lstMusicList.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList.Where(Function(w, index) lstSelectedRows.Contains(index)).Select(Function(s) s.Item).ToList)

                ' Files missing on disk are dropped before any tag reading.
                lstMusicList = New SortableBindingList(Of ET_ミュージックリスト)(lstMusicList.Where(Function(w) File.Exists(w.フォルダファイル名)).ToList)

                Dim muti As ET_アートワーク = Nothing
                lstFileTagArtWorks = Nothing
                lstFileTagArtWorks = New List(Of MD_T_FileTagArtWorks)

                Dim 変わったデータ As MD_T_FileTagArtWorks = Nothing
                lstMusicList.ToList.ForEach(
                    Sub(data)
                        Try

                            変わったデータ = Nothing
                            ' Each picture in the file's tags is one row (アートINDEX = its position), so saved rows can be matched to them.
                            Using ft As TagLib.File = TagLib.File.Create(data.フォルダファイル名)
                                For j As Integer = 0 To ft.Tag.Pictures.Length - 1
                                    lstFileTagArtWorks.Add(New MD_T_FileTagArtWorks With {.ファイル名 = data.ファイル名, .フォルダパス = data.フォルダパス, .アートINDEX = j, .アートタイプ = CStr(CInt(ft.Tag.Pictures(j).Type)), .更新日時 = data.更新日時})
                                Next
                            End Using
                        Catch ex As Exception
                            ' A file whose tags cannot be read adds no further rows; pictures
                            ' added before the failure stay.
                            Exit Sub
                        Finally

                        End Try
                    End Sub)

                ' With no pictures found, a placeholder with アートINDEX -1 keeps dt_FileTag from
                ' being built from an empty list.
                If lstFileTagArtWorks.Count = 0 Then
                    変わったデータ = Nothing
                    変わったデータ = New MD_T_FileTagArtWorks
                    変わったデータ.ファイル名 = ""
                    変わったデータ.フォルダパス = ""
                    変わったデータ.アートINDEX = -1
                    変わったデータ.アートタイプ = CStr(0)
                    変わったデータ.更新日時 = ""
                    lstFileTagArtWorks.Add(変わったデータ)
                End If

                ' This placeholder carries 削除フラグ True, so the filter after the merge removes it
                ' again.
                If lstArtWorkAll.Count = 0 Then
                    muti = Nothing
                    muti = New ET_アートワーク
                    muti.ファイル名 = ""
                    muti.フォルダパス = ""
                    muti.アートID = -1
                    muti.アート番号 = -1
                    muti.アートINDEX = -1
                    muti.アートタイプ = CStr(0)
                    muti.編集中 = False
                    muti.削除フラグ = True
                    lstArtWorkAll.Add(muti)
                End If


                Dim dt_AllArtwork = CM_Utility.Convert_IListToDataTable(lstArtWorkAll, False)
                Dim dt_lstMusicList = CM_Utility.Convert_IListToDataTable(lstMusicList, False)
                Dim dt_FileTag = CM_Utility.Convert_IListToDataTable(lstFileTagArtWorks, False)
                ' The row being edited, kept above, stands in for its stored copy.
                Dim 編集行 As ET_アートワーク = lstArtWorks_選曲リスト.FirstOrDefault
                For Each artWork In T_アートワーク.Find_アートワーク選曲リスト(dt_lstMusicList, dt_FileTag, dt_AllArtwork, Nothing)
                    If Not IsNothing(編集行) AndAlso artWork.フォルダファイル名 = 編集行.フォルダファイル名 AndAlso artWork.アートID = 編集行.アートID Then Continue For
                    lstArtWorks_選曲リスト.Add(artWork)
                Next

                ' The second OrderBy is stable, so rows end up grouped by file path with pictures
                ' in アートINDEX order inside each file.
                lstArtWorkSel = New SortableBindingList(Of ET_アートワーク)(lstArtWorks_選曲リスト.OrderBy(Function(o) o.アートINDEX).OrderBy(Function(o) o.フォルダファイル名).ToList)
                Merge_アートワーク全曲リスト()
                ' After the merge, both lists drop rows flagged deleted, so the grid and the full
                ' list hold the same surviving rows.
                lstArtWorkSel = New SortableBindingList(Of ET_アートワーク)(lstArtWorkSel.Where(Function(w) w.削除フラグ = False).ToList)
                lstArtWorkAll = New SortableBindingList(Of ET_アートワーク)(lstArtWorkAll.Where(Function(w) w.削除フラグ = False).ToList)
                dgvArtWork.DataSource = lstArtWorkSel

                dgvArtWork.Refresh()
                GC.Collect()
                ' Renumbering runs after binding, on the rows now shown in the grid.
                Me.SetData_アートワーク選曲リスト_アート番号整列_全体()
            End If
        End If

        ' Also returns True when lstArtWorkAll is Nothing or no row is selected; then only the
        ' colors may have changed.
        Return True

    End Function

End Class
