Imports System.Reflection.Emit
Imports Microsoft
Imports WeifenLuo.WinFormsUI.Docking
Imports MusicPlayerMedley.Repository


Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new instance to one moves its
    ''' Handles-clause handlers to the new object, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents bindArtMedleySettei As System.Windows.Forms.BindingSource
    Friend WithEvents メドレー時間開始DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents メドレー時間終了DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewButtonColumn2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UC_DataGridViewTimeUpDownColumn1 As UserControl.UC_DataGridViewTimeUpDownColumn
    Friend WithEvents UC_DataGridViewTimeUpDownColumn2 As UserControl.UC_DataGridViewTimeUpDownColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents tsmiアートメドレー削除 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiアートワーク一括設定 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiすべて選択 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanelInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlアクティブリスト As System.Windows.Forms.Panel
    Friend WithEvents pnlメドレーモード設定 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanelBase As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' SetData_アートメドレーリスト_From_MusicList sets this grid's DataSource to lstArtMedleySel only after
    ''' every row has its thumbnail. Its RowTemplate.Height sets the height of those thumbnails. The
    ''' column settings popup also records this grid as its 呼出元コントロール.
    ''' </summary>
    Friend WithEvents dgvArtMedley As UserControl.UC_DataGridView
    ''' <summary>
    ''' Only when MainForm.アクティブリスト is ミュージックリスト does the label get " 設定対象：" plus the list name. In
    ''' that case its two gradient colours copy the music list grid's alternating and default row
    ''' back colours; otherwise it keeps its earlier text and colours.
    ''' </summary>
    Friend WithEvents lblアクティブリスト As UserControl.UC_Label
    ''' <summary>
    ''' Its back colour follows the music list grid's alternating row colour, under the same
    ''' ミュージックリスト condition as the label above.
    ''' </summary>
    Friend WithEvents pnl情報ヒント As System.Windows.Forms.Panel
    Friend WithEvents picヘルプ_メドレー設定 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle_アートメドレー一括処理 As UserControl.UC_Label
    Friend WithEvents cmbアートメドレー一括処理 As System.Windows.Forms.ComboBox
    Friend WithEvents btnアートメドレー一括処理 As UserControl.UC_Button
    Friend WithEvents tsmiアートワーク拡大表示 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiアートワーク拡大表示_ファイル名のHover時 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiアートワーク拡大表示_アートワークのHover時 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 使用可否 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 並び順 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ファイル名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents フォルダパス As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Each row's フォルダファイル名 is the path handed to TagLib.File.Create when reading its artwork.
    ''' Together with メドレー番号, it identifies the row being edited, so rebuilding from the music list
    ''' does not add that row a second time.
    ''' </summary>
    Friend WithEvents フォルダファイル名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents アートID As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Row images come from SetData_アートワークサムネイル. The height equals dgvArtMedley.RowTemplate.Height
    ''' and the width keeps the picture's proportions. A 1x1 bitmap is used when the file or its
    ''' picture cannot be read.
    ''' </summary>
    Friend WithEvents アートワーク As System.Windows.Forms.DataGridViewImageColumn
    ''' <summary>
    ''' A row's アートINDEX chooses which of the file's embedded pictures becomes its thumbnail. An
    ''' index past the last picture falls into the Catch and gives the 1x1 placeholder.
    ''' </summary>
    Friend WithEvents アートINDEX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 曲全長時間 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents メドレー番号 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents メドレー開始時間 As UserControl.UC_DataGridViewTimeUpDownColumn
    Friend WithEvents メドレー開始時間_入力前値 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Only the start time has a companion メドレー開始時間ミリ秒 column. The end time has no such counterpart
    ''' and is set through メドレー終了時間 alone.
    ''' </summary>
    Friend WithEvents メドレー開始時間ミリ秒 As UserControl.UC_DataGridViewNumericUpDownColumn
    Friend WithEvents メドレー開始時間ミリ秒_入力前値 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents メドレー開始時間設定 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents メドレー終了時間 As UserControl.UC_DataGridViewTimeUpDownColumn
    Friend WithEvents メドレー終了時間設定 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents メドレー終了時間_入力前値 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' When the grid is rebuilt, the first row in lstArtMedleySel with 編集中 set is carried over to
    ''' the top of the new list. It comes before the newly matched rows and replaces its own stored
    ''' match.
    ''' </summary>
    Friend WithEvents 編集中 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents メドレー追加 As System.Windows.Forms.DataGridViewButtonColumn

    ''' <summary>
    ''' This also has no default and no null check, so any code that reaches the main form through
    ''' it depends on it having been set first.
    ''' </summary>
    Public Property MainForm As F0001ミュージックメイン
    ''' <summary>
    ''' データグリッドビューの選択行を記録する(グリッドキー:行インデックス)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property グリッド選択行キー As New Dictionary(Of String, String)

End Class
