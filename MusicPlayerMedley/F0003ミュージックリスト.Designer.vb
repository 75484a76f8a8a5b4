Partial Class F0003ミュージックリスト
    Inherits UserControl.UC_Form

    'メモ：以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(F0003ミュージックリスト))
        Me.dgvMusicList = New UserControl.UC_DataGridView()
        Me.ドラッグアンドドロップ = New UserControl.UC_DataGridViewDragDropImageColumn()
        Me.リストID = New DataGridViewTextBoxColumn()
        Me.リスト名 = New DataGridViewTextBoxColumn()
        Me.ファイル名 = New DataGridViewTextBoxColumn()
        Me.フォルダパス = New DataGridViewTextBoxColumn()
        Me.フォルダファイル名 = New DataGridViewTextBoxColumn()
        Me.長さ = New DataGridViewTextBoxColumn()
        Me.ビットレート = New DataGridViewTextBoxColumn()
        Me.更新日時 = New DataGridViewTextBoxColumn()
        Me.作成日時 = New DataGridViewTextBoxColumn()
        Me.サイズ = New DataGridViewTextBoxColumn()
        Me.アルバム = New DataGridViewTextBoxColumn()
        Me.ジャンル = New DataGridViewTextBoxColumn()
        Me.タイトル = New DataGridViewTextBoxColumn()
        Me.作成者 = New DataGridViewTextBoxColumn()
        Me.作曲者 = New DataGridViewTextBoxColumn()
        Me.アルバムアーティスト = New DataGridViewTextBoxColumn()
        Me.トラック番号 = New DataGridViewTextBoxColumn()
        Me.年 = New DataGridViewTextBoxColumn()
        Me.コメント = New DataGridViewTextBoxColumn()
        Me.コーデック = New DataGridViewTextBoxColumn()
        Me.周波数 = New DataGridViewTextBoxColumn()
        Me.ファイル状態区分 = New DataGridViewTextBoxColumn()
        Me.ファイル状態表示 = New DataGridViewImageColumn()
        Me.ランダム値 = New DataGridViewTextBoxColumn()
        Me.並び順標準 = New DataGridViewTextBoxColumn()
        Me.並び順 = New DataGridViewTextBoxColumn()
        Me.再生数 = New DataGridViewTextBoxColumn()
        Me.bindMusicList = New BindingSource(components)
        Me.DataGridViewImageColumn1 = New DataGridViewImageColumn()
        Me.DataGridViewTextBoxColumn1 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New DataGridViewTextBoxColumn()
        Me.tsmiタイトル名コピー = New ToolStripMenuItem()
        Me.tsmi次に再生 = New ToolStripMenuItem()
        Me.ToolStripSeparator4 = New ToolStripSeparator()
        Me.tsmi再生 = New ToolStripMenuItem()
        Me.ToolStripSeparator5 = New ToolStripSeparator()
        Me.tsmi再生中の曲を選択 = New ToolStripMenuItem()
        Me.tsmiヘッダソート = New ToolStripMenuItem()
        Me.tsmiすべて選択 = New ToolStripMenuItem()
        Me.ToolStripSeparator6 = New ToolStripSeparator()
        Me.tsmi行Noコピー = New ToolStripMenuItem()
        Me.tsmi行移動 = New ToolStripMenuItem()
        Me.ToolStripSeparator8 = New ToolStripSeparator()
        Me.tsmi歌詞データファイル出力 = New ToolStripMenuItem()
        Me.ToolStripSeparator3 = New ToolStripSeparator()
        Me.tsmiランダム化 = New ToolStripMenuItem()
        Me.tsmiランダムリスト表示 = New ToolStripMenuItem()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.tsmiプレイリストへ追加 = New ToolStripMenuItem()
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.tsmiミュージックリスト削除 = New ToolStripMenuItem()
        Me.ContextMenuStrip1 = New ContextMenuStrip(components)
        Me.ToolStripSeparator7 = New ToolStripSeparator()
        Me.tsmiファイル名をタイトルへ設定 = New ToolStripMenuItem()
        CType(Me.dgvMusicList, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bindMusicList, ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvMusicList
        '
        Me.dgvMusicList.AllowDragRowsDragDropImageColomn = False
        Me.dgvMusicList.AllowDragRowsMulti = True
        Me.dgvMusicList.AllowDropAnotherGrid = False
        Me.dgvMusicList.AllowDropAnotherGrid_DropedMyRowMode = UserControl.UC_DataGridView.DropAnotherGrid_DropedMyRowMode.TopEnd
        Me.dgvMusicList.AllowUserToOrderRows = False
        Me.dgvMusicList.AutoGenerateColumns = False
        Me.dgvMusicList.BorderStyle = BorderStyle.None
        Me.dgvMusicList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMusicList.Columns.AddRange(New DataGridViewColumn() {Me.ドラッグアンドドロップ, Me.リストID, Me.リスト名, Me.ファイル名, Me.フォルダパス, Me.フォルダファイル名, Me.長さ, Me.ビットレート, Me.更新日時, Me.作成日時, Me.サイズ, Me.アルバム, Me.ジャンル, Me.タイトル, Me.作成者, Me.作曲者, Me.アルバムアーティスト, Me.トラック番号, Me.年, Me.コメント, Me.コーデック, Me.周波数, Me.ファイル状態区分, Me.ファイル状態表示, Me.ランダム値, Me.並び順標準, Me.並び順, Me.再生数})
        Me.dgvMusicList.DataSource = Me.bindMusicList
        DataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = SystemColors.Window
        DataGridViewCellStyle1.Font = New Font("Yu Gothic UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        DataGridViewCellStyle1.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = Color.CornflowerBlue
        DataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = DataGridViewTriState.[False]
        Me.dgvMusicList.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMusicList.Dock = DockStyle.Fill
        Me.dgvMusicList.DragDataFormats = CType(resources.GetObject("dgvMusicList.DragDataFormats"), List(Of String))
        Me.dgvMusicList.Drag元ColIndex = 0
        Me.dgvMusicList.Drag元DataGridView = Nothing
        Me.dgvMusicList.Drag元Files = Nothing
        Me.dgvMusicList.Drag元Row = Nothing
        Me.dgvMusicList.Drag元RowIndex = 0
        Me.dgvMusicList.Drag元Row複数 = Nothing
        Me.dgvMusicList.Drop先HitTest = Nothing
        Me.dgvMusicList.Drop先Mousepoint = New Point(0, 0)
        Me.dgvMusicList.Drop先RowIndex = 0
        Me.dgvMusicList.Location = New Point(0, 0)
        Me.dgvMusicList.Margin = New Padding(0)
        Me.dgvMusicList.MousePointClient = New Point(0, 0)
        Me.dgvMusicList.MousePointHitTest = Nothing
        Me.dgvMusicList.MousePointScreen = New Point(0, 0)
        Me.dgvMusicList.Name = "dgvMusicList"
        Me.dgvMusicList.RowTemplate.Height = 21
        Me.dgvMusicList.Size = New Size(803, 285)
        Me.dgvMusicList.TabIndex = 1
        Me.dgvMusicList.TimerSearch_キー入力検索 = Nothing
        Me.dgvMusicList.U_Search_キー入力検索使用 = False
        Me.dgvMusicList.イベント中断 = False
        Me.dgvMusicList.行選択_先頭行To最終行 = False
        Me.dgvMusicList.行選択_最終行To先頭行 = False
        '
        'ドラッグアンドドロップ
        '
        Me.ドラッグアンドドロップ.DataPropertyName = "ドラッグアンドドロップ"
        Me.ドラッグアンドドロップ.HeaderText = ""
        Me.ドラッグアンドドロップ.Image = CType(resources.GetObject("ドラッグアンドドロップ.Image"), Image)
        Me.ドラッグアンドドロップ.ImageLayout = DataGridViewImageCellLayout.Zoom
        Me.ドラッグアンドドロップ.Name = "ドラッグアンドドロップ"
        Me.ドラッグアンドドロップ.ToolTipText = "ドラッグ＆ドロップ行移動"
        '
        'リストID
        '
        Me.リストID.DataPropertyName = "リストID"
        Me.リストID.HeaderText = "リストID"
        Me.リストID.Name = "リストID"
        Me.リストID.Visible = False
        '
        'リスト名
        '
        Me.リスト名.DataPropertyName = "リスト名"
        Me.リスト名.HeaderText = "リスト名"
        Me.リスト名.Name = "リスト名"
        Me.リスト名.Visible = False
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
        Me.ファイル状態表示.ImageLayout = DataGridViewImageCellLayout.Zoom
        Me.ファイル状態表示.Name = "ファイル状態表示"
        Me.ファイル状態表示.SortMode = DataGridViewColumnSortMode.Automatic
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
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.DataPropertyName = "ファイル状態表示"
        Me.DataGridViewImageColumn1.HeaderText = "ファイル状態表示"
        Me.DataGridViewImageColumn1.ImageLayout = DataGridViewImageCellLayout.Zoom
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.SortMode = DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ファイル名"
        Me.DataGridViewTextBoxColumn1.HeaderText = "ファイル名"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "フォルダパス"
        Me.DataGridViewTextBoxColumn2.HeaderText = "フォルダパス"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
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
        'tsmiタイトル名コピー
        '
        Me.tsmiタイトル名コピー.Name = "tsmiタイトル名コピー"
        Me.tsmiタイトル名コピー.Size = New Size(276, 22)
        Me.tsmiタイトル名コピー.Text = "タイトル名コピー"
        '
        'tsmi次に再生
        '
        Me.tsmi次に再生.Name = "tsmi次に再生"
        Me.tsmi次に再生.Size = New Size(276, 22)
        Me.tsmi次に再生.Text = "次に再生"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New Size(273, 6)
        '
        'tsmi再生
        '
        Me.tsmi再生.BackgroundImageLayout = ImageLayout.None
        Me.tsmi再生.Name = "tsmi再生"
        Me.tsmi再生.Size = New Size(276, 22)
        Me.tsmi再生.Text = "再生"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New Size(273, 6)
        '
        'tsmi再生中の曲を選択
        '
        Me.tsmi再生中の曲を選択.Name = "tsmi再生中の曲を選択"
        Me.tsmi再生中の曲を選択.Size = New Size(276, 22)
        Me.tsmi再生中の曲を選択.Text = "再生中の曲を選択"
        '
        'tsmiヘッダソート
        '
        Me.tsmiヘッダソート.CheckOnClick = True
        Me.tsmiヘッダソート.Name = "tsmiヘッダソート"
        Me.tsmiヘッダソート.Size = New Size(276, 22)
        Me.tsmiヘッダソート.Text = "ヘッダソート"
        '
        'tsmiすべて選択
        '
        Me.tsmiすべて選択.Name = "tsmiすべて選択"
        Me.tsmiすべて選択.Size = New Size(276, 22)
        Me.tsmiすべて選択.Text = "すべて選択(&A)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New Size(273, 6)
        '
        'tsmi行Noコピー
        '
        Me.tsmi行Noコピー.Name = "tsmi行Noコピー"
        Me.tsmi行Noコピー.Size = New Size(276, 22)
        Me.tsmi行Noコピー.Text = "行No.コピー"
        '
        'tsmi行移動
        '
        Me.tsmi行移動.Name = "tsmi行移動"
        Me.tsmi行移動.Size = New Size(276, 22)
        Me.tsmi行移動.Text = "行移動"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New Size(273, 6)
        '
        'tsmi歌詞データファイル出力
        '
        Me.tsmi歌詞データファイル出力.Name = "tsmi歌詞データファイル出力"
        Me.tsmi歌詞データファイル出力.Size = New Size(276, 22)
        Me.tsmi歌詞データファイル出力.Text = "歌詞データのファイル出力（複数選択可）"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New Size(273, 6)
        '
        'tsmiランダム化
        '
        Me.tsmiランダム化.Name = "tsmiランダム化"
        Me.tsmiランダム化.Size = New Size(276, 22)
        Me.tsmiランダム化.Text = "ランダム化"
        '
        'tsmiランダムリスト表示
        '
        Me.tsmiランダムリスト表示.Checked = True
        Me.tsmiランダムリスト表示.CheckOnClick = True
        Me.tsmiランダムリスト表示.CheckState = CheckState.Checked
        Me.tsmiランダムリスト表示.Name = "tsmiランダムリスト表示"
        Me.tsmiランダムリスト表示.Size = New Size(276, 22)
        Me.tsmiランダムリスト表示.Text = "ランダムリスト表示"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New Size(273, 6)
        '
        'tsmiプレイリストへ追加
        '
        Me.tsmiプレイリストへ追加.Name = "tsmiプレイリストへ追加"
        Me.tsmiプレイリストへ追加.Size = New Size(276, 22)
        Me.tsmiプレイリストへ追加.Text = "プレイリストへ追加（複数選択可）"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New Size(273, 6)
        '
        'tsmiミュージックリスト削除
        '
        Me.tsmiミュージックリスト削除.Name = "tsmiミュージックリスト削除"
        Me.tsmiミュージックリスト削除.Size = New Size(276, 22)
        Me.tsmiミュージックリスト削除.Text = "ミュージックリストから削除（複数選択可）"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New ToolStripItem() {Me.tsmiタイトル名コピー, Me.tsmi次に再生, Me.ToolStripSeparator4, Me.tsmi再生, Me.ToolStripSeparator5, Me.tsmi再生中の曲を選択, Me.tsmiヘッダソート, Me.tsmiすべて選択, Me.ToolStripSeparator6, Me.tsmi行Noコピー, Me.tsmi行移動, Me.ToolStripSeparator8, Me.tsmiファイル名をタイトルへ設定, Me.ToolStripSeparator7, Me.tsmi歌詞データファイル出力, Me.ToolStripSeparator3, Me.tsmiランダム化, Me.tsmiランダムリスト表示, Me.ToolStripSeparator1, Me.tsmiプレイリストへ追加, Me.ToolStripSeparator2, Me.tsmiミュージックリスト削除})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New Size(277, 382)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New Size(273, 6)
        '
        'tsmiファイル名をタイトルへ設定
        '
        Me.tsmiファイル名をタイトルへ設定.Name = "tsmiファイル名をタイトルへ設定"
        Me.tsmiファイル名をタイトルへ設定.Size = New Size(276, 22)
        Me.tsmiファイル名をタイトルへ設定.Text = "ファイル名をタイトルへ設定"
        '
        'F0003ミュージックリスト
        '
        Me.AutoScaleDimensions = New SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(803, 285)
        Me.Controls.Add(Me.dgvMusicList)
        Me.Font = New Font("Yu Gothic UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Me.HideOnClose = True
        Me.Margin = New Padding(3, 4, 3, 4)
        Me.Name = "F0003ミュージックリスト"
        Me.Text = "F0003ミュージックリスト"
        CType(Me.dgvMusicList, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bindMusicList, ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvMusicList As UserControl.UC_DataGridView
End Class
