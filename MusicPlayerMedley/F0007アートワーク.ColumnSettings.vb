' Builds and runs a column-settings panel for dgvArtWork. SetGrid_DgvSettingMusicMedley lays out
' the panel's label and its キャンセル and 設定 buttons, styles the grid's columns and attaches the
' handlers. SetData_DgvSettingMusicMedley fills the grid with one entry per dgvArtWork column and
' keeps a snapshot for キャンセル. Row drags and header sorts both end in the renumbering method, which
' rewrites 列順実値 and 列順 from the list order, and 設定 copies each entry's 表示 back onto the matching
' dgvArtWork column. The dgvArtWork CellClick handler records the keys of the selected row. Option
' Compare Text makes every string = and Select Case in this file ignore case, including the
' column-name matches.
Option Compare Text

Imports UserControl
Imports Repository
Imports SystemCommon

Partial Public Class F0007アートワーク
    Inherits UC_Form

#Region "DgvSettingMusicMedley_SetData_DgvSettingMusicMedley()"
    Public Sub SetGrid_DgvSettingMusicMedley()
        '共通＿ヘッダタイトル
        Dim str定型文 As New System.Text.StringBuilder

        ' 呼出元コントロール is set to dgvArtWork, the grid whose columns SetData_DgvSettingMusicMedley
        ' reads and the 設定 button writes back to.
        Me.DgvSettingMusicMedley.呼出元コントロール = Me.dgvArtWork

        ' 100 leaves room for the buttons, which are placed at y 70 with height 21 and so end at y
        ' 91.
        Me.DgvSettingMusicMedley.CtrlRowTop1Height = 100

        'ラベル_CtrlRowTop1
        With Me.lblDgvSettingMusicMedley_CtrlRowTop1
            .Name = "lblDgvSettingMusicMedley_CtrlRowTop1"
            .AutoSize = True
            ' The text stops where the buttons start (y 70): a taller font must not lay the label over them.
            .MaximumSize = New Size(0, 64)
            ' The label starts at its own left margin and 6 pixels down, so it sits above the
            ' buttons at y 70.
            .Location = New Point(.Margin.Left, 6)
            str定型文.Clear()
            str定型文.AppendLine("リスト列項目の表示・非表示と並び順の設定")
            str定型文.AppendLine("※ドラッグ＆ドロップで「列順」の変更ができます。")
            str定型文.AppendLine("　「列順元値」をヘッダクリックソートすることで")
            str定型文.AppendLine("　「列順」を変更前（画面表示前）に戻せます。")

            .Text = str定型文.ToString
        End With

        'ボタン_キャンセル
        With Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル
            .Name = "btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル"
            .Text = "キャンセル"
            .TextAlign = ContentAlignment.MiddleCenter
            .Size = New Size(100, 21)
            ' Location is given as a Size here and converted to a Point on assignment.
            .Location = New Size(6, 70)
        End With
        'ボタン_設定
        With Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定
            .Name = "btnDgvSettingMusicMedley_CtrlRowTop1_設定"
            .Text = "設定"
            .TextAlign = ContentAlignment.MiddleCenter
            .Size = New Size(100, 21)
            ' x = 100 + 6 = 106, which is exactly where the キャンセル button ends (it starts at x 6
            ' and is 100 wide), so the two buttons touch.
            .Location = New Size(Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Width + 6, 70)
        End With

        Me.DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル)
        Me.DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定)
        ' The label is added after the buttons, so in WinForms z-order it lies behind them.
        Me.DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(Me.lblDgvSettingMusicMedley_CtrlRowTop1)

        ' Each call adds a further handler, so calling this method more than once makes one click
        ' run the handler more than once.
        AddHandler Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Click, AddressOf btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル_Click
        AddHandler Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定.Click, AddressOf btnDgvSettingMusicMedley_CtrlRowTop1_設定_Click

        '初期設定
        '----------------------------------------------------------------
        Me.DgvSettingMusicMedley.DataGridView.DefaultCellStyle.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.DgvSettingMusicMedley.DataGridView.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.DgvSettingMusicMedley.DataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        Me.DgvSettingMusicMedley.DataGridView.AllowUserToOrderColumns = False   'グリッドの ドラッグアンドドロップ による列移動を禁止
        Me.DgvSettingMusicMedley.DataGridView.AllowUserToOrderRows = True   'グリッドの ドラッグアンドドロップ は そのままにする
        Me.DgvSettingMusicMedley.DataGridView.AllowDropAnotherGrid = False   '他のグリッドへの UC_DgvRowMoving はさせない

        Me.DgvSettingMusicMedley.DataGridView.AllowUserToAddRows = False
        Me.DgvSettingMusicMedley.DataGridView.AllowUserToResizeRows = False
        Me.DgvSettingMusicMedley.DataGridView.RowHeadersVisible = False
        Me.DgvSettingMusicMedley.DataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect  '行選択
        Me.DgvSettingMusicMedley.DataGridView.MultiSelect = False

        Me.DgvSettingMusicMedley.DataGridView.CellBorderStyle = DataGridViewCellBorderStyle.Single
        Me.DgvSettingMusicMedley.DataGridView.GridColor = Color.Silver

        Me.DgvSettingMusicMedley.DataGridView.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")

        '----------------------------------------------------------------
        Me.DgvSettingMusicMedley.DataGridView.DataSource = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)


        '----- 項目列 -----
        '列設定

        Dim dgvNumeric As UC_DataGridViewNumericUpDownColumn
        ' RemoveAt followed by Insert keeps the column count unchanged, so the bound fixed at loop
        ' start and the index intCounter stay valid.
        For intCounter As Integer = 0 To Me.DgvSettingMusicMedley.DataGridView.ColumnCount - 1
            If Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name = "列幅" Then
                dgvNumeric = New UC_DataGridViewNumericUpDownColumn
                dgvNumeric.Name = "列幅"
                dgvNumeric.DataPropertyName = "列幅"
                dgvNumeric.HeaderText = "列幅"
                dgvNumeric.DecimalPlaces = 0
                dgvNumeric.Minimum = 3
                dgvNumeric.Maximum = 1000
                dgvNumeric.Increment = 1
                ' The new column goes back in at the same index, so the Select Case blocks below
                ' style the numeric column rather than the removed one. Values are whole numbers
                ' from 3 to 1000.
                Me.DgvSettingMusicMedley.DataGridView.Columns.RemoveAt(intCounter)
                Me.DgvSettingMusicMedley.DataGridView.Columns.Insert(intCounter, dgvNumeric)
            End If

            '列名「設定項目」は 触らせない
            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name
                ' Only 表示 and 列幅 can be edited. 列順 is changed only by the renumbering after a drag
                ' or a sort.
                Case "表示"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).ReadOnly = False

                Case "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).ReadOnly = False

                Case Else
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).ReadOnly = True
            End Select
            '初期「列非表示」の設定
            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name
                ' These columns stay bound but hidden: 列順実値 is the zero-based copy of 列順, and メンバ順
                ' is used only for ordering in the 設定 handler.
                Case "列ID", "列順実値", "メンバ順"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Visible = False

            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name
                Case "表示"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case "列名"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "列順", "列順実値", "列順元値", "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name
                Case "列ID"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DisplayIndex = 1
                Case "列名"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DisplayIndex = 2
                Case "列順"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DisplayIndex = 3
                Case "列順実値"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DisplayIndex = 4
                Case "列順元値"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DisplayIndex = 5
                Case "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DisplayIndex = 6
                Case "表示"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DisplayIndex = 0
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name
                Case "表示"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Width = 40
                Case "列順"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Width = 40
                Case "列順実値", "列順元値"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Width = 60
                Case "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Width = 40
            End Select

            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name
                Case "列ID", "列名"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End Select

            ' The editable and ordering columns are shown in black, and all the others, hidden
            ' ones included, in dim grey.
            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name
                Case "表示", "列順", "列幅"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DefaultCellStyle.ForeColor = Color.Black
                Case Else
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).DefaultCellStyle.ForeColor = Color.DimGray

            End Select
            Select Case Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).Name '列のツールヒントテキスト作成
                Case "表示"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).ToolTipText = "対象の列項目の「表示・非表示」を設定"
                Case "列名"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).ToolTipText = "対象の列項目名"
                Case "列順"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).ToolTipText = "対象の列項目の順序" & _
                                                                           vbCrLf & "　行の「ドラッグ＆ドロップ」もしくは「各ヘッダのクリック並替え」で" & _
                                                                           vbCrLf & "　「列順」が自動更新されます。"
                Case "列順元値"
                    Me.DgvSettingMusicMedley.DataGridView.Columns(intCounter).ToolTipText = "対象の列項目の順序（変更前）" & _
                                                                           vbCrLf & "　列順が変更された場合に、「列順元値」の行ヘッダをクリック並替えで" & _
                                                                           vbCrLf & "　元の「列順」に戻すことができます。"
            End Select

        Next

        ' A header sort and a row drop both lead to the same renumbering, so 列順 always matches the
        ' row order afterwards.
        AddHandler Me.DgvSettingMusicMedley.DataGridView.Sorted, AddressOf DgvSettingMusicMedley_DataGridView_Sorted
        AddHandler Me.DgvSettingMusicMedley.DataGridView.DragDrop, AddressOf DgvSettingMusicMedley_DataGridView_DragDrop

    End Sub

    Public Sub SetData_DgvSettingMusicMedley()

        ' Any exception here is written to the log and shown in a message box with Err.Number. The
        ' grid then keeps its previous data source.
        Try

            Dim lstClm As New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)()
            Dim entClm As ET_グリッド設定_表示非表示ソート順

            For Each dgvc As DataGridViewColumn In Me.dgvArtWork.Columns
                entClm = Nothing
                entClm = New ET_グリッド設定_表示非表示ソート順

                entClm.列ID = dgvc.Name
                ' A header that is blank or whitespace falls back to the column Name.
                entClm.列名 = IIf(dgvc.HeaderText.Trim <> "", dgvc.HeaderText, dgvc.Name)
                entClm.列順実値 = dgvc.DisplayIndex

                ' Example: a column with DisplayIndex 3 gets 列順実値 3, 列順 4 and 列順元値 4. 列順元値 is
                ' never renumbered, so sorting on it brings the opening order back.
                entClm.列順元値 = dgvc.DisplayIndex + 1
                entClm.列順 = entClm.列順実値 + 1
                entClm.列幅 = dgvc.Width
                entClm.表示 = dgvc.Visible
                ' メンバ順 is whatever Search_EnumValue returns for the column name with
                ' ET_アートワーク.メンバ順, and the 設定 handler orders the entries by it.
                entClm.メンバ順 = CM_Utility.Search_EnumValue(Of ET_アートワーク.メンバ順)(dgvc.Name)
                ' An entry is built for every column, but the three internal columns are never
                ' added, and the two save-feature columns are added only while
                ' bln機能解除フラグ_アートワーク保存機能 is True.
                Select Case dgvc.Name
                    Case "アートID", "削除フラグ", "編集中"
                        Continue For

                    Case "ドラッグアンドドロップ", "アート追加"
                        If bln機能解除フラグ_アートワーク保存機能 = True Then
                            lstClm.Add(entClm)
                        End If
                    Case Else
                        lstClm.Add(entClm)
                End Select

            Next

            '列順に並べかえ
            lstClm = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(lstClm.OrderBy(Function(o) o.列順).ToList)

            '内部保存用に実データ保持
            Me.lstDataGridViewSetColClone = Nothing
            Me.lstDataGridViewSetColClone = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
            ' The snapshot comes from CM_Utility.DeepCopy_Entity of the list about to be bound,
            ' and キャンセル puts it back as the data source.
            Me.lstDataGridViewSetColClone = CM_Utility.DeepCopy_Entity(Of ET_グリッド設定_表示非表示ソート順)(lstClm)

            'DataBinding
            Me.DgvSettingMusicMedley.DataGridView.DataSource = lstClm
            Me.DgvSettingMusicMedley.DataGridView.Refresh()

        Catch ex As Exception

            'エラーログ出力
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)

            ' エラー内容をMessageBoxで表示
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)

        End Try

    End Sub

    Private Sub DgvSettingMusicMedley_DataGridView_Sorted(sender As Object, e As EventArgs)

        ' The grid's Sorted event leads straight to the renumbering.
        Me.SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()

    End Sub

    Private Sub DgvSettingMusicMedley_DataGridView_DragDrop(sender As Object, e As DragEventArgs)

        ' When dgvArtWork has no current cell, the drop effect is set to None. The renumbering
        ' below runs in either case.
        If IsNothing(Me.dgvArtWork.CurrentCell) Then
            e.Effect = DragDropEffects.None
        End If

        Me.SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()

    End Sub

    ''' <summary>
    ''' Renumbers 列順 after a sort or drop. It does nothing when the grid is empty. After a sort on
    ''' 列順元値 the numbering follows the original order again.
    ''' </summary>
    Public Sub SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()

        Dim lst As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
        Dim intValue As Integer

        '空白行の場合
        If Me.DgvSettingMusicMedley.DataGridView.RowCount = 0 Then
            '処理なし
            Exit Sub
        End If


        '行許可時にCurrentCellに初期セル行を設定しないと、 設定した row.Index に 飛ばれない。
        If IsNothing(Me.DgvSettingMusicMedley.DataGridView.CurrentCell) Then
            ' Row 0 exists here because the empty grid has already returned above.
            Me.DgvSettingMusicMedley.DataGridView.CurrentCell = Me.DgvSettingMusicMedley.DataGridView.Rows(0).Cells(0)
        End If

        ' The cast expects the SortableBindingList bound by SetGrid_DgvSettingMusicMedley,
        ' SetData_DgvSettingMusicMedley or キャンセル.
        lst = DirectCast(Me.DgvSettingMusicMedley.DataGridView.DataSource, SortableBindingList(Of ET_グリッド設定_表示非表示ソート順))
        intValue = 0
        ' Numbers follow the order in which the bound list enumerates its entries. Example:
        ' entries in the order C, A, B get 列順実値 0, 1, 2 and 列順 1, 2, 3.
        For Each entDatagridviewcolumnsettings In lst
            entDatagridviewcolumnsettings.列順実値 = intValue
            entDatagridviewcolumnsettings.列順 = entDatagridviewcolumnsettings.列順実値 + 1
            intValue += 1
        Next
        ' The same list is bound again and the grid refreshed, so the rewritten 列順 values are
        ' shown.
        Me.DgvSettingMusicMedley.DataGridView.DataSource = lst
        Me.DgvSettingMusicMedley.DataGridView.Refresh()

    End Sub

    Private Sub btnDgvSettingMusicMedley_CtrlRowTop1_設定_Click(sender As Object, e As EventArgs)

        ' The panel is hidden first, and the edited list is then applied to dgvArtWork.
        Me.DgvSettingMusicMedley.Visible = False


        Dim lst並び替え前 As New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
        Dim lst並び替え後 As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)

        lst並び替え前 = DirectCast(Me.DgvSettingMusicMedley.DataGridView.DataSource, SortableBindingList(Of ET_グリッド設定_表示非表示ソート順))

        ' This is an ordered copy of the bound list. The bound list itself is left in its row
        ' order.
        lst並び替え後 = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(lst並び替え前.OrderBy(Function(o) o.メンバ順).ToList)

        For Each dgvc As DataGridViewColumn In Me.dgvArtWork.Columns

            Select Case dgvc.Name
                Case "アートID", "削除フラグ", "編集中"
                    ' These internal columns are hidden whatever the settings say.
                    dgvc.Visible = False
                Case "ドラッグアンドドロップ", "アート追加"
                    '機能解除時に表示設定を反映
                    If bln機能解除フラグ_アートワーク保存機能 = True Then
                        ' While the flag is False, these two columns keep their current
                        ' visibility.
                        lst並び替え後.Where(Function(o) o.列ID = dgvc.Name).ToList.ForEach(Sub(lm) dgvc.Visible = lm.表示)
                    End If

                Case Else
                    ' Only 表示 is read from the matching entry. A dgvArtWork column with no entry
                    ' keeps its visibility.
                    lst並び替え後.Where(Function(o) o.列ID = dgvc.Name).ToList.ForEach(Sub(lm) dgvc.Visible = lm.表示)
            End Select

        Next

        Me.dgvArtWork.Refresh()

    End Sub

    Private Sub btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル_Click(sender As Object, e As EventArgs)

        ' The snapshot list itself becomes the data source, so later edits go into it until
        ' SetData_DgvSettingMusicMedley builds a new one.
        Me.DgvSettingMusicMedley.DataGridView.DataSource = Me.lstDataGridViewSetColClone
        Me.DgvSettingMusicMedley.Visible = False

    End Sub
#End Region
    Private Sub dgvArtWork_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvArtWork.CellClick
        ' The cast expects a SortableBindingList(Of ET_アートワーク). An empty list returns here, before
        ' any row is indexed.
        If CType(Me.dgvArtWork.DataSource, SortableBindingList(Of ET_アートワーク)).Count = 0 Then Exit Sub

        ' The keys come from CurrentRow rather than e.RowIndex, and are read late-bound through
        ' the untyped DataSource.
        Me.グリッド選択行キー.Item("フォルダファイル名") = Me.dgvArtWork.DataSource(Me.dgvArtWork.CurrentRow.Index).フォルダファイル名
        Me.グリッド選択行キー.Item("アートID") = Me.dgvArtWork.DataSource(Me.dgvArtWork.CurrentRow.Index).アートID

        '「アート追加」   'F0001_ドラッグアンドドロップしたファイルを追加（リング・アート)
        If Me.dgvArtWork.Columns(e.ColumnIndex).Name = "アート追加" Then
            '機能解除時のみ
            If bln機能解除フラグ_アートワーク保存機能 = True Then
                ' This runs only for a click in the アート追加 column and only while the save feature
                ' flag is True.
                Call AddRow_アート追加()
            End If
        End If


    End Sub

End Class
