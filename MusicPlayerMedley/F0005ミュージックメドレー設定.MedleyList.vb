' Fills the medley grid with the medley entries that belong to the rows selected in the active
' list, and builds the popup grid that sets up the medley grid's columns. The first method colours
' the header label, hint panel and grid to match the active list's grid. It then narrows the music
' list to the selected rows and turns that list and the full medley list into DataTables for
' T_ミュージックメドレー to match. Any row under edit stays at the top, and the result replaces the
' lstMusicMedleySel field that dgvMusicMedley is bound to. The second method lays out the popup's
' top panel, binds an empty column-settings list, tunes each generated column and then attaches
' sort and drag-drop handlers. Option Compare Text makes every string = and Select Case in this
' file compare as text rather than binary.
Option Compare Text

Imports Microsoft.VisualBasic
Imports System.Text
Imports System.Linq
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Security.AccessControl
Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking
Imports SystemCommon
Imports SystemCommon.CM_Constant
Imports Repository
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Diagnostics.Eventing

Partial Public Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form

    ''' <summary>
    ''' メドレー設定リストのデータを設定する(MusicListのデータ元)
    ''' </summary>
    ''' <param name="SelectedRows">選択ミュージック行コレクション</param>
    ''' <returns>メドレー設定リスト</returns>
    Public Function SetData_メドレー設定リスト_From_MusicList(lstMusicList As SortableBindingList(Of ET_ミュージックリスト), SelectedRows As DataGridViewSelectedRowCollection) As Boolean
        ' This local shares its name with the field; it is built in full and only then written to
        ' Me.lstMusicMedleySel, so the bound grid switches to the new list in one step.
        Dim lstMusicMedleySel As SortableBindingList(Of ET_ミュージックメドレー設定)
        Dim strActiveList As String

        Try
            ' The colours below are copied from the active list's grid; any value other than the
            ' two cases leaves the current colours as they are.
            Me.lblアクティブリスト.Text = " 設定対象：" & MainForm.アクティブリスト

            strActiveList = MainForm.アクティブリスト
            Select Case strActiveList
                Case "ミュージックリスト"
                    Me.lblアクティブリスト.GradientBackColor1 = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor
                    Me.lblアクティブリスト.GradientBackColor2 = MainForm.frmDockミュージックリスト.dgvMusicList.DefaultCellStyle.BackColor
                    Me.pnl情報ヒント.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor
                    Me.dgvMusicMedley.DefaultCellStyle.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.DefaultCellStyle.BackColor
                    Me.dgvMusicMedley.AlternatingRowsDefaultCellStyle.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor
                Case "プレイリスト"
                    Me.lblアクティブリスト.GradientBackColor1 = MainForm.frmDockプレイリスト.dgvPlayList.AlternatingRowsDefaultCellStyle.BackColor
                    Me.lblアクティブリスト.GradientBackColor2 = MainForm.frmDockプレイリスト.dgvPlayList.DefaultCellStyle.BackColor
                    Me.pnl情報ヒント.BackColor = MainForm.frmDockプレイリスト.dgvPlayList.AlternatingRowsDefaultCellStyle.BackColor
                    Me.dgvMusicMedley.DefaultCellStyle.BackColor = MainForm.frmDockプレイリスト.dgvPlayList.DefaultCellStyle.BackColor
                    Me.dgvMusicMedley.AlternatingRowsDefaultCellStyle.BackColor = MainForm.frmDockプレイリスト.dgvPlayList.AlternatingRowsDefaultCellStyle.BackColor
            End Select

            lstMusicMedleySel = New SortableBindingList(Of ET_ミュージックメドレー設定)
            ' Without the full medley list nothing can be matched, so the method returns with the
            ' grid and field unchanged; only the label and colours have been updated.
            If IsNothing(Me.lstMusicMedleyAll) = True Then
                Return True
            End If

            ' With no rows selected the grid keeps its previous contents.
            If SelectedRows.Count > 0 Then
                ' Only the first row flagged 編集中 in the previous selection is carried over, and it
                ' goes in at index 0, so it stays first in the new list.
                If Me.lstMusicMedleySel.Where(Function(w) w.編集中 = True).Count > 0 Then
                    lstMusicMedleySel.Add(Me.lstMusicMedleySel.Where(Function(w) w.編集中 = True).FirstOrDefault)
                End If

                ' Grid row indices are later matched against positions in lstMusicList, so the
                ' grid's rows must be in the same order as that list.
                Dim selrow As New List(Of Integer)
                For intRow As Integer = 0 To SelectedRows.Count - 1
                    selrow.Add(SelectedRows(intRow).Index)
                Next
                selrow = selrow.OrderBy(Function(o) o).ToList

                ' Each item is paired with its position, and the filter keeps the list's order
                ' rather than click order. Example: selecting rows 7 then 2 gives selrow [2, 7]
                ' and keeps the items at positions 2 and 7, in that order.
                Dim lstMusicListAll = lstMusicList.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList
                lstMusicListAll = lstMusicListAll.Where(Function(s, i) selrow.Contains(s.Index)).ToList
                Dim lstNewMusicList As List(Of ET_ミュージックリスト) = (From s In lstMusicListAll
                                                                         Select s.Item).ToList
                ' lstMusicList is passed ByVal, so this replacement narrows only the local
                ' reference and leaves the caller's list untouched.
                lstMusicList = New SortableBindingList(Of ET_ミュージックリスト)(lstNewMusicList)

                '2.datatableの準備
                Dim DtMusicMedleyAll As DataTable = CM_Utility.Convert_IListToDataTable(Me.lstMusicMedleyAll, False)
                ' The matching call takes DataTables, so both the full medley list and the
                ' narrowed music list are converted first.
                Dim DtMusicList As DataTable = CM_Utility.Convert_IListToDataTable(lstMusicList, False)
                ' 選曲リストの算出処理
                '  複数選択可の場合
                ' The row being edited, kept above, stands in for its stored copy.
                Dim 編集行 As ET_ミュージックメドレー設定 = lstMusicMedleySel.FirstOrDefault
                ' A returned entry is skipped when it equals the edited row on リストID, フォルダファイル名,
                ' ファイル重複枝番 and メドレー番号; under Option Compare Text the file name comparison is a
                ' text comparison, not a binary one.
                For Each item In T_ミュージックメドレー.Find_ミュージックメドレー選曲リスト(DtMusicMedleyAll, DtMusicList, Nothing)
                    If Not IsNothing(編集行) AndAlso item.リストID = 編集行.リストID AndAlso item.フォルダファイル名 = 編集行.フォルダファイル名 AndAlso
                       item.ファイル重複枝番 = 編集行.ファイル重複枝番 AndAlso item.メドレー番号 = 編集行.メドレー番号 Then Continue For
                    lstMusicMedleySel.Add(item)
                Next

                ' The field is replaced before binding, so the grid and later calls that read
                ' Me.lstMusicMedleySel work on the same list.
                Me.lstMusicMedleySel = lstMusicMedleySel
                Me.dgvMusicMedley.DataSource = Me.lstMusicMedleySel
                Me.dgvMusicMedley.Refresh()
            End If

        Catch ex As Exception
            ' Any exception is logged and swallowed here.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            ' This guarantees the field is never left Nothing after a failure, so the next call's
            ' lookup of the edited row has a list to read.
            If IsNothing(Me.lstMusicMedleySel) = True Then
                Me.lstMusicMedleySel = New SortableBindingList(Of ET_ミュージックメドレー設定)
            End If
        End Try
        ' Every path, including a failure, returns True, so callers cannot tell success from
        ' failure by the result.
        Return True
    End Function

    ''' <summary>
    ''' DgvSettingMusicMedley（簡易集計表ポップアップ）Gridの設定
    ''' </summary>
    Public Sub SetGrid_DgvSettingMusicMedley()

        Dim strMsg As New Text.StringBuilder

        ' A top panel 100 high holds the label, which ends by y 70, and the 21-high buttons, which
        ' run from y 70 to y 91.
        Me.DgvSettingMusicMedley.呼出元コントロール = dgvMusicMedley
        Me.DgvSettingMusicMedley.CtrlRowTop1Height = 100

        '↓↓↓↓↓ CtrlRowTop1 の設定 ↓↓↓↓↓

        lblDgvSettingMusicMedley_CtrlRowTop1.Name = "lblDgvSettingMusicMedley_CtrlRowTop1"
        lblDgvSettingMusicMedley_CtrlRowTop1.AutoSize = True
        ' The text stops where the buttons start (y 70): a taller font must not lay the label over them.
        lblDgvSettingMusicMedley_CtrlRowTop1.MaximumSize = New Size(0, 64)
        lblDgvSettingMusicMedley_CtrlRowTop1.Location = New Point(lblDgvSettingMusicMedley_CtrlRowTop1.Margin.Left, 6)
        strMsg.Clear()
        strMsg.AppendLine("リスト列項目の表示・非表示と並び順の設定")
        strMsg.AppendLine("※ドラッグ＆ドロップで「列順」の変更ができます。")
        strMsg.AppendLine("　「列順元値」をヘッダクリックソートすることで")
        strMsg.AppendLine("　「列順」を変更前（画面表示前）に戻せます。")
        lblDgvSettingMusicMedley_CtrlRowTop1.Text = strMsg.ToString


        btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Name = "btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル"
        btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Text = "キャンセル"
        btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.TextAlign = ContentAlignment.MiddleCenter
        btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Size = New System.Drawing.Size(100, 21)
        ' The cancel button spans x 6 to 106.
        btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Location = New System.Drawing.Size(6, 70)

        btnDgvSettingMusicMedley_CtrlRowTop1_設定.Name = "btnDgvSettingMusicMedley_CtrlRowTop1_設定"
        btnDgvSettingMusicMedley_CtrlRowTop1_設定.Text = "設定"
        btnDgvSettingMusicMedley_CtrlRowTop1_設定.TextAlign = ContentAlignment.MiddleCenter
        btnDgvSettingMusicMedley_CtrlRowTop1_設定.Size = New System.Drawing.Size(100, 21)
        ' 100 + 6 = 106 puts the 設定 button directly right of the cancel button, with no gap
        ' between them.
        btnDgvSettingMusicMedley_CtrlRowTop1_設定.Location = New System.Drawing.Size(btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Width + 6, 70)

        Me.DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル)
        Me.DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(btnDgvSettingMusicMedley_CtrlRowTop1_設定)
        Me.DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(lblDgvSettingMusicMedley_CtrlRowTop1)

        ' Each call attaches another pair of handlers, so calling this Sub more than once makes
        ' one click run its handler once per call.
        AddHandler btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Click, AddressOf btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル_Click
        AddHandler btnDgvSettingMusicMedley_CtrlRowTop1_設定.Click, AddressOf btnDgvSettingMusicMedley_CtrlRowTop1_設定_Click

        '↑↑↑↑↑ CtrlRowTop1 の設定 ↑↑↑↑↑

        With Me.DgvSettingMusicMedley.DataGridView
            .DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
            .ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

            '列の移動をとどめる(CtrlRowTop1の「設定」によりも的になる)
            .AllowUserToOrderColumns = False

            '行の移動は許可する
            '　行の移動のみにしておかないと「並び順」自動変更が同時に動作してしまう
            Me.DgvSettingMusicMedley.DataGridView.AllowUserToOrderRows = True

            '別グリッドへのドロップは禁止する
            Me.DgvSettingMusicMedley.DataGridView.AllowDropAnotherGrid = False

            ' No new rows, fixed row heights and single full-row selection, so exactly one
            ' column-setting row is selected at a time.
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Silver
            .AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")
            ' The loop below configures the grid's columns by name, so the settings list is bound
            ' first.
            .DataSource = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
        End With

        ' The Select Case blocks are independent, so one column can pass through several of them
        ' in one iteration.
        For intpt As Integer = 0 To Me.DgvSettingMusicMedley.DataGridView.ColumnCount - 1
            'DataGridView列の設定
            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                Case "列幅"
                    '元の列を作成
                    Dim otmp = New UserControl.UC_DataGridViewNumericUpDownColumn()
                    otmp.Name = "列幅"
                    otmp.DataPropertyName = "列幅"
                    otmp.HeaderText = "列幅"
                    otmp.DecimalPlaces = 0
                    otmp.Minimum = 3
                    otmp.Maximum = 1000
                    otmp.Increment = 1

                    '元の列を削除して、新しい列を挿入
                    Me.DgvSettingMusicMedley.DataGridView.Columns.RemoveAt(intpt)
                    Me.DgvSettingMusicMedley.DataGridView.Columns.Insert(intpt, otmp)
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                ' Only 表示 and 列幅 can be typed into; every other column, 列順 included, is read-only
                ' in the cells.
                Case "表示", "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).ReadOnly = False
                Case Else
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).ReadOnly = True   'セルのReadOnlyOnになっている列を更新禁止に
            End Select

            '非表示列があればNonVisibleにする
            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                ' Hidden columns stay bound, so their values remain in each row.
                Case "列ID", "列順実値", "メンバ順"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Visible = False
            End Select

            '指定した列の詳細を設定する
            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                Case "表示"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case "列名"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "列順", "列順実値", "列順元値", "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                Case "列ID"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DisplayIndex = 1
                Case "列名"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DisplayIndex = 2
                Case "列順"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DisplayIndex = 3
                Case "列順実値"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DisplayIndex = 4
                Case "列順元値"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DisplayIndex = 5
                Case "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DisplayIndex = 6
                Case "表示"
                    ' 表示 goes to display position 0, ahead of all the other columns.
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DisplayIndex = 0
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                Case "表示"
                    ' Widths are set only for the narrow numeric and check columns.
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Width = 40
                Case "列順"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Width = 40
                Case "列順実値", "列順元値"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Width = 60
                Case "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Width = 40
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                Case "列ID", "列名"
                    ' 列ID and 列名 size to their content, so no fixed width is set for them.
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                Case "表示", "列順", "列幅"
                    ' Black marks the columns the user edits or reorders; the rest are dimmed as
                    ' information only.
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DefaultCellStyle.ForeColor = Color.Black
                Case Else
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).DefaultCellStyle.ForeColor = Color.DimGray
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).Name
                Case "表示"
                    ' Tooltips are set for four columns only; the others show none.
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).ToolTipText = "対象の列項目の「表示・非表示」を設定"
                Case "列名"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).ToolTipText = "対象の列項目名"
                Case "列順"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).ToolTipText = "対象の列項目の順序" & vbNewLine &
                                                                          "　行の「ドラッグ＆ドロップ」もしくは「各ヘッダのクリック並替え」で" & vbNewLine &
                                                                          "　「列順」が自動更新されます。"
                Case "列順元値"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intpt).ToolTipText = "対象の列項目の順序（変更前）" & vbNewLine &
                                                                          "　列順が変更された場合に、「列順元値」の行ヘッダをクリック並替えで" & vbNewLine &
                                                                          "　元の「列順」に戻すことができます。"
            End Select

        Next intpt

        ' These handlers are attached only after the columns are built, and like the button
        ' handlers they are added again on each call.
        AddHandler Me.DgvSettingMusicMedley.DataGridView.Sorted, AddressOf DgvSettingMusicMedley_DataGridView_Sorted
        AddHandler Me.DgvSettingMusicMedley.DataGridView.DragDrop, AddressOf DgvSettingMusicMedley_DataGridView_DragDrop

    End Sub

End Class
