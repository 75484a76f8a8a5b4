<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class F0001ミュージックメイン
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MenuStripMain = New System.Windows.Forms.MenuStrip()
        Me.tsmiファイル = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiミュージックフォルダ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparatorファイル = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiエクスポート = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiインポート_入替 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiインポート_追加 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi表示_ミュージックリスト = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi表示_ミュージックプレイヤー = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi表示_ミュージックメドレー設定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi表示_アートワーク = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator表示 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmi表示_ステータスバー = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiオプション = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi設定 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiヘルプ = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiヘルプ_ツールチップ表示 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi情報 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.tsSplitBtn検索対象 = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmi検索対象_ミュージックリスト = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi検索対象_プレイリスト = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStripMain = New System.Windows.Forms.StatusStrip()
        Me.tsslblミュージックリスト = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslblプレイリスト = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DockPanelMusicMain = New WeifenLuo.WinFormsUI.Docking.DockPanel()
        Me.MenuStripMain.SuspendLayout()
        Me.ToolStripMain.SuspendLayout()
        Me.StatusStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStripMain
        '
        Me.MenuStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiファイル, Me.tsmi表示, Me.tsmiオプション, Me.tsmiヘルプ})
        Me.MenuStripMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuStripMain.Name = "MenuStripMain"
        Me.MenuStripMain.Size = New System.Drawing.Size(1100, 24)
        Me.MenuStripMain.TabIndex = 0
        '
        'tsmiファイル
        '
        Me.tsmiファイル.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiミュージックフォルダ, Me.ToolStripSeparatorファイル, Me.tsmiエクスポート, Me.tsmiインポート_入替, Me.tsmiインポート_追加})
        Me.tsmiファイル.Name = "tsmiファイル"
        Me.tsmiファイル.Text = "ファイル"
        '
        'tsmiミュージックフォルダ
        '
        Me.tsmiミュージックフォルダ.Name = "tsmiミュージックフォルダ"
        Me.tsmiミュージックフォルダ.Text = "ミュージックフォルダ管理..."
        '
        'tsmiエクスポート
        '
        Me.tsmiエクスポート.Name = "tsmiエクスポート"
        Me.tsmiエクスポート.Text = "バックアップ エクスポート"
        '
        'tsmiインポート_入替
        '
        Me.tsmiインポート_入替.Name = "tsmiインポート_入替"
        Me.tsmiインポート_入替.Text = "バックアップ インポート（入替）"
        '
        'tsmiインポート_追加
        '
        Me.tsmiインポート_追加.Name = "tsmiインポート_追加"
        Me.tsmiインポート_追加.Text = "バックアップ インポート（追加）"
        '
        'tsmi表示
        '
        Me.tsmi表示.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi表示_ミュージックリスト, Me.tsmi表示_ミュージックプレイヤー, Me.tsmi表示_ミュージックメドレー設定, Me.tsmi表示_アートワーク, Me.ToolStripSeparator表示, Me.tsmi表示_ステータスバー})
        Me.tsmi表示.Name = "tsmi表示"
        Me.tsmi表示.Text = "表示"
        '
        'tsmi表示_ミュージックリスト
        '
        Me.tsmi表示_ミュージックリスト.Name = "tsmi表示_ミュージックリスト"
        Me.tsmi表示_ミュージックリスト.Text = "ミュージックリスト"
        '
        'tsmi表示_ミュージックプレイヤー
        '
        Me.tsmi表示_ミュージックプレイヤー.Name = "tsmi表示_ミュージックプレイヤー"
        Me.tsmi表示_ミュージックプレイヤー.Text = "ミュージックプレイヤー"
        '
        'tsmi表示_ミュージックメドレー設定
        '
        Me.tsmi表示_ミュージックメドレー設定.Name = "tsmi表示_ミュージックメドレー設定"
        Me.tsmi表示_ミュージックメドレー設定.Text = "ミュージックメドレー設定"
        '
        'tsmi表示_アートワーク
        '
        Me.tsmi表示_アートワーク.Name = "tsmi表示_アートワーク"
        Me.tsmi表示_アートワーク.Text = "アートワーク"
        '
        'tsmi表示_ステータスバー
        '
        Me.tsmi表示_ステータスバー.Checked = True
        Me.tsmi表示_ステータスバー.CheckOnClick = True
        Me.tsmi表示_ステータスバー.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmi表示_ステータスバー.Name = "tsmi表示_ステータスバー"
        Me.tsmi表示_ステータスバー.Text = "ステータスバー"
        '
        'tsmiオプション
        '
        Me.tsmiオプション.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi設定})
        Me.tsmiオプション.Name = "tsmiオプション"
        Me.tsmiオプション.Text = "オプション"
        '
        'tsmi設定
        '
        Me.tsmi設定.Name = "tsmi設定"
        Me.tsmi設定.Text = "各種設定..."
        '
        'tsmiヘルプ
        '
        Me.tsmiヘルプ.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiヘルプ_ツールチップ表示, Me.tsmi情報})
        Me.tsmiヘルプ.Name = "tsmiヘルプ"
        Me.tsmiヘルプ.Text = "ヘルプ"
        '
        'tsmiヘルプ_ツールチップ表示
        '
        Me.tsmiヘルプ_ツールチップ表示.CheckOnClick = True
        Me.tsmiヘルプ_ツールチップ表示.Name = "tsmiヘルプ_ツールチップ表示"
        Me.tsmiヘルプ_ツールチップ表示.Text = "ツールチップ表示"
        '
        'tsmi情報
        '
        Me.tsmi情報.Name = "tsmi情報"
        Me.tsmi情報.Text = "情報..."
        '
        'ToolStripMain
        '
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSplitBtn検索対象})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.Size = New System.Drawing.Size(1100, 25)
        Me.ToolStripMain.TabIndex = 1
        '
        'tsSplitBtn検索対象
        '
        Me.tsSplitBtn検索対象.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSplitBtn検索対象.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmi検索対象_ミュージックリスト, Me.tsmi検索対象_プレイリスト})
        Me.tsSplitBtn検索対象.Name = "tsSplitBtn検索対象"
        Me.tsSplitBtn検索対象.Text = "ミュージックリスト"
        '
        'tsmi検索対象_ミュージックリスト
        '
        Me.tsmi検索対象_ミュージックリスト.Checked = True
        Me.tsmi検索対象_ミュージックリスト.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmi検索対象_ミュージックリスト.Name = "tsmi検索対象_ミュージックリスト"
        Me.tsmi検索対象_ミュージックリスト.Text = "ミュージックリスト"
        '
        'tsmi検索対象_プレイリスト
        '
        Me.tsmi検索対象_プレイリスト.Name = "tsmi検索対象_プレイリスト"
        Me.tsmi検索対象_プレイリスト.Text = "プレイリスト"
        '
        'StatusStripMain
        '
        Me.StatusStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslblミュージックリスト, Me.tsslblプレイリスト})
        Me.StatusStripMain.Location = New System.Drawing.Point(0, 698)
        Me.StatusStripMain.Name = "StatusStripMain"
        Me.StatusStripMain.Size = New System.Drawing.Size(1100, 22)
        Me.StatusStripMain.TabIndex = 3
        '
        'tsslblミュージックリスト
        '
        Me.tsslblミュージックリスト.Name = "tsslblミュージックリスト"
        Me.tsslblミュージックリスト.Text = "ミュージックリスト："
        '
        'tsslblプレイリスト
        '
        Me.tsslblプレイリスト.Name = "tsslblプレイリスト"
        Me.tsslblプレイリスト.Text = "プレイリスト："
        '
        'DockPanelMusicMain
        '
        Me.DockPanelMusicMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockPanelMusicMain.DockBottomPortion = 0.35R
        Me.DockPanelMusicMain.DockLeftPortion = 0.35R
        Me.DockPanelMusicMain.DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.DockingWindow
        Me.DockPanelMusicMain.Location = New System.Drawing.Point(0, 49)
        Me.DockPanelMusicMain.Name = "DockPanelMusicMain"
        Me.DockPanelMusicMain.Size = New System.Drawing.Size(1100, 649)
        Me.DockPanelMusicMain.TabIndex = 2
        '
        'F0001ミュージックメイン
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 720)
        Me.Controls.Add(Me.DockPanelMusicMain)
        Me.Controls.Add(Me.StatusStripMain)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.MenuStripMain)
        Me.Icon = Global.MusicPlayerMedley.My.Resources.Resources.メドレーアイコン
        Me.MainMenuStrip = Me.MenuStripMain
        Me.Name = "F0001ミュージックメイン"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MusicPlayerMedley"
        Me.MenuStripMain.ResumeLayout(False)
        Me.MenuStripMain.PerformLayout()
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.StatusStripMain.ResumeLayout(False)
        Me.StatusStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStripMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiファイル As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiミュージックフォルダ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorファイル As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiエクスポート As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiインポート_入替 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiインポート_追加 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi表示 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi表示_ミュージックリスト As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi表示_ミュージックプレイヤー As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi表示_ミュージックメドレー設定 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi表示_アートワーク As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator表示 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmi表示_ステータスバー As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiオプション As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi設定 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiヘルプ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiヘルプ_ツールチップ表示 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi情報 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSplitBtn検索対象 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmi検索対象_ミュージックリスト As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi検索対象_プレイリスト As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStripMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblミュージックリスト As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblプレイリスト As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DockPanelMusicMain As WeifenLuo.WinFormsUI.Docking.DockPanel
End Class
