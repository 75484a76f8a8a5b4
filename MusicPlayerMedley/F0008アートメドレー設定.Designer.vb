Partial Class F0008アートメドレー設定
    Inherits UserControl.UC_Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F0008アートメドレー設定))
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tsmiアートメドレー削除 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiアートワーク一括設定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiアートワーク拡大表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiアートワーク拡大表示_ファイル名のHover時 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiアートワーク拡大表示_アートワークのHover時 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiすべて選択 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanelBase = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlメドレーモード設定 = New System.Windows.Forms.Panel()
        Me.cmbアートメドレー一括処理 = New System.Windows.Forms.ComboBox()
        Me.lblTitle_アートメドレー一括処理 = New UserControl.UC_Label()
        Me.btnアートメドレー一括処理 = New UserControl.UC_Button()
        Me.TableLayoutPanelInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlアクティブリスト = New System.Windows.Forms.Panel()
        Me.lblアクティブリスト = New UserControl.UC_Label()
        Me.pnl情報ヒント = New System.Windows.Forms.Panel()
        Me.picヘルプ_メドレー設定 = New System.Windows.Forms.PictureBox()
        Me.dgvArtMedley = New UserControl.UC_DataGridView()
        Me.bindArtMedleySettei = New System.Windows.Forms.BindingSource(Me.components)
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewButtonColumn2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UC_DataGridViewTimeUpDownColumn1 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.UC_DataGridViewTimeUpDownColumn2 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.使用可否 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.並び順 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.フォルダパス = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.フォルダファイル名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.アートID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.アートワーク = New System.Windows.Forms.DataGridViewImageColumn()
        Me.アートINDEX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.曲全長時間 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.メドレー番号 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.メドレー開始時間 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.メドレー開始時間_入力前値 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.メドレー開始時間ミリ秒 = New UserControl.UC_DataGridViewNumericUpDownColumn()
        Me.メドレー開始時間ミリ秒_入力前値 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.メドレー開始時間設定 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.メドレー終了時間 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.メドレー終了時間設定 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.メドレー終了時間_入力前値 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.編集中 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.メドレー追加 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanelBase.SuspendLayout()
        Me.pnlメドレーモード設定.SuspendLayout()
        Me.TableLayoutPanelInfo.SuspendLayout()
        Me.pnlアクティブリスト.SuspendLayout()
        Me.pnl情報ヒント.SuspendLayout()
        CType(Me.picヘルプ_メドレー設定, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvArtMedley, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bindArtMedleySettei, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'tsmiアートメドレー削除
        '
        Me.tsmiアートメドレー削除.Name = "tsmiアートメドレー削除"
        Me.tsmiアートメドレー削除.Size = New System.Drawing.Size(209, 22)
        Me.tsmiアートメドレー削除.Text = "アートメドレー削除"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(206, 6)
        '
        'tsmiアートワーク一括設定
        '
        Me.tsmiアートワーク一括設定.Checked = True
        Me.tsmiアートワーク一括設定.CheckOnClick = True
        Me.tsmiアートワーク一括設定.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiアートワーク一括設定.Name = "tsmiアートワーク一括設定"
        Me.tsmiアートワーク一括設定.Size = New System.Drawing.Size(209, 22)
        Me.tsmiアートワーク一括設定.Text = "アートワーク一括設定 を表示"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiアートワーク一括設定, Me.tsmiアートワーク拡大表示, Me.tsmiすべて選択, Me.ToolStripSeparator1, Me.tsmiアートメドレー削除})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(210, 98)
        '
        'tsmiアートワーク拡大表示
        '
        Me.tsmiアートワーク拡大表示.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiアートワーク拡大表示_ファイル名のHover時, Me.tsmiアートワーク拡大表示_アートワークのHover時})
        Me.tsmiアートワーク拡大表示.Name = "tsmiアートワーク拡大表示"
        Me.tsmiアートワーク拡大表示.Size = New System.Drawing.Size(209, 22)
        Me.tsmiアートワーク拡大表示.Text = "アートワーク拡大表示(&D)"
        '
        'tsmiアートワーク拡大表示_ファイル名のHover時
        '
        Me.tsmiアートワーク拡大表示_ファイル名のHover時.CheckOnClick = True
        Me.tsmiアートワーク拡大表示_ファイル名のHover時.Name = "tsmiアートワーク拡大表示_ファイル名のHover時"
        Me.tsmiアートワーク拡大表示_ファイル名のHover時.Size = New System.Drawing.Size(185, 22)
        Me.tsmiアートワーク拡大表示_ファイル名のHover時.Text = "ファイル名  のHover時"
        '
        'tsmiアートワーク拡大表示_アートワークのHover時
        '
        Me.tsmiアートワーク拡大表示_アートワークのHover時.CheckOnClick = True
        Me.tsmiアートワーク拡大表示_アートワークのHover時.Name = "tsmiアートワーク拡大表示_アートワークのHover時"
        Me.tsmiアートワーク拡大表示_アートワークのHover時.Size = New System.Drawing.Size(185, 22)
        Me.tsmiアートワーク拡大表示_アートワークのHover時.Text = "アートワーク  のHover時"
        '
        'tsmiすべて選択
        '
        Me.tsmiすべて選択.Name = "tsmiすべて選択"
        Me.tsmiすべて選択.Size = New System.Drawing.Size(209, 22)
        Me.tsmiすべて選択.Text = "すべて選択(&A)"
        '
        'TableLayoutPanelBase
        '
        Me.TableLayoutPanelBase.ColumnCount = 1
        Me.TableLayoutPanelBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.Controls.Add(Me.pnlメドレーモード設定, 0, 1)
        Me.TableLayoutPanelBase.Controls.Add(Me.TableLayoutPanelInfo, 0, 0)
        Me.TableLayoutPanelBase.Controls.Add(Me.dgvArtMedley, 0, 2)
        Me.TableLayoutPanelBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelBase.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelBase.Name = "TableLayoutPanelBase"
        Me.TableLayoutPanelBase.RowCount = 3
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.Size = New System.Drawing.Size(1027, 513)
        Me.TableLayoutPanelBase.TabIndex = 2
        '
        'pnlメドレーモード設定
        '
        Me.pnlメドレーモード設定.AutoScroll = True
        Me.pnlメドレーモード設定.BackColor = System.Drawing.Color.White
        Me.pnlメドレーモード設定.Controls.Add(Me.cmbアートメドレー一括処理)
        Me.pnlメドレーモード設定.Controls.Add(Me.lblTitle_アートメドレー一括処理)
        Me.pnlメドレーモード設定.Controls.Add(Me.btnアートメドレー一括処理)
        Me.pnlメドレーモード設定.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlメドレーモード設定.Location = New System.Drawing.Point(0, 24)
        Me.pnlメドレーモード設定.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlメドレーモード設定.Name = "pnlメドレーモード設定"
        Me.pnlメドレーモード設定.Size = New System.Drawing.Size(1027, 30)
        Me.pnlメドレーモード設定.TabIndex = 3
        '
        'cmbアートメドレー一括処理
        '
        Me.cmbアートメドレー一括処理.BackColor = System.Drawing.Color.White
        Me.cmbアートメドレー一括処理.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbアートメドレー一括処理.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbアートメドレー一括処理.FormattingEnabled = True
        Me.cmbアートメドレー一括処理.Location = New System.Drawing.Point(132, 4)
        Me.cmbアートメドレー一括処理.Name = "cmbアートメドレー一括処理"
        Me.cmbアートメドレー一括処理.Size = New System.Drawing.Size(280, 21)
        Me.cmbアートメドレー一括処理.TabIndex = 1
        '
        'lblTitle_アートメドレー一括処理
        '
        Me.lblTitle_アートメドレー一括処理.AutoSize = True
        Me.lblTitle_アートメドレー一括処理.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_アートメドレー一括処理.GradientBackColor1 = System.Drawing.Color.White
        Me.lblTitle_アートメドレー一括処理.GradientBackColor2 = System.Drawing.Color.White
        Me.lblTitle_アートメドレー一括処理.GradientEnabled = False
        Me.lblTitle_アートメドレー一括処理.GradientFrameColor = System.Drawing.Color.Black
        Me.lblTitle_アートメドレー一括処理.Location = New System.Drawing.Point(12, 8)
        Me.lblTitle_アートメドレー一括処理.Name = "lblTitle_アートメドレー一括処理"
        Me.lblTitle_アートメドレー一括処理.Size = New System.Drawing.Size(106, 13)
        Me.lblTitle_アートメドレー一括処理.TabIndex = 7
        Me.lblTitle_アートメドレー一括処理.Text = "アートメドレー一括処理"
        Me.lblTitle_アートメドレー一括処理.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnアートメドレー一括処理
        '
        Me.btnアートメドレー一括処理.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnアートメドレー一括処理.Location = New System.Drawing.Point(414, 3)
        Me.btnアートメドレー一括処理.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btnアートメドレー一括処理.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btnアートメドレー一括処理.Name = "btnアートメドレー一括処理"
        Me.btnアートメドレー一括処理.Size = New System.Drawing.Size(71, 23)
        Me.btnアートメドレー一括処理.TabIndex = 3
        Me.btnアートメドレー一括処理.Text = "一括設定"
        Me.btnアートメドレー一括処理.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelInfo
        '
        Me.TableLayoutPanelInfo.ColumnCount = 2
        Me.TableLayoutPanelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanelInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 1001.0!))
        Me.TableLayoutPanelInfo.Controls.Add(Me.pnlアクティブリスト, 1, 0)
        Me.TableLayoutPanelInfo.Controls.Add(Me.pnl情報ヒント, 0, 0)
        Me.TableLayoutPanelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelInfo.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelInfo.Name = "TableLayoutPanelInfo"
        Me.TableLayoutPanelInfo.RowCount = 1
        Me.TableLayoutPanelInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelInfo.Size = New System.Drawing.Size(1027, 24)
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
        Me.pnlアクティブリスト.Size = New System.Drawing.Size(1001, 24)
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
        Me.lblアクティブリスト.Size = New System.Drawing.Size(1001, 24)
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
        'dgvArtMedley
        '
        Me.dgvArtMedley.AllowDragRowsDragDropImageColomn = False
        Me.dgvArtMedley.AllowDragRowsMulti = True
        Me.dgvArtMedley.AllowDropAnotherGrid = False
        Me.dgvArtMedley.AllowDropAnotherGrid_DropedMyRowMode = UserControl.UC_DataGridView.DropAnotherGrid_DropedMyRowMode.Copy
        Me.dgvArtMedley.AllowUserToOrderRows = False
        Me.dgvArtMedley.AutoGenerateColumns = False
        Me.dgvArtMedley.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvArtMedley.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvArtMedley.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.使用可否, Me.並び順, Me.ファイル名, Me.フォルダパス, Me.フォルダファイル名, Me.アートID, Me.アートワーク, Me.アートINDEX, Me.曲全長時間, Me.メドレー番号, Me.メドレー開始時間, Me.メドレー開始時間_入力前値, Me.メドレー開始時間ミリ秒, Me.メドレー開始時間ミリ秒_入力前値, Me.メドレー開始時間設定, Me.メドレー終了時間, Me.メドレー終了時間設定, Me.メドレー終了時間_入力前値, Me.編集中, Me.メドレー追加})
        Me.dgvArtMedley.DataSource = Me.bindArtMedleySettei
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CornflowerBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvArtMedley.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvArtMedley.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvArtMedley.DragDataFormats = CType(resources.GetObject("dgvArtMedley.DragDataFormats"), System.Collections.Generic.List(Of String))
        Me.dgvArtMedley.Drag元ColIndex = 0
        Me.dgvArtMedley.Drag元DataGridView = Nothing
        Me.dgvArtMedley.Drag元Files = Nothing
        Me.dgvArtMedley.Drag元Row = Nothing
        Me.dgvArtMedley.Drag元RowIndex = 0
        Me.dgvArtMedley.Drag元Row複数 = Nothing
        Me.dgvArtMedley.Drop先HitTest = Nothing
        Me.dgvArtMedley.Drop先Mousepoint = New System.Drawing.Point(0, 0)
        Me.dgvArtMedley.Drop先RowIndex = 0
        Me.dgvArtMedley.Location = New System.Drawing.Point(0, 54)
        Me.dgvArtMedley.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvArtMedley.MousePointClient = New System.Drawing.Point(0, 0)
        Me.dgvArtMedley.MousePointHitTest = Nothing
        Me.dgvArtMedley.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.dgvArtMedley.Name = "dgvArtMedley"
        Me.dgvArtMedley.RowTemplate.Height = 21
        Me.dgvArtMedley.Size = New System.Drawing.Size(1027, 459)
        Me.dgvArtMedley.TabIndex = 1
        Me.dgvArtMedley.TimerSearch_キー入力検索 = Nothing
        Me.dgvArtMedley.イベント中断 = False
        Me.dgvArtMedley.行選択_先頭行To最終行 = False
        Me.dgvArtMedley.行選択_最終行To先頭行 = False
        '
        'bindArtMedleySettei
        '
        Me.bindArtMedleySettei.DataSource = GetType(Repository.ET_アートメドレー設定)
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
        'アートID
        '
        Me.アートID.DataPropertyName = "アートID"
        Me.アートID.HeaderText = "アートID"
        Me.アートID.Name = "アートID"
        '
        'アートワーク
        '
        Me.アートワーク.DataPropertyName = "アートワーク"
        Me.アートワーク.HeaderText = "アートワーク"
        Me.アートワーク.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.アートワーク.Name = "アートワーク"
        Me.アートワーク.ReadOnly = True
        '
        'アートINDEX
        '
        Me.アートINDEX.DataPropertyName = "アートINDEX"
        Me.アートINDEX.HeaderText = "アートINDEX"
        Me.アートINDEX.Name = "アートINDEX"
        '
        '曲全長時間
        '
        Me.曲全長時間.DataPropertyName = "曲全長時間"
        Me.曲全長時間.HeaderText = "曲全長時間"
        Me.曲全長時間.Name = "曲全長時間"
        '
        'メドレー番号
        '
        Me.メドレー番号.DataPropertyName = "メドレー番号"
        Me.メドレー番号.HeaderText = "メドレー番号"
        Me.メドレー番号.Name = "メドレー番号"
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
        'メドレー開始時間ミリ秒
        '
        Me.メドレー開始時間ミリ秒.DataPropertyName = "メドレー開始時間ミリ秒"
        Me.メドレー開始時間ミリ秒.DecimalPlaces = 0
        Me.メドレー開始時間ミリ秒.HeaderText = "メドレー開始時間ミリ秒"
        Me.メドレー開始時間ミリ秒.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.メドレー開始時間ミリ秒.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.メドレー開始時間ミリ秒.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.メドレー開始時間ミリ秒.Name = "メドレー開始時間ミリ秒"
        Me.メドレー開始時間ミリ秒.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'メドレー開始時間ミリ秒_入力前値
        '
        Me.メドレー開始時間ミリ秒_入力前値.DataPropertyName = "メドレー開始時間ミリ秒_入力前値"
        Me.メドレー開始時間ミリ秒_入力前値.HeaderText = "メドレー開始時間ミリ秒_入力前値"
        Me.メドレー開始時間ミリ秒_入力前値.Name = "メドレー開始時間ミリ秒_入力前値"
        '
        'メドレー開始時間設定
        '
        Me.メドレー開始時間設定.DataPropertyName = "メドレー開始時間設定"
        Me.メドレー開始時間設定.HeaderText = "メドレー開始時間設定"
        Me.メドレー開始時間設定.Name = "メドレー開始時間設定"
        '
        'メドレー終了時間
        '
        Me.メドレー終了時間.DataPropertyName = "メドレー終了時間"
        Me.メドレー終了時間.HeaderText = "メドレー終了時間"
        Me.メドレー終了時間.Name = "メドレー終了時間"
        Me.メドレー終了時間.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.メドレー終了時間.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'メドレー終了時間設定
        '
        Me.メドレー終了時間設定.DataPropertyName = "メドレー終了時間設定"
        Me.メドレー終了時間設定.HeaderText = "メドレー終了時間設定"
        Me.メドレー終了時間設定.Name = "メドレー終了時間設定"
        '
        'メドレー終了時間_入力前値
        '
        Me.メドレー終了時間_入力前値.DataPropertyName = "メドレー終了時間_入力前値"
        Me.メドレー終了時間_入力前値.HeaderText = "メドレー終了時間_入力前値"
        Me.メドレー終了時間_入力前値.Name = "メドレー終了時間_入力前値"
        '
        '編集中
        '
        Me.編集中.DataPropertyName = "編集中"
        Me.編集中.HeaderText = "編集中"
        Me.編集中.Name = "編集中"
        '
        'メドレー追加
        '
        Me.メドレー追加.DataPropertyName = "メドレー追加"
        Me.メドレー追加.HeaderText = "メドレー追加"
        Me.メドレー追加.Name = "メドレー追加"
        '
        'F0008アートメドレー設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1027, 513)
        Me.Controls.Add(Me.TableLayoutPanelBase)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HideOnClose = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "F0008アートメドレー設定"
        Me.Text = "F0008アートメドレー設定"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanelBase.ResumeLayout(False)
        Me.pnlメドレーモード設定.ResumeLayout(False)
        Me.pnlメドレーモード設定.PerformLayout()
        Me.TableLayoutPanelInfo.ResumeLayout(False)
        Me.pnlアクティブリスト.ResumeLayout(False)
        Me.pnl情報ヒント.ResumeLayout(False)
        CType(Me.picヘルプ_メドレー設定, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvArtMedley, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bindArtMedleySettei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
