' A docked playlist pane: it loads playlist rows from the database into dgvPlayList, filtered by
' the name typed in txtプレイリスト名. It shapes the grid's columns, tooltips and drag behaviour, and
' builds a pop-up that moves rows and a panel that sets column visibility, order and width. Load
' must run its steps in order: the connection is opened and handed to each repository before any
' Find call, and the grid is shaped before data is bound. Option Compare Text makes every string
' comparison in the file ignore case, including the column-name Select Case blocks and the
' control-name checks.
Option Compare Text

Imports System.Text
Imports SystemCommon
Imports Repository
Imports UserControl

Partial Public Class F0006プレイリスト
    Inherits UC_Form

    ''' <summary>
    ''' The owner is cast to the main music form, and later methods dereference MainForm. A form of
    ''' another type throws here, and Nothing passes through but fails on first use.
    ''' </summary>
    Public Sub New(frm As WeifenLuo.WinFormsUI.Docking.IDockContent)
        InitializeComponent()
        Me.MainForm = CType(frm, F0001ミュージックメイン)
        Me.Text = Title
    End Sub

    ''' <summary>
    ''' Opens the pane's connection and wires the repositories to it, then the name pop-up, the grid,
    ''' its data, the row-move pop-up and the column-layout pop-up, as the other panes do.
    ''' </summary>
    Private Sub F0006プレイリスト_Load(sender As Object, e As EventArgs) Handles Me.Load
        DA_SQLServer.パラメータ_接続文字列 = Nothing
        DA_SQLServer.DBConnectionOpen()
        T_プレイリスト.DA_SQLServer = DA_SQLServer
        M_グリッド列設定.DA_SQLServer = DA_SQLServer
        T_AutoComplete.DA_SQLServer = DA_SQLServer

        ' Binds the name pop-up to the name textbox and allows renaming, so typed names can be
        ' matched against the stored AutoComplete entries loaded next.
        AutoCompleteプレイリスト名.対象コントロール = txtプレイリスト名
        AutoCompleteプレイリスト名.内容リネーム可否 = True
        SetData_AutoComplete()
        SetGrid_プレイリスト()
        SetData_プレイリスト_データベース()
        ' Runs after the data is bound because it reads dgvPlayList.Rows.Count to size the move
        ' pop-up.
        Init_FormContextMenuStrip_行移動設定()
        SetGrid_DgvSettingPlayList()
        SetData_DgvSettingPlayList()
    End Sub

    ''' <summary>
    ''' The pop-up of tsmi行移動: its button or Enter moves the selected rows before the row number
    ''' entered.
    ''' </summary>
    Private Sub Init_FormContextMenuStrip_行移動設定()
        FormContextMenuStrip行移動設定 = New UC_FormContextMenuStrip With {.呼出元コントロール = dgvPlayList}
        FormContextMenuStripContents行移動設定 = New UC_FormContextMenuStripContents(FormContextMenuStrip行移動設定)
        ' The row count is read once, at this call; an empty playlist passes zero for both
        ' arguments.
        FormContextMenuStripContents行移動設定.AddControls_行移動設定(dgvPlayList.Rows.Count, dgvPlayList.Rows.Count)
        ' The button is matched by Name rather than by reference, and that comparison ignores case
        ' under Option Compare Text.
        AddHandler FormContextMenuStrip行移動設定.ControlsClick, Sub(c As Control, s As Object, e As EventArgs) If c.Name = FormContextMenuStripContents行移動設定.btn行移動設定.Name Then FormContextMenuStrip行移動設定_行移動()
        ' Enter in the number box triggers the same move as the button, so either path ends in the
        ' same call that hides the pop-up.
        AddHandler FormContextMenuStrip行移動設定.ControlsKeyDown, Sub(c As Control, s As Object, e As KeyEventArgs) If c.Name = FormContextMenuStripContents行移動設定.txt行移動設定.Name AndAlso e.KeyCode = Keys.Enter Then FormContextMenuStrip行移動設定_行移動()
    End Sub

    ''' <summary>
    ''' CInt rounds a fractional value to the nearest even integer, so 2.5 becomes 2 and 3.5 becomes
    ''' 4 before the move runs.
    ''' </summary>
    Private Sub FormContextMenuStrip行移動設定_行移動()
        選択行移動(CInt(FormContextMenuStripContents行移動設定.txt行移動設定.Value), False)
        ' Hiding happens after the move, so the pop-up stays open if 選択行移動 throws.
        FormContextMenuStrip行移動設定.Visible = False
    End Sub

    ''' <summary>
    ''' Reuses the music-list pane's status routine on this grid with the player pane, so both lists
    ''' show the same playing and missing-file marks.
    ''' </summary>
    Public Sub SetData_ファイル状態表示()
        F0003ミュージックリスト.SetData_ファイル状態表示(dgvPlayList, MainForm.frmDockミュージックプレイヤー)
    End Sub

    ''' <summary>
    ''' With the default False, every tooltip listed here is cleared. With True, each is rebuilt.
    ''' Columns not named in the Select keep whatever tooltip they already had.
    ''' </summary>
    Public Sub SetData_ToolTip(Optional blnVisible As Boolean = False)
        For i As Integer = 0 To dgvPlayList.ColumnCount - 1
            Select Case dgvPlayList.Columns(i).Name
                Case "ドラッグアンドドロップ"
                    If blnVisible = True Then
                        ' strToolTip1 is one shared builder, so it is cleared before each column's
                        ' text. Otherwise the previous column's lines would be carried into this
                        ' one. AppendLine leaves a trailing line break in every tooltip.
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆ドラッグ＆ドロップ行移動")
                        dgvPlayList.Columns(i).ToolTipText = strToolTip1.ToString()
                    Else
                        dgvPlayList.Columns(i).ToolTipText = ""
                    End If
                Case "ファイル状態区分", "ファイル状態表示"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆ファイルの状態")
                        strToolTip1.AppendLine("　▶：対象曲の再生中")
                        strToolTip1.AppendLine("　▷；対象曲の再生中（バックグラウンド：前回メドレー再生曲）")
                        strToolTip1.AppendLine("　×；対象曲のファイルが存在しません。")
                        dgvPlayList.Columns(i).ToolTipText = strToolTip1.ToString()
                    Else
                        dgvPlayList.Columns(i).ToolTipText = ""
                    End If
                Case "並び順"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆P-No「プレイリスト番号」")
                        dgvPlayList.Columns(i).ToolTipText = strToolTip1.ToString()
                    Else
                        dgvPlayList.Columns(i).ToolTipText = ""
                    End If
                Case "ファイル重複枝番", "ファイル重複枝番表示"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆F-No「ファイル連番」")
                        strToolTip1.AppendLine("　「プレイリスト」内で、同じファイルが重複している場合の枝番")
                        strToolTip1.AppendLine("　例）音楽ファイル名Ａ.mp3(1) ")
                        strToolTip1.AppendLine("　　　音楽ファイル名Ａ.mp3(2) ※重複 ")
                        strToolTip1.AppendLine("　　　音楽ファイル名Ｂ.mp3(1) ...etc ")
                        strToolTip1.AppendLine("　")
                        dgvPlayList.Columns(i).ToolTipText = strToolTip1.ToString()
                    Else
                        dgvPlayList.Columns(i).ToolTipText = ""
                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' The key limits the AutoComplete rows to those stored for this pane's name textbox.
    ''' </summary>
    Public Sub SetData_AutoComplete()
        Dim dctKey As New Dictionary(Of String, String) From {
            {"コントロールID", "プレイリスト.txtプレイリスト名"}}

        AutoCompleteプレイリスト名.lstAutoComplete = Nothing
        AutoCompleteプレイリスト名.lstAutoComplete = T_AutoComplete.Find(dctKey, Nothing) '指定フォームのAutoCompleteデータ全取得（dgv編集後なので最新データを取得する必要あり）
    End Sub

    ''' <summary>
    ''' Every column is made read-only, and adding and deleting rows is turned off. The list can
    ''' therefore change only by drag and drop, by the row-move pop-up, or by confirmed deletion.
    ''' </summary>
    Public Sub SetGrid_プレイリスト()
        'セル内容全体表示：全列共通設定
        dgvPlayList.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        dgvPlayList.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        dgvPlayList.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False 'ヘッダ内容全体表示
        dgvPlayList.AllowUserToOrderColumns = True
        dgvPlayList.AllowUserToOrderRows = True
        ' Lets rows be dropped in from another grid as well as reordered within this one.
        dgvPlayList.AllowDropAnotherGrid = True
        dgvPlayList.AllowDragRowsDragDropImageColomn = True
        dgvPlayList.AllowUserToAddRows = False
        dgvPlayList.AllowUserToDeleteRows = False   '行削除は確認の後（Delete キー・メニュー）
        dgvPlayList.AllowUserToResizeRows = False
        dgvPlayList.RowHeadersVisible = False

        dgvPlayList.SelectionMode = DataGridViewSelectionMode.FullRowSelect '行選択
        dgvPlayList.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgvPlayList.DefaultCellStyle.BackColor = Color.LightYellow
        dgvPlayList.AlternatingRowsDefaultCellStyle.BackColor = Color.LemonChiffon
        dgvPlayList.U_Search_キー入力検索使用 = True

        '各列項目設定
        For i As Integer = 0 To dgvPlayList.ColumnCount - 1
            dgvPlayList.Columns(i).ReadOnly = True
            Select Case dgvPlayList.Columns(i).Name
                ' Both status columns get an empty header because their cells carry symbols
                ' explained by the tooltip in SetData_ToolTip.
                Case "ファイル状態区分", "ファイル状態表示"
                    dgvPlayList.Columns(i).HeaderText = ""
                Case "並び順"
                    dgvPlayList.Columns(i).HeaderText = "PNo"
                Case "ファイル重複枝番表示"
                    dgvPlayList.Columns(i).HeaderText = "FNo"
            End Select

            Select Case dgvPlayList.Columns(i).Name
                Case "長さ", "ビットレート", "サイズ", "更新日時", "作成日時", "トラック番号", "年", "周波数", "再生数"
                    dgvPlayList.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "ファイル状態区分"
                    dgvPlayList.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End Select

            Select Case dgvPlayList.Columns(i).Name
                ' The raw branch number and status code stay hidden, and their display columns are
                ' shown instead.
                Case "ファイル重複枝番", "ファイル状態区分", "フォルダファイル名", "ランダム値"
                    dgvPlayList.Columns(i).Visible = False
                Case "リストID", "リスト名"
                Case "リスト曲ID"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the bound list from the database on every call. Rows shown before are replaced, not
    ''' merged.
    ''' </summary>
    Public Sub SetData_プレイリスト_データベース()
        '☆☆new日付チェックは、dgv表示時にプレイリスト最新の曲が取得されるので、ここでは基本不要☆☆
        '表示中dgvレコードを最新化
        lstPlayListAll = Nothing
        ' Find(Nothing) passes no filter, so every playlist row is fetched before the selection
        ' below narrows it.
        lstPlayListAll = T_プレイリスト.Find(Nothing)

        lstPlayListSel = Nothing
        lstPlayListSel = New SortableBindingList(Of ET_ミュージックリスト)
        CM_Utility.DeepCopy_EntityToEntity(lstPlayListAll, lstPlayListSel)

        ' The trimmed text of the name box picks which rows are shown. Leading and trailing spaces
        ' in the box do not change the result.
        lstPlayListSel = GetData_PlayListAll(txtプレイリスト名.Text.Trim, False)

        dgvPlayList.DataSource = lstPlayListSel

        ' Runs after binding so the edit acts on the rows now in the grid.
        SetData_プレイリスト_並替え時編集()

        'アクティブリスト 表示
        If IsNothing(MainForm.frmDockミュージックプレイヤー.再生リスト) AndAlso IsNothing(dgvPlayList.CurrentRow) = False Then
            MainForm.frmDockミュージックプレイヤー.SetData_アクティブリスト(Title, dgvPlayList.DataSource, dgvPlayList.CurrentRow.Index)
        End If

        '★一覧データがないと列項目にも影響するため、データセット後にセットする
        Dim dctWhere = New Dictionary(Of String, String) From {
            {"グリッド名", dgvPlayList.Name}}
        ' Saved column settings are looked up by the grid's Name, so renaming dgvPlayList would
        ' detach it from its stored layout.
        M_グリッド列設定.SetData_グリッド設定(dgvPlayList, dctWhere)

        ' The status bar is refreshed last so it reflects the rows just bound.
        MainForm.SetData_ステータスバー()
    End Sub

    ''' <summary>
    ''' Builds the column-settings panel. A top strip holds an explanatory label and two buttons,
    ''' and a grid below lists one row per playlist column. Rows are filled later by
    ''' SetData_DgvSettingPlayList in Load.
    ''' </summary>
    Public Sub SetGrid_DgvSettingPlayList()
        Dim strTxt As New StringBuilder
        DgvSettingPlayList.呼出元コントロール = dgvPlayList
        ' The strip is 100 high. The label spans y 6 to at most 70, and the 21-high buttons span y
        ' 70 to 91, leaving 9 below them.
        DgvSettingPlayList.CtrlRowTop1Height = 100


        lblDgvSettingPlayList_CtrlRowTop1.Name = "lblDgvSettingPlayList_CtrlRowTop1" '任意
        lblDgvSettingPlayList_CtrlRowTop1.AutoSize = True
        ' The text stops where the buttons start (y 70): a taller font must not lay the label over them.
        lblDgvSettingPlayList_CtrlRowTop1.MaximumSize = New Size(0, 64)
        ' With y 6 and a maximum height of 64, the label ends exactly at y 70, where the buttons
        ' begin.
        lblDgvSettingPlayList_CtrlRowTop1.Location = New Point(lblDgvSettingPlayList_CtrlRowTop1.Margin.Left, 6)
        strTxt.Clear()
        strTxt.AppendLine("リスト列項目の表示・非表示と並び順の設定")
        strTxt.AppendLine("※ドラッグ＆ドロップで「列順」の変更ができます。")
        strTxt.AppendLine("　「列順元値」をヘッダクリックソートすることで")
        strTxt.AppendLine("　「列順」を変更前（画面表示前）に戻せます。")
        lblDgvSettingPlayList_CtrlRowTop1.Text = strTxt.ToString()
        TextRenderer.MeasureText(lblDgvSettingPlayList_CtrlRowTop1.Text, lblDgvSettingPlayList_CtrlRowTop1.Font)

        btnDgvSettingPlayList_CtrlRowTop1_キャンセル.Name = "btnDgvSettingPlayList_CtrlRowTop1_キャンセル" '任意
        btnDgvSettingPlayList_CtrlRowTop1_キャンセル.Text = "キャンセル" '任意
        btnDgvSettingPlayList_CtrlRowTop1_キャンセル.TextAlign = ContentAlignment.MiddleCenter
        btnDgvSettingPlayList_CtrlRowTop1_キャンセル.Size = New Size(100, 21)
        btnDgvSettingPlayList_CtrlRowTop1_キャンセル.Location = New Size(6, 70)

        btnDgvSettingPlayList_CtrlRowTop1_設定.Name = "btnDgvSettingPlayList_CtrlRowTop1_設定" '任意
        btnDgvSettingPlayList_CtrlRowTop1_設定.Text = "設定" '任意
        btnDgvSettingPlayList_CtrlRowTop1_設定.TextAlign = ContentAlignment.MiddleCenter
        btnDgvSettingPlayList_CtrlRowTop1_設定.Size = New Size(100, 21)
        ' The cancel button runs from x 6 to 106 (6 + 100), and this one starts at 100 + 6 = 106,
        ' so the two sit edge to edge with no gap.
        btnDgvSettingPlayList_CtrlRowTop1_設定.Location = New Size(btnDgvSettingPlayList_CtrlRowTop1_キャンセル.Width + 6, 70)

        DgvSettingPlayList.PanelCtrlRowTop1.Controls.Add(btnDgvSettingPlayList_CtrlRowTop1_キャンセル)
        DgvSettingPlayList.PanelCtrlRowTop1.Controls.Add(btnDgvSettingPlayList_CtrlRowTop1_設定)
        ' The label is added after the buttons, so it is later in the panel's z-order and is drawn
        ' beneath them if they overlap.
        DgvSettingPlayList.PanelCtrlRowTop1.Controls.Add(lblDgvSettingPlayList_CtrlRowTop1)

        AddHandler btnDgvSettingPlayList_CtrlRowTop1_キャンセル.Click, AddressOf btnDgvSettingPlayList_CtrlRowTop1_キャンセル_Click
        AddHandler btnDgvSettingPlayList_CtrlRowTop1_設定.Click, AddressOf btnDgvSettingPlayList_CtrlRowTop1_設定_Click


        '★DgvSettingPlayList.DataGridViewグリッドの初期値設定
        'セル内容全体表示：全列共通設定
        DgvSettingPlayList.DataGridView.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        DgvSettingPlayList.DataGridView.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        DgvSettingPlayList.DataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False 'ヘッダ内容全体表示
        ' Columns of the settings grid are fixed, but its rows can be dragged, since a row's
        ' position stands for a column's order in the playlist grid.
        DgvSettingPlayList.DataGridView.AllowUserToOrderColumns = False
        DgvSettingPlayList.DataGridView.AllowUserToOrderRows = True
        DgvSettingPlayList.DataGridView.AllowDropAnotherGrid = False
        DgvSettingPlayList.DataGridView.AllowUserToAddRows = False
        DgvSettingPlayList.DataGridView.AllowUserToResizeRows = False
        DgvSettingPlayList.DataGridView.RowHeadersVisible = False

        DgvSettingPlayList.DataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect '行選択
        ' Only one row can be selected, so a drag always moves a single playlist column.
        DgvSettingPlayList.DataGridView.MultiSelect = False
        DgvSettingPlayList.DataGridView.CellBorderStyle = DataGridViewCellBorderStyle.Single
        DgvSettingPlayList.DataGridView.GridColor = Color.Silver
        DgvSettingPlayList.DataGridView.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")

        ' Binding an empty list first lets the grid generate one column per property of the
        ' settings entity, which the loop below then shapes.
        DgvSettingPlayList.DataGridView.DataSource = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)

        '各列項目設定
        For i As Integer = 0 To DgvSettingPlayList.DataGridView.ColumnCount - 1
            '列：数値型
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                ' The generated 列幅 column is swapped for a numeric up-down column on the same
                ' property, limited to whole numbers from 3 to 1000 in steps of 1.
                Case "列幅"
                    '数値の設定例：文字左寄せ・数値右寄せ
                    Dim wDgv = New UC_DataGridViewNumericUpDownColumn
                    wDgv.Name = "列幅"
                    wDgv.DataPropertyName = "列幅"
                    wDgv.HeaderText = "列幅"
                    wDgv.DecimalPlaces = 0
                    wDgv.Minimum = 3
                    wDgv.Maximum = 1000
                    wDgv.Increment = 1
                    ' The column is removed and inserted at the same index, so index i stays
                    ' valid. The later Select blocks in this iteration then act on the new column.
                    DgvSettingPlayList.DataGridView.Columns.RemoveAt(i)
                    DgvSettingPlayList.DataGridView.Columns.Insert(i, wDgv)
            End Select
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                ' Only visibility and width are edited in cells. 列順 changes only by row drag or
                ' header sort.
                Case "表示", "列幅"
                    DgvSettingPlayList.DataGridView.Columns(i).ReadOnly = False
                Case Else
                    DgvSettingPlayList.DataGridView.Columns(i).ReadOnly = True
            End Select
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                ' These columns stay bound but hidden, so their values travel with each row
                ' without being shown.
                Case "列ID", "列順実値", "メンバ順"
                    DgvSettingPlayList.DataGridView.Columns(i).Visible = False
            End Select
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                Case "表示"
                    DgvSettingPlayList.DataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case "列名"
                    DgvSettingPlayList.DataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "列順", "列順実値", "列順元値", "列幅"
                    DgvSettingPlayList.DataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
            ' 表示 is placed leftmost, then 列ID, 列名, 列順, 列順実値, 列順元値 and 列幅. Assigning one
            ' DisplayIndex shifts the others, so an index set earlier in the loop can move as
            ' later ones are assigned.
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                Case "列ID"
                    DgvSettingPlayList.DataGridView.Columns(i).DisplayIndex = 1
                Case "列名"
                    DgvSettingPlayList.DataGridView.Columns(i).DisplayIndex = 2
                Case "列順"
                    DgvSettingPlayList.DataGridView.Columns(i).DisplayIndex = 3
                Case "列順実値"
                    DgvSettingPlayList.DataGridView.Columns(i).DisplayIndex = 4
                Case "列順元値"
                    DgvSettingPlayList.DataGridView.Columns(i).DisplayIndex = 5
                Case "列幅"
                    DgvSettingPlayList.DataGridView.Columns(i).DisplayIndex = 6
                Case "表示"
                    DgvSettingPlayList.DataGridView.Columns(i).DisplayIndex = 0
            End Select
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                Case "表示"
                    DgvSettingPlayList.DataGridView.Columns(i).Width = 40
                Case "列順"
                    DgvSettingPlayList.DataGridView.Columns(i).Width = 40
                Case "列順実値", "列順元値"
                    DgvSettingPlayList.DataGridView.Columns(i).Width = 60
                Case "列幅"
                    DgvSettingPlayList.DataGridView.Columns(i).Width = 40
            End Select
            ' The two text columns size to their longest cell. The others keep the fixed widths
            ' set just above.
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                Case "列ID", "列名"
                    DgvSettingPlayList.DataGridView.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End Select

            ' Black marks the columns the user changes, 列順 included, since it follows row drags.
            ' Reference columns are grey.
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                Case "表示", "列順", "列幅"
                    DgvSettingPlayList.DataGridView.Columns(i).DefaultCellStyle.ForeColor = Color.Black
                Case Else
                    DgvSettingPlayList.DataGridView.Columns(i).DefaultCellStyle.ForeColor = Color.DimGray
            End Select
            Select Case DgvSettingPlayList.DataGridView.Columns(i).Name
                Case "表示"
                    DgvSettingPlayList.DataGridView.Columns(i).ToolTipText = "対象の列項目の「表示・非表示」を設定"
                Case "列名"
                    DgvSettingPlayList.DataGridView.Columns(i).ToolTipText = "対象の列項目名"
                Case "列順"
                    DgvSettingPlayList.DataGridView.Columns(i).ToolTipText = "対象の列項目の順序" & vbCrLf & "　行の「ドラッグ＆ドロップ」もしくは「各ヘッダのクリック並替え」で" & vbCrLf & "　「列順」が自動更新されます。"
                Case "列順元値"
                    DgvSettingPlayList.DataGridView.Columns(i).ToolTipText = "対象の列項目の順序（変更前）" & vbCrLf & "　列順が変更された場合に、「列順元値」の行ヘッダをクリック並替えで" & vbCrLf & "　元の「列順」に戻すことができます。"
            End Select
        Next

        ' Sorting and dropping are the two ways the tooltip says 列順 is updated, so both events are
        ' handled here.
        AddHandler DgvSettingPlayList.DataGridView.Sorted, AddressOf DgvSettingPlayList_DataGridView_Sorted '並び順（並替・並替中断）
        AddHandler DgvSettingPlayList.DataGridView.DragDrop, AddressOf DgvSettingPlayList_DataGridView_DragDrop
    End Sub

End Class
