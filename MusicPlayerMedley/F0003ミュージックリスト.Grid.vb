' Implements the music list grid's layout, tooltips, mouse handling and play-count editing, and
' loads its rows from the database with the music folder files listed beside them.
' SetData_ミュージックリスト_データベース fills lstMusicListAll, copies it into lstMusicListSel, binds the grid
' to lstMusicListSel and calls SetData_DirectoryInfo to list the folder files. A right click on a
' body cell opens a tag-setting, play-count or general menu based on the current cell's column.
' The play-count popup's Enter key and button both call SetData_再生数設定_入力値, which edits the
' selected rows and stores the result back into one of the two lists. Option Compare Text makes
' the file's = and Select Case string matches case-insensitive.
Option Compare Text

Imports System.Data.SqlClient
Imports System.IO
Imports SystemCommon
Imports TagLib
Imports Repository

Imports System.Runtime.InteropServices
Imports System.Text


Partial Public Class F0003ミュージックリスト
    Inherits UserControl.UC_Form

#Region "ミュージックリスト - コントロールイベント"
#Region "再生数設定 - コントロールイベント"
#Region "コントロールでKeyDown/キーボードのエンター"
    ''' <summary>
    ''' Applies the popup's value only when the key event comes from its number text box and the key
    ''' is Enter, so other keys keep editing the text.
    ''' </summary>
    Public Sub ControlsKeyDown_再生数設定(Ctrl As Control, sender As Object, e As KeyEventArgs)
        If Ctrl.Name = FormContextMenuStripContents再生数設定.txt数値設定.Name Then
            If e.KeyCode = Keys.Return OrElse e.KeyCode = Keys.Enter Then 'エンター
                SetData_再生数設定_入力値()
            End If
        End If
    End Sub

#End Region

#Region "コントロールでClick/マウスクリック"
    ''' <summary>
    ''' Button counterpart of the Enter-key path; both end in the same setter.
    ''' </summary>
    Public Sub ControlsClick_再生数設定(Ctrl As Control, sender As Object, e As EventArgs)
        If Ctrl.Name = FormContextMenuStripContents再生数設定.btn数値設定.Name Then                     'ボタン
            SetData_再生数設定_入力値()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' 再生数設定 - コントロールイベント - 値設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetData_再生数設定_入力値()
        ' The grid's bound list; if the DataSource is some other type the CType throws here, and
        ' if it is Nothing the edit block below is skipped.
        Dim スーパーソート対象 As SortableBindingList(Of ET_ミュージックリスト) = CType(dgvMusicList.DataSource, SortableBindingList(Of ET_ミュージックリスト))

        Dim str再生場所フラグ As String = ""
        ' Select Case True takes the first true case, so when both lists hold as many items as the
        ' grid has rows the full list wins.
        Select Case True
            Case dgvMusicList.GetHashCode = lstMusicListAll.GetHashCode OrElse dgvMusicList.RowCount = lstMusicListAll.Count
                str再生場所フラグ = lstMusicListAll.GetHashCode.ToString()
            Case dgvMusicList.GetHashCode = lstMusicListSel.GetHashCode OrElse dgvMusicList.RowCount = lstMusicListSel.Count
                str再生場所フラグ = lstMusicListSel.GetHashCode.ToString()
            Case Else
                ' With no matching list the error is logged and shown, and execution continues
                ' with an empty flag.
                Try
                    Dim SB As StringBuilder = New StringBuilder
                    SB.AppendLine("[SetData_再生数設定_入力値] - dgvMusicList.GetHashCode 取得エラー　")
                    SB.AppendLine("　dgvMusicList.GetHashCode　  → 値：" & dgvMusicList.GetHashCode.ToString)
                    SB.AppendLine("　lstMusicListAll.GetHashCode → 値：" & lstMusicListAll.GetHashCode.ToString)
                    SB.AppendLine("　lstMusicListEdt.GetHashCode → 値：" & lstMusicListSel.GetHashCode.ToString)
                    Throw New Exception(SB.ToString)
                Catch ex As Exception
                    Call CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "エラー")
                End Try
        End Select

        ' Nothing changes unless a bound list exists and at least one row is selected.
        If Not IsNothing(スーパーソート対象) AndAlso dgvMusicList.SelectedRows.Count > 0 Then
            Dim selected行 As New List(Of Integer)
            For i As Integer = 0 To dgvMusicList.SelectedRows.Count - 1
                selected行.Add(dgvMusicList.SelectedRows(i).Index)
            Next
            ' Row indices are gathered from the selection and sorted ascending.
            selected行 = selected行.OrderBy(Function(o) o).ToList
            ' The column name is the text between the first "[" and the next "]" of the popup
            ' label, trimmed, so a label such as "x [再生数]" yields "再生数"; a label with no "["
            ' throws IndexOutOfRangeException.
            Dim strColumnName As String = FormContextMenuStripContents再生数設定.lbl数値設定.Text.Split("[")(1).Split("]")(0).Trim
            Dim txt数値設定Val As String = FormContextMenuStripContents再生数設定.txt数値設定.Text
            ' Pairs each item with its position in the bound list and treats a grid row index as
            ' that position; the Where lambda edits matching items, and the trailing ToList forces
            ' it to run now.
            Dim query = スーパーソート対象.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList.
                Where(
                Function(s, idx)
                    If selected行.Contains(s.Index) Then
                        ' Only 再生数 and 総再生数 change counts; for any other column name the selected
                        ' items are matched but left untouched.
                        Select Case strColumnName
                            Case "再生数",
                                 "総再生数"
                                Select Case txt数値設定Val
                                    ' The text "-1" adds one to the count.
                                    Case "-1"
                                        s.Item.再生数 += 1
                                    Case Else
                                        ' Any other text is added as a signed number; text that
                                        ' CInt cannot convert throws InvalidCastException, which
                                        ' nothing in this method catches.
                                        s.Item.再生数 = s.Item.再生数 + CInt(txt数値設定Val)
                                End Select
                                ' Counts are clamped at zero: a count of 3 with input "-5" becomes
                                ' -2 and is then set to 0.
                                If s.Item.再生数 < 0 Then s.Item.再生数 = 0

                        End Select
                        '-------------------------------------------------------
                        Return True
                    End If
                    '-------------------------------------------------------
                    Return False
                End Function).ToList

            'セット
            query.Select(Function(s) s.Item).ToList.ForEach(Sub(f)
                                                            End Sub)

            ' Repaints the grid so the edited counts show at once.
            dgvMusicList.Refresh()

            ' Chooses the target list by the flag from before the edit or by row count, using the
            ' same order as the first check.
            Select Case True
                Case str再生場所フラグ = lstMusicListAll.GetHashCode.ToString OrElse dgvMusicList.RowCount = lstMusicListAll.Count
                    ' Rebuilds the stored list from the edited bound list through
                    ' CM_Utility.DeepCopy_Entity.
                    lstMusicListAll = CM_Utility.DeepCopy_Entity(CType(スーパーソート対象, IList(Of ET_ミュージックリスト)))
                Case str再生場所フラグ = lstMusicListSel.GetHashCode.ToString OrElse dgvMusicList.RowCount = lstMusicListSel.Count
                    lstMusicListSel = CM_Utility.DeepCopy_Entity(CType(スーパーソート対象, IList(Of ET_ミュージックリスト)))
                Case Else
                    Try
                        Dim SB As StringBuilder = New StringBuilder
                        SB.AppendLine("[SetData_再生数設定_入力値] - dgvMusicList.GetHashCode 取得エラー　")
                        SB.AppendLine("　dgvMusicList.GetHashCode　  → 値：" & dgvMusicList.GetHashCode.ToString)
                        SB.AppendLine("　lstMusicListAll.GetHashCode → 値：" & lstMusicListAll.GetHashCode.ToString)
                        SB.AppendLine("　lstMusicListEdt.GetHashCode → 値：" & lstMusicListSel.GetHashCode.ToString)
                        Throw New Exception(SB.ToString)
                    Catch ex As Exception
                        Call CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "エラー")
                    End Try
            End Select
            '---------------------------------------------------------------
            FormContextMenuStrip再生数設定.Visible = False
        End If
    End Sub

#End Region

#End Region


#Region "ミュージックリスト - イベント - グリッドコントロール"
#Region "MouseClick"
    ''' <summary>
    ''' グリッド [MouseClick]
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dgvMusicList_MouseClick(sender As Object, e As MouseEventArgs) Handles dgvMusicList.MouseClick
        Select Case True
            ' A left click on the header with tsmiヘッダソート unchecked sets SortCancel on the bound
            ' list.
            Case e.Button = MouseButtons.Left
                '--------------------------------------------------------
                If dgvMusicList.IsColumnsHeader_MousePoint AndAlso tsmiヘッダソート.Checked = False Then
                    CType(dgvMusicList.DataSource, SortableBindingList(Of ET_ミュージックリスト)).SortCancel = True
                End If

            ' A right click on the header opens the column-settings menu, and one on the body
            ' opens a per-column popup or the general menu.
            Case e.Button = MouseButtons.Right
                '--------------------------------------------------------
                If dgvMusicList.IsColumnsHeader_MousePoint Then
                    'ヘッダ行-右クリック
                    '-----------------------------------------------------------
                    Call SetData_DgvSettingMusicList()
                    ' Adds the horizontal scroll bar height to the cursor's screen Y so the menu
                    ' opens just below the pointer.
                    Dim point As New Point(dgvMusicList.MousePointScreen.X, dgvMusicList.MousePointScreen.Y + SystemInformation.HorizontalScrollBarHeight)
                    DgvSettingMusicList.Show(point)
                Else
                    'グリッド-右クリック

                    Dim strColumnName As String = ""
                    Dim pointショートカット As Point
                    ' With the tag-save flag off, every body right click shows the general menu.
                    If bln機能解除フラグ_ファイルタグ保存機能 Then

                        ' Chooses the popup by the current cell's header text; with no current
                        ' cell the empty string falls through to the general menu.
                        Select Case If(IsNothing(dgvMusicList.CurrentCell), "", dgvMusicList.Columns(dgvMusicList.CurrentCell.ColumnIndex).HeaderText)
                            Case "ジャンル",
                                   "アルバム",
                                   "アルバムアーティスト",
                                   "タイトル",
                                   "作成者",
                                   "作曲者",
                                   "トラック番号",
                                   "年",
                                   "コメント"
                                '-----------------------------------------------------------
                                strColumnName = ""
                                ' The popup is prefilled with the current cell's value only when
                                ' exactly one row is selected; with several rows it starts blank.
                                If dgvMusicList.SelectedRows.Count = 1 Then
                                    strColumnName = dgvMusicList(dgvMusicList.CurrentCell.ColumnIndex, dgvMusicList.CurrentRow.Index).Value
                                End If
                                'コンボボックス初期化
                                Dim Dic As New Dictionary(Of String, String)
                                ' Hands the grid to the tag-settings content, then reads its combo
                                ' dictionary, which is passed with the header text and prefill
                                ' value to SetControls_ファイルタグ設定.
                                FormContextMenuStripContentsファイルタグ設定.dgvMusicList_ファイルタグ設定 = dgvMusicList
                                Dic = FormContextMenuStripContentsファイルタグ設定.SetControls_ファイルタグ設定_dicComboItem
                                ' Top = cursor Y − popup height − scroll bar height, so the popup
                                ' opens above the pointer: cursor at 600, popup 200 high and a
                                ' 17-pixel bar gives 383.
                                pointショートカット = New Point(dgvMusicList.MousePointScreen.X, dgvMusicList.MousePointScreen.Y - FormContextMenuStripファイルタグ設定.Height - SystemInformation.HorizontalScrollBarHeight)
                                FormContextMenuStripContentsファイルタグ設定.SetControls_ファイルタグ設定(dgvMusicList.Columns(dgvMusicList.CurrentCell.ColumnIndex).HeaderText, strColumnName, Dic, dgvMusicList.Font)
                                FormContextMenuStripファイルタグ設定.Show(pointショートカット)

                            Case "再生数"
                                '-----------------------------------------------------------
                                pointショートカット = New Point(dgvMusicList.MousePointScreen.X, dgvMusicList.MousePointScreen.Y - FormContextMenuStrip再生数設定.Height - SystemInformation.HorizontalScrollBarHeight)
                                ' Passes the column's Name, not its header text, together with the
                                ' current cell value converted by CInt.
                                FormContextMenuStripContents再生数設定.SetControls_数値設定(dgvMusicList.Columns(dgvMusicList.CurrentCell.ColumnIndex).Name, CInt(dgvMusicList(dgvMusicList.CurrentCell.ColumnIndex, dgvMusicList.CurrentRow.Index).Value), dgvMusicList.Font, -1, -1)
                                FormContextMenuStrip再生数設定.Show(pointショートカット)

                            Case Else
                                ' e.X and e.Y are relative to the grid, which is why this Show
                                ' overload takes the grid as its anchor.
                                Dim point As New Point(e.X, e.Y)
                                ContextMenuStrip1.Show(dgvMusicList, point)

                        End Select
                        '---------------------------------------------------------------
                    Else
                        Dim point As New Point(e.X, e.Y)
                        ContextMenuStrip1.Show(dgvMusicList, point)
                    End If
                End If
        End Select
        '--------------------------------------------------------
    End Sub
#End Region

#End Region


#Region "ミュージックリスト - グリッド"
    ''' <summary>
    ''' グリッド
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetGrid_ミュージックリスト()
        ' Sets the same font for cells and headers, and the headers do not wrap.
        dgvMusicList.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25!)
        dgvMusicList.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25!)
        dgvMusicList.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgvMusicList.AllowUserToOrderColumns = True
        dgvMusicList.AllowUserToOrderRows = True
        dgvMusicList.AllowDropAnotherGrid = False
        dgvMusicList.AllowDragRowsDragDropImageColomn = True    '----おいてきた[DragDropイメージ]カラム-----
        dgvMusicList.AllowDropAnotherGrid_DropedMyRowMode = UserControl.UC_DataGridView.DropAnotherGrid_DropedMyRowMode.TopMove
        ' Rows cannot be added, deleted or resized directly in the grid.
        dgvMusicList.AllowUserToAddRows = False   '新規行追加不可
        dgvMusicList.AllowUserToDeleteRows = False   '行削除は確認の後（Delete キー・メニュー）
        dgvMusicList.AllowUserToResizeRows = False '行のサイズ変更不可
        dgvMusicList.RowHeadersVisible = False
        ' Whole-row selection is what the play-count edit and the row-count popups rely on, since
        ' they read SelectedRows.
        dgvMusicList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvMusicList.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")  '交互に色を変える

        'キーボード入力-インクリメント検索
        dgvMusicList.U_Search_キー入力検索使用 = True

        ' Every column is made read-only, so cell values change only through the popups; three
        ' independent Select Case blocks then set header text, alignment and visibility, so one
        ' column can fall in several of them.
        For Index As Integer = 0 To dgvMusicList.ColumnCount - 1
            With dgvMusicList
                dgvMusicList.Columns(Index).ReadOnly = True
                Select Case dgvMusicList.Columns(Index).Name
                    ' Both status columns lose their header text, and ファイル状態区分 is also centered
                    ' and hidden below.
                    Case "ファイル状態区分",
                         "ファイル状態表示"
                        dgvMusicList.Columns(Index).HeaderText = ""
                    Case "並び順"
                        dgvMusicList.Columns(Index).HeaderText = "No"

                End Select
                Select Case dgvMusicList.Columns(Index).Name
                    Case "長さ",
                         "ビットレート",
                         "サイズ",
                         "更新日時",
                         "作成日時",
                         "トラック番号",
                         "年",
                         "周波数",
                         "再生数"
                        ' Numeric and date columns are right-aligned.
                        dgvMusicList.Columns(Index).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case "ファイル状態区分"
                        dgvMusicList.Columns(Index).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End Select
                Select Case dgvMusicList.Columns(Index).Name
                    Case "リスト名",
                         "リスト曲ID",
                         "ファイル状態区分",
                         "フォルダファイル名",
                         "ランダム値",
                         "並び順"
                        ' These columns stay bound but hidden.
                        dgvMusicList.Columns(Index).Visible = False
                End Select
            End With
        Next

    End Sub

    ''' <summary>
    ''' グリッド - ToolTip
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetData_ToolTip(Optional blnVisible As Boolean = False)
        ' Sets or clears the tooltips of the drag column and the two status columns; the default
        ' False clears them.
        For Index As Integer = 0 To dgvMusicList.ColumnCount - 1
            Select Case dgvMusicList.Columns(Index).Name
                Case "ドラッグアンドドロップ"
                    '-----------------------------------------------------------
                    If blnVisible Then
                        dgvMusicList.Columns(Index).ToolTipText = "ドラッグ＆ドロップ行移動"
                    Else
                        dgvMusicList.Columns(Index).ToolTipText = ""
                    End If

                Case "ファイル状態区分",
                        "ファイル状態表示"
                    If blnVisible Then
                        ' strToolTip1 is a shared builder, so it is cleared first; otherwise each
                        ' call would append the legend again.
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("ファイルの状態")
                        strToolTip1.AppendLine("　▶：対象曲の再生中")
                        strToolTip1.AppendLine("　▷；対象曲の再生中（バックグラウンド：前回メドレー再生曲）")
                        strToolTip1.AppendLine("　×；対象曲のファイルが存在しません。")
                        dgvMusicList.Columns(Index).ToolTipText = strToolTip1.ToString
                    Else
                        dgvMusicList.Columns(Index).ToolTipText = ""
                    End If

            End Select
        Next
    End Sub

    ''' <summary>
    ''' グリッド [ミュージックリスト] 表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetData_ミュージックリスト_データベース()
        '----------------------------------------------------------------
        Dim DicSearch As New Dictionary(Of String, String)
        DicSearch("リスト名") = Title
        lstMusicListAll = Nothing
        ' The full list is read from T_ミュージック; lstMusicListSel is then a new list filled by
        ' DeepCopy_EntityToEntity, and the grid is bound to that list.
        lstMusicListAll = T_ミュージック.Find()
        lstMusicListSel = Nothing
        lstMusicListSel = New SortableBindingList(Of ET_ミュージックリスト)
        CM_Utility.DeepCopy_EntityToEntity(lstMusicListAll, lstMusicListSel)
        dgvMusicList.DataSource = lstMusicListSel
        ' Refreshes folders and file info before the list is checked against the folder files.
        Call SetData_DirectoryInfo()
        '--------------------------------------------------------------------------
        'ミュージックリストと読込フォルダのファイル比較
        検証処理_ミュージックリストと読込フォルダのファイル比較(lstMusicListSel)
        '-------------------------------------------------------------------------
        If MainForm.frmDockミュージックプレイヤー.アクティブリスト = Title OrElse MainForm.frmDockミュージックプレイヤー.アクティブリスト = "" Then
            ' Only when the player's active list is this form's Title or empty does the player's
            ' random button follow the menu item and the random list display run.
            MainForm.frmDockミュージックプレイヤー.btnランダム.Checked = tsmiランダムリスト表示.Checked
            '-------------------------------------------------------------
            'ランダムリスト
            Call Display_ランダムリスト表示()
        End If
        '-------------------------------------------------------------
        'チェックボックス(使用区分)、
        Call SetData_ミュージックリスト_並替え時編集()
        '---------------------------------------------------------------
        'ミュージックリスト
        If IsNothing(MainForm.frmDockミュージックプレイヤー.再生リスト) AndAlso lstMusicListSel.Count > 0 Then
            ' When the player has no play list yet and rows exist, this list becomes the active
            ' one, starting at the grid's current row.
            MainForm.frmDockミュージックプレイヤー.SetData_アクティブリスト(Title, dgvMusicList.DataSource, dgvMusicList.CurrentRow.Index)
        End If
        Dim dicValue As New Dictionary(Of String, String)
        dicValue.Add("グリッド名", dgvMusicList.Name)
        ' Applies the stored column settings keyed by the grid's name, then updates the status
        ' bar.
        M_グリッド列設定.SetData_グリッド設定(dgvMusicList, dicValue)
        MainForm.SetData_ステータスバー()

    End Sub

    ''' <summary>
    ''' グリッド [ミュージックフォルダー] 表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetData_DirectoryInfo()
        '----------------------------------------------------------------
        'ミュージックフォルダ
        lstMusicDir = Nothing
        ' Reloads the folder list from T_ミュージックフォルダ into a new binding list on each call.
        lstMusicDir = New SortableBindingList(Of ET_ミュージックフォルダ)
        Dim MusicDirectory As IList(Of MD_T_ミュージックフォルダ) = T_ミュージックフォルダ.Find()
        CM_Utility.DeepCopy_EntityToEntity(MusicDirectory, lstMusicDir)

        'DB - ファイル取得
        lstDirInfo = Nothing
        ' lstDirInfo is rebuilt from scratch, so files from folders removed since the last call do
        ' not remain.
        lstDirInfo = New List(Of ET_DirectoryInfo)

        For Each FolderRows As ET_ミュージックフォルダ In lstMusicDir
            ' Folders that no longer exist are skipped without an error.
            If Directory.Exists(FolderRows.フォルダパス) Then
                '------------------------------------------------------------
                Dim FolderFiles As IEnumerable(Of FileInfo) = New DirectoryInfo(FolderRows.フォルダパス).
                    EnumerateFiles("*.*", SearchOption.TopDirectoryOnly)
                '------------------------------------------------------------
                Dim objList As New ET_DirectoryInfo
                ' Only files directly inside each folder are read; subfolders are not searched.
                For Each FolderFile In FolderFiles
                    ' The extension includes its dot and is lower-cased, so "Song.MP3" is checked
                    ' as ".mp3" against the constant list.
                    If CM_Const.ミュージックリスト.環境.拡張子_音楽ファイル.Contains(FolderFile.Extension.ToLower) Then
                        objList = New ET_DirectoryInfo
                        With objList
                            '-----------------------------------------------
                            .フォルダファイル名 = FolderFile.DirectoryName & "\" & FolderFile.Name
                            .フォルダパス = FolderFile.DirectoryName
                            .ファイル名 = FolderFile.Name
                            ' Bytes / 1024 / 1024 with two decimals: 1,572,864 bytes gives "1.50
                            ' MB" and 5,242,880 gives "5.00 MB".
                            .サイズ = Format(FolderFile.Length / 1024 / 1024, "0.00") & " MB"
                            ' In a custom .NET format the "/" is the culture's date separator, so
                            ' the text can differ between machines.
                            .更新日時 = FolderFile.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
                            .作成日時 = FolderFile.CreationTime.ToString("yyyy/MM/dd HH:mm:ss")
                            '-----------------------------------------------
                            lstDirInfo.Add(objList)
                            '-----------------------------------------------
                        End With
                    End If
                Next
            End If
        Next
    End Sub
#End Region

End Class
