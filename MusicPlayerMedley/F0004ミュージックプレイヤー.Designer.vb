Partial Class F0004ミュージックプレイヤー
    Inherits UserControl.UC_Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ColorPack1 As gTrackBar.ColorPack = New gTrackBar.ColorPack()
        Dim ColorPack2 As gTrackBar.ColorPack = New gTrackBar.ColorPack()
        Dim ColorPack3 As gTrackBar.ColorPack = New gTrackBar.ColorPack()
        Dim ColorLinearGradient1 As gTrackBar.ColorLinearGradient = New gTrackBar.ColorLinearGradient()
        Dim ColorLinearGradient2 As gTrackBar.ColorLinearGradient = New gTrackBar.ColorLinearGradient()
        Dim ColorPack5 As gTrackBar.ColorPack = New gTrackBar.ColorPack()
        Dim ColorPack6 As gTrackBar.ColorPack = New gTrackBar.ColorPack()
        Dim ColorPack7 As gTrackBar.ColorPack = New gTrackBar.ColorPack()
        Dim ColorLinearGradient5 As gTrackBar.ColorLinearGradient = New gTrackBar.ColorLinearGradient()
        Dim ColorLinearGradient6 As gTrackBar.ColorLinearGradient = New gTrackBar.ColorLinearGradient()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmi全画面表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiプレイヤーコントロール表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiミニプレイヤー = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiアートワーク色設定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiカラーパレット選択 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiアートワークより自動色 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cms速度設定 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmi速度設定タイトル = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanelBase = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlミュージックタイトル名時間 = New System.Windows.Forms.Panel()
        Me.lblミュージックタイトル名時間 = New UserControl.UC_Label()
        Me.TableLayoutPanelPlayerBar = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlPlayerBar = New System.Windows.Forms.Panel()
        Me.btnメドレー = New UserControl.UC_CheckBox()
        Me.btn次曲へ = New UserControl.UC_Button()
        Me.btn倍速再生 = New UserControl.UC_Button()
        Me.btn減速再生 = New UserControl.UC_Button()
        Me.btn前曲へ = New UserControl.UC_Button()
        Me.btnランダム = New UserControl.UC_CheckBox()
        Me.btn連続再生 = New UserControl.UC_CheckBox()
        Me.btn停止 = New UserControl.UC_CheckBox()
        Me.btn一時停止 = New UserControl.UC_CheckBox()
        Me.btn再生 = New UserControl.UC_CheckBox()
        Me.pnlボリュームコントロール = New System.Windows.Forms.Panel()
        Me.TableLayoutPanelVolumeControl = New System.Windows.Forms.TableLayoutPanel()
        Me.gtbボリュームコントロール = New gTrackBar.gTrackBar()
        Me.btn音量 = New UserControl.UC_CheckBox()
        Me.UC_Panel1 = New UserControl.UC_Panel()
        Me.picアートワーク = New UserControl.UC_PictureBox()
        Me.pnlシークバー = New System.Windows.Forms.Panel()
        Me.gtbシークバー = New gTrackBar.gTrackBar()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.cms速度設定.SuspendLayout()
        Me.TableLayoutPanelBase.SuspendLayout()
        Me.pnlミュージックタイトル名時間.SuspendLayout()
        Me.TableLayoutPanelPlayerBar.SuspendLayout()
        Me.pnlPlayerBar.SuspendLayout()
        Me.pnlボリュームコントロール.SuspendLayout()
        Me.TableLayoutPanelVolumeControl.SuspendLayout()
        Me.UC_Panel1.SuspendLayout()
        CType(Me.picアートワーク, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlシークバー.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi全画面表示, Me.tsmiプレイヤーコントロール表示, Me.tsmiミニプレイヤー, Me.tsmiアートワーク色設定})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(292, 92)
        '
        'tsmi全画面表示
        '
        Me.tsmi全画面表示.CheckOnClick = True
        Me.tsmi全画面表示.Name = "tsmi全画面表示"
        Me.tsmi全画面表示.Size = New System.Drawing.Size(291, 22)
        Me.tsmi全画面表示.Text = "全画面表示"
        '
        'tsmiプレイヤーコントロール表示
        '
        Me.tsmiプレイヤーコントロール表示.CheckOnClick = True
        Me.tsmiプレイヤーコントロール表示.Enabled = False
        Me.tsmiプレイヤーコントロール表示.Name = "tsmiプレイヤーコントロール表示"
        Me.tsmiプレイヤーコントロール表示.Size = New System.Drawing.Size(291, 22)
        Me.tsmiプレイヤーコントロール表示.Text = "プレイヤーコントロール表示（全画面表示時）"
        '
        'tsmiミニプレイヤー
        '
        Me.tsmiミニプレイヤー.CheckOnClick = True
        Me.tsmiミニプレイヤー.Name = "tsmiミニプレイヤー"
        Me.tsmiミニプレイヤー.Size = New System.Drawing.Size(291, 22)
        Me.tsmiミニプレイヤー.Text = "ミニプレイヤー（メインウィンドウと分離）"
        '
        'tsmiアートワーク色設定
        '
        Me.tsmiアートワーク色設定.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiカラーパレット選択, Me.tsmiアートワークより自動色})
        Me.tsmiアートワーク色設定.Name = "tsmiアートワーク色設定"
        Me.tsmiアートワーク色設定.Size = New System.Drawing.Size(291, 22)
        Me.tsmiアートワーク色設定.Text = "アートワーク色設定"
        '
        'tsmiカラーパレット選択
        '
        Me.tsmiカラーパレット選択.CheckOnClick = True
        Me.tsmiカラーパレット選択.Name = "tsmiカラーパレット選択"
        Me.tsmiカラーパレット選択.Size = New System.Drawing.Size(338, 22)
        Me.tsmiカラーパレット選択.Text = "カラーパレットより選択"
        '
        'tsmiアートワークより自動色
        '
        Me.tsmiアートワークより自動色.Checked = True
        Me.tsmiアートワークより自動色.CheckOnClick = True
        Me.tsmiアートワークより自動色.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiアートワークより自動色.Name = "tsmiアートワークより自動色"
        Me.tsmiアートワークより自動色.Size = New System.Drawing.Size(338, 22)
        Me.tsmiアートワークより自動色.Text = "アートワークより自動色（アルバムカラー・オートメーション）"
        '
        'cms速度設定
        '
        Me.cms速度設定.Font = New System.Drawing.Font("游ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cms速度設定.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi速度設定タイトル})
        Me.cms速度設定.Name = "cms速度設定"
        Me.cms速度設定.Size = New System.Drawing.Size(125, 26)
        '
        'tsmi速度設定タイトル
        '
        Me.tsmi速度設定タイトル.Name = "tsmi速度設定タイトル"
        Me.tsmi速度設定タイトル.Size = New System.Drawing.Size(124, 22)
        Me.tsmi速度設定タイトル.Text = "速度設定"
        '
        'TableLayoutPanelBase
        '
        Me.TableLayoutPanelBase.ColumnCount = 1
        Me.TableLayoutPanelBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.Controls.Add(Me.pnlミュージックタイトル名時間, 0, 1)
        Me.TableLayoutPanelBase.Controls.Add(Me.TableLayoutPanelPlayerBar, 0, 3)
        Me.TableLayoutPanelBase.Controls.Add(Me.UC_Panel1, 0, 0)
        Me.TableLayoutPanelBase.Controls.Add(Me.pnlシークバー, 0, 2)
        Me.TableLayoutPanelBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelBase.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelBase.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelBase.Name = "TableLayoutPanelBase"
        Me.TableLayoutPanelBase.RowCount = 4
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TableLayoutPanelBase.Size = New System.Drawing.Size(552, 405)
        Me.TableLayoutPanelBase.TabIndex = 0
        '
        'pnlミュージックタイトル名時間
        '
        Me.pnlミュージックタイトル名時間.Controls.Add(Me.lblミュージックタイトル名時間)
        Me.pnlミュージックタイトル名時間.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlミュージックタイトル名時間.Location = New System.Drawing.Point(0, 317)
        Me.pnlミュージックタイトル名時間.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlミュージックタイトル名時間.Name = "pnlミュージックタイトル名時間"
        Me.pnlミュージックタイトル名時間.Size = New System.Drawing.Size(552, 20)
        Me.pnlミュージックタイトル名時間.TabIndex = 2
        '
        'lblミュージックタイトル名時間
        '
        Me.lblミュージックタイトル名時間.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblミュージックタイトル名時間.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.lblミュージックタイトル名時間.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.lblミュージックタイトル名時間.GradientBackColor1 = System.Drawing.SystemColors.Control
        Me.lblミュージックタイトル名時間.GradientBackColor2 = System.Drawing.SystemColors.Control
        Me.lblミュージックタイトル名時間.GradientEnabled = False
        Me.lblミュージックタイトル名時間.GradientFrameColor = System.Drawing.Color.Black
        Me.lblミュージックタイトル名時間.Location = New System.Drawing.Point(0, 0)
        Me.lblミュージックタイトル名時間.Name = "lblミュージックタイトル名時間"
        Me.lblミュージックタイトル名時間.Size = New System.Drawing.Size(552, 20)
        Me.lblミュージックタイトル名時間.TabIndex = 4
        Me.lblミュージックタイトル名時間.Text = "ミュージックタイトル名と時間を表示"
        Me.lblミュージックタイトル名時間.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanelPlayerBar
        '
        Me.TableLayoutPanelPlayerBar.ColumnCount = 2
        Me.TableLayoutPanelPlayerBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 76.48773!))
        Me.TableLayoutPanelPlayerBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.51227!))
        Me.TableLayoutPanelPlayerBar.Controls.Add(Me.pnlPlayerBar, 0, 0)
        Me.TableLayoutPanelPlayerBar.Controls.Add(Me.pnlボリュームコントロール, 1, 0)
        Me.TableLayoutPanelPlayerBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelPlayerBar.Location = New System.Drawing.Point(3, 364)
        Me.TableLayoutPanelPlayerBar.Name = "TableLayoutPanelPlayerBar"
        Me.TableLayoutPanelPlayerBar.RowCount = 1
        Me.TableLayoutPanelPlayerBar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelPlayerBar.Size = New System.Drawing.Size(546, 38)
        Me.TableLayoutPanelPlayerBar.TabIndex = 3
        '
        'pnlPlayerBar
        '
        Me.pnlPlayerBar.Controls.Add(Me.btnメドレー)
        Me.pnlPlayerBar.Controls.Add(Me.btn次曲へ)
        Me.pnlPlayerBar.Controls.Add(Me.btn倍速再生)
        Me.pnlPlayerBar.Controls.Add(Me.btn減速再生)
        Me.pnlPlayerBar.Controls.Add(Me.btn前曲へ)
        Me.pnlPlayerBar.Controls.Add(Me.btnランダム)
        Me.pnlPlayerBar.Controls.Add(Me.btn連続再生)
        Me.pnlPlayerBar.Controls.Add(Me.btn停止)
        Me.pnlPlayerBar.Controls.Add(Me.btn一時停止)
        Me.pnlPlayerBar.Controls.Add(Me.btn再生)
        Me.pnlPlayerBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPlayerBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlPlayerBar.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlPlayerBar.Name = "pnlPlayerBar"
        Me.pnlPlayerBar.Size = New System.Drawing.Size(417, 38)
        Me.pnlPlayerBar.TabIndex = 4
        '
        'btnメドレー
        '
        Me.btnメドレー.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnメドレー.BackgroundImage = My.Resources.Resources.メドレー
        Me.btnメドレー.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnメドレー.FlatAppearance.BorderSize = 0
        Me.btnメドレー.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.btnメドレー.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btnメドレー.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnメドレー.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnメドレー.Location = New System.Drawing.Point(345, 3)
        Me.btnメドレー.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btnメドレー.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btnメドレー.Name = "btnメドレー"
        Me.btnメドレー.Size = New System.Drawing.Size(32, 32)
        Me.btnメドレー.TabIndex = 11
        Me.btnメドレー.UseVisualStyleBackColor = True
        '
        'btn次曲へ
        '
        Me.btn次曲へ.BackColor = System.Drawing.Color.Transparent
        Me.btn次曲へ.BackgroundImage = My.Resources.Resources.次へ
        Me.btn次曲へ.FlatAppearance.BorderSize = 0
        Me.btn次曲へ.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn次曲へ.Location = New System.Drawing.Point(225, 3)
        Me.btn次曲へ.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn次曲へ.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn次曲へ.Name = "btn次曲へ"
        Me.btn次曲へ.Size = New System.Drawing.Size(32, 32)
        Me.btn次曲へ.TabIndex = 10
        Me.btn次曲へ.UseVisualStyleBackColor = False
        '
        'btn倍速再生
        '
        Me.btn倍速再生.BackColor = System.Drawing.Color.Transparent
        Me.btn倍速再生.BackgroundImage = My.Resources.Resources.早送り
        Me.btn倍速再生.FlatAppearance.BorderSize = 0
        Me.btn倍速再生.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn倍速再生.Location = New System.Drawing.Point(190, 3)
        Me.btn倍速再生.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn倍速再生.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn倍速再生.Name = "btn倍速再生"
        Me.btn倍速再生.Size = New System.Drawing.Size(32, 32)
        Me.btn倍速再生.TabIndex = 9
        Me.btn倍速再生.UseVisualStyleBackColor = False
        '
        'btn減速再生
        '
        Me.btn減速再生.BackColor = System.Drawing.Color.Transparent
        Me.btn減速再生.BackgroundImage = My.Resources.Resources.巻き戻し
        Me.btn減速再生.FlatAppearance.BorderSize = 0
        Me.btn減速再生.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn減速再生.Location = New System.Drawing.Point(155, 3)
        Me.btn減速再生.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn減速再生.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn減速再生.Name = "btn減速再生"
        Me.btn減速再生.Size = New System.Drawing.Size(32, 32)
        Me.btn減速再生.TabIndex = 8
        Me.btn減速再生.UseVisualStyleBackColor = False
        '
        'btn前曲へ
        '
        Me.btn前曲へ.BackColor = System.Drawing.Color.Transparent
        Me.btn前曲へ.BackgroundImage = My.Resources.Resources.前へ
        Me.btn前曲へ.FlatAppearance.BorderSize = 0
        Me.btn前曲へ.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn前曲へ.Location = New System.Drawing.Point(120, 3)
        Me.btn前曲へ.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn前曲へ.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn前曲へ.Name = "btn前曲へ"
        Me.btn前曲へ.Size = New System.Drawing.Size(32, 32)
        Me.btn前曲へ.TabIndex = 7
        Me.btn前曲へ.UseVisualStyleBackColor = False
        '
        'btnランダム
        '
        Me.btnランダム.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnランダム.BackgroundImage = My.Resources.Resources.ランダム
        Me.btnランダム.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnランダム.FlatAppearance.BorderSize = 0
        Me.btnランダム.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.btnランダム.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btnランダム.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnランダム.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnランダム.Location = New System.Drawing.Point(310, 3)
        Me.btnランダム.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btnランダム.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btnランダム.Name = "btnランダム"
        Me.btnランダム.Size = New System.Drawing.Size(32, 32)
        Me.btnランダム.TabIndex = 5
        Me.btnランダム.UseVisualStyleBackColor = True
        '
        'btn連続再生
        '
        Me.btn連続再生.Appearance = System.Windows.Forms.Appearance.Button
        Me.btn連続再生.BackgroundImage = My.Resources.Resources.繰返し全曲
        Me.btn連続再生.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn連続再生.FlatAppearance.BorderSize = 0
        Me.btn連続再生.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.btn連続再生.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btn連続再生.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btn連続再生.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn連続再生.Location = New System.Drawing.Point(275, 3)
        Me.btn連続再生.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn連続再生.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn連続再生.Name = "btn連続再生"
        Me.btn連続再生.Size = New System.Drawing.Size(32, 32)
        Me.btn連続再生.TabIndex = 4
        Me.btn連続再生.UseVisualStyleBackColor = True
        '
        'btn停止
        '
        Me.btn停止.Appearance = System.Windows.Forms.Appearance.Button
        Me.btn停止.BackgroundImage = My.Resources.Resources.停止
        Me.btn停止.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn停止.FlatAppearance.BorderSize = 0
        Me.btn停止.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.btn停止.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btn停止.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btn停止.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn停止.Location = New System.Drawing.Point(73, 3)
        Me.btn停止.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn停止.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn停止.Name = "btn停止"
        Me.btn停止.Size = New System.Drawing.Size(32, 32)
        Me.btn停止.TabIndex = 2
        Me.btn停止.UseVisualStyleBackColor = True
        '
        'btn一時停止
        '
        Me.btn一時停止.Appearance = System.Windows.Forms.Appearance.Button
        Me.btn一時停止.BackgroundImage = My.Resources.Resources.一時停止
        Me.btn一時停止.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn一時停止.FlatAppearance.BorderSize = 0
        Me.btn一時停止.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.btn一時停止.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btn一時停止.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btn一時停止.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn一時停止.Location = New System.Drawing.Point(38, 3)
        Me.btn一時停止.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn一時停止.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn一時停止.Name = "btn一時停止"
        Me.btn一時停止.Size = New System.Drawing.Size(32, 32)
        Me.btn一時停止.TabIndex = 1
        Me.btn一時停止.UseVisualStyleBackColor = True
        '
        'btn再生
        '
        Me.btn再生.Appearance = System.Windows.Forms.Appearance.Button
        Me.btn再生.BackgroundImage = My.Resources.Resources.再生
        Me.btn再生.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn再生.FlatAppearance.BorderSize = 0
        Me.btn再生.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.btn再生.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btn再生.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btn再生.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn再生.Location = New System.Drawing.Point(3, 3)
        Me.btn再生.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn再生.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn再生.Name = "btn再生"
        Me.btn再生.Size = New System.Drawing.Size(32, 32)
        Me.btn再生.TabIndex = 0
        Me.btn再生.UseVisualStyleBackColor = True
        '
        'pnlボリュームコントロール
        '
        Me.pnlボリュームコントロール.Controls.Add(Me.TableLayoutPanelVolumeControl)
        Me.pnlボリュームコントロール.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlボリュームコントロール.Location = New System.Drawing.Point(417, 0)
        Me.pnlボリュームコントロール.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlボリュームコントロール.Name = "pnlボリュームコントロール"
        Me.pnlボリュームコントロール.Size = New System.Drawing.Size(129, 38)
        Me.pnlボリュームコントロール.TabIndex = 5
        '
        'TableLayoutPanelVolumeControl
        '
        Me.TableLayoutPanelVolumeControl.ColumnCount = 2
        Me.TableLayoutPanelVolumeControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.TableLayoutPanelVolumeControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelVolumeControl.Controls.Add(Me.gtbボリュームコントロール, 1, 0)
        Me.TableLayoutPanelVolumeControl.Controls.Add(Me.btn音量, 0, 0)
        Me.TableLayoutPanelVolumeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelVolumeControl.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelVolumeControl.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelVolumeControl.Name = "TableLayoutPanelVolumeControl"
        Me.TableLayoutPanelVolumeControl.RowCount = 1
        Me.TableLayoutPanelVolumeControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelVolumeControl.Size = New System.Drawing.Size(129, 38)
        Me.TableLayoutPanelVolumeControl.TabIndex = 6
        '
        'gtbボリュームコントロール
        '
        Me.gtbボリュームコントロール.BackColor = System.Drawing.Color.Transparent
        Me.gtbボリュームコントロール.BorderColor = System.Drawing.Color.Transparent
        ColorPack1.Border = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        ColorPack1.Face = System.Drawing.Color.DarkGray
        ColorPack1.Highlight = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.gtbボリュームコントロール.ColorDown = ColorPack1
        ColorPack2.Border = System.Drawing.Color.DarkGray
        ColorPack2.Face = System.Drawing.Color.WhiteSmoke
        ColorPack2.Highlight = System.Drawing.Color.White
        Me.gtbボリュームコントロール.ColorHover = ColorPack2
        ColorPack3.Border = System.Drawing.Color.DimGray
        ColorPack3.Face = System.Drawing.Color.Gainsboro
        ColorPack3.Highlight = System.Drawing.Color.Azure
        Me.gtbボリュームコントロール.ColorUp = ColorPack3
        Me.gtbボリュームコントロール.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gtbボリュームコントロール.FloatValue = False
        Me.gtbボリュームコントロール.FloatValueFont = New System.Drawing.Font("Yu Gothic UI", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.gtbボリュームコントロール.FloatValueFontColor = System.Drawing.Color.Gray
        Me.gtbボリュームコントロール.Label = Nothing
        Me.gtbボリュームコントロール.Location = New System.Drawing.Point(40, 2)
        Me.gtbボリュームコントロール.Margin = New System.Windows.Forms.Padding(2)
        Me.gtbボリュームコントロール.MaxValue = 100
        Me.gtbボリュームコントロール.Name = "gtbボリュームコントロール"
        ColorLinearGradient1.ColorA = System.Drawing.Color.SkyBlue
        ColorLinearGradient1.ColorB = System.Drawing.Color.Blue
        Me.gtbボリュームコントロール.SectionLineColor = ColorLinearGradient1
        Me.gtbボリュームコントロール.SectionLineEnabled = False
        Me.gtbボリュームコントロール.SectionLineMaxValue = 15000
        Me.gtbボリュームコントロール.ShowFocus = False
        Me.gtbボリュームコントロール.Size = New System.Drawing.Size(87, 34)
        ColorLinearGradient2.ColorA = System.Drawing.Color.Silver
        ColorLinearGradient2.ColorB = System.Drawing.Color.White
        Me.gtbボリュームコントロール.SliderColorLow = ColorLinearGradient2
        Me.gtbボリュームコントロール.SliderSize = New System.Drawing.Size(13, 13)
        Me.gtbボリュームコントロール.SliderWidthHigh = 7.0!
        Me.gtbボリュームコントロール.SliderWidthLow = 7.0!
        Me.gtbボリュームコントロール.TabIndex = 14
        Me.gtbボリュームコントロール.TickInterval = 2
        Me.gtbボリュームコントロール.TickThickness = 1.0!
        Me.gtbボリュームコントロール.TickWidth = 10
        Me.gtbボリュームコントロール.UpDownShow = False
        Me.gtbボリュームコントロール.Value = 12
        Me.gtbボリュームコントロール.ValueAdjusted = 12.0!
        Me.gtbボリュームコントロール.ValueBoxFont = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.gtbボリュームコントロール.ValueDivisor = gTrackBar.gTrackBar.eValueDivisor.e1
        Me.gtbボリュームコントロール.ValueStrFormat = "0"
        '
        'btn音量
        '
        Me.btn音量.Appearance = System.Windows.Forms.Appearance.Button
        Me.btn音量.BackgroundImage = My.Resources.Resources.音量
        Me.btn音量.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn音量.FlatAppearance.BorderSize = 0
        Me.btn音量.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.btn音量.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btn音量.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btn音量.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn音量.Location = New System.Drawing.Point(3, 3)
        Me.btn音量.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn音量.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn音量.Name = "btn音量"
        Me.btn音量.Size = New System.Drawing.Size(32, 32)
        Me.btn音量.TabIndex = 12
        Me.btn音量.UseVisualStyleBackColor = True
        '
        'UC_Panel1
        '
        Me.UC_Panel1.BorderColor = System.Drawing.Color.Transparent
        Me.UC_Panel1.Controls.Add(Me.picアートワーク)
        Me.UC_Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UC_Panel1.Location = New System.Drawing.Point(0, 0)
        Me.UC_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.UC_Panel1.Name = "UC_Panel1"
        Me.UC_Panel1.Size = New System.Drawing.Size(552, 317)
        Me.UC_Panel1.TabIndex = 5
        '
        'picアートワーク
        '
        Me.picアートワーク.BackColor = System.Drawing.Color.Black
        Me.picアートワーク.BackgroundImageMouseDown = Nothing
        Me.picアートワーク.BackgroundImageMouseLeave = Nothing
        Me.picアートワーク.BackgroundImageMouseMove = Nothing
        Me.picアートワーク.ContextMenuStrip = Me.ContextMenuStrip1
        Me.picアートワーク.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picアートワーク.GradientBackColor1 = System.Drawing.Color.Black
        Me.picアートワーク.GradientBackColor2 = System.Drawing.Color.Black
        Me.picアートワーク.GradientEnabled = True
        Me.picアートワーク.GradientFrameColor = System.Drawing.Color.Black
        Me.picアートワーク.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.picアートワーク.ImageMouseDown = Nothing
        Me.picアートワーク.ImageMouseLeave = Nothing
        Me.picアートワーク.ImageMouseMove = Nothing
        Me.picアートワーク.Location = New System.Drawing.Point(0, 0)
        Me.picアートワーク.Margin = New System.Windows.Forms.Padding(0)
        Me.picアートワーク.Name = "picアートワーク"
        Me.picアートワーク.Size = New System.Drawing.Size(552, 317)
        Me.picアートワーク.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picアートワーク.TabIndex = 1
        Me.picアートワーク.TabStop = False
        '
        'pnlシークバー
        '
        Me.pnlシークバー.AutoSize = True
        Me.pnlシークバー.Controls.Add(Me.gtbシークバー)
        Me.pnlシークバー.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlシークバー.Location = New System.Drawing.Point(0, 337)
        Me.pnlシークバー.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlシークバー.Name = "pnlシークバー"
        Me.pnlシークバー.Size = New System.Drawing.Size(552, 24)
        Me.pnlシークバー.TabIndex = 6
        '
        'gtbシークバー
        '
        Me.gtbシークバー.AllowDrop = True
        Me.gtbシークバー.AutoSize = True
        Me.gtbシークバー.BackColor = System.Drawing.Color.Transparent
        ColorPack5.Border = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        ColorPack5.Face = System.Drawing.Color.DarkGray
        ColorPack5.Highlight = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.gtbシークバー.ColorDown = ColorPack5
        ColorPack6.Border = System.Drawing.Color.DarkGray
        ColorPack6.Face = System.Drawing.Color.WhiteSmoke
        ColorPack6.Highlight = System.Drawing.Color.White
        Me.gtbシークバー.ColorHover = ColorPack6
        ColorPack7.Border = System.Drawing.Color.DimGray
        ColorPack7.Face = System.Drawing.Color.Gainsboro
        ColorPack7.Highlight = System.Drawing.Color.Azure
        Me.gtbシークバー.ColorUp = ColorPack7
        Me.gtbシークバー.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gtbシークバー.FloatValue = False
        Me.gtbシークバー.FloatValueFont = New System.Drawing.Font("Yu Gothic UI", 8.0!)
        Me.gtbシークバー.FloatValueFontColor = System.Drawing.Color.Gray
        Me.gtbシークバー.Label = "ミュージックタイトル名と時間を表示"
        Me.gtbシークバー.LabelColor = System.Drawing.SystemColors.WindowFrame
        Me.gtbシークバー.LabelFont = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.gtbシークバー.Location = New System.Drawing.Point(0, 0)
        Me.gtbシークバー.Margin = New System.Windows.Forms.Padding(2)
        Me.gtbシークバー.MaxValue = C_シークバー標準初期値_MaxValue
        Me.gtbシークバー.Name = "gtbシークバー"
        ColorLinearGradient5.ColorA = System.Drawing.Color.SkyBlue
        ColorLinearGradient5.ColorB = System.Drawing.Color.Blue
        Me.gtbシークバー.SectionLineColor = ColorLinearGradient5
        Me.gtbシークバー.SectionLineEnabled = False
        Me.gtbシークバー.ShowFocus = False
        Me.gtbシークバー.Size = New System.Drawing.Size(552, 24)
        Me.gtbシークバー.SliderCapEnd = System.Drawing.Drawing2D.LineCap.Custom
        Me.gtbシークバー.SliderCapStart = System.Drawing.Drawing2D.LineCap.Custom
        ColorLinearGradient6.ColorA = System.Drawing.Color.Silver
        ColorLinearGradient6.ColorB = System.Drawing.Color.White
        Me.gtbシークバー.SliderColorLow = ColorLinearGradient6
        Me.gtbシークバー.SliderShape = gTrackBar.gTrackBar.eShape.Rectangle
        Me.gtbシークバー.SliderSize = New System.Drawing.Size(10, 16)
        Me.gtbシークバー.SliderWidthHigh = 7.0!
        Me.gtbシークバー.SliderWidthLow = 7.0!
        Me.gtbシークバー.TabIndex = 1
        Me.gtbシークバー.TickInterval = 2
        Me.gtbシークバー.TickThickness = 1.0!
        Me.gtbシークバー.TickWidth = 10
        Me.gtbシークバー.UpDownShow = False
        Me.gtbシークバー.Value = 3000
        Me.gtbシークバー.ValueAdjusted = 3000.0!
        Me.gtbシークバー.ValueDivisor = gTrackBar.gTrackBar.eValueDivisor.e1
        Me.gtbシークバー.ValueStrFormat = "00:00"
        '
        'ToolTip1
        '
        ' The buttons sit on a docked window, which is never the active form itself.
        Me.ToolTip1.ShowAlways = True
        '
        'F0004ミュージックプレイヤー
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 405)
        Me.Controls.Add(Me.TableLayoutPanelBase)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HideOnClose = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "F0004ミュージックプレイヤー"
        Me.Text = "F0003ミュージックプレイヤー"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.cms速度設定.ResumeLayout(False)
        Me.TableLayoutPanelBase.ResumeLayout(False)
        Me.TableLayoutPanelBase.PerformLayout()
        Me.pnlミュージックタイトル名時間.ResumeLayout(False)
        Me.TableLayoutPanelPlayerBar.ResumeLayout(False)
        Me.pnlPlayerBar.ResumeLayout(False)
        Me.pnlボリュームコントロール.ResumeLayout(False)
        Me.TableLayoutPanelVolumeControl.ResumeLayout(False)
        Me.UC_Panel1.ResumeLayout(False)
        CType(Me.picアートワーク, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlシークバー.ResumeLayout(False)
        Me.pnlシークバー.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
