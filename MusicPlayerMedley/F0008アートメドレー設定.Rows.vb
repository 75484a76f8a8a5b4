' Edits the grid of art medley entries, where each entry is one segment of a track, identified by
' its folder-and-file name plus a medley number and carrying start and end times, a usable flag
' and an artwork. The grid is bound to lstArtMedleySel, and adding, deleting, bulk renumbering
' with start-time splitting, and bulk checkbox setting all change that list in place. The delete,
' bulk and checkbox paths then call Merge_アートメドレー全曲リスト, and deletion also removes the matching
' entry from lstArtMedleyAll. Mouse events on the grid open a context menu chosen by the column
' under the pointer, and hovering can show an enlarged artwork popup. Under Option Compare Text,
' every string comparison with = in this file, such as file names and column names, ignores case.
Option Compare Text
Option Infer On
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports Microsoft
Imports Microsoft.VisualBasic.FileIO
Imports WeifenLuo.WinFormsUI.Docking
Imports WK
Imports TagLib
Imports SystemCommon
Imports Repository
Imports WK.Libraries



Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form

#Region "定数"
    ''' <summary>
    ''' Row positions and pixel heights for TableLayoutPanelBase. The Index values 0, 1 and 2 are
    ''' used directly as RowStyles indexes, so they must match the designer's row order.
    ''' </summary>
    Public Class TableLayoutPanelBaseClass
        Public Enum Index
            インフォメーション = 0
            アートワーク一括設定
            アートワークリスト
        End Enum

        ''' <summary>
        ''' Heights for SizeType.Absolute row styles. Show_メドレー設定パネル reads only the アートワーク一括設定
        ''' height.
        ''' </summary>
        Public Structure Height
            Public Const インフォメーション As Single = 24.0F
            Public Const アートワーク一括設定 As Single = 30.0F
            Public Const アートワークリスト As Single = 56.0F
        End Structure
    End Class

#End Region

    ''' <summary>
    ''' アートメドレー設定リストを追加する
    ''' </summary>
    Public Sub AddRow_アートメドレー追加()
        ' Needs a current row, and its index must match the same position in lstArtMedleySel,
        ' since the grid is bound to that list.
        Dim intSelIndex = dgvArtMedley.CurrentRow.Index
        ' Looks up the track length from the music list grid's data for the same folder-and-file
        ' name. FirstOrDefault gives Nothing when the track is not listed there, and that value
        ' becomes both the end time and the full length of the new entry.
        Dim strメドレー終了時間 = (From s In CType(MainForm.frmDockミュージックリスト.dgvMusicList.DataSource, SortableBindingList(Of ET_ミュージックリスト))
                                  Where s.フォルダファイル名 = lstArtMedleySel(intSelIndex).フォルダファイル名).
                                  Select(Function(s) s.長さ).FirstOrDefault

        Dim lst選択曲全行 = (From m In lstArtMedleySel
                       Where m.フォルダファイル名 = lstArtMedleySel(intSelIndex).フォルダファイル名).ToList

        ' The new entry covers the whole track from 00:00:00.000. Its アートINDEX of -1 means
        ' Display_Popupアートワーク shows no popup for it until an artwork is chosen.
        Dim item = New ET_アートメドレー設定 With {
                    .ファイル名 = lstArtMedleySel(intSelIndex).ファイル名,
                    .フォルダパス = lstArtMedleySel(intSelIndex).フォルダパス,
                    .アートID = -1,
                    .メドレー開始時間 = "00:00:00",
                    .メドレー開始時間ミリ秒 = "000",
                    .メドレー終了時間 = strメドレー終了時間,
                    .使用可否 = True,
                    .アートINDEX = -1,
                    .ファイル状態区分 = "",
                    .並び順 = lstArtMedleySel(intSelIndex).並び順,
                    .曲全長時間 = strメドレー終了時間
                        }

        If (From m In lst選択曲全行
           Select m).ToList.Count > 0 Then
            ' The new entry is numbered one after the selected entry; the renumbering below
            ' overwrites it.
            item.メドレー番号 = lstArtMedleySel(intSelIndex).メドレー番号 + 1
        Else
            item.メドレー番号 = lstArtMedleySel.Max(Function(s) s.メドレー番号) + 1
        End If

        ' Inserting after the selected row leaves intSelIndex still pointing at the selected
        ' entry, so the filter below still reads that entry's file name.
        lstArtMedleySel.Insert(intSelIndex + 1, item)

        Dim intメドレー番号 = 0
        ' Pairs each entry with its list position after the insert. For example, if file A's
        ' entries sit at positions 2 and 3 numbered 1 and 2, and row 2 is selected, the new entry
        ' goes to position 3, and positions 2, 3 and 4 become 1, 2 and 3.
        Dim ls = (From x In lstArtMedleySel.Select(Function(s, i) New With {.Item = s, .Index = i}).ToList
                    Where x.Item.フォルダファイル名 = lstArtMedleySel(intSelIndex).フォルダファイル名).ToList

        ' The file's entries are renumbered 1, 2, 3… in row order, so the new entry and those
        ' below it never share a number.
        ls.OrderBy(Function(o) o.Index).ToList.ForEach(Sub(o)
                                                           intメドレー番号 += 1
                                                           o.Item.メドレー番号 = intメドレー番号
                                                       End Sub)

    End Sub

    Private Sub tsmiアートメドレー削除_Click(sender As Object, e As EventArgs) Handles tsmiアートメドレー削除.Click
        RowDelete_メドレー設定リスト選択行削除()
    End Sub

    Private Sub dgvArtMedley_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvArtMedley.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                ' Marking the key as handled stops the grid's own Delete processing, so rows leave
                ' only through the list removal below.
                e.Handled = True
                RowDelete_メドレー設定リスト選択行削除()

                '行削除後は、アートワークイメージ設定(「任意の画像指定」の状態の場合は、指定しない）
                MainForm.frmDockミュージックプレイヤー.SetData_アートワークイメージ(True)
        End Select
    End Sub

    ''' <summary>
    ''' メドレー設定リスト選択行削除
    ''' </summary>
    Public Sub RowDelete_メドレー設定リスト選択行削除()
        ' Does nothing without a selected row, and the confirmation box exits on Cancel before
        ' anything is removed.
        If dgvArtMedley.SelectedRows.Count > 0 Then
            If MsgBox("アートメドレー設定リストより選択された「アートメドレー設定」を行削除します。" & vbCrLf, MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "アートメドレー設定リストより選択された「アートメドレー設定」を行削除") = MsgBoxResult.Cancel Then Exit Sub

            Dim selIndexs As New List(Of Integer)
            For i = 0 To dgvArtMedley.SelectedRows.Count - 1
                selIndexs.Add(dgvArtMedley.SelectedRows(i).Index)
            Next

            ' Removes from the highest index down, so each removal cannot shift the positions of
            ' selected rows still waiting to be removed.
            selIndexs = selIndexs.OrderByDescending(Function(o) o).ToList
            For Each selIndex In selIndexs
                For ii = 0 To lstArtMedleySel.Count - 1
                    ' Finds the first entry with the same file and medley number as the selected
                    ' one. The pair is used as the entry's key in both lists.
                    If lstArtMedleySel(ii).フォルダファイル名 = lstArtMedleySel(selIndex).フォルダファイル名 AndAlso
                        lstArtMedleySel(ii).メドレー番号 = lstArtMedleySel(selIndex).メドレー番号 Then
                        For ij = 0 To lstArtMedleyAll.Count - 1
                            ' Only the first match in lstArtMedleyAll is removed, and the selected
                            ' entry is removed from lstArtMedleySel after it, so the key is still
                            ' readable during this search.
                            If lstArtMedleyAll(ij).フォルダファイル名 = lstArtMedleySel(selIndex).フォルダファイル名 AndAlso
                                lstArtMedleyAll(ij).メドレー番号 = lstArtMedleySel(selIndex).メドレー番号 Then
                                lstArtMedleyAll.RemoveAt(ij)
                                Exit For
                            End If
                        Next
                        lstArtMedleySel.RemoveAt(ii)
                        Exit For
                    End If
                Next
            Next
            ' Reassigns the data source so the grid reflects the removals before the lists are
            ' merged.
            dgvArtMedley.DataSource = lstArtMedleySel

            Merge_アートメドレー全曲リスト()
        End If
    End Sub

    ''' <summary>
    ''' メドレー再生モードの変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub tsmiアートワーク一括設定_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiアートワーク一括設定.CheckedChanged
        Show_メドレー設定パネル()
    End Sub

    Private Sub F0008アートメドレー設定_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Show_メドレー設定パネル()
    End Sub

    Private Sub tsmi表示_アートワーク表示上限数_Click(sender As Object, e As EventArgs)
        Show_メドレー設定パネル()
    End Sub

    Public Sub Show_メドレー設定パネル()
        ' Layout is suspended while the row style is replaced. The Finally block resumes and
        ' repaints even if a step throws.
        Me.SuspendLayout()
        Try
            Dim RowStyleItem As RowStyle = Nothing
            If Me.TableLayoutPanelBase.RowStyles.Count > 0 Then
                Select Case tsmiアートワーク一括設定.Checked
                    Case True
                        ' A display rectangle wider than the client area means the panel shows a
                        ' horizontal scroll bar. The row then grows by the system scroll bar
                        ' width, for example 30 + 17 = 47 when that width is 17.
                        If pnlメドレーモード設定.ClientSize.Width < pnlメドレーモード設定.DisplayRectangle.Size.Width Then
                            RowStyleItem = New RowStyle(SizeType.Absolute, TableLayoutPanelBaseClass.Height.アートワーク一括設定 + SystemInformation.VerticalScrollBarWidth)
                        Else
                            RowStyleItem = New RowStyle(SizeType.Absolute, TableLayoutPanelBaseClass.Height.アートワーク一括設定)
                        End If
                        Me.TableLayoutPanelBase.RowStyles(TableLayoutPanelBaseClass.Index.アートワーク一括設定) = RowStyleItem

                    Case False
                        ' When bulk setting is off, the row collapses to zero height instead of
                        ' being removed, so the row indexes of the other rows stay fixed.
                        Me.TableLayoutPanelBase.RowStyles(TableLayoutPanelBaseClass.Index.アートワーク一括設定) = New RowStyle(SizeType.Absolute, 0.0F)
                End Select
            End If

        Finally
            Me.ResumeLayout()
            Me.Refresh()
        End Try
    End Sub

    Private Sub tsmiアートワーク拡大表示_ファイル名のHover時_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiアートワーク拡大表示_ファイル名のHover時.CheckedChanged

    End Sub

    Private Sub tsmiアートワーク拡大表示_アートワークのHover時_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiアートワーク拡大表示_アートワークのHover時.CheckedChanged

    End Sub

    Private Sub tsmiすべて選択_Click(sender As Object, e As EventArgs) Handles tsmiすべて選択.Click
        dgvArtMedley.SelectAll()
    End Sub

    Private Sub btnアートメドレー一括処理_Click(sender As Object, e As EventArgs) Handles btnアートメドレー一括処理.Click

        ' Only this exact menu text runs the renumbering and the start times; any other choice
        ' does nothing.
        Select Case cmbアートメドレー一括処理.Text
            Case "各メドレー開始時間に曲全長時間を均等分割して設定"
                Dim lstフォルダファイル名 As New List(Of String)
                ' Collects the folder-and-file names of all selected rows, using each grid row
                ' index as a position in lstArtMedleySel.
                For i = 0 To dgvArtMedley.SelectedRows.Count - 1
                    lstフォルダファイル名.Add(lstArtMedleySel(dgvArtMedley.SelectedRows(i).Index).フォルダファイル名)
                Next
                ' Distinct and the Contains below compare with the default string equality, which
                ' is case-sensitive, unlike the = comparisons in this file.
                lstフォルダファイル名 = lstフォルダファイル名.Distinct.ToList

                Dim intメドレー番号 = 0

                Dim lst0 = (From item In lstArtMedleySel
                            Where lstフォルダファイル名.Contains(item.フォルダファイル名)).ToList

                Dim q = lst0.Select(Function(item, index) New With {.Item = item, .Index = index})
                Dim ls = q.ToList

                ' Numbers run on across all chosen files in file-name order instead of restarting
                ' per file. For example, file A's two entries become 1 and 2, and file B's three
                ' become 3, 4 and 5.
                ls.OrderBy(Function(o) o.Item.フォルダファイル名).ThenBy(Function(o) o.Item.メドレー番号).ToList.Select(Function(s) s.Item).ToList.ForEach(Sub(o)
                                                                                                                                                                o.メドレー番号 = intメドレー番号 + 1
                                                                                                                                                                intメドレー番号 += 1
                                                                                                                                                            End Sub)
                ' Each track's length is divided evenly over its entries in number order: the
                ' k-th of n entries starts at length * (k - 1) / n, so 3 entries of a 3 s track
                ' start at 0, 1 and 2 s.
                For Each strフォルダファイル名 In lstフォルダファイル名
                    ' 曲全長時間 must parse as a TimeSpan, or Parse throws and later entries keep their
                    ' old times.
                    Dim lst曲 = lst0.Where(Function(w) w.フォルダファイル名 = strフォルダファイル名).OrderBy(Function(o) o.メドレー番号).ToList
                    For k As Integer = 0 To lst曲.Count - 1
                        ' Tick arithmetic with integer division truncates. For a 200 s track with
                        ' 3 entries, k = 1 gives 666,666,666 ticks, written as 00:01:06 and 666,
                        ' and k = 2 gives 00:02:13 and 333.
                        Dim t = TimeSpan.FromTicks(TimeSpan.Parse(lst曲(k).曲全長時間).Ticks * k \ lst曲.Count)
                        ' "hh" writes only the hours part from 0 to 23, so any whole days in the
                        ' value are not written.
                        lst曲(k).メドレー開始時間 = t.ToString("hh':'mm':'ss")
                        lst曲(k).メドレー開始時間ミリ秒 = t.ToString("fff")
                    Next
                Next

                ' Refresh shows the new numbers and times, which were changed in place without
                ' rebinding.
                dgvArtMedley.Refresh()

                Merge_アートメドレー全曲リスト()
        End Select

    End Sub

    Private Sub dgvArtMedley_MouseClick(sender As Object, e As MouseEventArgs) Handles dgvArtMedley.MouseClick
        Select Case e.Button
            Case MouseButtons.Left
                ' A left click on the column header sets SortCancel on the bound list, which must
                ' be a SortableBindingList(Of ET_アートメドレー設定) or DirectCast throws.
                If dgvArtMedley.IsColumnsHeader_MousePoint Then
                    DirectCast(dgvArtMedley.DataSource, SortableBindingList(Of ET_アートメドレー設定)).SortCancel = True
                End If
            Case MouseButtons.Right

                ' Select Case True runs only the first case whose condition holds, so a header
                ' click is handled before any column-name test.
                Select Case True
                    Case dgvArtMedley.IsColumnsHeader_MousePoint
                        '項目名(Columns)上
                        SetData_DgvSettingMusicMedley()
                        ' The settings menu opens just below the pointer, offset by the horizontal
                        ' scroll bar height.
                        Dim p As New Point(dgvArtMedley.MousePointScreen.X, dgvArtMedley.MousePointScreen.Y + SystemInformation.HorizontalScrollBarHeight)
                        DgvSettingMusicMedley.Show(p)

                    Case dgvArtMedley.MousePointHitTestColumnsName = "使用可否"
                        'チェックボックスTypeカラム上
                        Dim p As New Point(dgvArtMedley.MousePointScreen.X, dgvArtMedley.MousePointScreen.Y - FormContextMenuStripチェックボックス設定.Height - SystemInformation.HorizontalScrollBarHeight)
                        FormContextMenuStripContentsチェックボックス設定.SetData_チェックボックス設定(UC_FormContextMenuStripContents.表示モード_チェックボックス設定種類.ミュージックメドレー設定_使用可否)
                        FormContextMenuStripチェックボックス設定.Show(p)

                    Case dgvArtMedley.MousePointHitTestColumnsName = "アートワーク"
                        'アートワーク選択ボタンTypeカラム上
                        SetData_Dgvアートワーク選択リスト(lstArtMedleySel(dgvArtMedley.MousePointHitTest.RowIndex).フォルダファイル名)
                        Dim p As New Point(dgvArtMedley.MousePointScreen.X + 30, dgvArtMedley.MousePointScreen.Y - 200)
                        Dgvアートワーク選択リスト_選択元RowIndex = dgvArtMedley.MousePointHitTest.RowIndex
                        Dgvアートワーク選択リスト.Show(p)
                        Dgvアートワーク選択リスト.Show(p)
                    Case Else
                        ' e.X and e.Y are grid client coordinates, and the menu is shown relative
                        ' to the grid.
                        Dim p As New Point(e.X, e.Y)
                        ContextMenuStrip1.Show(dgvArtMedley, p)
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' 「任初期画像選択」を選択時の「OpenFileDialog」の画像選択表示を行い、選択されたアートワーク画像ファイルパスを返す
    ''' </summary>
    ''' <returns></returns>
    Public Function OpenFileDialog_アートワーク画像() As String
        ' Create OpenFileDialog
        Dim ret As String
        ' Returns the chosen file path, or an empty string when the dialog is not closed with OK.
        Dim xObjOpenFileDialog As New OpenFileDialog

        ' Set OpenFileDialog filters and initial properties
        ' ここのフィルター設定は、以下の通り設定して下さい。
        With xObjOpenFileDialog
            .Title = "アートワークに設定する画像ファイルを選択"
            .FileName = ""
            .InitialDirectory = CStr(17)
            ' Only .jpg, .jpeg and .png files are offered. CheckFileExists and CheckPathExists
            ' make the dialog accept only an existing file.
            .Filter = "画像ファイル(*.jpg;*.jpeg;*.png;)|*.jpg;*.jpeg;*.png;"
            .FilterIndex = 1
            ' RestoreDirectory puts the process's current directory back after the dialog closes.
            .RestoreDirectory = True
            .CheckFileExists = True
            .CheckPathExists = True
        End With ' xObjOpenFileDialog

        ' Show OpenFileDialog
        If xObjOpenFileDialog.ShowDialog = DialogResult.OK Then
            ret = xObjOpenFileDialog.FileName
        Else
            ret = ""
        End If
        Return ret

    End Function

    Private Sub dgvArtMedley_MouseMove(sender As Object, e As MouseEventArgs) Handles dgvArtMedley.MouseMove
        Display_Popupアートワーク()
    End Sub

    Private Sub dgvArtMedley_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvArtMedley.Scroll
        Display_Popupアートワーク()
    End Sub

    Public Sub Display_Popupアートワーク()
        ' A scroll before the mouse has been over the grid (the designer sizing it) has no row to show.
        If IsNothing(dgvArtMedley.MousePointHitTest) Then Exit Sub
        Dim rowIndex = dgvArtMedley.MousePointHitTest.RowIndex
        ' If the grid is bound to a different list object, the field is pointed at the grid's
        ' list, so row indexes from the hit test address the same entries.
        If lstArtMedleySel.GetHashCode <> dgvArtMedley.DataSource.GetHashCode Then
            lstArtMedleySel = DirectCast(dgvArtMedley.DataSource, SortableBindingList(Of ET_アートメドレー設定))
        End If

        ' Each hover option works only over its own column, so both cannot be true at once.
        Dim boolファイル名のHover時OK = tsmiアートワーク拡大表示_ファイル名のHover時.Checked AndAlso dgvArtMedley.MousePointHitTestColumnsName = "ファイル名"
        Dim boolアートワークのHover時OK = tsmiアートワーク拡大表示_アートワークのHover時.Checked AndAlso dgvArtMedley.MousePointHitTestColumnsName = "アートワーク"

        If (boolファイル名のHover時OK OrElse boolアートワークのHover時OK) AndAlso
            rowIndex <> -1 AndAlso lstArtMedleySel(rowIndex).アートINDEX <> -1 Then
            Dim p As New Point
            Select Case True
                Case boolファイル名のHover時OK
                    ' Over the file name, the popup opens to the right of the pointer.
                    p = New Point(dgvArtMedley.MousePointScreen.X + (SystemInformation.VerticalScrollBarWidth * 2), dgvArtMedley.MousePointScreen.Y + SystemInformation.HorizontalScrollBarHeight)

                Case boolアートワークのHover時OK
                    ' Over the artwork, the popup opens to the left of the pointer, by its own
                    ' width, so it does not cover the cell.
                    p = New Point(dgvArtMedley.MousePointScreen.X - FormContextMenuStrip_Popupアートワーク.Width - (SystemInformation.VerticalScrollBarWidth * 2), dgvArtMedley.MousePointScreen.Y + SystemInformation.HorizontalScrollBarHeight)

            End Select

            ' The artwork is always shown at a fixed 435 by 435 size.
            FormContextMenuStripContents_Popupアートワーク.SetData_Popupアートワーク(lstArtMedleySel(dgvArtMedley.MousePointHitTest.RowIndex).アートワーク, "", New Size(435, 435), Nothing)
            FormContextMenuStrip_Popupアートワーク.Show(p)
        Else
            FormContextMenuStrip_Popupアートワーク.Visible = False
        End If

    End Sub

    Public Sub ControlsClick_チェックボックス設定(Ctrl As Control, sender As Object, e As EventArgs)
        dgvArtMedley.SuspendLayout()
        Try
            ' Only the checkbox menu's apply button, matched by control name, changes anything.
            ' Clicks on other controls in the menu are ignored.
            If Ctrl.Name = FormContextMenuStripContentsチェックボックス設定.btnチェックボックス設定.Name Then
                Select Case FormContextMenuStripContentsチェックボックス設定.表示モード_チェックボックス設定
                    Case UC_FormContextMenuStripContents.表示モード_チェックボックス設定種類.ミュージックメドレー設定_使用可否
                        ' Sets 使用可否 of every selected row to the menu checkbox's state, writing
                        ' through the grid cells.
                        For Each r As DataGridViewRow In dgvArtMedley.SelectedRows
                            r.Cells("使用可否").Value = FormContextMenuStripContentsチェックボックス設定.chkチェックボックス設定.Checked
                        Next
                End Select
                dgvArtMedley.Focus()
                Application.DoEvents()
                dgvArtMedley.Refresh()
                ' The merge runs only after the cell values are set and the grid is refreshed, and
                ' the menu is hidden afterwards.
                Merge_アートメドレー全曲リスト()
                Me.FormContextMenuStripチェックボックス設定.Visible = False
            End If
        Finally
            dgvArtMedley.ResumeLayout()
        End Try
    End Sub

    Private Sub dgvArtMedley_DragDropBefore(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles dgvArtMedley.DragDropBefore
        ' Dropping files onto an empty grid sets イベント中断.
        If dgvArtMedley.DragDataFormats.Contains(DataFormats.FileDrop) AndAlso dgvArtMedley.RowCount = 0 Then
            dgvArtMedley.イベント中断 = True
        End If

        Select Case True
            Case dgvArtMedley.DragDataFormats.Contains(DataFormats.FileDrop)
            Case dgvArtMedley.DragDataFormats.Contains(DataFormats.Html)
            ' Any drag that is neither files nor HTML is read as a DataGridViewRow, and DirectCast
            ' throws if it is something else. The source row index is kept in intDrag元RowIndex.
            Case Else
                intDrag元RowIndex = DirectCast(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow).Index
        End Select
    End Sub

    Private Sub btn参照_アートメドレー設定バックアップファイル出力_Click(sender As Object, e As EventArgs)
        ' A dialog already in progress leaves folderDialog set, so a second click does nothing
        ' until the Finally block clears it.
        If IsNothing(folderDialog) Then

            Try
                Dim str抽出フォルダパスListItems As SortableBindingList(Of String) = Nothing
                folderDialog = Nothing
                folderDialog = New Libraries.BetterFolderBrowserNS.BetterFolderBrowser

                With folderDialog
                    'ダイアログオブジェクトのタイトル
                    .Title = "フォルダー選択"
                    '複数選択不可の設定
                    .Multiselect = False
                End With


                ' Cancelling exits, and the Finally block still runs and clears folderDialog.
                If folderDialog.ShowDialog() = DialogResult.OK Then
                    str抽出フォルダパスListItems = New SortableBindingList(Of String)(folderDialog.SelectedFolders.ToList)
                Else
                    Exit Sub
                End If

                '自身を最前面に表示した状態に設定する
                Me.DockPanel.ActiveAutoHideContent = Me
                Me.Activate()

                If IsNothing(str抽出フォルダパスListItems) = False Then
                    If System.IO.Directory.Exists(str抽出フォルダパスListItems.Item(0)) = True Then
                    End If
                End If
            Finally
                folderDialog = Nothing
            End Try
        End If

    End Sub

    Private Sub dgvArtMedley_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvArtMedley.CellValidated
        ' Each validated cell edit updates the player's artwork image, so changes made in the grid
        ' show up at once.
        MainForm.frmDockミュージックプレイヤー.SetData_アートワークイメージ(True)
    End Sub

End Class
