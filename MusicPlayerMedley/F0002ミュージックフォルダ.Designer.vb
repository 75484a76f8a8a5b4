<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F0002ミュージックフォルダ
    Inherits UserControl.UC_Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanelRow = New System.Windows.Forms.TableLayoutPanel()
        Me.lblタイトル = New UserControl.UC_Label()
        Me.pnlステータス = New System.Windows.Forms.Panel()
        Me.TableLayoutPanelStatusBar = New System.Windows.Forms.TableLayoutPanel()
        Me.lblクイックヒント = New UserControl.UC_Label()
        Me.lbl件数_MusicList = New UserControl.UC_Label()
        Me.TableLayoutPanelフォルダ設定 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvMusicFolder = New UserControl.UC_DataGridView()
        Me.bindMusicFolder = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btn保存 = New System.Windows.Forms.Button()
        Me.btn追加 = New System.Windows.Forms.Button()
        Me.btnキャンセル = New System.Windows.Forms.Button()
        Me.btn削除 = New System.Windows.Forms.Button()
        Me.TableLayoutPanelBaseCol = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.フォルダ状態区分 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.フォルダ状態表示 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.フォルダパス = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanelRow.SuspendLayout()
        Me.pnlステータス.SuspendLayout()
        Me.TableLayoutPanelStatusBar.SuspendLayout()
        Me.TableLayoutPanelフォルダ設定.SuspendLayout()
        CType(Me.dgvMusicFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bindMusicFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanelBaseCol.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanelRow
        '
        Me.TableLayoutPanelRow.ColumnCount = 1
        Me.TableLayoutPanelRow.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRow.Controls.Add(Me.lblタイトル, 0, 0)
        Me.TableLayoutPanelRow.Controls.Add(Me.pnlステータス, 0, 2)
        Me.TableLayoutPanelRow.Controls.Add(Me.TableLayoutPanelフォルダ設定, 0, 1)
        Me.TableLayoutPanelRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRow.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelRow.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelRow.Name = "TableLayoutPanelRow"
        Me.TableLayoutPanelRow.RowCount = 3
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelRow.Size = New System.Drawing.Size(624, 314)
        Me.TableLayoutPanelRow.TabIndex = 5
        '
        'lblタイトル
        '
        Me.lblタイトル.AutoSize = True
        Me.lblタイトル.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblタイトル.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblタイトル.Location = New System.Drawing.Point(3, 3)
        Me.lblタイトル.Margin = New System.Windows.Forms.Padding(3)
        Me.lblタイトル.Name = "lblタイトル"
        Me.lblタイトル.Size = New System.Drawing.Size(618, 20)
        Me.lblタイトル.TabIndex = 0
        Me.lblタイトル.Text = "◆ミュージックフォルダ　ミュージックリストに読込むフォルダを設定してください。"
        Me.lblタイトル.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlステータス
        '
        Me.pnlステータス.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlステータス.Controls.Add(Me.TableLayoutPanelStatusBar)
        Me.pnlステータス.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlステータス.Location = New System.Drawing.Point(0, 287)
        Me.pnlステータス.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlステータス.Name = "pnlステータス"
        Me.pnlステータス.Size = New System.Drawing.Size(624, 27)
        Me.pnlステータス.TabIndex = 7
        '
        'TableLayoutPanelStatusBar
        '
        Me.TableLayoutPanelStatusBar.ColumnCount = 2
        Me.TableLayoutPanelStatusBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 83.44051!))
        Me.TableLayoutPanelStatusBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.55949!))
        Me.TableLayoutPanelStatusBar.Controls.Add(Me.lblクイックヒント, 0, 0)
        Me.TableLayoutPanelStatusBar.Controls.Add(Me.lbl件数_MusicList, 1, 0)
        Me.TableLayoutPanelStatusBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelStatusBar.Name = "TableLayoutPanelStatusBar"
        Me.TableLayoutPanelStatusBar.RowCount = 1
        Me.TableLayoutPanelStatusBar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelStatusBar.Size = New System.Drawing.Size(622, 25)
        Me.TableLayoutPanelStatusBar.TabIndex = 0
        '
        'lblクイックヒント
        '
        Me.lblクイックヒント.AutoSize = True
        Me.lblクイックヒント.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblクイックヒント.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblクイックヒント.Location = New System.Drawing.Point(3, 3)
        Me.lblクイックヒント.Margin = New System.Windows.Forms.Padding(3)
        Me.lblクイックヒント.Name = "lblクイックヒント"
        Me.lblクイックヒント.Size = New System.Drawing.Size(512, 19)
        Me.lblクイックヒント.TabIndex = 1
        Me.lblクイックヒント.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl件数_MusicList
        '
        Me.lbl件数_MusicList.AutoSize = True
        Me.lbl件数_MusicList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl件数_MusicList.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl件数_MusicList.Location = New System.Drawing.Point(521, 3)
        Me.lbl件数_MusicList.Margin = New System.Windows.Forms.Padding(3)
        Me.lbl件数_MusicList.Name = "lbl件数_MusicList"
        Me.lbl件数_MusicList.Size = New System.Drawing.Size(98, 19)
        Me.lbl件数_MusicList.TabIndex = 0
        Me.lbl件数_MusicList.Text = "フォルダ数：99件"
        Me.lbl件数_MusicList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanelフォルダ設定
        '
        Me.TableLayoutPanelフォルダ設定.ColumnCount = 2
        Me.TableLayoutPanelフォルダ設定.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelフォルダ設定.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanelフォルダ設定.Controls.Add(Me.dgvMusicFolder, 0, 0)
        Me.TableLayoutPanelフォルダ設定.Controls.Add(Me.TableLayoutPanel1, 1, 0)
        Me.TableLayoutPanelフォルダ設定.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelフォルダ設定.Location = New System.Drawing.Point(3, 29)
        Me.TableLayoutPanelフォルダ設定.Name = "TableLayoutPanelフォルダ設定"
        Me.TableLayoutPanelフォルダ設定.RowCount = 1
        Me.TableLayoutPanelフォルダ設定.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelフォルダ設定.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 255.0!))
        Me.TableLayoutPanelフォルダ設定.Size = New System.Drawing.Size(618, 255)
        Me.TableLayoutPanelフォルダ設定.TabIndex = 8
        '
        'dgvMusicFolder
        '
        Me.dgvMusicFolder.AutoGenerateColumns = False
        Me.dgvMusicFolder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMusicFolder.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.フォルダ状態区分, Me.フォルダ状態表示, Me.フォルダパス})
        Me.dgvMusicFolder.DataSource = Me.bindMusicFolder
        Me.dgvMusicFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMusicFolder.Location = New System.Drawing.Point(3, 3)
        Me.dgvMusicFolder.Name = "dgvMusicFolder"
        Me.dgvMusicFolder.RowTemplate.Height = 21
        Me.dgvMusicFolder.Size = New System.Drawing.Size(512, 249)
        Me.dgvMusicFolder.TabIndex = 1
        '
        'bindMusicFolder
        '
        Me.bindMusicFolder.DataSource = GetType(Repository.ET_ミュージックフォルダ)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btn保存, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btn追加, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnキャンセル, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btn削除, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(518, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(100, 255)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'btn保存
        '
        Me.btn保存.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn保存.Location = New System.Drawing.Point(3, 201)
        Me.btn保存.Name = "btn保存"
        Me.btn保存.Size = New System.Drawing.Size(94, 23)
        Me.btn保存.TabIndex = 4
        Me.btn保存.Text = "保存"
        Me.btn保存.UseVisualStyleBackColor = True
        '
        'btn追加
        '
        Me.btn追加.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn追加.Location = New System.Drawing.Point(3, 3)
        Me.btn追加.Name = "btn追加"
        Me.btn追加.Size = New System.Drawing.Size(94, 23)
        Me.btn追加.TabIndex = 2
        Me.btn追加.Text = "追加"
        Me.btn追加.UseVisualStyleBackColor = True
        '
        'btnキャンセル
        '
        Me.btnキャンセル.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnキャンセル.Location = New System.Drawing.Point(3, 230)
        Me.btnキャンセル.Name = "btnキャンセル"
        Me.btnキャンセル.Size = New System.Drawing.Size(94, 22)
        Me.btnキャンセル.TabIndex = 5
        Me.btnキャンセル.Text = "キャンセル"
        Me.btnキャンセル.UseVisualStyleBackColor = True
        '
        'btn削除
        '
        Me.btn削除.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn削除.Location = New System.Drawing.Point(3, 32)
        Me.btn削除.Name = "btn削除"
        Me.btn削除.Size = New System.Drawing.Size(94, 23)
        Me.btn削除.TabIndex = 3
        Me.btn削除.Text = "削除"
        Me.btn削除.UseVisualStyleBackColor = True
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
        Me.TableLayoutPanelBaseCol.Size = New System.Drawing.Size(624, 314)
        Me.TableLayoutPanelBaseCol.TabIndex = 5
        '
        'フォルダ状態区分
        '
        Me.フォルダ状態区分.DataPropertyName = "フォルダ状態区分"
        Me.フォルダ状態区分.HeaderText = "フォルダ状態区分"
        Me.フォルダ状態区分.Name = "フォルダ状態区分"
        '
        'フォルダ状態表示
        '
        Me.フォルダ状態表示.DataPropertyName = "フォルダ状態表示"
        Me.フォルダ状態表示.HeaderText = "フォルダ状態表示"
        Me.フォルダ状態表示.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.フォルダ状態表示.Name = "フォルダ状態表示"
        '
        'フォルダパス
        '
        Me.フォルダパス.DataPropertyName = "フォルダパス"
        Me.フォルダパス.HeaderText = "フォルダパス"
        Me.フォルダパス.Name = "フォルダパス"
        '
        'F0002ミュージックフォルダ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 314)
        Me.Controls.Add(Me.TableLayoutPanelBaseCol)
        Me.Name = "F0002ミュージックフォルダ"
        Me.Text = "MusicPlayerMedley - ミュージックフォルダ管理"
        Me.TableLayoutPanelRow.ResumeLayout(False)
        Me.TableLayoutPanelRow.PerformLayout()
        Me.pnlステータス.ResumeLayout(False)
        Me.TableLayoutPanelStatusBar.ResumeLayout(False)
        Me.TableLayoutPanelStatusBar.PerformLayout()
        Me.TableLayoutPanelフォルダ設定.ResumeLayout(False)
        CType(Me.dgvMusicFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bindMusicFolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanelBaseCol.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanelRow As TableLayoutPanel
    Friend WithEvents pnlステータス As Panel
    Friend WithEvents TableLayoutPanelStatusBar As TableLayoutPanel
    Friend WithEvents lblクイックヒント As UserControl.UC_Label
    Friend WithEvents lbl件数_MusicList As UserControl.UC_Label
    Friend WithEvents TableLayoutPanelBaseCol As TableLayoutPanel
    Friend WithEvents TableLayoutPanelフォルダ設定 As TableLayoutPanel
    Friend WithEvents dgvMusicFolder As UserControl.UC_DataGridView
    Friend WithEvents lblタイトル As UserControl.UC_Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btn削除 As Button
    Friend WithEvents btn追加 As Button
    Friend WithEvents btnキャンセル As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents bindMusicFolder As BindingSource
    Friend WithEvents btn保存 As Button
    Friend WithEvents 未使用DataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents フォルダ存在区分DataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents フォルダ状態区分 As DataGridViewTextBoxColumn
    Friend WithEvents フォルダ状態表示 As DataGridViewImageColumn
    Friend WithEvents フォルダパス As DataGridViewTextBoxColumn
End Class
