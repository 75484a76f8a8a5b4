<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class F9001設定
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
        Me.bindMusicFolder = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanelBaseCol = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRow = New System.Windows.Forms.TableLayoutPanel()
        Me.tabcnt設定 = New System.Windows.Forms.TabControl()
        Me.tabpg保存先 = New System.Windows.Forms.TabPage()
        Me.txt歌詞データフォルダ = New UserControl.UC_TextBox()
        Me.btn参照_歌詞データフォルダ = New UserControl.UC_Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl歌詞データフォルダ = New UserControl.UC_Label()
        Me.tabpgベータ版機能 = New System.Windows.Forms.TabPage()
        Me.lnkReadMe = New System.Windows.Forms.LinkLabel()
        Me.lblベータ版機能_注意事項 = New UserControl.UC_Label()
        Me.UC_Panel1 = New UserControl.UC_Panel()
        Me.rdoアートワークの登録機能_使用しない = New System.Windows.Forms.RadioButton()
        Me.rdoアートワークの登録機能_使用する = New System.Windows.Forms.RadioButton()
        Me.lblアートワークの登録機能 = New UserControl.UC_Label()
        Me.pnlステータス = New System.Windows.Forms.Panel()
        Me.TableLayoutPanelStatusBar = New System.Windows.Forms.TableLayoutPanel()
        Me.btnキャンセル = New System.Windows.Forms.Button()
        Me.btn保存 = New System.Windows.Forms.Button()
        Me.lblクイックヒント = New UserControl.UC_Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.UC_Panel2 = New UserControl.UC_Panel()
        Me.rdo歌詞の登録機能_使用しない = New System.Windows.Forms.RadioButton()
        Me.rdo歌詞の登録機能_使用する = New System.Windows.Forms.RadioButton()
        Me.lbl歌詞の登録機能 = New UserControl.UC_Label()
        Me.UC_Panel3 = New UserControl.UC_Panel()
        Me.rdoファイルタグの登録機能_使用しない = New System.Windows.Forms.RadioButton()
        Me.rdoファイルタグの登録機能_使用する = New System.Windows.Forms.RadioButton()
        Me.lblファイルタグの登録機能 = New UserControl.UC_Label()
        CType(Me.bindMusicFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelBaseCol.SuspendLayout()
        Me.TableLayoutPanelRow.SuspendLayout()
        Me.tabcnt設定.SuspendLayout()
        Me.tabpg保存先.SuspendLayout()
        Me.tabpgベータ版機能.SuspendLayout()
        Me.UC_Panel1.SuspendLayout()
        Me.pnlステータス.SuspendLayout()
        Me.TableLayoutPanelStatusBar.SuspendLayout()
        Me.UC_Panel2.SuspendLayout()
        Me.UC_Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'bindMusicFolder
        '
        Me.bindMusicFolder.DataSource = GetType(Repository.ET_ミュージックフォルダ)
        '
        'TableLayoutPanelBaseCol
        '
        Me.TableLayoutPanelBaseCol.ColumnCount = 3
        Me.TableLayoutPanelBaseCol.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanelBaseCol.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBaseCol.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanelBaseCol.Controls.Add(Me.TableLayoutPanelRow, 1, 0)
        Me.TableLayoutPanelBaseCol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelBaseCol.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelBaseCol.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelBaseCol.Name = "TableLayoutPanelBaseCol"
        Me.TableLayoutPanelBaseCol.RowCount = 1
        Me.TableLayoutPanelBaseCol.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelBaseCol.Size = New System.Drawing.Size(634, 361)
        Me.TableLayoutPanelBaseCol.TabIndex = 5
        '
        'TableLayoutPanelRow
        '
        Me.TableLayoutPanelRow.ColumnCount = 1
        Me.TableLayoutPanelRow.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRow.Controls.Add(Me.tabcnt設定, 0, 0)
        Me.TableLayoutPanelRow.Controls.Add(Me.pnlステータス, 0, 1)
        Me.TableLayoutPanelRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRow.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelRow.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelRow.Name = "TableLayoutPanelRow"
        Me.TableLayoutPanelRow.RowCount = 2
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanelRow.Size = New System.Drawing.Size(634, 361)
        Me.TableLayoutPanelRow.TabIndex = 5
        '
        'tabcnt設定
        '
        Me.tabcnt設定.Controls.Add(Me.tabpg保存先)
        Me.tabcnt設定.Controls.Add(Me.tabpgベータ版機能)
        Me.tabcnt設定.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabcnt設定.Location = New System.Drawing.Point(3, 3)
        Me.tabcnt設定.Name = "tabcnt設定"
        Me.tabcnt設定.SelectedIndex = 0
        Me.tabcnt設定.Size = New System.Drawing.Size(628, 324)
        Me.tabcnt設定.TabIndex = 1
        '
        'tabpg保存先
        '
        Me.tabpg保存先.Controls.Add(Me.txt歌詞データフォルダ)
        Me.tabpg保存先.Controls.Add(Me.btn参照_歌詞データフォルダ)
        Me.tabpg保存先.Controls.Add(Me.Label1)
        Me.tabpg保存先.Controls.Add(Me.lbl歌詞データフォルダ)
        Me.tabpg保存先.Location = New System.Drawing.Point(4, 22)
        Me.tabpg保存先.Name = "tabpg保存先"
        Me.tabpg保存先.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpg保存先.Size = New System.Drawing.Size(620, 298)
        Me.tabpg保存先.TabIndex = 0
        Me.tabpg保存先.Text = "保存先"
        Me.tabpg保存先.UseVisualStyleBackColor = True
        '
        'txt歌詞データフォルダ
        '
        Me.txt歌詞データフォルダ.BackColor = System.Drawing.Color.White
        Me.txt歌詞データフォルダ.DecimalInput = False
        Me.txt歌詞データフォルダ.DecimalPoint = 0
        Me.txt歌詞データフォルダ.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.txt歌詞データフォルダ.FormatComma = False
        Me.txt歌詞データフォルダ.FormatCurrency = False
        Me.txt歌詞データフォルダ.Location = New System.Drawing.Point(133, 23)
        Me.txt歌詞データフォルダ.MinValue = 0
        Me.txt歌詞データフォルダ.Name = "txt歌詞データフォルダ"
        Me.txt歌詞データフォルダ.NumberInputOnly = False
        Me.txt歌詞データフォルダ.Size = New System.Drawing.Size(392, 23)
        Me.txt歌詞データフォルダ.TabIndex = 16
        Me.txt歌詞データフォルダ.クリアボタンVisible = False
        Me.txt歌詞データフォルダ.入力制限_正規表現 = Nothing
        Me.txt歌詞データフォルダ.必須入力 = False
        Me.txt歌詞データフォルダ.自動変換_カナ文字 = False
        Me.txt歌詞データフォルダ.自動変換_全角文字 = False
        Me.txt歌詞データフォルダ.自動変換_半角文字 = False
        '
        'btn参照_歌詞データフォルダ
        '
        Me.btn参照_歌詞データフォルダ.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.btn参照_歌詞データフォルダ.Location = New System.Drawing.Point(525, 22)
        Me.btn参照_歌詞データフォルダ.MousePointClient = New System.Drawing.Point(0, 0)
        Me.btn参照_歌詞データフォルダ.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.btn参照_歌詞データフォルダ.Name = "btn参照_歌詞データフォルダ"
        Me.btn参照_歌詞データフォルダ.Size = New System.Drawing.Size(71, 25)
        Me.btn参照_歌詞データフォルダ.TabIndex = 17
        Me.btn参照_歌詞データフォルダ.Text = "参照"
        Me.btn参照_歌詞データフォルダ.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(19, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(581, 1)
        Me.Label1.TabIndex = 19
        '
        'lbl歌詞データフォルダ
        '
        Me.lbl歌詞データフォルダ.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lbl歌詞データフォルダ.GradientBackColor1 = System.Drawing.Color.White
        Me.lbl歌詞データフォルダ.GradientBackColor2 = System.Drawing.Color.White
        Me.lbl歌詞データフォルダ.GradientEnabled = False
        Me.lbl歌詞データフォルダ.GradientFrameColor = System.Drawing.Color.Black
        Me.lbl歌詞データフォルダ.Location = New System.Drawing.Point(21, 23)
        Me.lbl歌詞データフォルダ.Name = "lbl歌詞データフォルダ"
        Me.lbl歌詞データフォルダ.Size = New System.Drawing.Size(109, 22)
        Me.lbl歌詞データフォルダ.TabIndex = 18
        Me.lbl歌詞データフォルダ.Text = "歌詞データフォルダ："
        Me.lbl歌詞データフォルダ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabpgベータ版機能
        '
        Me.tabpgベータ版機能.Controls.Add(Me.UC_Panel3)
        Me.tabpgベータ版機能.Controls.Add(Me.lblファイルタグの登録機能)
        Me.tabpgベータ版機能.Controls.Add(Me.UC_Panel2)
        Me.tabpgベータ版機能.Controls.Add(Me.lbl歌詞の登録機能)
        Me.tabpgベータ版機能.Controls.Add(Me.lnkReadMe)
        Me.tabpgベータ版機能.Controls.Add(Me.lblベータ版機能_注意事項)
        Me.tabpgベータ版機能.Controls.Add(Me.UC_Panel1)
        Me.tabpgベータ版機能.Controls.Add(Me.lblアートワークの登録機能)
        Me.tabpgベータ版機能.Location = New System.Drawing.Point(4, 22)
        Me.tabpgベータ版機能.Name = "tabpgベータ版機能"
        Me.tabpgベータ版機能.Size = New System.Drawing.Size(620, 298)
        Me.tabpgベータ版機能.TabIndex = 1
        Me.tabpgベータ版機能.Text = "ベータ版機能"
        Me.tabpgベータ版機能.UseVisualStyleBackColor = True
        '
        'lnkReadMe
        '
        Me.lnkReadMe.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkReadMe.BackColor = System.Drawing.Color.Transparent
        Me.lnkReadMe.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnkReadMe.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lnkReadMe.Location = New System.Drawing.Point(479, 3)
        Me.lnkReadMe.Name = "lnkReadMe"
        Me.lnkReadMe.Size = New System.Drawing.Size(117, 20)
        Me.lnkReadMe.TabIndex = 24
        Me.lnkReadMe.TabStop = True
        Me.lnkReadMe.Text = "免責内容を確認する"
        Me.lnkReadMe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblベータ版機能_注意事項
        '
        Me.lblベータ版機能_注意事項.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lblベータ版機能_注意事項.GradientBackColor1 = System.Drawing.Color.LightPink
        Me.lblベータ版機能_注意事項.GradientBackColor2 = System.Drawing.Color.LavenderBlush
        Me.lblベータ版機能_注意事項.GradientEnabled = True
        Me.lblベータ版機能_注意事項.GradientFrameColor = System.Drawing.Color.Transparent
        Me.lblベータ版機能_注意事項.Location = New System.Drawing.Point(21, 23)
        Me.lblベータ版機能_注意事項.Name = "lblベータ版機能_注意事項"
        Me.lblベータ版機能_注意事項.Padding = New System.Windows.Forms.Padding(5)
        Me.lblベータ版機能_注意事項.Size = New System.Drawing.Size(575, 57)
        Me.lblベータ版機能_注意事項.TabIndex = 23
        Me.lblベータ版機能_注意事項.Text = "ベータ版機能は、試験運用中の機能のため、自己責任でご使用ください。"
        Me.lblベータ版機能_注意事項.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UC_Panel1
        '
        Me.UC_Panel1.BorderColor = System.Drawing.Color.Transparent
        Me.UC_Panel1.Controls.Add(Me.rdoアートワークの登録機能_使用しない)
        Me.UC_Panel1.Controls.Add(Me.rdoアートワークの登録機能_使用する)
        Me.UC_Panel1.Location = New System.Drawing.Point(148, 93)
        Me.UC_Panel1.Name = "UC_Panel1"
        Me.UC_Panel1.Size = New System.Drawing.Size(161, 24)
        Me.UC_Panel1.TabIndex = 22
        '
        'rdoアートワークの登録機能_使用しない
        '
        Me.rdoアートワークの登録機能_使用しない.AutoSize = True
        Me.rdoアートワークの登録機能_使用しない.Checked = True
        Me.rdoアートワークの登録機能_使用しない.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.rdoアートワークの登録機能_使用しない.Location = New System.Drawing.Point(73, 3)
        Me.rdoアートワークの登録機能_使用しない.Name = "rdoアートワークの登録機能_使用しない"
        Me.rdoアートワークの登録機能_使用しない.Size = New System.Drawing.Size(73, 17)
        Me.rdoアートワークの登録機能_使用しない.TabIndex = 20
        Me.rdoアートワークの登録機能_使用しない.TabStop = True
        Me.rdoアートワークの登録機能_使用しない.Text = "使用しない"
        Me.rdoアートワークの登録機能_使用しない.UseVisualStyleBackColor = True
        '
        'rdoアートワークの登録機能_使用する
        '
        Me.rdoアートワークの登録機能_使用する.AutoSize = True
        Me.rdoアートワークの登録機能_使用する.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.rdoアートワークの登録機能_使用する.Location = New System.Drawing.Point(3, 3)
        Me.rdoアートワークの登録機能_使用する.Name = "rdoアートワークの登録機能_使用する"
        Me.rdoアートワークの登録機能_使用する.Size = New System.Drawing.Size(64, 17)
        Me.rdoアートワークの登録機能_使用する.TabIndex = 21
        Me.rdoアートワークの登録機能_使用する.Text = "使用する"
        Me.rdoアートワークの登録機能_使用する.UseVisualStyleBackColor = True
        '
        'lblアートワークの登録機能
        '
        Me.lblアートワークの登録機能.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lblアートワークの登録機能.GradientBackColor1 = System.Drawing.Color.White
        Me.lblアートワークの登録機能.GradientBackColor2 = System.Drawing.Color.White
        Me.lblアートワークの登録機能.GradientEnabled = False
        Me.lblアートワークの登録機能.GradientFrameColor = System.Drawing.Color.Black
        Me.lblアートワークの登録機能.Location = New System.Drawing.Point(21, 93)
        Me.lblアートワークの登録機能.Name = "lblアートワークの登録機能"
        Me.lblアートワークの登録機能.Size = New System.Drawing.Size(134, 22)
        Me.lblアートワークの登録機能.TabIndex = 19
        Me.lblアートワークの登録機能.Text = "アートワークの登録機能："
        Me.lblアートワークの登録機能.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlステータス
        '
        Me.pnlステータス.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlステータス.Controls.Add(Me.TableLayoutPanelStatusBar)
        Me.pnlステータス.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlステータス.Location = New System.Drawing.Point(0, 330)
        Me.pnlステータス.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlステータス.Name = "pnlステータス"
        Me.pnlステータス.Size = New System.Drawing.Size(634, 31)
        Me.pnlステータス.TabIndex = 7
        '
        'TableLayoutPanelStatusBar
        '
        Me.TableLayoutPanelStatusBar.ColumnCount = 3
        Me.TableLayoutPanelStatusBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelStatusBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 99.0!))
        Me.TableLayoutPanelStatusBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 99.0!))
        Me.TableLayoutPanelStatusBar.Controls.Add(Me.btnキャンセル, 2, 0)
        Me.TableLayoutPanelStatusBar.Controls.Add(Me.btn保存, 1, 0)
        Me.TableLayoutPanelStatusBar.Controls.Add(Me.lblクイックヒント, 0, 0)
        Me.TableLayoutPanelStatusBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelStatusBar.Name = "TableLayoutPanelStatusBar"
        Me.TableLayoutPanelStatusBar.RowCount = 1
        Me.TableLayoutPanelStatusBar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelStatusBar.Size = New System.Drawing.Size(632, 29)
        Me.TableLayoutPanelStatusBar.TabIndex = 0
        '
        'btnキャンセル
        '
        Me.btnキャンセル.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnキャンセル.Location = New System.Drawing.Point(536, 3)
        Me.btnキャンセル.Name = "btnキャンセル"
        Me.btnキャンセル.Size = New System.Drawing.Size(93, 23)
        Me.btnキャンセル.TabIndex = 5
        Me.btnキャンセル.Text = "キャンセル"
        Me.btnキャンセル.UseVisualStyleBackColor = True
        '
        'btn保存
        '
        Me.btn保存.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn保存.Location = New System.Drawing.Point(437, 3)
        Me.btn保存.Name = "btn保存"
        Me.btn保存.Size = New System.Drawing.Size(93, 23)
        Me.btn保存.TabIndex = 5
        Me.btn保存.Text = "保存"
        Me.btn保存.UseVisualStyleBackColor = True
        '
        'lblクイックヒント
        '
        Me.lblクイックヒント.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblクイックヒント.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblクイックヒント.GradientBackColor1 = System.Drawing.SystemColors.Control
        Me.lblクイックヒント.GradientBackColor2 = System.Drawing.SystemColors.Control
        Me.lblクイックヒント.GradientEnabled = False
        Me.lblクイックヒント.GradientFrameColor = System.Drawing.Color.Black
        Me.lblクイックヒント.Location = New System.Drawing.Point(3, 3)
        Me.lblクイックヒント.Margin = New System.Windows.Forms.Padding(3)
        Me.lblクイックヒント.Name = "lblクイックヒント"
        Me.lblクイックヒント.Size = New System.Drawing.Size(428, 27)
        Me.lblクイックヒント.TabIndex = 1
        Me.lblクイックヒント.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UC_Panel2
        '
        Me.UC_Panel2.BorderColor = System.Drawing.Color.Transparent
        Me.UC_Panel2.Controls.Add(Me.rdo歌詞の登録機能_使用しない)
        Me.UC_Panel2.Controls.Add(Me.rdo歌詞の登録機能_使用する)
        Me.UC_Panel2.Location = New System.Drawing.Point(148, 123)
        Me.UC_Panel2.Name = "UC_Panel2"
        Me.UC_Panel2.Size = New System.Drawing.Size(161, 24)
        Me.UC_Panel2.TabIndex = 26
        '
        'rdo歌詞の登録機能_使用しない
        '
        Me.rdo歌詞の登録機能_使用しない.AutoSize = True
        Me.rdo歌詞の登録機能_使用しない.Checked = True
        Me.rdo歌詞の登録機能_使用しない.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.rdo歌詞の登録機能_使用しない.Location = New System.Drawing.Point(73, 3)
        Me.rdo歌詞の登録機能_使用しない.Name = "rdo歌詞の登録機能_使用しない"
        Me.rdo歌詞の登録機能_使用しない.Size = New System.Drawing.Size(73, 17)
        Me.rdo歌詞の登録機能_使用しない.TabIndex = 20
        Me.rdo歌詞の登録機能_使用しない.TabStop = True
        Me.rdo歌詞の登録機能_使用しない.Text = "使用しない"
        Me.rdo歌詞の登録機能_使用しない.UseVisualStyleBackColor = True
        '
        'rdo歌詞の登録機能_使用する
        '
        Me.rdo歌詞の登録機能_使用する.AutoSize = True
        Me.rdo歌詞の登録機能_使用する.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.rdo歌詞の登録機能_使用する.Location = New System.Drawing.Point(3, 3)
        Me.rdo歌詞の登録機能_使用する.Name = "rdo歌詞の登録機能_使用する"
        Me.rdo歌詞の登録機能_使用する.Size = New System.Drawing.Size(64, 17)
        Me.rdo歌詞の登録機能_使用する.TabIndex = 21
        Me.rdo歌詞の登録機能_使用する.Text = "使用する"
        Me.rdo歌詞の登録機能_使用する.UseVisualStyleBackColor = True
        '
        'lbl歌詞の登録機能
        '
        Me.lbl歌詞の登録機能.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lbl歌詞の登録機能.GradientBackColor1 = System.Drawing.Color.White
        Me.lbl歌詞の登録機能.GradientBackColor2 = System.Drawing.Color.White
        Me.lbl歌詞の登録機能.GradientEnabled = False
        Me.lbl歌詞の登録機能.GradientFrameColor = System.Drawing.Color.Black
        Me.lbl歌詞の登録機能.Location = New System.Drawing.Point(21, 123)
        Me.lbl歌詞の登録機能.Name = "lbl歌詞の登録機能"
        Me.lbl歌詞の登録機能.Size = New System.Drawing.Size(134, 22)
        Me.lbl歌詞の登録機能.TabIndex = 25
        Me.lbl歌詞の登録機能.Text = "歌詞の登録機能 　　："
        Me.lbl歌詞の登録機能.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UC_Panel3
        '
        Me.UC_Panel3.BorderColor = System.Drawing.Color.Transparent
        Me.UC_Panel3.Controls.Add(Me.rdoファイルタグの登録機能_使用しない)
        Me.UC_Panel3.Controls.Add(Me.rdoファイルタグの登録機能_使用する)
        Me.UC_Panel3.Location = New System.Drawing.Point(148, 153)
        Me.UC_Panel3.Name = "UC_Panel3"
        Me.UC_Panel3.Size = New System.Drawing.Size(161, 24)
        Me.UC_Panel3.TabIndex = 28
        '
        'rdoファイルタグの登録機能_使用しない
        '
        Me.rdoファイルタグの登録機能_使用しない.AutoSize = True
        Me.rdoファイルタグの登録機能_使用しない.Checked = True
        Me.rdoファイルタグの登録機能_使用しない.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.rdoファイルタグの登録機能_使用しない.Location = New System.Drawing.Point(73, 3)
        Me.rdoファイルタグの登録機能_使用しない.Name = "rdoファイルタグの登録機能_使用しない"
        Me.rdoファイルタグの登録機能_使用しない.Size = New System.Drawing.Size(73, 17)
        Me.rdoファイルタグの登録機能_使用しない.TabIndex = 20
        Me.rdoファイルタグの登録機能_使用しない.TabStop = True
        Me.rdoファイルタグの登録機能_使用しない.Text = "使用しない"
        Me.rdoファイルタグの登録機能_使用しない.UseVisualStyleBackColor = True
        '
        'rdoファイルタグの登録機能_使用する
        '
        Me.rdoファイルタグの登録機能_使用する.AutoSize = True
        Me.rdoファイルタグの登録機能_使用する.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!)
        Me.rdoファイルタグの登録機能_使用する.Location = New System.Drawing.Point(3, 3)
        Me.rdoファイルタグの登録機能_使用する.Name = "rdoファイルタグの登録機能_使用する"
        Me.rdoファイルタグの登録機能_使用する.Size = New System.Drawing.Size(64, 17)
        Me.rdoファイルタグの登録機能_使用する.TabIndex = 21
        Me.rdoファイルタグの登録機能_使用する.Text = "使用する"
        Me.rdoファイルタグの登録機能_使用する.UseVisualStyleBackColor = True
        '
        'lblファイルタグの登録機能
        '
        Me.lblファイルタグの登録機能.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lblファイルタグの登録機能.GradientBackColor1 = System.Drawing.Color.White
        Me.lblファイルタグの登録機能.GradientBackColor2 = System.Drawing.Color.White
        Me.lblファイルタグの登録機能.GradientEnabled = False
        Me.lblファイルタグの登録機能.GradientFrameColor = System.Drawing.Color.Black
        Me.lblファイルタグの登録機能.Location = New System.Drawing.Point(21, 153)
        Me.lblファイルタグの登録機能.Name = "lblファイルタグの登録機能"
        Me.lblファイルタグの登録機能.Size = New System.Drawing.Size(134, 22)
        Me.lblファイルタグの登録機能.TabIndex = 27
        Me.lblファイルタグの登録機能.Text = "ファイルタグの登録機能："
        Me.lblファイルタグの登録機能.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'F9001設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 361)
        Me.Controls.Add(Me.TableLayoutPanelBaseCol)
        Me.Name = "F9001設定"
        CType(Me.bindMusicFolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelBaseCol.ResumeLayout(False)
        Me.TableLayoutPanelRow.ResumeLayout(False)
        Me.tabcnt設定.ResumeLayout(False)
        Me.tabpg保存先.ResumeLayout(False)
        Me.tabpg保存先.PerformLayout()
        Me.tabpgベータ版機能.ResumeLayout(False)
        Me.UC_Panel1.ResumeLayout(False)
        Me.UC_Panel1.PerformLayout()
        Me.pnlステータス.ResumeLayout(False)
        Me.TableLayoutPanelStatusBar.ResumeLayout(False)
        Me.UC_Panel2.ResumeLayout(False)
        Me.UC_Panel2.PerformLayout()
        Me.UC_Panel3.ResumeLayout(False)
        Me.UC_Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanelBaseCol As TableLayoutPanel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents bindMusicFolder As BindingSource
    Friend WithEvents 未使用DataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents フォルダ存在区分DataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanelRow As TableLayoutPanel
    Friend WithEvents tabcnt設定 As TabControl
    Friend WithEvents tabpg保存先 As TabPage
    Friend WithEvents pnlステータス As Panel
    Friend WithEvents TableLayoutPanelStatusBar As TableLayoutPanel
    Friend WithEvents btnキャンセル As Button
    Friend WithEvents btn保存 As Button
    Friend WithEvents lblクイックヒント As UserControl.UC_Label
    Friend WithEvents lbl歌詞データフォルダ As UserControl.UC_Label
    Friend WithEvents txt歌詞データフォルダ As UserControl.UC_TextBox
    Friend WithEvents btn参照_歌詞データフォルダ As UserControl.UC_Button
    Friend WithEvents Label1 As Label
    Friend WithEvents tabpgベータ版機能 As TabPage
    Friend WithEvents lblアートワークの登録機能 As UserControl.UC_Label
    Friend WithEvents UC_Panel1 As UserControl.UC_Panel
    Friend WithEvents rdoアートワークの登録機能_使用しない As RadioButton
    Friend WithEvents rdoアートワークの登録機能_使用する As RadioButton
    Friend WithEvents lblベータ版機能_注意事項 As UserControl.UC_Label
    Friend WithEvents lnkReadMe As LinkLabel
    Friend WithEvents UC_Panel3 As UserControl.UC_Panel
    Friend WithEvents rdoファイルタグの登録機能_使用しない As RadioButton
    Friend WithEvents rdoファイルタグの登録機能_使用する As RadioButton
    Friend WithEvents lblファイルタグの登録機能 As UserControl.UC_Label
    Friend WithEvents UC_Panel2 As UserControl.UC_Panel
    Friend WithEvents rdo歌詞の登録機能_使用しない As RadioButton
    Friend WithEvents rdo歌詞の登録機能_使用する As RadioButton
    Friend WithEvents lbl歌詞の登録機能 As UserControl.UC_Label
End Class
