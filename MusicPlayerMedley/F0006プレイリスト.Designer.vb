Partial Class F0006プレイリスト
    Inherits UserControl.UC_Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F0006プレイリスト))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiタイトル名コピー = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi次に再生 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmi再生 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmi再生中の曲を選択 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiヘッダソート = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiすべて選択 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiランダム化 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiランダムリスト表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiプレイリストから削除 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn2 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnl設定 = New System.Windows.Forms.Panel()
        Me.txtプレイリスト名 = New UserControl.UC_TextBox()
        Me.btn保存 = New UserControl.UC_Button()
        Me.lblプレイリスト名 = New UserControl.UC_Label()
        Me.dgvPlayList = New UserControl.UC_DataGridView()
        Me.ドラッグアンドドロップ = New UserControl.UC_DataGridViewDragDropImageColumn()
        Me.リストID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.リスト名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.リスト曲ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.フォルダパス = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.フォルダファイル名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル重複枝番 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル重複枝番表示 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.長さ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ビットレート = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.更新日時 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.作成日時 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.サイズ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.アルバム = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ジャンル = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.タイトル = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.作成者 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.作曲者 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.アルバムアーティスト = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.トラック番号 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.年 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.コメント = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.コーデック = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.周波数 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル状態区分 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ファイル状態表示 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ランダム値 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.並び順標準 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.並び順 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.再生数 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bindMusicList = New System.Windows.Forms.BindingSource(Me.components)
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tsmi行Noコピー = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi行移動 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnl設定.SuspendLayout()
        CType(Me.dgvPlayList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bindMusicList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiタイトル名コピー, Me.tsmi次に再生, Me.ToolStripSeparator4, Me.tsmi再生, Me.ToolStripSeparator5, Me.tsmi再生中の曲を選択, Me.tsmiヘッダソート, Me.tsmiすべて選択, Me.ToolStripSeparator6, Me.tsmi行Noコピー, Me.tsmi行移動, Me.ToolStripSeparator1, Me.tsmiランダム化, Me.tsmiランダムリスト表示, Me.ToolStripSeparator2, Me.tsmiプレイリストから削除})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(254, 298)
        '
        'tsmiタイトル名コピー
        '
        Me.tsmiタイトル名コピー.Name = "tsmiタイトル名コピー"
        Me.tsmiタイトル名コピー.Size = New System.Drawing.Size(253, 22)
        Me.tsmiタイトル名コピー.Text = "タイトル名コピー"
        '
        'tsmi次に再生
        '
        Me.tsmi次に再生.Name = "tsmi次に再生"
        Me.tsmi次に再生.Size = New System.Drawing.Size(253, 22)
        Me.tsmi次に再生.Text = "次に再生"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(250, 6)
        '
        'tsmi再生
        '
        Me.tsmi再生.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tsmi再生.Name = "tsmi再生"
        Me.tsmi再生.Size = New System.Drawing.Size(253, 22)
        Me.tsmi再生.Text = "再生"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(250, 6)
        '
        'tsmi再生中の曲を選択
        '
        Me.tsmi再生中の曲を選択.Name = "tsmi再生中の曲を選択"
        Me.tsmi再生中の曲を選択.Size = New System.Drawing.Size(253, 22)
        Me.tsmi再生中の曲を選択.Text = "再生中の曲を選択"
        '
        'tsmiヘッダソート
        '
        Me.tsmiヘッダソート.CheckOnClick = True
        Me.tsmiヘッダソート.Name = "tsmiヘッダソート"
        Me.tsmiヘッダソート.Size = New System.Drawing.Size(253, 22)
        Me.tsmiヘッダソート.Text = "ヘッダソート"
        '
        'tsmiすべて選択
        '
        Me.tsmiすべて選択.Name = "tsmiすべて選択"
        Me.tsmiすべて選択.Size = New System.Drawing.Size(253, 22)
        Me.tsmiすべて選択.Text = "すべて選択(&A)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(250, 6)
        '
        'tsmiランダム化
        '
        Me.tsmiランダム化.Name = "tsmiランダム化"
        Me.tsmiランダム化.Size = New System.Drawing.Size(253, 22)
        Me.tsmiランダム化.Text = "ランダム化"
        '
        'tsmiランダムリスト表示
        '
        Me.tsmiランダムリスト表示.Checked = True
        Me.tsmiランダムリスト表示.CheckOnClick = True
        Me.tsmiランダムリスト表示.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiランダムリスト表示.Name = "tsmiランダムリスト表示"
        Me.tsmiランダムリスト表示.Size = New System.Drawing.Size(253, 22)
        Me.tsmiランダムリスト表示.Text = "ランダムリスト表示"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(250, 6)
        '
        'tsmiプレイリストから削除
        '
        Me.tsmiプレイリストから削除.Name = "tsmiプレイリストから削除"
        Me.tsmiプレイリストから削除.Size = New System.Drawing.Size(253, 22)
        Me.tsmiプレイリストから削除.Text = "プレイリストから削除（複数選択可）"
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.DataPropertyName = "ファイル状態表示"
        Me.DataGridViewImageColumn1.HeaderText = "ファイル状態表示"
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewImageColumn2
        '
        Me.DataGridViewImageColumn2.DataPropertyName = "ファイル状態表示"
        Me.DataGridViewImageColumn2.HeaderText = "ファイル状態表示"
        Me.DataGridViewImageColumn2.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
        Me.DataGridViewImageColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pnl設定, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvPlayList, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(803, 312)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'pnl設定
        '
        Me.pnl設定.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.pnl設定.Controls.Add(Me.txtプレイリスト名)
        Me.pnl設定.Controls.Add(Me.btn保存)
        Me.pnl設定.Controls.Add(Me.lblプレイリスト名)
        Me.pnl設定.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl設定.Location = New System.Drawing.Point(0, 0)
        Me.pnl設定.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl設定.Name = "pnl設定"
        Me.pnl設定.Size = New System.Drawing.Size(803, 23)
        Me.pnl設定.TabIndex = 10000
        '
        'txtプレイリスト名
        '
        Me.txtプレイリスト名.BackColor = System.Drawing.Color.White
        Me.txtプレイリスト名.DecimalInput = False
        Me.txtプレイリスト名.DecimalPoint = 0
        Me.txtプレイリスト名.FormatComma = False
        Me.txtプレイリスト名.FormatCurrency = False
        Me.txtプレイリスト名.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtプレイリスト名.Location = New System.Drawing.Point(75, 0)
        Me.txtプレイリスト名.MinValue = 0
        Me.txtプレイリスト名.Name = "txtプレイリスト名"
        Me.txtプレイリスト名.NumberInputOnly = False
        Me.txtプレイリスト名.Size = New System.Drawing.Size(218, 23)
        Me.txtプレイリスト名.TabIndex = 2
        Me.txtプレイリスト名.TabStop = False
        Me.txtプレイリスト名.クリアボタンVisible = False
        Me.txtプレイリスト名.入力制限_正規表現 = Nothing
        Me.txtプレイリスト名.必須入力 = False
        Me.txtプレイリスト名.自動変換_カナ文字 = False
        Me.txtプレイリスト名.自動変換_全角文字 = False
        Me.txtプレイリスト名.自動変換_半角文字 = False
        '
        'btn保存
        '
        Me.btn保存.Location = New System.Drawing.Point(291, -1)
        Me.btn保存.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn保存.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn保存.Name = "btn保存"
        Me.btn保存.Size = New System.Drawing.Size(45, 25)
        Me.btn保存.TabIndex = 5
        Me.btn保存.TabStop = False
        Me.btn保存.Text = "保存"
        Me.btn保存.UseVisualStyleBackColor = True
        '
        'lblプレイリスト名
        '
        Me.lblプレイリスト名.BackColor = System.Drawing.Color.LemonChiffon
        Me.lblプレイリスト名.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblプレイリスト名.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblプレイリスト名.GradientBackColor1 = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.lblプレイリスト名.GradientBackColor2 = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.lblプレイリスト名.GradientEnabled = False
        Me.lblプレイリスト名.GradientFrameColor = System.Drawing.Color.Black
        Me.lblプレイリスト名.Location = New System.Drawing.Point(0, 0)
        Me.lblプレイリスト名.Margin = New System.Windows.Forms.Padding(0)
        Me.lblプレイリスト名.Name = "lblプレイリスト名"
        Me.lblプレイリスト名.Size = New System.Drawing.Size(76, 23)
        Me.lblプレイリスト名.TabIndex = 4
        Me.lblプレイリスト名.Text = "プレイリスト名"
        Me.lblプレイリスト名.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgvPlayList
        '
        Me.dgvPlayList.AllowDragRowsDragDropImageColomn = True
        Me.dgvPlayList.AllowDragRowsMulti = True
        Me.dgvPlayList.AllowDropAnotherGrid = False
        Me.dgvPlayList.AllowDropAnotherGrid_DropedMyRowMode = UserControl.UC_DataGridView.DropAnotherGrid_DropedMyRowMode.行移動
        Me.dgvPlayList.AllowUserToOrderRows = False
        Me.dgvPlayList.AutoGenerateColumns = False
        Me.dgvPlayList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPlayList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPlayList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ドラッグアンドドロップ, Me.リストID, Me.リスト名, Me.リスト曲ID, Me.ファイル名, Me.フォルダパス, Me.フォルダファイル名, Me.ファイル重複枝番, Me.ファイル重複枝番表示, Me.長さ, Me.ビットレート, Me.更新日時, Me.作成日時, Me.サイズ, Me.アルバム, Me.ジャンル, Me.タイトル, Me.作成者, Me.作曲者, Me.アルバムアーティスト, Me.トラック番号, Me.年, Me.コメント, Me.コーデック, Me.周波数, Me.ファイル状態区分, Me.ファイル状態表示, Me.ランダム値, Me.並び順標準, Me.並び順, Me.再生数})
        Me.dgvPlayList.DataSource = Me.bindMusicList
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CornflowerBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPlayList.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPlayList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPlayList.DragDataFormats = CType(resources.GetObject("dgvPlayList.DragDataFormats"), System.Collections.Generic.List(Of String))
        Me.dgvPlayList.Drag元ColIndex = 0
        Me.dgvPlayList.Drag元DataGridView = Nothing
        Me.dgvPlayList.Drag元Files = Nothing
        Me.dgvPlayList.Drag元Row = Nothing
        Me.dgvPlayList.Drag元RowIndex = 0
        Me.dgvPlayList.Drag元Row複数 = Nothing
        Me.dgvPlayList.Drop先HitTest = Nothing
        Me.dgvPlayList.Drop先Mousepoint = New System.Drawing.Point(0, 0)
        Me.dgvPlayList.Drop先RowIndex = 0
        Me.dgvPlayList.Location = New System.Drawing.Point(0, 23)
        Me.dgvPlayList.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvPlayList.MousePointClient = New System.Drawing.Point(0, 0)
        Me.dgvPlayList.MousePointHitTest = Nothing
        Me.dgvPlayList.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.dgvPlayList.Name = "dgvPlayList"
        Me.dgvPlayList.RowTemplate.Height = 21
        Me.dgvPlayList.Size = New System.Drawing.Size(803, 289)
        Me.dgvPlayList.TabIndex = 2
        Me.dgvPlayList.TimerSearch_キー入力検索 = Nothing
        Me.dgvPlayList.イベント中断 = False
        Me.dgvPlayList.行選択_先頭行To最終行 = False
        Me.dgvPlayList.行選択_最終行To先頭行 = False
        '
        'ドラッグアンドドロップ
        '
        Me.ドラッグアンドドロップ.DataPropertyName = "ドラッグアンドドロップ"
        Me.ドラッグアンドドロップ.HeaderText = ""
        Me.ドラッグアンドドロップ.Image = CType(resources.GetObject("ドラッグアンドドロップ.Image"), System.Drawing.Image)
        Me.ドラッグアンドドロップ.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.ドラッグアンドドロップ.Name = "ドラッグアンドドロップ"
        Me.ドラッグアンドドロップ.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ドラッグアンドドロップ.ToolTipText = "ドラッグ＆ドロップ行移動"
        '
        'リストID
        '
        Me.リストID.DataPropertyName = "リストID"
        Me.リストID.HeaderText = "リストID"
        Me.リストID.Name = "リストID"
        Me.リストID.ReadOnly = True
        '
        'リスト名
        '
        Me.リスト名.DataPropertyName = "リスト名"
        Me.リスト名.HeaderText = "リスト名"
        Me.リスト名.Name = "リスト名"
        Me.リスト名.ReadOnly = True
        '
        'リスト曲ID
        '
        Me.リスト曲ID.DataPropertyName = "リスト曲ID"
        Me.リスト曲ID.HeaderText = "リスト曲ID"
        Me.リスト曲ID.Name = "リスト曲ID"
        Me.リスト曲ID.ReadOnly = True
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
        Me.ファイル重複枝番.ToolTipText = "対象プレイリスト内のファイル名重複枝番"
        '
        'ファイル重複枝番表示
        '
        Me.ファイル重複枝番表示.DataPropertyName = "ファイル重複枝番表示"
        Me.ファイル重複枝番表示.HeaderText = "ファイル重複枝番表示"
        Me.ファイル重複枝番表示.Name = "ファイル重複枝番表示"
        Me.ファイル重複枝番表示.ReadOnly = True
        '
        '長さ
        '
        Me.長さ.DataPropertyName = "長さ"
        Me.長さ.HeaderText = "長さ"
        Me.長さ.Name = "長さ"
        '
        'ビットレート
        '
        Me.ビットレート.DataPropertyName = "ビットレート"
        Me.ビットレート.HeaderText = "ビットレート"
        Me.ビットレート.Name = "ビットレート"
        '
        '更新日時
        '
        Me.更新日時.DataPropertyName = "更新日時"
        Me.更新日時.HeaderText = "更新日時"
        Me.更新日時.Name = "更新日時"
        '
        '作成日時
        '
        Me.作成日時.DataPropertyName = "作成日時"
        Me.作成日時.HeaderText = "作成日時"
        Me.作成日時.Name = "作成日時"
        '
        'サイズ
        '
        Me.サイズ.DataPropertyName = "サイズ"
        Me.サイズ.HeaderText = "サイズ"
        Me.サイズ.Name = "サイズ"
        '
        'アルバム
        '
        Me.アルバム.DataPropertyName = "アルバム"
        Me.アルバム.HeaderText = "アルバム"
        Me.アルバム.Name = "アルバム"
        '
        'ジャンル
        '
        Me.ジャンル.DataPropertyName = "ジャンル"
        Me.ジャンル.HeaderText = "ジャンル"
        Me.ジャンル.Name = "ジャンル"
        '
        'タイトル
        '
        Me.タイトル.DataPropertyName = "タイトル"
        Me.タイトル.HeaderText = "タイトル"
        Me.タイトル.Name = "タイトル"
        '
        '作成者
        '
        Me.作成者.DataPropertyName = "作成者"
        Me.作成者.HeaderText = "作成者"
        Me.作成者.Name = "作成者"
        '
        '作曲者
        '
        Me.作曲者.DataPropertyName = "作曲者"
        Me.作曲者.HeaderText = "作曲者"
        Me.作曲者.Name = "作曲者"
        '
        'アルバムアーティスト
        '
        Me.アルバムアーティスト.DataPropertyName = "アルバムアーティスト"
        Me.アルバムアーティスト.HeaderText = "アルバムアーティスト"
        Me.アルバムアーティスト.Name = "アルバムアーティスト"
        '
        'トラック番号
        '
        Me.トラック番号.DataPropertyName = "トラック番号"
        Me.トラック番号.HeaderText = "トラック番号"
        Me.トラック番号.Name = "トラック番号"
        '
        '年
        '
        Me.年.DataPropertyName = "年"
        Me.年.HeaderText = "年"
        Me.年.Name = "年"
        '
        'コメント
        '
        Me.コメント.DataPropertyName = "コメント"
        Me.コメント.HeaderText = "コメント"
        Me.コメント.Name = "コメント"
        '
        'コーデック
        '
        Me.コーデック.DataPropertyName = "コーデック"
        Me.コーデック.HeaderText = "コーデック"
        Me.コーデック.Name = "コーデック"
        '
        '周波数
        '
        Me.周波数.DataPropertyName = "周波数"
        Me.周波数.HeaderText = "周波数"
        Me.周波数.Name = "周波数"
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
        Me.ファイル状態表示.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ランダム値
        '
        Me.ランダム値.DataPropertyName = "ランダム値"
        Me.ランダム値.HeaderText = "ランダム値"
        Me.ランダム値.Name = "ランダム値"
        '
        '並び順標準
        '
        Me.並び順標準.DataPropertyName = "並び順標準"
        Me.並び順標準.HeaderText = "並び順標準"
        Me.並び順標準.Name = "並び順標準"
        '
        '並び順
        '
        Me.並び順.DataPropertyName = "並び順"
        Me.並び順.HeaderText = "並び順"
        Me.並び順.Name = "並び順"
        '
        '再生数
        '
        Me.再生数.DataPropertyName = "再生数"
        Me.再生数.HeaderText = "再生数"
        Me.再生数.Name = "再生数"
        '
        'bindMusicList
        '
        Me.bindMusicList.DataSource = GetType(Repository.ET_ミュージックリスト)
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ファイル名"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTextBoxColumn1.HeaderText = "ファイル名"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "フォルダパス"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn2.HeaderText = "フォルダパス"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "長さ"
        Me.DataGridViewTextBoxColumn3.HeaderText = "長さ"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "ビットレート"
        Me.DataGridViewTextBoxColumn4.HeaderText = "ビットレート"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "更新日時"
        Me.DataGridViewTextBoxColumn5.HeaderText = "更新日時"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "作成日時"
        Me.DataGridViewTextBoxColumn6.HeaderText = "作成日時"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "サイズ"
        Me.DataGridViewTextBoxColumn7.HeaderText = "サイズ"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "アルバム"
        Me.DataGridViewTextBoxColumn8.HeaderText = "アルバム"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "ジャンル"
        Me.DataGridViewTextBoxColumn9.HeaderText = "ジャンル"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "タイトル"
        Me.DataGridViewTextBoxColumn10.HeaderText = "タイトル"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "作成者"
        Me.DataGridViewTextBoxColumn11.HeaderText = "作成者"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "作曲者"
        Me.DataGridViewTextBoxColumn12.HeaderText = "作曲者"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "アルバムアーティスト"
        Me.DataGridViewTextBoxColumn13.HeaderText = "アルバムアーティスト"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "トラック番号"
        Me.DataGridViewTextBoxColumn14.HeaderText = "トラック番号"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "年"
        Me.DataGridViewTextBoxColumn15.HeaderText = "年"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "コメント"
        Me.DataGridViewTextBoxColumn16.HeaderText = "コメント"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.DataPropertyName = "コーデック"
        Me.DataGridViewTextBoxColumn17.HeaderText = "コーデック"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.DataPropertyName = "周波数"
        Me.DataGridViewTextBoxColumn18.HeaderText = "周波数"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.DataPropertyName = "ファイル状態区分"
        Me.DataGridViewTextBoxColumn19.HeaderText = "ファイル状態区分"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.DataPropertyName = "ランダム値"
        Me.DataGridViewTextBoxColumn20.HeaderText = "ランダム値"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        '
        'tsmi行Noコピー
        '
        Me.tsmi行Noコピー.Name = "tsmi行Noコピー"
        Me.tsmi行Noコピー.Size = New System.Drawing.Size(253, 22)
        Me.tsmi行Noコピー.Text = "行No.コピー"
        '
        'tsmi行移動
        '
        Me.tsmi行移動.Name = "tsmi行移動"
        Me.tsmi行移動.Size = New System.Drawing.Size(253, 22)
        Me.tsmi行移動.Text = "行移動"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(250, 6)
        '
        'F0006プレイリスト
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(803, 312)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HideOnClose = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "F0006プレイリスト"
        Me.Text = Title
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnl設定.ResumeLayout(False)
        Me.pnl設定.PerformLayout()
        CType(Me.dgvPlayList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bindMusicList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
