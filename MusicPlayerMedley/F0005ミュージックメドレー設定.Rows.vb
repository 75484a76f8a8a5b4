' Manages the rows of the medley grid dgvMusicMedley, which is backed by lstMusicMedleySel, and
' keeps lstMusicMedleyAll in step with it. Adding a row inserts a new full-length segment right
' after the current row, cloned from that row, and then renumbers that file's segments. Deleting
' rows removes each selected row from both lists, rebinds the grid and calls
' Merge_ミュージックメドレー全曲リスト. SetData_ファイル状態表示 marks rows whose file is missing or is loaded in either
' player slot. The other members size the settings panel, enable its controls, bulk-set segment
' times and open a context menu chosen by the clicked column. Option Compare Text makes every
' string = in this file, LINQ filters included, a case-insensitive text comparison.
Option Compare Text

Imports Repository
Imports SystemCommon

Partial Public Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form
#Region "Add"
    ''' <summary>
    ''' ミュージックメドレー設定への行追加
    ''' </summary>
    Public Sub AddRow_メドレー追加()
        ' Uses the grid's current row index directly as an index into lstMusicMedleySel, so grid
        ' order must match list order. If there is no current row, CurrentRow is Nothing and this
        ' line throws.
        Dim addIndex As Integer = dgvMusicMedley.CurrentRow.Index
        '時間取得
        Dim time = (From s In DirectCast(MainForm.frmDockミュージックリスト.dgvMusicList.DataSource, SortableBindingList(Of ET_ミュージックリスト))
                     Where s.フォルダファイル名 = lstMusicMedleySel(addIndex).フォルダファイル名).Select(Function(s) s.長さ).FirstOrDefault
        '追加行取得
        Dim medleyInsert = (From s In lstMusicMedleySel
                             Where s.リストID = lstMusicMedleySel(addIndex).リストID).ToList
        ' Copies the identity fields from the current row. time is the track length found in the
        ' music list, or Nothing if no row there matches, and it becomes both the total length and
        ' the end time, so the new segment covers the whole track.
        Dim medleyDefault As New ET_ミュージックメドレー設定

        medleyDefault.使用可否 = True
        medleyDefault.リストID = lstMusicMedleySel(addIndex).リストID
        medleyDefault.リスト名 = lstMusicMedleySel(addIndex).リスト名
        medleyDefault.ファイル名 = lstMusicMedleySel(addIndex).ファイル名
        medleyDefault.フォルダパス = lstMusicMedleySel(addIndex).フォルダパス
        medleyDefault.ファイル重複枝番 = lstMusicMedleySel(addIndex).ファイル重複枝番
        medleyDefault.曲全長時間 = time
        medleyDefault.メドレー開始時間 = "00:00:00"
        medleyDefault.メドレー終了時間 = time
        medleyDefault.フェードインフラグ = True
        medleyDefault.フェードアウトフラグ = True
        medleyDefault.再生開始遅延 = "0"
        medleyDefault.再生速度 = "1.00"
        medleyDefault.ファイル状態区分 = ""
        medleyDefault.並び順 = lstMusicMedleySel(addIndex).並び順
        ' medleyInsert holds every row of the same リストID, not just this file. If any of those rows
        ' is 端数時間曲, the new number is the current row's number + 1; otherwise it is the list-wide
        ' maximum + 1. The renumbering below overwrites it either way: for example, if the current
        ' row is 2 and the list maximum is 5, the row gets 6 here and then 3.
        If (From s In medleyInsert
            Where s.端数時間曲).ToList.Count > 0 Then
            medleyDefault.メドレー番号 = lstMusicMedleySel(addIndex).メドレー番号 + 1
        Else
            medleyDefault.メドレー番号 = medleyInsert.Max(Function(s) s.メドレー番号) + 1
        End If
        ' Inserting after addIndex leaves lstMusicMedleySel(addIndex) on the source row, so the
        ' renumbering below still compares against the original file key.
        lstMusicMedleySel.Insert(addIndex + 1, medleyDefault)

        Dim medleyNo As Integer = 0
        ' Renumbers every row in this list with the same フォルダファイル名 and ファイル重複枝番 as 1, 2, 3… in list order, so
        ' numbers follow row position. Example: segments 1, 2, 3 and a row added after 2 give 1,
        ' 2, 3 (new), 4 (old 3). Rows for other files keep their numbers.
        Dim md = lstMusicMedleySel.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList.Where(Function(s) s.Item.リストID = lstMusicMedleySel(addIndex).リストID).ToList
        ' Index was captured after the insert, so ordering by it walks the rows in their new
        ' on-screen order.
        md.OrderBy(Function(o) o.Index).ToList.
                                              ForEach(Sub(s)
                                                          If s.Item.フォルダファイル名 = lstMusicMedleySel(addIndex).フォルダファイル名 AndAlso
                                                             s.Item.ファイル重複枝番 = lstMusicMedleySel(addIndex).ファイル重複枝番 Then
                                                              medleyNo += 1
                                                              s.Item.メドレー番号 = medleyNo
                                                          End If
                                                      End Sub)
    End Sub
#End Region

#Region "Delete"

    ''' <summary>
    ''' ミュージックメドレー設定選択行削除
    ''' </summary>
    Private Sub tsmiメドレー削除_Click(sender As Object, e As EventArgs) Handles tsmiメドレー削除.Click
        ' The context-menu delete and the Delete key share one routine.
        RowDelete_メドレー設定リスト選択行削除()
    End Sub

    Private Sub dgvMusicMedley_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvMusicMedley.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                ' Marking the key handled stops the grid's own Delete handling, so rows are
                ' removed only through the confirmed routine.
                e.Handled = True
                RowDelete_メドレー設定リスト選択行削除()
        End Select
    End Sub


    ''' <summary>
    ''' ミュージックメドレー設定選択行削除
    ''' </summary>
    Public Sub RowDelete_メドレー設定リスト選択行削除()
        ' With no selected rows nothing happens, and no prompt is shown.
        If dgvMusicMedley.SelectedRows.Count > 0 Then
            '削除メッセージ
            If MsgBox("ミュージックメドレー設定リストより選択された「ミュージックメドレー設定」を行削除します。" + vbCrLf, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "ミュージックメドレー設定リストより選択された「ミュージックメドレー設定」を行削除") = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            Dim lst = New List(Of Integer)
            For indexSelect As Integer = 0 To dgvMusicMedley.SelectedRows.Count - 1
                lst.Add(dgvMusicMedley.SelectedRows(indexSelect).Index)
            Next
            ' Deleting from the highest index down keeps lower selected indices valid after each
            ' RemoveAt.
            lst = lst.OrderByDescending(Function(o) o).ToList
            For Each index In lst
                ' Finds the first row whose list, file, duplicate number and medley number all
                ' equal those of the selected row, and removes that row.
                For indexRow = 0 To lstMusicMedleySel.Count - 1
                    If lstMusicMedleySel(indexRow).リストID = lstMusicMedleySel(index).リストID AndAlso
                       lstMusicMedleySel(indexRow).フォルダファイル名 = lstMusicMedleySel(index).フォルダファイル名 AndAlso
                       lstMusicMedleySel(indexRow).ファイル重複枝番 = lstMusicMedleySel(index).ファイル重複枝番 AndAlso
                       lstMusicMedleySel(indexRow).メドレー番号 = lstMusicMedleySel(index).メドレー番号 Then
                        'メドレー全曲設定リスト内の選択インデックスと等しい行を削除
                        For indexMedleyAll = 0 To lstMusicMedleyAll.Count - 1
                            ' The lstMusicMedleyAll match must run before
                            ' lstMusicMedleySel.RemoveAt, because it still reads
                            ' lstMusicMedleySel(index); only the first matching row is removed.
                            If lstMusicMedleyAll(indexMedleyAll).リストID = lstMusicMedleySel(index).リストID AndAlso
                               lstMusicMedleyAll(indexMedleyAll).フォルダファイル名 = lstMusicMedleySel(index).フォルダファイル名 AndAlso
                               lstMusicMedleyAll(indexMedleyAll).ファイル重複枝番 = lstMusicMedleySel(index).ファイル重複枝番 AndAlso
                               lstMusicMedleyAll(indexMedleyAll).メドレー番号 = lstMusicMedleySel(index).メドレー番号 Then
                                lstMusicMedleyAll.RemoveAt(indexMedleyAll)
                                Exit For
                            End If
                        Next
                        lstMusicMedleySel.RemoveAt(indexRow) '単一行削除
                        Exit For
                    End If
                Next
            Next

            ' Rebinds the grid to the edited list before merging the result back into the full
            ' list.
            dgvMusicMedley.DataSource = lstMusicMedleySel
            Me.Merge_ミュージックメドレー全曲リスト()
        End If
    End Sub
#End Region

#Region "ファイル状態表示"
    Public Sub SetData_ファイル状態表示()
        ' pIndex is the main player slot and pIndexBK the background slot; each one is checked
        ' against every row below.
        Dim pIndex = MainForm.frmDockミュージックプレイヤー.PIndex
        Dim pIndexBK = MainForm.frmDockミュージックプレイヤー.PIndexBkGround
        Try
            ' Does nothing unless the grid is bound to a SortableBindingList of medley rows whose
            ' count equals the grid's row count, so cell i and list item i describe the same row.
            If Not TypeOf (dgvMusicMedley.DataSource) Is SortableBindingList(Of ET_ミュージックメドレー設定) Then
                Return
            End If
            Dim dgvList = DirectCast(dgvMusicMedley.DataSource, SortableBindingList(Of ET_ミュージックメドレー設定))
            If dgvMusicMedley.Rows.Count <> dgvList.Count Then
                Return
            End If
            For indexRow As Integer = 0 To dgvList.Count - 1
                ' Clears any earlier P1/P2 mark but keeps "×" (missing file), then resets the icon
                ' and tooltip before working out the row's state again.
                If dgvMusicMedley.GetCell(indexRow, "ファイル状態区分").Value <> "×" Then
                    dgvMusicMedley.GetCell(indexRow, "ファイル状態区分").Value = ""
                End If
                dgvMusicMedley.GetCell(indexRow, "ファイル状態表示").Value = SystemCommon.CM_Const.NullContent.NullImage
                dgvMusicMedley.GetCell(indexRow, "ファイル状態表示").ToolTipText = ""
                If dgvList(indexRow).ファイル状態区分 = "×" Then
                    dgvMusicMedley.GetCell(indexRow, "ファイル状態表示").Value = My.Resources.Resources.注意
                    dgvMusicMedley.GetCell(indexRow, "ファイル状態表示").ToolTipText = "フォルダにファイルが存在しません"
                Else
                    ' A row matches a player only if the slot exists, has a Source, and its list
                    ' ID, file name, duplicate number and medley number all equal the row's. A
                    ' background-slot match is marked P2.
                    If Not IsNothing(MainForm.frmDockミュージックプレイヤー.Player) AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player.Count > 0 AndAlso
                        Not IsNothing(MainForm.frmDockミュージックプレイヤー.Player(pIndexBK)) AndAlso
                    Not IsNothing(MainForm.frmDockミュージックプレイヤー.Player(pIndexBK).Source) AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player(pIndexBK).再生曲キー("リストID") = dgvList(indexRow).リストID AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player(pIndexBK).再生曲キー("フォルダファイル名") = dgvList(indexRow).フォルダファイル名 AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player(pIndexBK).再生曲キー("ファイル重複枝番") = dgvList(indexRow).ファイル重複枝番 AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player(pIndexBK).メドレー番号 = dgvList(indexRow).メドレー番号 Then
                        dgvMusicMedley.GetCell(indexRow, "ファイル状態区分").Value = "P2"
                        dgvMusicMedley.GetCell(indexRow, "ファイル状態表示").Value = My.Resources.Resources.再生2
                    End If
                    ' The main slot is checked after the background slot, so a row matching both
                    ' ends up as P1 with the 再生 icon.
                    If Not IsNothing(MainForm.frmDockミュージックプレイヤー.Player) AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player.Count > 0 AndAlso
                        Not IsNothing(MainForm.frmDockミュージックプレイヤー.Player(pIndex)) AndAlso
                         Not IsNothing(MainForm.frmDockミュージックプレイヤー.Player(pIndex).Source) AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player(pIndex).再生曲キー("リストID") = dgvList(indexRow).リストID AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player(pIndex).再生曲キー("フォルダファイル名") = dgvList(indexRow).フォルダファイル名 AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player(pIndex).再生曲キー("ファイル重複枝番") = dgvList(indexRow).ファイル重複枝番 AndAlso
                        MainForm.frmDockミュージックプレイヤー.Player(pIndex).メドレー番号 = dgvList(indexRow).メドレー番号 Then
                        dgvMusicMedley.GetCell(indexRow, "ファイル状態区分").Value = "P1"
                        dgvMusicMedley.GetCell(indexRow, "ファイル状態表示").Value = My.Resources.Resources.再生
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any failure is logged and also shown in a message box; the grid can then be left
            ' partly updated.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

#End Region

#Region "メドレー設定メニュー表示"
    ''' <summary>
    ''' メドレー設定メニュー表示
    ''' </summary>
    Private Sub tsmiメドレーモード設定_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiメドレーモード設定.CheckedChanged
        ' Toggling the menu check shows or hides the settings row.
        Show_メドレー設定パネル()
    End Sub

    Private Sub F0005ミュージックメドレー設定_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Runs again on resize, because whether the panel needs a scroll bar depends on the
        ' current width.
        Show_メドレー設定パネル()
    End Sub

    ''' <summary>
    ''' メドレー設定メニュー表示 ボタンのcheckで、メドレー設定パネル表示・非表示を行う
    ''' </summary>
    Public Sub Show_メドレー設定パネル()
        Dim rowStyle2 As RowStyle = Nothing
        ' If the layout has no row styles, the panel is left unchanged.
        If TableLayoutPanelBase.RowStyles.Count > 0 Then
            Select Case True
                Case tsmiメドレーモード設定.Checked = True
                    ' When the panel's content is wider than its client area, a horizontal scroll
                    ' bar appears, so the row is made taller by the scroll bar's thickness to keep
                    ' the controls visible.
                    If pnlメドレーモード設定.ClientSize.Width < pnlメドレーモード設定.DisplayRectangle.Size.Width Then
                        rowStyle2 = New RowStyle(SizeType.Absolute, TableLayoutPanelBaseClass.Height.メドレーモード設定 + SystemInformation.VerticalScrollBarWidth)
                    Else
                        rowStyle2 = New RowStyle(SizeType.Absolute, TableLayoutPanelBaseClass.Height.メドレーモード設定)
                    End If
                    TableLayoutPanelBase.RowStyles(TableLayoutPanelBaseClass.Index.メドレーモード設定) = rowStyle2
                    Exit Sub
                Case Else
                    ' When unchecked, the settings row collapses to zero height instead of being
                    ' removed.
                    TableLayoutPanelBase.RowStyles(TableLayoutPanelBaseClass.Index.メドレーモード設定) = New RowStyle(SizeType.Absolute, 0)
            End Select
        End If
    End Sub

    Private Sub rdo一曲ずつ_CheckedChanged(sender As Object, e As EventArgs) Handles rdo一曲ずつ.CheckedChanged
        ' Both radio buttons call the same routine, so it runs for the button being cleared as
        ' well as the one being set.
        CheckedChanged_メドレー設定モード()
    End Sub

    Private Sub rdo全曲同じ_CheckedChanged(sender As Object, e As EventArgs) Handles rdo全曲同じ.CheckedChanged
        CheckedChanged_メドレー設定モード()
    End Sub

    Private Sub tsmiすべて選択_Click(sender As Object, e As EventArgs) Handles tsmiすべて選択.Click
        dgvMusicMedley.SelectAll()
    End Sub

    Public Sub CheckedChanged_メドレー設定モード()
        Select Case True
            ' In one-by-one mode, fade and next-track delay controls are disabled. Otherwise fade
            ' is enabled and the delay controls are left to the fade-in rule.
            Case rdo一曲ずつ.Checked = True
                chkFadeIn.Enabled = False
                chkFadeOut.Enabled = False
                lbl次曲再生開始遅延.Enabled = False
                cmb次曲再生開始遅延.Enabled = False
            Case Else
                chkFadeIn.Enabled = True
                chkFadeOut.Enabled = True
                ' Reapplies the fade-in rule so the delay controls match chkFadeIn's current
                ' state.
                chkFadeIn_CheckedChanged()
        End Select

    End Sub

    Private Sub chkFadeIn_CheckedChanged(sender As Object, e As EventArgs) Handles chkFadeIn.CheckedChanged
        chkFadeIn_CheckedChanged()
    End Sub
    Public Sub chkFadeIn_CheckedChanged()
        Select Case True
            ' The next-track delay can be edited only while fade-in is off.
            Case chkFadeIn.Checked = True
                lbl次曲再生開始遅延.Enabled = False
                cmb次曲再生開始遅延.Enabled = False
            Case Else
                lbl次曲再生開始遅延.Enabled = True
                cmb次曲再生開始遅延.Enabled = True
        End Select

    End Sub

    ''' <summary>
    ''' ミュージックメドレー時間範囲を判定し、ミュージックメドレー開始時間段、メドレー終了時間を求めて「ミュージックメドレー設定」を更新
    ''' </summary>
    Private Sub btn一括設定_Click(sender As Object, e As EventArgs) Handles btn一括設定.Click
        Dim index As Integer = -1
        For indexSelect As Integer = 0 To dgvMusicMedley.SelectedRows.Count - 1
            ' For each selected row, the stored full length is parsed as a TimeSpan and passed to
            ' GetData_メドレー時間範囲判定, which returns a start and end pair. A length that cannot be
            ' parsed throws FormatException.
            index = dgvMusicMedley.SelectedRows(indexSelect).Index

            '時間範囲判定
            Dim time = GetData_メドレー時間範囲判定(TimeSpan.Parse(lstMusicMedleySel(index).曲全長時間))

            ' The 'hh' format writes only the hours part, so any whole days in the TimeSpan are
            ' dropped.
            lstMusicMedleySel(index).メドレー開始時間 = time(0).ToString("hh':'mm':'ss")
            lstMusicMedleySel(index).メドレー終了時間 = time(1).ToString("hh':'mm':'ss")
        Next
        ' Focus, DoEvents and Refresh make the grid repaint the values changed directly in the
        ' list before the merge runs.
        dgvMusicMedley.Focus()
        Application.DoEvents()
        dgvMusicMedley.Refresh()

        Merge_ミュージックメドレー全曲リスト()
    End Sub

#End Region

    Private Sub dgvMusicMedley_MouseClick(sender As Object, e As MouseEventArgs) Handles dgvMusicMedley.MouseClick
        Select Case e.Button
            Case MouseButtons.Right
                Select Case True
                    ' On a right-click over a column header, the column-settings menu opens just
                    ' below the cursor, shifted down by one scroll bar height.
                    Case dgvMusicMedley.IsColumnsHeader_MousePoint
                        SetData_DgvSettingMusicMedley()
                        Dim menuP As New Point(dgvMusicMedley.MousePointScreen.X, dgvMusicMedley.MousePointScreen.Y + SystemInformation.HorizontalScrollBarHeight)
                        DgvSettingMusicMedley.Show(menuP)
                    ' On the check-box columns, a shared menu is set up for the clicked column and
                    ' opened above the cursor, raised by the menu's height plus one scroll bar
                    ' height.
                    Case dgvMusicMedley.MousePointHitTestColumnsName = "使用可否"
                        Dim menuP As New Point(dgvMusicMedley.MousePointScreen.X, dgvMusicMedley.MousePointScreen.Y - FormContextMenuStripチェックボックス設定.Height - SystemInformation.HorizontalScrollBarHeight)
                        FormContextMenuStripContentsチェックボックス設定.SetData_チェックボックス設定(UC_FormContextMenuStripContents.表示モード_チェックボックス設定種類.ミュージックメドレー設定_使用可否)
                        FormContextMenuStripチェックボックス設定.Show(menuP)
                    Case dgvMusicMedley.MousePointHitTestColumnsName = "フェードインフラグ"
                        Dim menuP As New Point(dgvMusicMedley.MousePointScreen.X, dgvMusicMedley.MousePointScreen.Y - FormContextMenuStripチェックボックス設定.Height - SystemInformation.HorizontalScrollBarHeight)
                        FormContextMenuStripContentsチェックボックス設定.SetData_チェックボックス設定(UC_FormContextMenuStripContents.表示モード_チェックボックス設定種類.ミュージックメドレー設定_フェードイン)
                        FormContextMenuStripチェックボックス設定.Show(menuP)
                    Case dgvMusicMedley.MousePointHitTestColumnsName = "フェードアウトフラグ"
                        Dim menuP As New Point(dgvMusicMedley.MousePointScreen.X, dgvMusicMedley.MousePointScreen.Y - FormContextMenuStripチェックボックス設定.Height - SystemInformation.HorizontalScrollBarHeight)
                        FormContextMenuStripContentsチェックボックス設定.SetData_チェックボックス設定(UC_FormContextMenuStripContents.表示モード_チェックボックス設定種類.ミュージックメドレー設定_フェードアウト)
                        FormContextMenuStripチェックボックス設定.Show(menuP)
                    Case dgvMusicMedley.MousePointHitTestColumnsName = "再生開始遅延"
                        Dim menuP As New Point(dgvMusicMedley.MousePointScreen.X, dgvMusicMedley.MousePointScreen.Y - FormContextMenuStrip再生開始遅延.Height - SystemInformation.HorizontalScrollBarHeight)
                        FormContextMenuStrip再生開始遅延.Show(menuP)
                    Case dgvMusicMedley.MousePointHitTestColumnsName = "再生速度"
                        Dim menuP As New Point(dgvMusicMedley.MousePointScreen.X, dgvMusicMedley.MousePointScreen.Y - FormContextMenuStrip速度設定.Height - SystemInformation.HorizontalScrollBarHeight)
                        FormContextMenuStrip速度設定.Show(menuP)
                    Case Else
                        ' In any other area, the general menu opens at the click point relative to
                        ' the grid rather than at screen coordinates.
                        Dim menuP As New Point(e.X, e.Y)
                        ContextMenuStrip1.Show(dgvMusicMedley, menuP)
                End Select
        End Select
    End Sub

End Class
