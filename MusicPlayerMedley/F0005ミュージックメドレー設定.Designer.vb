Partial Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F0005ミュージックメドレー設定))
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tsmiメドレー削除 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiメドレーモード設定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiすべて選択 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanelBase = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvMusicMedley = New UserControl.UC_DataGridView()
        Me.bindMusicMedleySettei = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlメドレーモード設定 = New System.Windows.Forms.Panel()
        Me.cmb次曲再生開始遅延 = New System.Windows.Forms.ComboBox()
        Me.lbl次曲再生開始遅延 = New UserControl.UC_Label()
        Me.chkFadeOut = New UserControl.UC_CheckBox()
        Me.chkFadeIn = New UserControl.UC_CheckBox()
        Me.lbl曲一括設定名称 = New UserControl.UC_Label()
        Me.rdo全曲同じ = New System.Windows.Forms.RadioButton()
        Me.rdo一曲ずつ = New System.Windows.Forms.RadioButton()
        Me.lblTitle_メドレー設定モード = New UserControl.UC_Label()
        Me.btn一括設定 = New UserControl.UC_Button()
        Me.cmbメドレー時間範囲 = New System.Windows.Forms.ComboBox()
        Me.lblTitle_メドレー時間範囲 = New UserControl.UC_Label()
        Me.TableLayoutPanelInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlアクティブリスト = New System.Windows.Forms.Panel()
        Me.lblアクティブリスト = New UserControl.UC_Label()
        Me.pnl情報ヒント = New System.Windows.Forms.Panel()
        Me.picヘルプ_メドレー設定 = New System.Windows.Forms.PictureBox()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewButtonColumn2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UC_DataGridViewTimeUpDownColumn1 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.UC_DataGridViewTimeUpDownColumn2 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.使用可否 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ファイル状態区分 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル状態表示 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.並び順 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.フォルダパス = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.フォルダファイル名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル重複枝番 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル重複枝番表示 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.メドレー番号 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.曲全長時間 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.メドレー開始時間 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.メドレー開始時間_入力前値 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.メドレー開始時間設定 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.メドレー終了時間 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.メドレー終了時間_入力前値 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.メドレー終了時間設定 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.フェードインフラグ = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.フェードアウトフラグ = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.再生開始遅延 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.再生速度 = New UserControl.UC_DataGridViewNumericUpDownColumn()
        Me.メドレー追加 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.編集中 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanelBase.SuspendLayout()
        CType(Me.dgvMusicMedley, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bindMusicMedleySettei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlメドレーモード設定.SuspendLayout()
        Me.TableLayoutPanelInfo.SuspendLayout()
        Me.pnlアクティブリスト.SuspendLayout()
        Me.pnl情報ヒント.SuspendLayout()
        CType(Me.picヘルプ_メドレー設定, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.DataPropertyName = "使用可否"
        Me.DataGridViewCheckBoxColumn1.HeaderText = "使用可否"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.DataPropertyName = "フェードインフラグ"
        Me.DataGridViewCheckBoxColumn2.HeaderText = "フェードインフラグ"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.DataPropertyName = "フェードアウトフラグ"
        Me.DataGridViewCheckBoxColumn3.HeaderText = "フェードアウトフラグ"
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'tsmiメドレー削除
        '
        Me.tsmiメドレー削除.Name = "tsmiメドレー削除"
        Me.tsmiメドレー削除.Size = New System.Drawing.Size(192, 22)
        Me.tsmiメドレー削除.Text = "メドレー削除"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(189, 6)
        '
        'tsmiメドレーモード設定
        '
        Me.tsmiメドレーモード設定.Checked = True
        Me.tsmiメドレーモード設定.CheckOnClick = True
        Me.tsmiメドレーモード設定.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiメドレーモード設定.Name = "tsmiメドレーモード設定"
        Me.tsmiメドレーモード設定.Size = New System.Drawing.Size(192, 22)
        Me.tsmiメドレーモード設定.Text = "メドレーモード設定 を表示"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiメドレーモード設定, Me.tsmiすべて選択, Me.ToolStripSeparator1, Me.tsmiメドレー削除})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(193, 76)
        '
        'tsmiすべて選択
        '
        Me.tsmiすべて選択.Name = "tsmiすべて選択"
        Me.tsmiすべて選択.Size = New System.Drawing.Size(192, 22)
        Me.tsmiすべて選択.Text = "すべて選択(&A)"
        '
        'TableLayoutPanelBase
        '
        Me.TableLayoutPanelBase.ColumnCount = 1
        Me.TableLayoutPanelBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.Controls.Add(Me.dgvMusicMedley, 0, 2)
        Me.TableLayoutPanelBase.Controls.Add(Me.pnlメドレーモード設定, 0, 1)
        Me.TableLayoutPanelBase.Controls.Add(Me.TableLayoutPanelInfo, 0, 0)
        Me.TableLayoutPanelBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelBase.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelBase.Name = "TableLayoutPanelBase"
        Me.TableLayoutPanelBase.RowCount = 3
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelBase.Size = New System.Drawing.Size(1482, 434)
        Me.TableLayoutPanelBase.TabIndex = 2
        '
        'dgvMusicMedley
        '
        Me.dgvMusicMedley.AllowDragRowsDragDropImageColomn = False
        Me.dgvMusicMedley.AllowDragRowsMulti = True
        Me.dgvMusicMedley.AllowDropAnotherGrid = False
        Me.dgvMusicMedley.AllowDropAnotherGrid_DropedMyRowMode = UserControl.UC_DataGridView.DropAnotherGrid_DropedMyRowMode.禁止
        Me.dgvMusicMedley.AllowUserToOrderRows = False
        Me.dgvMusicMedley.AutoGenerateColumns = False
        Me.dgvMusicMedley.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvMusicMedley.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMusicMedley.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.使用可否, Me.ファイル状態区分, Me.ファイル状態表示, Me.並び順, Me.ファイル名, Me.フォルダパス, Me.フォルダファイル名, Me.ファイル重複枝番, Me.ファイル重複枝番表示, Me.メドレー番号, Me.曲全長時間, Me.メドレー開始時間, Me.メドレー開始時間_入力前値, Me.メドレー開始時間設定, Me.メドレー終了時間, Me.メドレー終了時間_入力前値, Me.メドレー終了時間設定, Me.フェードインフラグ, Me.フェードアウトフラグ, Me.再生開始遅延, Me.再生速度, Me.メドレー追加, Me.編集中})
        Me.dgvMusicMedley.DataSource = Me.bindMusicMedleySettei
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CornflowerBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMusicMedley.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMusicMedley.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMusicMedley.DragDataFormats = CType(resources.GetObject("dgvMusicMedley.DragDataFormats"), System.Collections.Generic.List(Of String))
        Me.dgvMusicMedley.Drag元ColIndex = 0
        Me.dgvMusicMedley.Drag元DataGridView = Nothing
        Me.dgvMusicMedley.Drag元Files = Nothing
        Me.dgvMusicMedley.Drag元Row = Nothing
        Me.dgvMusicMedley.Drag元RowIndex = 0
        Me.dgvMusicMedley.Drag元Row複数 = Nothing
        Me.dgvMusicMedley.Drop先HitTest = Nothing
        Me.dgvMusicMedley.Drop先Mousepoint = New System.Drawing.Point(0, 0)
        Me.dgvMusicMedley.Drop先RowIndex = 0
        Me.dgvMusicMedley.Location = New System.Drawing.Point(0, 80)
        Me.dgvMusicMedley.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvMusicMedley.MousePointClient = New System.Drawing.Point(0, 0)
        Me.dgvMusicMedley.MousePointHitTest = Nothing
        Me.dgvMusicMedley.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.dgvMusicMedley.Name = "dgvMusicMedley"
        Me.dgvMusicMedley.RowTemplate.Height = 21
        Me.dgvMusicMedley.Size = New System.Drawing.Size(1482, 354)
        Me.dgvMusicMedley.TabIndex = 1
        Me.dgvMusicMedley.TimerSearch_キー入力検索 = Nothing
        Me.dgvMusicMedley.イベント中断 = False
        Me.dgvMusicMedley.行選択_先頭行To最終行 = False
        Me.dgvMusicMedley.行選択_最終行To先頭行 = False
        '
        'bindMusicMedleySettei
        '
        Me.bindMusicMedleySettei.DataSource = GetType(Repository.ET_ミュージックメドレー設定)
        '
        'pnlメドレーモード設定
        '
        Me.pnlメドレーモード設定.AutoScroll = True
        Me.pnlメドレーモード設定.BackColor = System.Drawing.Color.White
        Me.pnlメドレーモード設定.Controls.Add(Me.cmb次曲再生開始遅延)
        Me.pnlメドレーモード設定.Controls.Add(Me.lbl次曲再生開始遅延)
        Me.pnlメドレーモード設定.Controls.Add(Me.chkFadeOut)
        Me.pnlメドレーモード設定.Controls.Add(Me.chkFadeIn)
        Me.pnlメドレーモード設定.Controls.Add(Me.lbl曲一括設定名称)
        Me.pnlメドレーモード設定.Controls.Add(Me.rdo全曲同じ)
        Me.pnlメドレーモード設定.Controls.Add(Me.rdo一曲ずつ)
        Me.pnlメドレーモード設定.Controls.Add(Me.lblTitle_メドレー設定モード)
        Me.pnlメドレーモード設定.Controls.Add(Me.btn一括設定)
        Me.pnlメドレーモード設定.Controls.Add(Me.cmbメドレー時間範囲)
        Me.pnlメドレーモード設定.Controls.Add(Me.lblTitle_メドレー時間範囲)
        Me.pnlメドレーモード設定.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlメドレーモード設定.Location = New System.Drawing.Point(0, 24)
        Me.pnlメドレーモード設定.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlメドレーモード設定.Name = "pnlメドレーモード設定"
        Me.pnlメドレーモード設定.Size = New System.Drawing.Size(1482, 56)
        Me.pnlメドレーモード設定.TabIndex = 3
        '
        'cmb次曲再生開始遅延
        '
        Me.cmb次曲再生開始遅延.BackColor = System.Drawing.Color.White
        Me.cmb次曲再生開始遅延.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmb次曲再生開始遅延.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmb次曲再生開始遅延.FormattingEnabled = True
        Me.cmb次曲再生開始遅延.Location = New System.Drawing.Point(710, 5)
        Me.cmb次曲再生開始遅延.Name = "cmb次曲再生開始遅延"
        Me.cmb次曲再生開始遅延.Size = New System.Drawing.Size(45, 21)
        Me.cmb次曲再生開始遅延.TabIndex = 14
        '
        'lbl次曲再生開始遅延
        '
        Me.lbl次曲再生開始遅延.AutoSize = True
        Me.lbl次曲再生開始遅延.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lbl次曲再生開始遅延.GradientBackColor1 = System.Drawing.Color.White
        Me.lbl次曲再生開始遅延.GradientBackColor2 = System.Drawing.Color.White
        Me.lbl次曲再生開始遅延.GradientEnabled = False
        Me.lbl次曲再生開始遅延.GradientFrameColor = System.Drawing.Color.Black
        Me.lbl次曲再生開始遅延.Location = New System.Drawing.Point(603, 8)
        Me.lbl次曲再生開始遅延.Name = "lbl次曲再生開始遅延"
        Me.lbl次曲再生開始遅延.Size = New System.Drawing.Size(103, 15)
        Me.lbl次曲再生開始遅延.TabIndex = 13
        Me.lbl次曲再生開始遅延.Text = "次曲再生開始遅延"
        Me.lbl次曲再生開始遅延.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkFadeOut
        '
        Me.chkFadeOut.AutoSize = True
        Me.chkFadeOut.Checked = True
        Me.chkFadeOut.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFadeOut.Location = New System.Drawing.Point(528, 7)
        Me.chkFadeOut.MousePointClient = New System.Drawing.Point(0, 0)
        Me.chkFadeOut.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.chkFadeOut.Name = "chkFadeOut"
        Me.chkFadeOut.Size = New System.Drawing.Size(70, 19)
        Me.chkFadeOut.TabIndex = 11
        Me.chkFadeOut.Text = "FadeOut"
        Me.chkFadeOut.UseVisualStyleBackColor = True
        '
        'chkFadeIn
        '
        Me.chkFadeIn.AutoSize = True
        Me.chkFadeIn.Checked = True
        Me.chkFadeIn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFadeIn.Location = New System.Drawing.Point(462, 7)
        Me.chkFadeIn.MousePointClient = New System.Drawing.Point(0, 0)
        Me.chkFadeIn.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.chkFadeIn.Name = "chkFadeIn"
        Me.chkFadeIn.Size = New System.Drawing.Size(60, 19)
        Me.chkFadeIn.TabIndex = 10
        Me.chkFadeIn.Text = "FadeIn"
        Me.chkFadeIn.UseVisualStyleBackColor = True
        '
        'lbl曲一括設定名称
        '
        Me.lbl曲一括設定名称.BackColor = System.Drawing.Color.AliceBlue
        Me.lbl曲一括設定名称.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl曲一括設定名称.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl曲一括設定名称.GradientBackColor1 = System.Drawing.Color.White
        Me.lbl曲一括設定名称.GradientBackColor2 = System.Drawing.Color.White
        Me.lbl曲一括設定名称.GradientEnabled = False
        Me.lbl曲一括設定名称.GradientFrameColor = System.Drawing.Color.Black
        Me.lbl曲一括設定名称.Location = New System.Drawing.Point(284, 27)
        Me.lbl曲一括設定名称.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl曲一括設定名称.Name = "lbl曲一括設定名称"
        Me.lbl曲一括設定名称.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lbl曲一括設定名称.Size = New System.Drawing.Size(101, 21)
        Me.lbl曲一括設定名称.TabIndex = 2
        Me.lbl曲一括設定名称.Text = "曲一括設定名称"
        Me.lbl曲一括設定名称.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'rdo全曲同じ
        '
        Me.rdo全曲同じ.AutoSize = True
        Me.rdo全曲同じ.Checked = True
        Me.rdo全曲同じ.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.rdo全曲同じ.Location = New System.Drawing.Point(249, 7)
        Me.rdo全曲同じ.Name = "rdo全曲同じ"
        Me.rdo全曲同じ.Size = New System.Drawing.Size(207, 17)
        Me.rdo全曲同じ.TabIndex = 8
        Me.rdo全曲同じ.TabStop = True
        Me.rdo全曲同じ.Text = "全曲同じ「メドレー時間範囲」で再生モード"
        Me.rdo全曲同じ.UseVisualStyleBackColor = True
        '
        'rdo一曲ずつ
        '
        Me.rdo一曲ずつ.AutoSize = True
        Me.rdo一曲ずつ.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.rdo一曲ずつ.Location = New System.Drawing.Point(110, 7)
        Me.rdo一曲ずつ.Name = "rdo一曲ずつ"
        Me.rdo一曲ずつ.Size = New System.Drawing.Size(110, 17)
        Me.rdo一曲ずつ.TabIndex = 9
        Me.rdo一曲ずつ.Text = "一曲ずつ設定モード"
        Me.rdo一曲ずつ.UseVisualStyleBackColor = True
        '
        'lblTitle_メドレー設定モード
        '
        Me.lblTitle_メドレー設定モード.AutoSize = True
        Me.lblTitle_メドレー設定モード.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_メドレー設定モード.GradientBackColor1 = System.Drawing.Color.White
        Me.lblTitle_メドレー設定モード.GradientBackColor2 = System.Drawing.Color.White
        Me.lblTitle_メドレー設定モード.GradientEnabled = False
        Me.lblTitle_メドレー設定モード.GradientFrameColor = System.Drawing.Color.Black
        Me.lblTitle_メドレー設定モード.Location = New System.Drawing.Point(10, 9)
        Me.lblTitle_メドレー設定モード.Name = "lblTitle_メドレー設定モード"
        Me.lblTitle_メドレー設定モード.Size = New System.Drawing.Size(94, 13)
        Me.lblTitle_メドレー設定モード.TabIndex = 7
        Me.lblTitle_メドレー設定モード.Text = "➀メドレー設定モード"
        Me.lblTitle_メドレー設定モード.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn一括設定
        '
        Me.btn一括設定.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn一括設定.Location = New System.Drawing.Point(385, 26)
        Me.btn一括設定.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn一括設定.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn一括設定.Name = "btn一括設定"
        Me.btn一括設定.Size = New System.Drawing.Size(71, 23)
        Me.btn一括設定.TabIndex = 3
        Me.btn一括設定.Text = "一括設定"
        Me.btn一括設定.UseVisualStyleBackColor = True
        '
        'cmbメドレー時間範囲
        '
        Me.cmbメドレー時間範囲.BackColor = System.Drawing.Color.White
        Me.cmbメドレー時間範囲.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbメドレー時間範囲.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbメドレー時間範囲.FormattingEnabled = True
        Me.cmbメドレー時間範囲.Location = New System.Drawing.Point(109, 27)
        Me.cmbメドレー時間範囲.Name = "cmbメドレー時間範囲"
        Me.cmbメドレー時間範囲.Size = New System.Drawing.Size(175, 21)
        Me.cmbメドレー時間範囲.TabIndex = 1
        '
        'lblTitle_メドレー時間範囲
        '
        Me.lblTitle_メドレー時間範囲.AutoSize = True
        Me.lblTitle_メドレー時間範囲.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_メドレー時間範囲.GradientBackColor1 = System.Drawing.Color.White
        Me.lblTitle_メドレー時間範囲.GradientBackColor2 = System.Drawing.Color.White
        Me.lblTitle_メドレー時間範囲.GradientEnabled = False
        Me.lblTitle_メドレー時間範囲.GradientFrameColor = System.Drawing.Color.Black
        Me.lblTitle_メドレー時間範囲.Location = New System.Drawing.Point(10, 32)
        Me.lblTitle_メドレー時間範囲.Name = "lblTitle_メドレー時間範囲"
        Me.lblTitle_メドレー時間範囲.Size = New System.Drawing.Size(93, 13)
        Me.lblTitle_メドレー時間範囲.TabIndex = 0
        Me.lblTitle_メドレー時間範囲.Text = "②メドレー時間範囲"
        Me.lblTitle_メドレー時間範囲.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanelInfo
        '
        Me.TableLayoutPanelInfo.ColumnCount = 2
        Me.TableLayoutPanelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.TableLayoutPanelInfo.Controls.Add(Me.pnlアクティブリスト, 1, 0)
        Me.TableLayoutPanelInfo.Controls.Add(Me.pnl情報ヒント, 0, 0)
        Me.TableLayoutPanelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelInfo.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelInfo.Name = "TableLayoutPanelInfo"
        Me.TableLayoutPanelInfo.RowCount = 1
        Me.TableLayoutPanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelInfo.Size = New System.Drawing.Size(1482, 24)
        Me.TableLayoutPanelInfo.TabIndex = 4
        '
        'pnlアクティブリスト
        '
        Me.pnlアクティブリスト.BackColor = System.Drawing.Color.White
        Me.pnlアクティブリスト.Controls.Add(Me.lblアクティブリスト)
        Me.pnlアクティブリスト.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlアクティブリスト.Location = New System.Drawing.Point(26, 0)
        Me.pnlアクティブリスト.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlアクティブリスト.Name = "pnlアクティブリスト"
        Me.pnlアクティブリスト.Size = New System.Drawing.Size(1456, 24)
        Me.pnlアクティブリスト.TabIndex = 15
        '
        'lblアクティブリスト
        '
        Me.lblアクティブリスト.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblアクティブリスト.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lblアクティブリスト.GradientBackColor1 = System.Drawing.Color.LemonChiffon
        Me.lblアクティブリスト.GradientBackColor2 = System.Drawing.Color.White
        Me.lblアクティブリスト.GradientEnabled = True
        Me.lblアクティブリスト.GradientFrameColor = System.Drawing.Color.Transparent
        Me.lblアクティブリスト.Location = New System.Drawing.Point(0, 0)
        Me.lblアクティブリスト.Margin = New System.Windows.Forms.Padding(0)
        Me.lblアクティブリスト.Name = "lblアクティブリスト"
        Me.lblアクティブリスト.Size = New System.Drawing.Size(1456, 24)
        Me.lblアクティブリスト.TabIndex = 13
        Me.lblアクティブリスト.Text = "アクティブリスト名と他情報を通知表示します"
        Me.lblアクティブリスト.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl情報ヒント
        '
        Me.pnl情報ヒント.BackColor = System.Drawing.Color.LemonChiffon
        Me.pnl情報ヒント.Controls.Add(Me.picヘルプ_メドレー設定)
        Me.pnl情報ヒント.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl情報ヒント.Location = New System.Drawing.Point(0, 0)
        Me.pnl情報ヒント.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl情報ヒント.Name = "pnl情報ヒント"
        Me.pnl情報ヒント.Size = New System.Drawing.Size(26, 24)
        Me.pnl情報ヒント.TabIndex = 14
        '
        'picヘルプ_メドレー設定
        '
        Me.picヘルプ_メドレー設定.BackColor = System.Drawing.Color.Transparent
        Me.picヘルプ_メドレー設定.BackgroundImage = My.Resources.Resources.ヘルプ
        Me.picヘルプ_メドレー設定.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picヘルプ_メドレー設定.Location = New System.Drawing.Point(3, 2)
        Me.picヘルプ_メドレー設定.Name = "picヘルプ_メドレー設定"
        Me.picヘルプ_メドレー設定.Size = New System.Drawing.Size(20, 20)
        Me.picヘルプ_メドレー設定.TabIndex = 11
        Me.picヘルプ_メドレー設定.TabStop = False
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.DataPropertyName = "メドレー開始時間設定"
        Me.DataGridViewButtonColumn1.HeaderText = "メドレー開始時間設定"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewButtonColumn2
        '
        Me.DataGridViewButtonColumn2.DataPropertyName = "メドレー終了時間設定"
        Me.DataGridViewButtonColumn2.HeaderText = "メドレー終了時間設定"
        Me.DataGridViewButtonColumn2.Name = "DataGridViewButtonColumn2"
        Me.DataGridViewButtonColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "フォルダファイル名"
        Me.DataGridViewTextBoxColumn1.HeaderText = "フォルダファイル名"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "メドレー番号"
        Me.DataGridViewTextBoxColumn2.HeaderText = "メドレー番号"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'UC_DataGridViewTimeUpDownColumn1
        '
        Me.UC_DataGridViewTimeUpDownColumn1.DataPropertyName = "メドレー開始時間"
        Me.UC_DataGridViewTimeUpDownColumn1.HeaderText = "メドレー開始時間"
        Me.UC_DataGridViewTimeUpDownColumn1.Name = "UC_DataGridViewTimeUpDownColumn1"
        Me.UC_DataGridViewTimeUpDownColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UC_DataGridViewTimeUpDownColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'UC_DataGridViewTimeUpDownColumn2
        '
        Me.UC_DataGridViewTimeUpDownColumn2.DataPropertyName = "メドレー終了時間"
        Me.UC_DataGridViewTimeUpDownColumn2.HeaderText = "メドレー終了時間"
        Me.UC_DataGridViewTimeUpDownColumn2.Name = "UC_DataGridViewTimeUpDownColumn2"
        Me.UC_DataGridViewTimeUpDownColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UC_DataGridViewTimeUpDownColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        '使用可否
        '
        Me.使用可否.DataPropertyName = "使用可否"
        Me.使用可否.HeaderText = "使用可否"
        Me.使用可否.Name = "使用可否"
        Me.使用可否.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.使用可否.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ファイル状態区分
        '
        Me.ファイル状態区分.DataPropertyName = "ファイル状態区分"
        Me.ファイル状態区分.HeaderText = "ファイル状態区分"
        Me.ファイル状態区分.Name = "ファイル状態区分"
        '
        'ファイル状態表示
        '
        Me.ファイル状態表示.DataPropertyName = "ファイル状態表示"
        Me.ファイル状態表示.HeaderText = "ファイル状態表示"
        Me.ファイル状態表示.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.ファイル状態表示.Name = "ファイル状態表示"
        '
        '並び順
        '
        Me.並び順.DataPropertyName = "並び順"
        Me.並び順.HeaderText = "並び順"
        Me.並び順.Name = "並び順"
        '
        'ファイル名
        '
        Me.ファイル名.DataPropertyName = "ファイル名"
        Me.ファイル名.HeaderText = "ファイル名"
        Me.ファイル名.Name = "ファイル名"
        '
        'フォルダパス
        '
        Me.フォルダパス.DataPropertyName = "フォルダパス"
        Me.フォルダパス.HeaderText = "フォルダパス"
        Me.フォルダパス.Name = "フォルダパス"
        '
        'フォルダファイル名
        '
        Me.フォルダファイル名.DataPropertyName = "フォルダファイル名"
        Me.フォルダファイル名.HeaderText = "フォルダファイル名"
        Me.フォルダファイル名.Name = "フォルダファイル名"
        Me.フォルダファイル名.ReadOnly = True
        '
        'ファイル重複枝番
        '
        Me.ファイル重複枝番.DataPropertyName = "ファイル重複枝番"
        Me.ファイル重複枝番.HeaderText = "ファイル重複枝番"
        Me.ファイル重複枝番.Name = "ファイル重複枝番"
        Me.ファイル重複枝番.ReadOnly = True
        '
        'ファイル重複枝番表示
        '
        Me.ファイル重複枝番表示.DataPropertyName = "ファイル重複枝番表示"
        Me.ファイル重複枝番表示.HeaderText = "ファイル重複枝番表示"
        Me.ファイル重複枝番表示.Name = "ファイル重複枝番表示"
        Me.ファイル重複枝番表示.ReadOnly = True
        '
        'メドレー番号
        '
        Me.メドレー番号.DataPropertyName = "メドレー番号"
        Me.メドレー番号.HeaderText = "メドレー番号"
        Me.メドレー番号.Name = "メドレー番号"
        '
        '曲全長時間
        '
        Me.曲全長時間.DataPropertyName = "曲全長時間"
        Me.曲全長時間.HeaderText = "曲全長時間"
        Me.曲全長時間.Name = "曲全長時間"
        '
        'メドレー開始時間
        '
        Me.メドレー開始時間.DataPropertyName = "メドレー開始時間"
        Me.メドレー開始時間.HeaderText = "メドレー開始時間"
        Me.メドレー開始時間.Name = "メドレー開始時間"
        Me.メドレー開始時間.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.メドレー開始時間.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'メドレー開始時間_入力前値
        '
        Me.メドレー開始時間_入力前値.DataPropertyName = "メドレー開始時間_入力前値"
        Me.メドレー開始時間_入力前値.HeaderText = "メドレー開始時間_入力前値"
        Me.メドレー開始時間_入力前値.Name = "メドレー開始時間_入力前値"
        '
        'メドレー開始時間設定
        '
        Me.メドレー開始時間設定.DataPropertyName = "メドレー開始時間設定"
        Me.メドレー開始時間設定.HeaderText = "メドレー開始時間設定"
        Me.メドレー開始時間設定.Name = "メドレー開始時間設定"
        Me.メドレー開始時間設定.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'メドレー終了時間
        '
        Me.メドレー終了時間.DataPropertyName = "メドレー終了時間"
        Me.メドレー終了時間.HeaderText = "メドレー終了時間"
        Me.メドレー終了時間.Name = "メドレー終了時間"
        Me.メドレー終了時間.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.メドレー終了時間.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'メドレー終了時間_入力前値
        '
        Me.メドレー終了時間_入力前値.DataPropertyName = "メドレー終了時間_入力前値"
        Me.メドレー終了時間_入力前値.HeaderText = "メドレー終了時間_入力前値"
        Me.メドレー終了時間_入力前値.Name = "メドレー終了時間_入力前値"
        '
        'メドレー終了時間設定
        '
        Me.メドレー終了時間設定.DataPropertyName = "メドレー終了時間設定"
        Me.メドレー終了時間設定.HeaderText = "メドレー終了時間設定"
        Me.メドレー終了時間設定.Name = "メドレー終了時間設定"
        Me.メドレー終了時間設定.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'フェードインフラグ
        '
        Me.フェードインフラグ.DataPropertyName = "フェードインフラグ"
        Me.フェードインフラグ.HeaderText = "フェードインフラグ"
        Me.フェードインフラグ.Name = "フェードインフラグ"
        Me.フェードインフラグ.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.フェードインフラグ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'フェードアウトフラグ
        '
        Me.フェードアウトフラグ.DataPropertyName = "フェードアウトフラグ"
        Me.フェードアウトフラグ.HeaderText = "フェードアウトフラグ"
        Me.フェードアウトフラグ.Name = "フェードアウトフラグ"
        Me.フェードアウトフラグ.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.フェードアウトフラグ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        '再生開始遅延
        '
        Me.再生開始遅延.DataPropertyName = "再生開始遅延"
        Me.再生開始遅延.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.再生開始遅延.HeaderText = "再生開始遅延"
        Me.再生開始遅延.Name = "再生開始遅延"
        Me.再生開始遅延.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.再生開始遅延.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        '再生速度
        '
        Me.再生速度.DataPropertyName = "再生速度"
        Me.再生速度.DecimalPlaces = 2
        Me.再生速度.HeaderText = "再生速度"
        Me.再生速度.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.再生速度.Maximum = New Decimal(New Integer() {300, 0, 0, 131072})
        Me.再生速度.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.再生速度.Name = "再生速度"
        Me.再生速度.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.再生速度.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'メドレー追加
        '
        Me.メドレー追加.DataPropertyName = "メドレー追加"
        Me.メドレー追加.HeaderText = "メドレー追加"
        Me.メドレー追加.Name = "メドレー追加"
        Me.メドレー追加.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.メドレー追加.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        '編集中
        '
        Me.編集中.DataPropertyName = "編集中"
        Me.編集中.HeaderText = "編集中"
        Me.編集中.Name = "編集中"
        '
        'F0005ミュージックメドレー設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1482, 434)
        Me.Controls.Add(Me.TableLayoutPanelBase)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HideOnClose = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "F0005ミュージックメドレー設定"
        Me.Text = "F0005ミュージックメドレー設定"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanelBase.ResumeLayout(False)
        CType(Me.dgvMusicMedley, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bindMusicMedleySettei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlメドレーモード設定.ResumeLayout(False)
        Me.pnlメドレーモード設定.PerformLayout()
        Me.TableLayoutPanelInfo.ResumeLayout(False)
        Me.pnlアクティブリスト.ResumeLayout(False)
        Me.pnl情報ヒント.ResumeLayout(False)
        CType(Me.picヘルプ_メドレー設定, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
