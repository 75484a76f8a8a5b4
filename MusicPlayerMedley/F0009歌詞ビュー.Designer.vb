<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class F0009歌詞ビュー
    Inherits UserControl.UC_Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F0009歌詞ビュー))
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.bindArtMedleySettei = New System.Windows.Forms.BindingSource(Me.components)
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewButtonColumn2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UC_DataGridViewTimeUpDownColumn1 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.UC_DataGridViewTimeUpDownColumn2 = New UserControl.UC_DataGridViewTimeUpDownColumn()
        Me.TableLayoutPanelBase = New System.Windows.Forms.TableLayoutPanel()
        Me.txt歌詞 = New System.Windows.Forms.RichTextBox()
        Me.TableLayoutPanelRow = New System.Windows.Forms.TableLayoutPanel()
        Me.UC_Panel1 = New UserControl.UC_Panel()
        Me.chk再生中曲の歌詞表示 = New UserControl.UC_CheckBox()
        Me.btn保存 = New UserControl.UC_Button()
        Me.txtファイル名 = New UserControl.UC_TextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmi元に戻す = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiやり直し = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmi切り取り = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiコピー = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi貼り付け = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi削除 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiすべて選択 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.bindArtMedleySettei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelBase.SuspendLayout()
        Me.TableLayoutPanelRow.SuspendLayout()
        Me.UC_Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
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
        'bindArtMedleySettei
        '
        Me.bindArtMedleySettei.DataSource = GetType(Repository.ET_アートワーク)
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
        'TableLayoutPanelBase
        '
        Me.TableLayoutPanelBase.ColumnCount = 1
        Me.TableLayoutPanelBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBase.Controls.Add(Me.txt歌詞, 0, 2)
        Me.TableLayoutPanelBase.Controls.Add(Me.TableLayoutPanelRow, 0, 0)
        Me.TableLayoutPanelBase.Controls.Add(Me.txtファイル名, 0, 1)
        Me.TableLayoutPanelBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelBase.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelBase.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelBase.Name = "TableLayoutPanelBase"
        Me.TableLayoutPanelBase.RowCount = 3
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanelBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 277.0!))
        Me.TableLayoutPanelBase.Size = New System.Drawing.Size(330, 320)
        Me.TableLayoutPanelBase.TabIndex = 1
        '
        'txt歌詞
        '
        Me.txt歌詞.BackColor = System.Drawing.SystemColors.Window
        Me.txt歌詞.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt歌詞.Location = New System.Drawing.Point(0, 45)
        Me.txt歌詞.Margin = New System.Windows.Forms.Padding(0)
        Me.txt歌詞.Name = "txt歌詞"
        Me.txt歌詞.Size = New System.Drawing.Size(330, 277)
        Me.txt歌詞.TabIndex = 4
        Me.txt歌詞.Text = ""
        '
        'TableLayoutPanelRow
        '
        Me.TableLayoutPanelRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.TableLayoutPanelRow.ColumnCount = 2
        Me.TableLayoutPanelRow.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanelRow.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRow.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelRow.Controls.Add(Me.UC_Panel1, 0, 0)
        Me.TableLayoutPanelRow.Controls.Add(Me.btn保存, 1, 0)
        Me.TableLayoutPanelRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRow.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelRow.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelRow.Name = "TableLayoutPanelRow"
        Me.TableLayoutPanelRow.RowCount = 1
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRow.Size = New System.Drawing.Size(330, 23)
        Me.TableLayoutPanelRow.TabIndex = 1
        '
        'UC_Panel1
        '
        Me.UC_Panel1.BorderColor = System.Drawing.Color.Transparent
        Me.UC_Panel1.Controls.Add(Me.chk再生中曲の歌詞表示)
        Me.UC_Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UC_Panel1.Location = New System.Drawing.Point(0, 0)
        Me.UC_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.UC_Panel1.Name = "UC_Panel1"
        Me.UC_Panel1.Size = New System.Drawing.Size(160, 23)
        Me.UC_Panel1.TabIndex = 4
        '
        'chk再生中曲の歌詞表示
        '
        Me.chk再生中曲の歌詞表示.AutoSize = True
        Me.chk再生中曲の歌詞表示.Checked = True
        Me.chk再生中曲の歌詞表示.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk再生中曲の歌詞表示.ForeColor = System.Drawing.Color.White
        Me.chk再生中曲の歌詞表示.Location = New System.Drawing.Point(13, 3)
        Me.chk再生中曲の歌詞表示.MousePointClient = New System.Drawing.Point(0, 0)
        Me.chk再生中曲の歌詞表示.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.chk再生中曲の歌詞表示.Name = "chk再生中曲の歌詞表示"
        Me.chk再生中曲の歌詞表示.Size = New System.Drawing.Size(138, 19)
        Me.chk再生中曲の歌詞表示.TabIndex = 5
        Me.chk再生中曲の歌詞表示.Text = "再生中曲 の 歌詞表示"
        Me.chk再生中曲の歌詞表示.UseVisualStyleBackColor = True
        '
        'btn保存
        '
        Me.btn保存.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn保存.Location = New System.Drawing.Point(160, 0)
        Me.btn保存.Margin = New System.Windows.Forms.Padding(0)
        Me.btn保存.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn保存.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn保存.Name = "btn保存"
        Me.btn保存.Size = New System.Drawing.Size(170, 23)
        Me.btn保存.TabIndex = 2
        Me.btn保存.Text = "保存"
        Me.btn保存.UseVisualStyleBackColor = True
        '
        'txtファイル名
        '
        Me.txtファイル名.BackColor = System.Drawing.Color.White
        Me.txtファイル名.DecimalInput = False
        Me.txtファイル名.DecimalPoint = 0
        Me.txtファイル名.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtファイル名.FormatComma = False
        Me.txtファイル名.FormatCurrency = False
        Me.txtファイル名.Location = New System.Drawing.Point(0, 23)
        Me.txtファイル名.Margin = New System.Windows.Forms.Padding(0)
        Me.txtファイル名.MinValue = 0
        Me.txtファイル名.Name = "txtファイル名"
        Me.txtファイル名.NumberInputOnly = False
        Me.txtファイル名.ReadOnly = True
        Me.txtファイル名.Size = New System.Drawing.Size(330, 23)
        Me.txtファイル名.TabIndex = 3
        Me.txtファイル名.クリアボタンVisible = False
        Me.txtファイル名.入力制限_正規表現 = Nothing
        Me.txtファイル名.必須入力 = False
        Me.txtファイル名.自動変換_カナ文字 = False
        Me.txtファイル名.自動変換_全角文字 = False
        Me.txtファイル名.自動変換_半角文字 = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi元に戻す, Me.tsmiやり直し, Me.toolStripSeparator3, Me.tsmi切り取り, Me.tsmiコピー, Me.tsmi貼り付け, Me.tsmi削除, Me.toolStripSeparator4, Me.tsmiすべて選択})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(185, 170)
        '
        'tsmi元に戻す
        '
        Me.tsmi元に戻す.Name = "tsmi元に戻す"
        Me.tsmi元に戻す.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.tsmi元に戻す.Size = New System.Drawing.Size(184, 22)
        Me.tsmi元に戻す.Text = "元に戻す(&U)"
        '
        'tsmiやり直し
        '
        Me.tsmiやり直し.Name = "tsmiやり直し"
        Me.tsmiやり直し.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.tsmiやり直し.Size = New System.Drawing.Size(184, 22)
        Me.tsmiやり直し.Text = "やり直し(&R)"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(181, 6)
        '
        'tsmi切り取り
        '
        Me.tsmi切り取り.Image = CType(resources.GetObject("tsmi切り取り.Image"), System.Drawing.Image)
        Me.tsmi切り取り.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmi切り取り.Name = "tsmi切り取り"
        Me.tsmi切り取り.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.tsmi切り取り.Size = New System.Drawing.Size(184, 22)
        Me.tsmi切り取り.Text = "切り取り(&T)"
        '
        'tsmiコピー
        '
        Me.tsmiコピー.Image = CType(resources.GetObject("tsmiコピー.Image"), System.Drawing.Image)
        Me.tsmiコピー.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiコピー.Name = "tsmiコピー"
        Me.tsmiコピー.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmiコピー.Size = New System.Drawing.Size(184, 22)
        Me.tsmiコピー.Text = "コピー(&C)"
        '
        'tsmi貼り付け
        '
        Me.tsmi貼り付け.Image = CType(resources.GetObject("tsmi貼り付け.Image"), System.Drawing.Image)
        Me.tsmi貼り付け.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmi貼り付け.Name = "tsmi貼り付け"
        Me.tsmi貼り付け.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.tsmi貼り付け.Size = New System.Drawing.Size(184, 22)
        Me.tsmi貼り付け.Text = "貼り付け(&P)"
        '
        'tsmi削除
        '
        Me.tsmi削除.Image = My.Resources.Resources.クリア
        Me.tsmi削除.Name = "tsmi削除"
        Me.tsmi削除.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.tsmi削除.Size = New System.Drawing.Size(184, 22)
        Me.tsmi削除.Text = "削除(&D)"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiすべて選択
        '
        Me.tsmiすべて選択.Name = "tsmiすべて選択"
        Me.tsmiすべて選択.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.tsmiすべて選択.Size = New System.Drawing.Size(184, 22)
        Me.tsmiすべて選択.Text = "すべて選択(&A)"
        '
        'F0009歌詞ビュー
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 320)
        Me.Controls.Add(Me.TableLayoutPanelBase)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HideOnClose = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "F0009歌詞ビュー"
        Me.Text = "F0009歌詞ビュー"
        CType(Me.bindArtMedleySettei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelBase.ResumeLayout(False)
        Me.TableLayoutPanelBase.PerformLayout()
        Me.TableLayoutPanelRow.ResumeLayout(False)
        Me.UC_Panel1.ResumeLayout(False)
        Me.UC_Panel1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bindArtMedleySettei As BindingSource
    Friend WithEvents メドレー時間開始DataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents メドレー時間終了DataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As DataGridViewButtonColumn
    Friend WithEvents DataGridViewButtonColumn2 As DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents UC_DataGridViewTimeUpDownColumn1 As UserControl.UC_DataGridViewTimeUpDownColumn
    Friend WithEvents UC_DataGridViewTimeUpDownColumn2 As UserControl.UC_DataGridViewTimeUpDownColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn3 As DataGridViewCheckBoxColumn
    Friend WithEvents TableLayoutPanelBase As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelRow As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UC_Panel1 As UserControl.UC_Panel
    Friend WithEvents chk再生中曲の歌詞表示 As UserControl.UC_CheckBox
    Friend WithEvents btn保存 As UserControl.UC_Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents tsmi元に戻す As ToolStripMenuItem
    Friend WithEvents tsmiやり直し As ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsmi切り取り As ToolStripMenuItem
    Friend WithEvents tsmiコピー As ToolStripMenuItem
    Friend WithEvents tsmi貼り付け As ToolStripMenuItem
    Friend WithEvents toolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsmiすべて選択 As ToolStripMenuItem
    Friend WithEvents txtファイル名 As UserControl.UC_TextBox
    Friend WithEvents txt歌詞 As RichTextBox
    Friend WithEvents tsmi削除 As ToolStripMenuItem
End Class
