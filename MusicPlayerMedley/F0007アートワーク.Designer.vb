Partial Public Class F0007アートワーク
    Inherits UserControl.UC_Form
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(F0007アートワーク))
        Me.DataGridViewCheckBoxColumn1 = New DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn3 = New DataGridViewCheckBoxColumn()
        Me.tsmiアートワーク削除 = New ToolStripMenuItem()
        Me.ToolStripSeparatorアートワーク削除 = New ToolStripSeparator()
        Me.tsmiアートワーク一括設定 = New ToolStripMenuItem()
        Me.ContextMenuStrip1 = New ContextMenuStrip(Me.components)
        Me.tsmiデフォルト値_追加ボタン押下時 = New ToolStripMenuItem()
        Me.tsmiデフォルト値_追加ボタン押下時_アートタイプタイトル = New ToolStripMenuItem()
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ = New ToolStripComboBox()
        Me.tsmiすべて選択 = New ToolStripMenuItem()
        Me.ToolStripSeparator表示パフォーマンス設定 = New ToolStripSeparator()
        Me.tsmi表示パフォーマンス設定 = New ToolStripMenuItem()
        Me.tsmi表示_アートワーク表示上限数 = New ToolStripMenuItem()
        Me.TableLayoutPanelBase = New TableLayoutPanel()
        Me.pnlメドレーモード設定 = New Panel()
        Me.lblTitle_アート画像出力フォルダ = New UserControl.UC_Label()
        Me.txtアート画像出力フォルダ = New UserControl.UC_TextBox()
        Me.btn参照_アート画像出力フォルダ = New UserControl.UC_Button()
        Me.btn一括出力_アート画像出力フォルダ = New UserControl.UC_Button()
        Me.TableLayoutPanelInfo = New TableLayoutPanel()
        Me.pnlアクティブリスト = New Panel()
        Me.lblアクティブリスト = New UserControl.UC_Label()
        Me.pnl情報ヒント = New Panel()
        Me.picヘルプ_メドレー設定 = New PictureBox()
        Me.dgvArtWork = New UserControl.UC_DataGridView()
        Me.ドラッグアンドドロップ = New UserControl.UC_DataGridViewDragDropImageColumn()
        Me.ファイル名 = New DataGridViewTextBoxColumn()
        Me.フォルダパス = New DataGridViewTextBoxColumn()
        Me.アートID = New DataGridViewTextBoxColumn()
        Me.アート番号 = New DataGridViewTextBoxColumn()
        Me.アートワーク = New DataGridViewImageColumn()
        Me.アートINDEX = New DataGridViewTextBoxColumn()
        Me.アートタイプ = New DataGridViewComboBoxColumn()
        Me.編集中 = New DataGridViewCheckBoxColumn()
        Me.アート追加 = New DataGridViewButtonColumn()
        Me.削除フラグ = New DataGridViewCheckBoxColumn()
        Me.bindArtMedleySettei = New BindingSource(Me.components)
        Me.pnlミュージックリスト選択表示上限数 = New UserControl.UC_Panel()
        Me.btn最高値 = New UserControl.UC_Button()
        Me.btn標準値 = New UserControl.UC_Button()
        Me.UC_Label2 = New UserControl.UC_Label()
        Me.lblTitle_アートワーク表示上限数 = New UserControl.UC_Label()
        Me.txtアートワーク表示上限数 = New NumericUpDown()
        Me.DataGridViewButtonColumn1 = New DataGridViewButtonColumn()
        Me.DataGridViewButtonColumn2 = New DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn1 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New DataGridViewTextBoxColumn()
        Me.UC_DataGridViewTimeUpDownColumn1 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.UC_DataGridViewTimeUpDownColumn2 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanelBase.SuspendLayout()
        Me.pnlメドレーモード設定.SuspendLayout()
        Me.TableLayoutPanelInfo.SuspendLayout()
        Me.pnlアクティブリスト.SuspendLayout()
        Me.pnl情報ヒント.SuspendLayout()
        CType(Me.picヘルプ_メドレー設定, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvArtWork, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bindArtMedleySettei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlミュージックリスト選択表示上限数.SuspendLayout()
        CType(Me.txtアートワーク表示上限数, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.DataGridViewCheckBoxColumn2.Resizable = DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn2.SortMode = DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.DataPropertyName = "フェードアウトフラグ"
        Me.DataGridViewCheckBoxColumn3.HeaderText = "フェードアウトフラグ"
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.Resizable = DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn3.SortMode = DataGridViewColumnSortMode.Automatic
        '
        'tsmiアートワーク削除
        '
        Me.tsmiアートワーク削除.Name = "tsmiアートワーク削除"
        Me.tsmiアートワーク削除.Size = New Size(265, 22)
        Me.tsmiアートワーク削除.Text = "アートワーク削除"
        '
        'ToolStripSeparatorアートワーク削除
        '
        Me.ToolStripSeparatorアートワーク削除.Name = "ToolStripSeparatorアートワーク削除"
        Me.ToolStripSeparatorアートワーク削除.Size = New Size(262, 6)
        '
        'tsmiアートワーク一括設定
        '
        Me.tsmiアートワーク一括設定.Checked = True
        Me.tsmiアートワーク一括設定.CheckOnClick = True
        Me.tsmiアートワーク一括設定.CheckState = CheckState.Checked
        Me.tsmiアートワーク一括設定.Name = "tsmiアートワーク一括設定"
        Me.tsmiアートワーク一括設定.Size = New Size(265, 22)
        Me.tsmiアートワーク一括設定.Text = "アートワーク一括設定 を表示"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New ToolStripItem() {Me.tsmiアートワーク一括設定, Me.tsmiデフォルト値_追加ボタン押下時, Me.tsmiすべて選択, Me.ToolStripSeparatorアートワーク削除, Me.tsmiアートワーク削除, Me.ToolStripSeparator表示パフォーマンス設定, Me.tsmi表示パフォーマンス設定})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New Size(266, 126)
        '
        'tsmiデフォルト値_追加ボタン押下時
        '
        Me.tsmiデフォルト値_追加ボタン押下時.DropDownItems.AddRange(New ToolStripItem() {Me.tsmiデフォルト値_追加ボタン押下時_アートタイプタイトル, Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ})
        Me.tsmiデフォルト値_追加ボタン押下時.Name = "tsmiデフォルト値_追加ボタン押下時"
        Me.tsmiデフォルト値_追加ボタン押下時.Size = New Size(265, 22)
        Me.tsmiデフォルト値_追加ボタン押下時.Text = "デフォルト値設定（追加ボタン押下時）"
        Me.tsmiデフォルト値_追加ボタン押下時.Visible = False
        '
        'tsmiデフォルト値_追加ボタン押下時_アートタイプタイトル
        '
        Me.tsmiデフォルト値_追加ボタン押下時_アートタイプタイトル.Enabled = False
        Me.tsmiデフォルト値_追加ボタン押下時_アートタイプタイトル.Name = "tsmiデフォルト値_追加ボタン押下時_アートタイプタイトル"
        Me.tsmiデフォルト値_追加ボタン押下時_アートタイプタイトル.Size = New Size(181, 22)
        Me.tsmiデフォルト値_追加ボタン押下時_アートタイプタイトル.Text = "アートタイプ"
        '
        'tscmbデフォルト値設定_追加ボタン押下時_アートタイプ
        '
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.FlatStyle = FlatStyle.Standard
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.Name = "tscmbデフォルト値設定_追加ボタン押下時_アートタイプ"
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.Size = New Size(121, 23)
        '
        'tsmiすべて選択
        '
        Me.tsmiすべて選択.Name = "tsmiすべて選択"
        Me.tsmiすべて選択.Size = New Size(265, 22)
        Me.tsmiすべて選択.Text = "すべて選択(&A)"
        '
        'ToolStripSeparator表示パフォーマンス設定
        '
        Me.ToolStripSeparator表示パフォーマンス設定.Name = "ToolStripSeparator表示パフォーマンス設定"
        Me.ToolStripSeparator表示パフォーマンス設定.Size = New Size(262, 6)
        '
        'tsmi表示パフォーマンス設定
        '
        Me.tsmi表示パフォーマンス設定.DropDownItems.AddRange(New ToolStripItem() {Me.tsmi表示_アートワーク表示上限数})
        Me.tsmi表示パフォーマンス設定.Name = "tsmi表示パフォーマンス設定"
        Me.tsmi表示パフォーマンス設定.Size = New Size(265, 22)
        Me.tsmi表示パフォーマンス設定.Text = "アートワーク表示パフォーマンス設定"
        '
        'tsmi表示_アートワーク表示上限数
        '
        Me.tsmi表示_アートワーク表示上限数.Checked = True
        Me.tsmi表示_アートワーク表示上限数.CheckOnClick = True
        Me.tsmi表示_アートワーク表示上限数.CheckState = CheckState.Checked
        Me.tsmi表示_アートワーク表示上限数.Name = "tsmi表示_アートワーク表示上限数"
        Me.tsmi表示_アートワーク表示上限数.Size = New Size(185, 22)
        Me.tsmi表示_アートワーク表示上限数.Text = "アートワーク表示上限数"
        '
        'TableLayoutPanelBase
        '
        Me.TableLayoutPanelBase.ColumnCount = 1
        Me.TableLayoutPanelBase.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.Controls.Add(Me.pnlメドレーモード設定, 0, 1)
        Me.TableLayoutPanelBase.Controls.Add(Me.TableLayoutPanelInfo, 0, 0)
        Me.TableLayoutPanelBase.Controls.Add(Me.dgvArtWork, 0, 3)
        Me.TableLayoutPanelBase.Controls.Add(Me.pnlミュージックリスト選択表示上限数, 0, 2)
        Me.TableLayoutPanelBase.Dock = DockStyle.Fill
        Me.TableLayoutPanelBase.Location = New Point(0, 0)
        Me.TableLayoutPanelBase.Name = "TableLayoutPanelBase"
        Me.TableLayoutPanelBase.RowCount = 4
        Me.TableLayoutPanelBase.RowStyles.Add(New RowStyle(SizeType.Absolute, 24.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New RowStyle(SizeType.Absolute, 36.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New RowStyle(SizeType.Absolute, 36.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.Size = New Size(1027, 513)
        Me.TableLayoutPanelBase.TabIndex = 2
        '
        'pnlメドレーモード設定
        '
        Me.pnlメドレーモード設定.AutoScroll = True
        Me.pnlメドレーモード設定.BackColor = Color.White
        Me.pnlメドレーモード設定.Controls.Add(Me.lblTitle_アート画像出力フォルダ)
        Me.pnlメドレーモード設定.Controls.Add(Me.txtアート画像出力フォルダ)
        Me.pnlメドレーモード設定.Controls.Add(Me.btn参照_アート画像出力フォルダ)
        Me.pnlメドレーモード設定.Controls.Add(Me.btn一括出力_アート画像出力フォルダ)
        Me.pnlメドレーモード設定.Dock = DockStyle.Fill
        Me.pnlメドレーモード設定.Location = New Point(0, 24)
        Me.pnlメドレーモード設定.Margin = New Padding(0)
        Me.pnlメドレーモード設定.Name = "pnlメドレーモード設定"
        Me.pnlメドレーモード設定.Size = New Size(1027, 36)
        Me.pnlメドレーモード設定.TabIndex = 3
        '
        'lblTitle_アート画像出力フォルダ
        '
        Me.lblTitle_アート画像出力フォルダ.AutoSize = True
        Me.lblTitle_アート画像出力フォルダ.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.lblTitle_アート画像出力フォルダ.GradientBackColor1 = Color.White
        Me.lblTitle_アート画像出力フォルダ.GradientBackColor2 = Color.White
        Me.lblTitle_アート画像出力フォルダ.GradientEnabled = False
        Me.lblTitle_アート画像出力フォルダ.GradientFrameColor = Color.Black
        Me.lblTitle_アート画像出力フォルダ.Location = New Point(12, 11)
        Me.lblTitle_アート画像出力フォルダ.Name = "lblTitle_アート画像出力フォルダ"
        Me.lblTitle_アート画像出力フォルダ.Size = New Size(109, 13)
        Me.lblTitle_アート画像出力フォルダ.TabIndex = 15
        Me.lblTitle_アート画像出力フォルダ.Text = "アート画像出力フォルダ"
        Me.lblTitle_アート画像出力フォルダ.TextAlign = ContentAlignment.MiddleCenter
        '
        'txtアート画像出力フォルダ
        '
        Me.txtアート画像出力フォルダ.BackColor = Color.White
        Me.txtアート画像出力フォルダ.DecimalInput = False
        Me.txtアート画像出力フォルダ.DecimalPoint = 0
        Me.txtアート画像出力フォルダ.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.txtアート画像出力フォルダ.FormatComma = False
        Me.txtアート画像出力フォルダ.FormatCurrency = False
        Me.txtアート画像出力フォルダ.Location = New Point(127, 7)
        Me.txtアート画像出力フォルダ.MinValue = 0
        Me.txtアート画像出力フォルダ.Name = "txtアート画像出力フォルダ"
        Me.txtアート画像出力フォルダ.NumberInputOnly = False
        Me.txtアート画像出力フォルダ.Size = New Size(392, 22)
        Me.txtアート画像出力フォルダ.TabIndex = 10
        Me.txtアート画像出力フォルダ.クリアボタンVisible = False
        Me.txtアート画像出力フォルダ.入力制限_正規表現 = Nothing
        Me.txtアート画像出力フォルダ.必須入力 = False
        Me.txtアート画像出力フォルダ.自動変換_カナ文字 = False
        Me.txtアート画像出力フォルダ.自動変換_全角文字 = False
        Me.txtアート画像出力フォルダ.自動変換_半角文字 = False
        '
        'btn参照_アート画像出力フォルダ
        '
        Me.btn参照_アート画像出力フォルダ.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.btn参照_アート画像出力フォルダ.Location = New Point(519, 6)
        Me.btn参照_アート画像出力フォルダ.MousePointClient = New Point(0, 0)
        Me.btn参照_アート画像出力フォルダ.MousePointScreen = New Point(0, 0)
        Me.btn参照_アート画像出力フォルダ.Name = "btn参照_アート画像出力フォルダ"
        Me.btn参照_アート画像出力フォルダ.Size = New Size(71, 24)
        Me.btn参照_アート画像出力フォルダ.TabIndex = 11
        Me.btn参照_アート画像出力フォルダ.Text = "参照"
        Me.btn参照_アート画像出力フォルダ.UseVisualStyleBackColor = True
        '
        'btn一括出力_アート画像出力フォルダ
        '
        Me.btn一括出力_アート画像出力フォルダ.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.btn一括出力_アート画像出力フォルダ.Location = New Point(589, 6)
        Me.btn一括出力_アート画像出力フォルダ.MousePointClient = New Point(0, 0)
        Me.btn一括出力_アート画像出力フォルダ.MousePointScreen = New Point(0, 0)
        Me.btn一括出力_アート画像出力フォルダ.Name = "btn一括出力_アート画像出力フォルダ"
        Me.btn一括出力_アート画像出力フォルダ.Size = New Size(71, 24)
        Me.btn一括出力_アート画像出力フォルダ.TabIndex = 16
        Me.btn一括出力_アート画像出力フォルダ.Text = "一括出力"
        Me.btn一括出力_アート画像出力フォルダ.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelInfo
        '
        Me.TableLayoutPanelInfo.ColumnCount = 2
        Me.TableLayoutPanelInfo.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 26.0!))
        Me.TableLayoutPanelInfo.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 1001.0!))
        Me.TableLayoutPanelInfo.Controls.Add(Me.pnlアクティブリスト, 1, 0)
        Me.TableLayoutPanelInfo.Controls.Add(Me.pnl情報ヒント, 0, 0)
        Me.TableLayoutPanelInfo.Dock = DockStyle.Fill
        Me.TableLayoutPanelInfo.Location = New Point(0, 0)
        Me.TableLayoutPanelInfo.Margin = New Padding(0)
        Me.TableLayoutPanelInfo.Name = "TableLayoutPanelInfo"
        Me.TableLayoutPanelInfo.RowCount = 1
        Me.TableLayoutPanelInfo.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.TableLayoutPanelInfo.Size = New Size(1027, 24)
        Me.TableLayoutPanelInfo.TabIndex = 4
        '
        'pnlアクティブリスト
        '
        Me.pnlアクティブリスト.BackColor = Color.White
        Me.pnlアクティブリスト.Controls.Add(Me.lblアクティブリスト)
        Me.pnlアクティブリスト.Dock = DockStyle.Fill
        Me.pnlアクティブリスト.Location = New Point(26, 0)
        Me.pnlアクティブリスト.Margin = New Padding(0)
        Me.pnlアクティブリスト.Name = "pnlアクティブリスト"
        Me.pnlアクティブリスト.Size = New Size(1001, 24)
        Me.pnlアクティブリスト.TabIndex = 15
        '
        'lblアクティブリスト
        '
        Me.lblアクティブリスト.Dock = DockStyle.Fill
        Me.lblアクティブリスト.Font = New Font("Yu Gothic UI", 9.0!)
        Me.lblアクティブリスト.GradientBackColor1 = Color.LemonChiffon
        Me.lblアクティブリスト.GradientBackColor2 = Color.White
        Me.lblアクティブリスト.GradientEnabled = True
        Me.lblアクティブリスト.GradientFrameColor = Color.Transparent
        Me.lblアクティブリスト.Location = New Point(0, 0)
        Me.lblアクティブリスト.Margin = New Padding(0)
        Me.lblアクティブリスト.Name = "lblアクティブリスト"
        Me.lblアクティブリスト.Size = New Size(1001, 24)
        Me.lblアクティブリスト.TabIndex = 13
        Me.lblアクティブリスト.Text = "アクティブリスト名と他情報を通知表示します"
        Me.lblアクティブリスト.TextAlign = ContentAlignment.MiddleLeft
        '
        'pnl情報ヒント
        '
        Me.pnl情報ヒント.BackColor = Color.LemonChiffon
        Me.pnl情報ヒント.Controls.Add(Me.picヘルプ_メドレー設定)
        Me.pnl情報ヒント.Dock = DockStyle.Fill
        Me.pnl情報ヒント.Location = New Point(0, 0)
        Me.pnl情報ヒント.Margin = New Padding(0)
        Me.pnl情報ヒント.Name = "pnl情報ヒント"
        Me.pnl情報ヒント.Size = New Size(26, 24)
        Me.pnl情報ヒント.TabIndex = 14
        '
        'picヘルプ_メドレー設定
        '
        Me.picヘルプ_メドレー設定.BackColor = Color.Transparent
        Me.picヘルプ_メドレー設定.BackgroundImage = My.Resources.Resources.ヘルプ
        Me.picヘルプ_メドレー設定.BackgroundImageLayout = ImageLayout.Stretch
        Me.picヘルプ_メドレー設定.Location = New Point(3, 2)
        Me.picヘルプ_メドレー設定.Name = "picヘルプ_メドレー設定"
        Me.picヘルプ_メドレー設定.Size = New Size(20, 20)
        Me.picヘルプ_メドレー設定.TabIndex = 11
        Me.picヘルプ_メドレー設定.TabStop = False
        '
        'dgvArtWork
        '
        Me.dgvArtWork.AllowDragRowsDragDropImageColomn = False
        Me.dgvArtWork.AllowDragRowsMulti = True
        Me.dgvArtWork.AllowDropAnotherGrid = False
        Me.dgvArtWork.AllowDropAnotherGrid_DropedMyRowMode = Nothing
        Me.dgvArtWork.AllowUserToOrderRows = False
        Me.dgvArtWork.AutoGenerateColumns = False
        Me.dgvArtWork.BorderStyle = BorderStyle.None
        Me.dgvArtWork.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvArtWork.Columns.AddRange(New DataGridViewColumn() {Me.ドラッグアンドドロップ, Me.ファイル名, Me.フォルダパス, Me.アートID, Me.アート番号, Me.アートワーク, Me.アートINDEX, Me.アートタイプ, Me.編集中, Me.アート追加, Me.削除フラグ})
        Me.dgvArtWork.DataSource = Me.bindArtMedleySettei
        DataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = SystemColors.Window
        DataGridViewCellStyle2.Font = New Font("Yu Gothic UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        DataGridViewCellStyle2.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = Color.CornflowerBlue
        DataGridViewCellStyle2.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = DataGridViewTriState.[False]
        Me.dgvArtWork.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvArtWork.Dock = DockStyle.Fill
        Me.dgvArtWork.DragDataFormats = CType(resources.GetObject("dgvArtWork.DragDataFormats"), List(Of String))
        Me.dgvArtWork.Drag元ColIndex = 0
        Me.dgvArtWork.Drag元DataGridView = Nothing
        Me.dgvArtWork.Drag元Files = Nothing
        Me.dgvArtWork.Drag元Row = Nothing
        Me.dgvArtWork.Drag元RowIndex = 0
        Me.dgvArtWork.Drag元Row複数 = Nothing
        Me.dgvArtWork.Drop先HitTest = Nothing
        Me.dgvArtWork.Drop先Mousepoint = New Point(0, 0)
        Me.dgvArtWork.Drop先RowIndex = 0
        Me.dgvArtWork.Location = New Point(0, 96)
        Me.dgvArtWork.Margin = New Padding(0)
        Me.dgvArtWork.MousePointClient = New Point(0, 0)
        Me.dgvArtWork.MousePointHitTest = Nothing
        Me.dgvArtWork.MousePointScreen = New Point(0, 0)
        Me.dgvArtWork.Name = "dgvArtWork"
        Me.dgvArtWork.RowTemplate.Height = 21
        Me.dgvArtWork.Size = New Size(1027, 417)
        Me.dgvArtWork.TabIndex = 1
        Me.dgvArtWork.TimerSearch_キー入力検索 = Nothing
        Me.dgvArtWork.イベント中断 = False
        Me.dgvArtWork.行選択_先頭行To最終行 = False
        Me.dgvArtWork.行選択_最終行To先頭行 = False
        '
        'ドラッグアンドドロップ
        '
        Me.ドラッグアンドドロップ.DataPropertyName = "ドラッグアンドドロップ"
        Me.ドラッグアンドドロップ.HeaderText = "ドラッグアンドドロップ"
        Me.ドラッグアンドドロップ.Image = CType(resources.GetObject("ドラッグアンドドロップ.Image"), Image)
        Me.ドラッグアンドドロップ.ImageLayout = DataGridViewImageCellLayout.Zoom
        Me.ドラッグアンドドロップ.Name = "ドラッグアンドドロップ"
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
        'アートID
        '
        Me.アートID.DataPropertyName = "アートID"
        Me.アートID.HeaderText = "アートID"
        Me.アートID.Name = "アートID"
        '
        'アート番号
        '
        Me.アート番号.DataPropertyName = "アート番号"
        Me.アート番号.HeaderText = "アート番号"
        Me.アート番号.Name = "アート番号"
        '
        'アートワーク
        '
        Me.アートワーク.DataPropertyName = Title
        Me.アートワーク.HeaderText = Title
        Me.アートワーク.ImageLayout = DataGridViewImageCellLayout.Zoom
        Me.アートワーク.Name = Title
        Me.アートワーク.ReadOnly = True
        '
        'アートINDEX
        '
        Me.アートINDEX.DataPropertyName = "アートINDEX"
        Me.アートINDEX.HeaderText = "アートINDEX"
        Me.アートINDEX.Name = "アートINDEX"
        '
        'アートタイプ
        '
        Me.アートタイプ.DataPropertyName = "アートタイプ"
        Me.アートタイプ.FlatStyle = FlatStyle.Flat
        Me.アートタイプ.HeaderText = "アートタイプ"
        Me.アートタイプ.Name = "アートタイプ"
        Me.アートタイプ.Resizable = DataGridViewTriState.[True]
        Me.アートタイプ.SortMode = DataGridViewColumnSortMode.Automatic
        '
        '編集中
        '
        Me.編集中.DataPropertyName = "編集中"
        Me.編集中.HeaderText = "編集中"
        Me.編集中.Name = "編集中"
        '
        'アート追加
        '
        Me.アート追加.DataPropertyName = "アート追加"
        Me.アート追加.HeaderText = "アート追加"
        Me.アート追加.Name = "アート追加"
        '
        '削除フラグ
        '
        Me.削除フラグ.DataPropertyName = "削除フラグ"
        Me.削除フラグ.HeaderText = "削除フラグ"
        Me.削除フラグ.Name = "削除フラグ"
        '
        'bindArtMedleySettei
        '
        Me.bindArtMedleySettei.DataSource = GetType(Repository.ET_アートワーク)
        '
        'pnlミュージックリスト選択表示上限数
        '
        Me.pnlミュージックリスト選択表示上限数.AutoScroll = True
        Me.pnlミュージックリスト選択表示上限数.BackColor = Color.White
        Me.pnlミュージックリスト選択表示上限数.BorderColor = Color.Transparent
        Me.pnlミュージックリスト選択表示上限数.Controls.Add(Me.btn最高値)
        Me.pnlミュージックリスト選択表示上限数.Controls.Add(Me.btn標準値)
        Me.pnlミュージックリスト選択表示上限数.Controls.Add(Me.UC_Label2)
        Me.pnlミュージックリスト選択表示上限数.Controls.Add(Me.lblTitle_アートワーク表示上限数)
        Me.pnlミュージックリスト選択表示上限数.Controls.Add(Me.txtアートワーク表示上限数)
        Me.pnlミュージックリスト選択表示上限数.Dock = DockStyle.Fill
        Me.pnlミュージックリスト選択表示上限数.Location = New Point(0, 60)
        Me.pnlミュージックリスト選択表示上限数.Margin = New Padding(0)
        Me.pnlミュージックリスト選択表示上限数.Name = "pnlミュージックリスト選択表示上限数"
        Me.pnlミュージックリスト選択表示上限数.Size = New Size(1027, 36)
        Me.pnlミュージックリスト選択表示上限数.TabIndex = 5
        '
        'btn最高値
        '
        Me.btn最高値.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.btn最高値.Location = New Point(263, 6)
        Me.btn最高値.MousePointClient = New Point(0, 0)
        Me.btn最高値.MousePointScreen = New Point(0, 0)
        Me.btn最高値.Name = "btn最高値"
        Me.btn最高値.Size = New Size(71, 24)
        Me.btn最高値.TabIndex = 16
        Me.btn最高値.Text = "最高値"
        Me.btn最高値.UseVisualStyleBackColor = True
        '
        'btn標準値
        '
        Me.btn標準値.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.btn標準値.Location = New Point(193, 6)
        Me.btn標準値.MousePointClient = New Point(0, 0)
        Me.btn標準値.MousePointScreen = New Point(0, 0)
        Me.btn標準値.Name = "btn標準値"
        Me.btn標準値.Size = New Size(71, 24)
        Me.btn標準値.TabIndex = 15
        Me.btn標準値.Text = "標準値"
        Me.btn標準値.UseVisualStyleBackColor = True
        '
        'UC_Label2
        '
        Me.UC_Label2.AutoSize = True
        Me.UC_Label2.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.UC_Label2.GradientBackColor1 = Color.White
        Me.UC_Label2.GradientBackColor2 = Color.White
        Me.UC_Label2.GradientEnabled = False
        Me.UC_Label2.GradientFrameColor = Color.Black
        Me.UC_Label2.Location = New Point(339, 11)
        Me.UC_Label2.Name = "UC_Label2"
        Me.UC_Label2.Size = New Size(208, 13)
        Me.UC_Label2.TabIndex = 1
        Me.UC_Label2.Text = "※通常、設定値を変更する必要はありません。"
        Me.UC_Label2.TextAlign = ContentAlignment.MiddleLeft
        '
        'lblTitle_アートワーク表示上限数
        '
        Me.lblTitle_アートワーク表示上限数.AutoSize = True
        Me.lblTitle_アートワーク表示上限数.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.lblTitle_アートワーク表示上限数.GradientBackColor1 = Color.White
        Me.lblTitle_アートワーク表示上限数.GradientBackColor2 = Color.White
        Me.lblTitle_アートワーク表示上限数.GradientEnabled = False
        Me.lblTitle_アートワーク表示上限数.GradientFrameColor = Color.Black
        Me.lblTitle_アートワーク表示上限数.Location = New Point(12, 11)
        Me.lblTitle_アートワーク表示上限数.Name = "lblTitle_アートワーク表示上限数"
        Me.lblTitle_アートワーク表示上限数.Size = New Size(109, 13)
        Me.lblTitle_アートワーク表示上限数.TabIndex = 1
        Me.lblTitle_アートワーク表示上限数.Text = "アートワーク表示上限数"
        Me.lblTitle_アートワーク表示上限数.TextAlign = ContentAlignment.MiddleLeft
        '
        'txtアートワーク表示上限数
        '
        Me.txtアートワーク表示上限数.Font = New Font("Yu Gothic UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.txtアートワーク表示上限数.Location = New Point(127, 7)
        Me.txtアートワーク表示上限数.Maximum = New Decimal(New Integer() {90000, 0, 0, 0})
        Me.txtアートワーク表示上限数.Name = "txtアートワーク表示上限数"
        Me.txtアートワーク表示上限数.Size = New Size(66, 22)
        Me.txtアートワーク表示上限数.TabIndex = 0
        Me.txtアートワーク表示上限数.TextAlign = HorizontalAlignment.Right
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.DataPropertyName = "メドレー開始時間設定"
        Me.DataGridViewButtonColumn1.HeaderText = "メドレー開始時間設定"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.Resizable = DataGridViewTriState.[True]
        '
        'DataGridViewButtonColumn2
        '
        Me.DataGridViewButtonColumn2.DataPropertyName = "メドレー終了時間設定"
        Me.DataGridViewButtonColumn2.HeaderText = "メドレー終了時間設定"
        Me.DataGridViewButtonColumn2.Name = "DataGridViewButtonColumn2"
        Me.DataGridViewButtonColumn2.Resizable = DataGridViewTriState.[True]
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
        Me.UC_DataGridViewTimeUpDownColumn1.Resizable = DataGridViewTriState.[True]
        Me.UC_DataGridViewTimeUpDownColumn1.SortMode = DataGridViewColumnSortMode.Automatic
        '
        'UC_DataGridViewTimeUpDownColumn2
        '
        Me.UC_DataGridViewTimeUpDownColumn2.DataPropertyName = "メドレー終了時間"
        Me.UC_DataGridViewTimeUpDownColumn2.HeaderText = "メドレー終了時間"
        Me.UC_DataGridViewTimeUpDownColumn2.Name = "UC_DataGridViewTimeUpDownColumn2"
        Me.UC_DataGridViewTimeUpDownColumn2.Resizable = DataGridViewTriState.[True]
        Me.UC_DataGridViewTimeUpDownColumn2.SortMode = DataGridViewColumnSortMode.Automatic
        '
        'F0007アートワーク
        '
        Me.AutoScaleDimensions = New SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(1027, 513)
        Me.Controls.Add(Me.TableLayoutPanelBase)
        Me.Font = New Font("Yu Gothic UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.HideOnClose = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New Padding(3, 4, 3, 4)
        Me.Name = "F0007アートワーク"
        Me.Text = "F0007アートワーク"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanelBase.ResumeLayout(False)
        Me.pnlメドレーモード設定.ResumeLayout(False)
        Me.pnlメドレーモード設定.PerformLayout()
        Me.TableLayoutPanelInfo.ResumeLayout(False)
        Me.pnlアクティブリスト.ResumeLayout(False)
        Me.pnl情報ヒント.ResumeLayout(False)
        CType(Me.picヘルプ_メドレー設定, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvArtWork, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bindArtMedleySettei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlミュージックリスト選択表示上限数.ResumeLayout(False)
        Me.pnlミュージックリスト選択表示上限数.PerformLayout()
        CType(Me.txtアートワーク表示上限数, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
