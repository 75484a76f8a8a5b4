' Manages the artwork grid of this docked form, which is bound to the selection list
' lstArtWorkSel, and keeps the all-songs list lstArtWorkAll in step with it through
' Merge_アートワーク全曲リスト after every edit, add or delete. Editing a cell flags every row of the same
' audio file while the edit lasts. Adding copies the current row as an entry with ID and tag index
' -1. Deleting removes the entry from both lists and rewrites the file's tags without that picture
' using TagLib. Option Compare Text makes every = and <> on strings here case-insensitive,
' including file-name matching.
Option Compare Text
Option Explicit On

Imports TagLib
Imports WeifenLuo.WinFormsUI.Docking
Imports WK.Libraries.BetterFolderBrowserNS
Imports Repository
Imports SystemCommon

Imports PRJLNCM = SystemCommon.CM_ProjectLibraryNameConst

Partial Public Class F0007アートワーク
    Inherits UserControl.UC_Form

#Region "クラス定数 帳票タイトル "
#End Region

#Region " クラス変数 "
#End Region


    ''' <summary>
    ''' EventHandler dgvArtWork.CellBeginEdit
    ''' </summary>
    ''' <param name="sender">イベント発生sender</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub dgvArtWork_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvArtWork.CellBeginEdit
        ' Gathers every selection row with the same folder-file name as the edited row, so all
        ' artwork entries of one audio file are flagged together; e.RowIndex is used directly as a
        ' position in lstArtWorkSel, so grid rows and list positions must line up.
        Dim lst本体アートワーク利用確認用DT = (From rows In lstArtWorkSel
                                                Where rows.フォルダファイル名 = lstArtWorkSel(e.RowIndex).フォルダファイル名
                                                    ).ToList

        lst本体アートワーク利用確認用DT.ForEach(Sub(s) s.編集中 = True)
        ' Repaints so any drawing that depends on the 編集中 flag is redone at once.
        dgvArtWork.Refresh()
    End Sub

    ''' <summary>
    ''' EventHandler dgvArtWork.EditingControlShowing
    ''' </summary>
    Private Sub dgvArtWork_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvArtWork.EditingControlShowing
        ' Mono's combo cell opens on its first item: the TYPE combo (the only editable cell) shows the cell's type.
        CType(e.Control, ComboBox).SelectedValue = dgvArtWork.CurrentCell.Value
    End Sub

    ''' <summary>
    ''' EventHandler dgvArtWork.CellEndEdit
    ''' </summary>
    ''' <param name="sender">イベント発生sender</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub dgvArtWork_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvArtWork.CellEndEdit
        ' Same lookup as at edit start, so exactly the rows flagged there are cleared.
        Dim lst本体アートワーク利用確認用DT = (From rows In lstArtWorkSel
                                                Where rows.フォルダファイル名 = lstArtWorkSel(e.RowIndex).フォルダファイル名
                                                    ).ToList

        lst本体アートワーク利用確認用DT.ForEach(Sub(s) s.編集中 = False)
        ' Mono's combo cell stores the chosen caption (for example "4：BackCover"): the text before "：" is the type.
        lstArtWorkSel(e.RowIndex).アートタイプ = Split(lstArtWorkSel(e.RowIndex).アートタイプ, "：")(0)
        ' Pushes the new type into the all-songs list before the repaint; only rows already in the
        ' tags (アートINDEX not -1) or marked deleted take part in the merge.
        Merge_アートワーク全曲リスト()
        dgvArtWork.Refresh()

    End Sub


    ''' <summary>
    ''' dgvソート後処理
    ''' </summary>
    ''' <param name="sender">イベント発生sender</param>
    ''' <param name="e">イベント情報</param>
    Private Sub dgvArtWork_Sorted(sender As Object, e As EventArgs) Handles dgvArtWork.Sorted
        '再表示
        SetData_選択行の復元()
    End Sub

    ''' <summary>
    ''' dgv 選択行の復元
    ''' </summary>
    ''' <remarks>ソート終了後の復元対応　ちらつき回避のための位置反転</remarks>
    Public Sub SetData_選択行の復元(Optional ByVal iRow指定行 As Integer = -1, Optional ByVal iCol指定列 As Integer = -1)

        ' A given row replaces the stored key with that row's file name and art ID; with the
        ' default -1 the key saved earlier is reused, which is how a re-sort finds its row again.
        If Not iRow指定行 = -1 Then
            グリッド選択行キー("フォルダファイル名") = CStr(dgvArtWork.DataSource(iRow指定行).フォルダファイル名)
            グリッド選択行キー("アートID") = CStr(dgvArtWork.DataSource(iRow指定行).アートID)

        End If

        ' Column -1 keeps the current column, so a current cell must exist here.
        If iCol指定列 = -1 Then
            iCol指定列 = dgvArtWork.CurrentCell.ColumnIndex
        End If

        ' Nothing has been stored yet, so there is no row to restore.
        If グリッド選択行キー.Count = 0 Then Exit Sub
        Dim lstTmp As SortableBindingList(Of Repository.ET_アートワーク) = dgvArtWork.DataSource
        For i As Integer = 0 To lstTmp.Count - 1
            ' A row matches only on both file name and art ID; the ID is kept as text and turned
            ' back with CDbl, so key "3" matches ID 3.0. The loop does not stop at a match, so if
            ' several rows match, the last one becomes current.
            If lstTmp(i).フォルダファイル名 = グリッド選択行キー("フォルダファイル名") _
            AndAlso DirectCast(lstTmp(i), Repository.MD_T_アートワーク).アートID = CDbl(グリッド選択行キー("アートID")) Then '既存データの場合
                dgvArtWork.CurrentCell = dgvArtWork.Rows(i).Cells(iCol指定列)
            End If
        Next
    End Sub

    ''' <summary>
    ''' アートワーク_全曲リスト整理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Merge_アートワーク全曲リスト()

        ' A lone entry with an empty ファイル名 is a placeholder and is filtered out, leaving an empty
        ' list before the merge.
        If lstArtWorkAll.Count = 1 AndAlso DirectCast(lstArtWorkAll(0), Repository.MD_T_アートワーク).ファイル名 = "" Then
            lstArtWorkAll = New SortableBindingList(Of ET_アートワーク)(
                            (From ET In lstArtWorkAll
                                Where DirectCast(ET, Repository.MD_T_アートワーク).ファイル名 <> ""
                            ).ToList
                        )
        End If

        ' The target is the whole all-songs list; the source holds only selection rows already
        ' written to a file (アートINDEX not -1) or flagged 削除フラグ, so freshly added rows are left
        ' out.
        Dim dt_Tarket_based_on As DataTable
        Dim dt_Source_merged As DataTable

        '接続開始
        dt_Tarket_based_on = SystemCommon.CM_Utility.Convert_IListToDataTable(lstArtWorkAll, False)
        dt_Source_merged = SystemCommon.CM_Utility.Convert_IListToDataTable(
                            (From ET In lstArtWorkSel
                                Where DirectCast(ET, Repository.MD_T_アートワーク).アートINDEX <> -1 Or ET.削除フラグ = True
                            ).ToList, False
                        )

        ' Duplicate selection rows are only logged; the merge still runs.
        If lstArtWorkSel.Distinct().Count() <> lstArtWorkSel.Count Then
            CM_Log.WriteFormat("[ ERROR ]", "TODO: 20211229 UC_DataGridView で、ドラッグアンドドロップ重複回避すれば重複はできないはず")
        End If

        ' With no source rows, lstArtWorkAll keeps its current content after the placeholder trim.
        If dt_Source_merged.Rows.Count > 0 Then

            lstArtWorkAll = SystemCommon.CM_Utility.DeepCopy_Entity(DirectCast(T_アートワーク.Find_アートワーク全曲リスト_Merge(dt_Tarket_based_on, dt_Source_merged, Nothing), IList(Of ET_アートワーク)))

        End If

    End Sub

    ''' <summary>
    ''' メドレー設定リスト選択行の追加処理
    ''' </summary>
    ''' <remarks>先頭選択行複製 結合により追加する</remarks>
    Public Sub AddRow_アート追加()
        Dim i選択行INDEX As Integer

        ' Merging first brings pending edits into the all-songs list before the current row index
        ' is read; a current row must exist.
        Merge_アートワーク全曲リスト()
        i選択行INDEX = dgvArtWork.CurrentRow.Index

        ' The new entry copies file name, folder and art number from the current row; ID and tag
        ' index -1 mark it as not yet written to the file's tags, and its type comes from the Key
        ' of the default-type combo.
        Dim en As ET_アートワーク = New ET_アートワーク
        DirectCast(en, Repository.MD_T_アートワーク).ファイル名 = DirectCast(lstArtWorkSel(i選択行INDEX), Repository.MD_T_アートワーク).ファイル名
        DirectCast(en, Repository.MD_T_アートワーク).フォルダパス = DirectCast(lstArtWorkSel(i選択行INDEX), Repository.MD_T_アートワーク).フォルダパス
        DirectCast(en, Repository.MD_T_アートワーク).アートID = CType(-1, Double)
        DirectCast(en, Repository.MD_T_アートワーク).アート番号 = DirectCast(lstArtWorkSel(i選択行INDEX), Repository.MD_T_アートワーク).アート番号
        DirectCast(en, Repository.MD_T_アートワーク).アートINDEX = -1
        DirectCast(en, Repository.MD_T_アートワーク).アートタイプ = CStr(tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.SelectedItem.Key)

        ' Checks whether any row follows the current one: with 3 rows and current index 1, index 2
        ' exists, so the entry goes in at position 2; with current index 2 it is appended.
        If (From x In lstArtWorkSel.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList
            Where x.Index > i選択行INDEX
            ).ToList.Count > 0 Then
            lstArtWorkSel.Insert(i選択行INDEX + 1, en)
        Else
            lstArtWorkSel.Add(en)
        End If

        SetData_アートワーク選曲リスト_アート番号整列_対象フォルダファイル(-1)

        Merge_アートワーク全曲リスト()
        ' Rebinding makes the grid show the list with the inserted row.
        dgvArtWork.DataSource = lstArtWorkSel

    End Sub

    Private Sub tsmiアートワーク削除_Click(sender As Object, e As EventArgs) Handles tsmiアートワーク削除.Click
        ' The context-menu item and the Delete key share one delete path.
        RowDelete_メドレー設定リスト選択行削除()
    End Sub

    ''' <summary>
    ''' EventHandler dgvArtWork.KeyDown
    ''' </summary>
    ''' <remarks>削除追加</remarks>
    Private Sub dgvArtWork_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgvArtWork.KeyDown

        Select Case e.KeyCode

            '削除キー
            Case Keys.Delete
                ' Marking the key handled stops the grid's own Delete processing.
                e.Handled = True
                RowDelete_メドレー設定リスト選択行削除()

        End Select

    End Sub

    ''' <summary>
    ''' メドレー設定リスト選択行の削除処理
    ''' </summary>
    Public Sub RowDelete_メドレー設定リスト選択行削除()
        Dim lstIndex As New List(Of Integer)

        ' While the artwork save flag is False, deletion does nothing, not even prompting.
        If bln機能解除フラグ_アートワーク保存機能 = False Then Exit Sub

        'グリッドでの複数行選択の場合
        If dgvArtWork.SelectedRows.Count > 0 Then

            ' One confirmation covers all selected rows; Cancel leaves everything unchanged.
            Dim ret As MsgBoxResult =
                MsgBox("アートワークリストより選択された「アートワーク」を削除します。" & vbNewLine, vbOKCancel + MsgBoxStyle.Question, "アートワークリストより選択された「アートワーク」を削除")
            If ret = MsgBoxResult.Cancel Then Exit Sub

            For i As Integer = 0 To dgvArtWork.SelectedRows.Count - 1
                lstIndex.Add(dgvArtWork.SelectedRows(i).Index)
            Next

        Else

            ' Without whole-row selection nothing is deleted; selected cells alone do not count.
            Exit Sub

        End If

        'Indx の 降順 並び替え
        lstIndex = (From n In lstIndex Order By n Descending).ToList

        ' Indexes run highest first, so removing a row never shifts rows still waiting: with rows
        ' 1 and 4 selected, removing 4 first leaves 1 valid.
        For Each index As Integer In lstIndex


            ' Finds the first row with the same file and art ID as the selected one, normally the
            ' selected row itself.
            For i As Integer = 0 To lstArtWorkSel.Count - 1
                If lstArtWorkSel(i).フォルダファイル名 = lstArtWorkSel(index).フォルダファイル名 _
                AndAlso DirectCast(lstArtWorkSel(i), Repository.MD_T_アートワーク).アートID = DirectCast(lstArtWorkSel(index), Repository.MD_T_アートワーク).アートID Then

                    ' Only the first matching all-songs entry is removed; the file's tags are
                    ' handled below.
                    For j As Integer = 0 To lstArtWorkAll.Count - 1
                        If lstArtWorkAll(j).フォルダファイル名 = lstArtWorkSel(index).フォルダファイル名 _
                        AndAlso DirectCast(lstArtWorkAll(j), Repository.MD_T_アートワーク).アートID = DirectCast(lstArtWorkSel(index), Repository.MD_T_アートワーク).アートID Then
                            lstArtWorkAll.RemoveAt(j)
                            'ファイルから削除処理は下コード＊）に委ねる
                            Exit For
                        End If
                    Next

                    ' アートワーク 更新処理の追加
                    Try

                        ''タグクリア処理 
                        ''❶ インスタンスの作成
                        FileTag = Nothing
                        FileTag = TagLib.File.Create(lstArtWorkSel(i).フォルダファイル名)

                        ''❷一時 タグの インスタンス生成
                        Dim oTmpTag As TagLib.Tag
                        ' An empty ID3v2 tag holds a copy of the text fields while the file's tags
                        ' are stripped.
                        oTmpTag = New TagLib.Id3v2.Tag

                        ''一時タグ情報退避
                        Dim lstTmpTagが保持データ As List(Of TagLib.Id3v2.AttachmentFrame)
                        lstTmpTagが保持データ = New List(Of TagLib.Id3v2.AttachmentFrame)

                        ' Keeps every picture except the one at this row's アートINDEX: with pictures
                        ' 0 to 2 and index 1, pictures 0 and 2 are kept; a row with index -1 keeps
                        ' them all.
                        For j As Integer = 0 To FileTag.Tag.Pictures.Length - 1
                            If Not j = DirectCast(lstArtWorkSel(i), Repository.MD_T_アートワーク).アートINDEX Then
                                lstTmpTagが保持データ.Add(DirectCast(FileTag.Tag.Pictures(j), TagLib.Id3v2.AttachmentFrame))
                            End If
                        Next

                        ' Order matters: copy the tags aside, strip and save, dispose, reopen,
                        ' copy back, then set the pictures, so the kept list replaces whatever the
                        ' copy brings over.
                        Try
                            ' タグクリア　問題なし ok!!!!!!!!!!!! \(^_^)/
                            FileTag.Tag.CopyTo(oTmpTag, True)

                            'タグ情報を一端全削除
                            FileTag.RemoveTags(TagLib.TagTypes.AllTags)
                            FileTag.Save()

                            ' The first instance is released before the file is opened again.
                            FileTag.Dispose()

                            '再度インスタンス作成
                            Dim oWkFileTag As File
                            oWkFileTag = TagLib.File.Create(lstArtWorkSel(i).フォルダファイル名)

                            'バックアップしたタグ情報を書き戻し
                            oTmpTag.CopyTo(oWkFileTag.Tag, True)

                            'オブジェクトを書き戻し
                            oWkFileTag.Tag.Pictures = lstTmpTagが保持データ.ToArray

                            oWkFileTag.Save()

                            oWkFileTag.Dispose()

                        Catch ex As Exception
                            ' A failed rewrite is logged and shown, but the row is still removed
                            ' from the lists below.
                            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                            MsgBox(ex.ToString())
                        End Try

                        'リストにアートワークを作成
                        Dim bmSetTanble As Bitmap
                        bmSetTanble = lstArtWorkSel(i).アートワーク

                    Catch ex As Exception
                        CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                        MsgBox(ex.ToString())
                    End Try

                    'メドレー設定リストから削除
                    Dim SameKey = lstArtWorkSel(i).フォルダファイル名
                    ' File key and tag index are read before RemoveAt, while the row still exists.
                    Dim 削除アートINDEX = DirectCast(lstArtWorkSel(i), Repository.MD_T_アートワーク).アートINDEX
                    lstArtWorkSel.RemoveAt(i)

                    ' Every remaining row of the same file, wherever it sits, has its アート番号
                    ' lowered by one.
                    lstArtWorkSel.Where(
                        Function(e)
                            Return e.フォルダファイル名 = SameKey
                        End Function
                    ).ToList().ForEach(
                        Sub(e)
                            e.アート番号 = CType(CType(e.アート番号, Int64) - 1, Int64)
                            ' The pictures after the removed one moved up by one in the file's tags.
                            If 削除アートINDEX <> -1 AndAlso e.アートINDEX > 削除アートINDEX Then e.アートINDEX -= 1
                        End Sub
                    )

                    ' Stops after one match, so each selected index removes exactly one row.
                    Exit For

                End If

            Next

        Next

        '基本的にはリストの行を取除いているため、再設定は不要のはず
        dgvArtWork.DataSource = lstArtWorkSel

        'アートワークセクションの 幅・位置補整
        SetData_アートワーク選曲リスト_アート番号整列_全体()

        'アートワーク全曲リスト 選択リスト 一致抽出対応
        Merge_アートワーク全曲リスト()

        UpDate_メドレー設定(False)

    End Sub

    ''' <summary>
    ''' メドレー設定パネル上限数設定リセットボタン EventHandler btn標準値.Click
    ''' </summary>
    ''' <param name="sender">イベント発生sender</param>
    ''' <param name="e">イベント情報</param>
    Private Sub btn標準値_Click(sender As Object, e As EventArgs) Handles btn標準値.Click
        ' Resets the display limit to the standard value 100.
        Me.txtアートワーク表示上限数.Text = CType(100, String)

    End Sub

    ''' <summary>
    ''' メドレー設定パネル上限数設定リセットボタン　EventHandler btn最高値.Click
    ''' </summary>
    ''' <param name="sender">イベント発生sender</param>
    ''' <param name="e">イベント情報</param>
    Private Sub btn最高値_Click(sender As Object, e As EventArgs) Handles btn最高値.Click
        ' The highest value is the number of songs in the docked music list's full list.
        Me.txtアートワーク表示上限数.Text = CType(MainForm.frmDockミュージックリスト.lstMusicListAll.Count, String)
    End Sub

    Private Sub tsmiアートワーク一括設定_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiアートワーク一括設定.CheckedChanged
        ' The checkbox, size changes and the limit menu item all recompute the panel rows the same
        ' way.
        Show_メドレー設定パネル()
    End Sub
    ''' <summary>
    ''' メドレー設定パネルサイズ変更イベントハンドラー
    ''' </summary>
    ''' <param name="sender">イベント発生sender</param>
    ''' <param name="e">イベント情報</param>
    Private Sub F0007アートワーク_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Show_メドレー設定パネル()
    End Sub

    Private Sub tsmi表示_アートワーク表示上限数_Click(sender As Object, e As EventArgs) Handles tsmi表示_アートワーク表示上限数.Click
        Show_メドレー設定パネル()
    End Sub

    ''' <summary>
    ''' メドレー設定パネル表示
    ''' </summary>
    ''' <remarks>スクロールバーの表示非表示にあわせたスペース追加</remarks>
    Public Sub Show_メドレー設定パネル()
        ' Always True; used as the Case label for the checked branch.
        Dim trueResultCount As Boolean = True

        ' ResumeLayout sits in Finally, so layout resumes even if setting a row style throws.
        Me.SuspendLayout()

        Try
            ' With no row styles nothing changes, but the layout is still resumed and repainted.
            If Me.TableLayoutPanelBase.RowStyles.Count > 0 Then

                Dim stl As RowStyle = Nothing

                Select Case tsmiアートワーク一括設定.Checked
                    Case False
                        ' A zero-height absolute row hides the bulk-setting panel.
                        Me.TableLayoutPanelBase.RowStyles(TableLayoutPanelBaseClass.Index.アート画像一括設定) = New RowStyle(SizeType.Absolute, 0)
                    Case trueResultCount
                        ' Content wider than the client area means a horizontal scrollbar is
                        ' shown, so the row grows by the scrollbar thickness to keep the controls
                        ' visible.
                        If pnlメドレーモード設定.ClientSize.Width < pnlメドレーモード設定.DisplayRectangle.Size.Width Then
                            stl = New RowStyle(SizeType.Absolute, TableLayoutPanelBaseClass.Height.アート画像一括設定 + SystemInformation.VerticalScrollBarWidth)
                        Else
                            stl = New RowStyle(SizeType.Absolute, TableLayoutPanelBaseClass.Height.アート画像一括設定)
                        End If
                        Me.TableLayoutPanelBase.RowStyles(1) = stl
                End Select

                ' Same show, hide and scrollbar logic for the display-limit row.
                Select Case tsmi表示_アートワーク表示上限数.Checked
                    Case False
                        Me.TableLayoutPanelBase.RowStyles(TableLayoutPanelBaseClass.Index.アートワーク表示パフォーマンス設定) = New RowStyle(SizeType.Absolute, 0)
                    Case trueResultCount
                        If pnlミュージックリスト選択表示上限数.ClientSize.Width < pnlミュージックリスト選択表示上限数.DisplayRectangle.Size.Width Then
                            stl = New RowStyle(SizeType.Absolute, TableLayoutPanelBaseClass.Height.アートワーク表示パフォーマンス設定 + SystemInformation.VerticalScrollBarWidth)
                        Else
                            stl = New RowStyle(SizeType.Absolute, TableLayoutPanelBaseClass.Height.アートワーク表示パフォーマンス設定)
                        End If
                        Me.TableLayoutPanelBase.RowStyles(TableLayoutPanelBaseClass.Index.アートワーク表示パフォーマンス設定) = stl
                End Select
            End If
        Finally
            Me.ResumeLayout()

            ' Repaints after layout resumes, so the new row heights show at once.
            Refresh()
        End Try
    End Sub

    Private Sub tsmiすべて選択_Click(sender As Object, e As EventArgs) Handles tsmiすべて選択.Click
        ' Selects all rows, letting the delete path act on every entry.
        dgvArtWork.SelectAll()
    End Sub


    ''' <summary>
    ''' アート画像出力フォルダタイトル
    ''' </summary>
    ''' <param name="sender">イベント発生sender</param>
    ''' <param name="e">イベント情報</param>
    Private Sub lblTitle_アート画像出力フォルダ_MouseEnter(sender As Object, e As EventArgs) Handles lblTitle_アート画像出力フォルダ.MouseEnter
        ' The hand cursor marks the title label as clickable.
        lblTitle_アート画像出力フォルダ.Cursor = Cursors.Hand

    End Sub

    Private Sub lblTitle_アート画像出力フォルダ_MouseLeave(sender As Object, e As EventArgs) Handles lblTitle_アート画像出力フォルダ.MouseLeave
        lblTitle_アート画像出力フォルダ.Cursor = Cursors.Default
    End Sub

    Private Sub lblTitle_アート画像出力フォルダ_Click(sender As Object, e As EventArgs) Handles lblTitle_アート画像出力フォルダ.Click
        ' Opens the output folder in the shell only if it exists; otherwise the click does
        ' nothing.
        If System.IO.Directory.Exists(txtアート画像出力フォルダ.Text) Then
            System.Diagnostics.Process.Start(txtアート画像出力フォルダ.Text)
        End If

    End Sub

    ''' <summary>
    ''' アート画像出力フォルダ参照ボタン
    ''' </summary>
    ''' <param name="sender">イベント発生sender</param>
    ''' <param name="e">イベント情報</param>
    Private Sub btn参照_Click(sender As Object, e As EventArgs) Handles btn参照_アート画像出力フォルダ.Click

        ' A non-Nothing folderDialog means a dialog is already open, so a second click is ignored.
        If IsNothing(folderDialog) Then
            Try

                ' フォルダ選択（複数の考慮）
                Dim lstフォルダパス As SortableBindingList(Of String) = Nothing
                folderDialog = Nothing

                'BetterFolderBrowser インスタンスを作った後、以下のようにしてダイアログのタイトルや複数選択の可否を設定することができます。
                folderDialog = New BetterFolderBrowser With {
                    .Title = "フォルダー選択",
                    .Multiselect = False
                }


                'ここまで来れば条件分岐ができるようになります。更に処理をシンプルにできます。
                If folderDialog.ShowDialog() = DialogResult.OK Then
                    ' Multiselect is False, so at most one folder is chosen and only index 0 is
                    ' used below.
                    lstフォルダパス = New SortableBindingList(Of String)(
                        (From sel In folderDialog.SelectedFolders
                        ).ToList
                    )
                Else
                    '未選択の場合終了
                    Exit Sub
                End If


                '非表示にされているドックを表示する
                If Not IsNothing(Me.DockPanel.ActiveAutoHideContent) Then
                    ' If an auto-hidden pane is showing, this pane is brought forward after the
                    ' dialog closes.
                    Me.DockPanel.ActiveAutoHideContent = Me
                    Me.Activate()
                End If

                If Not IsNothing(lstフォルダパス) Then
                    ' Only an existing folder is written to the text box.
                    If System.IO.Directory.Exists(lstフォルダパス(0)) Then
                        Me.txtアート画像出力フォルダ.Text = lstフォルダパス(0)
                    End If
                End If

                If Not IsNothing(lstフォルダパス) Then

                End If

            Finally
                ' Finally also runs on the Exit Sub for a cancelled dialog, so the next click can
                ' open a new one.
                folderDialog = Nothing
            End Try
        End If

    End Sub

End Class
