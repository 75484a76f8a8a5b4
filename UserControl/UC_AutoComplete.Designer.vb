<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UC_AutoComplete
    Inherits System.Windows.Forms.Form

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UC_AutoComplete))
        Me.dgvAutoComplete = New UserControl.UC_DataGridView()
        Me.bindAutoComplete = New System.Windows.Forms.BindingSource(Me.components)
        Me.コントロールID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.内容 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ドラッグアンドドロップ = New UserControl.UC_DataGridViewDragDropImageColumn()
        Me.削除 = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.順序 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.選択回数 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvAutoComplete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bindAutoComplete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvAutoComplete
        '
        Me.dgvAutoComplete.AllowDragRowsDragDropImageColomn = False
        Me.dgvAutoComplete.AllowDragRowsMulti = True
        Me.dgvAutoComplete.AllowDropAnotherGrid = False
        Me.dgvAutoComplete.AllowDropAnotherGrid_DropedMyRowMode = UserControl.UC_DataGridView.DropAnotherGrid_DropedMyRowMode.Copy
        Me.dgvAutoComplete.AllowUserToOrderRows = False
        Me.dgvAutoComplete.AutoGenerateColumns = False
        Me.dgvAutoComplete.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvAutoComplete.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.コントロールID, Me.内容, Me.ドラッグアンドドロップ, Me.削除, Me.順序, Me.選択回数})
        Me.dgvAutoComplete.DataSource = Me.bindAutoComplete
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Yu Gothic UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAutoComplete.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvAutoComplete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAutoComplete.DragDataFormats = CType(resources.GetObject("dgvAutoComplete.DragDataFormats"), System.Collections.Generic.List(Of String))
        Me.dgvAutoComplete.Drag元ColIndex = 0
        Me.dgvAutoComplete.Drag元DataGridView = Nothing
        Me.dgvAutoComplete.Drag元Files = Nothing
        Me.dgvAutoComplete.Drag元Row = Nothing
        Me.dgvAutoComplete.Drag元RowIndex = 0
        Me.dgvAutoComplete.Drag元Row複数 = Nothing
        Me.dgvAutoComplete.Drop先HitTest = Nothing
        Me.dgvAutoComplete.Drop先Mousepoint = New System.Drawing.Point(0, 0)
        Me.dgvAutoComplete.Drop先RowIndex = 0
        Me.dgvAutoComplete.Location = New System.Drawing.Point(0, 0)
        Me.dgvAutoComplete.MousePointClient = New System.Drawing.Point(0, 0)
        Me.dgvAutoComplete.MousePointHitTest = Nothing
        Me.dgvAutoComplete.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.dgvAutoComplete.Name = "dgvAutoComplete"
        Me.dgvAutoComplete.RowTemplate.Height = 21
        Me.dgvAutoComplete.Size = New System.Drawing.Size(457, 231)
        Me.dgvAutoComplete.TabIndex = 0
        Me.dgvAutoComplete.TimerSearch_キー入力検索 = Nothing
        Me.dgvAutoComplete.イベント中断 = False
        Me.dgvAutoComplete.行選択_先頭行To最終行 = False
        Me.dgvAutoComplete.行選択_最終行To先頭行 = False
        '
        'bindAutoComplete
        '
        Me.bindAutoComplete.DataSource = GetType(UserControl.ET_AutoComplete)
        '
        'コントロールID
        '
        Me.コントロールID.DataPropertyName = "コントロールID"
        Me.コントロールID.HeaderText = "コントロールID"
        Me.コントロールID.Name = "コントロールID"
        Me.コントロールID.ReadOnly = True
        '
        '内容
        '
        Me.内容.DataPropertyName = "内容"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.内容.DefaultCellStyle = DataGridViewCellStyle2
        Me.内容.HeaderText = "内容"
        Me.内容.Name = "内容"
        Me.内容.ReadOnly = True
        '
        'ドラッグアンドドロップ
        '
        Me.ドラッグアンドドロップ.DataPropertyName = "ドラッグアンドドロップ"
        Me.ドラッグアンドドロップ.HeaderText = "ドラッグアンドドロップ"
        Me.ドラッグアンドドロップ.Image = CType(resources.GetObject("ドラッグアンドドロップ.Image"), System.Drawing.Image)
        Me.ドラッグアンドドロップ.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.ドラッグアンドドロップ.Name = "ドラッグアンドドロップ"
        '
        '削除
        '
        Me.削除.DataPropertyName = "削除"
        Me.削除.HeaderText = "削除"
        Me.削除.Name = "削除"
        Me.削除.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.削除.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        '順序
        '
        Me.順序.DataPropertyName = "順序"
        Me.順序.HeaderText = "順序"
        Me.順序.Name = "順序"
        Me.順序.Visible = False
        '
        '選択回数
        '
        Me.選択回数.DataPropertyName = "選択回数"
        Me.選択回数.HeaderText = "選択回数"
        Me.選択回数.Name = "選択回数"
        Me.選択回数.Visible = False
        '
        'UC_AutoComplete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(457, 231)
        Me.Controls.Add(Me.dgvAutoComplete)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "UC_AutoComplete"
        Me.TopMost = True
        CType(Me.dgvAutoComplete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bindAutoComplete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvAutoComplete As UserControl.UC_DataGridView
    Friend WithEvents bindAutoComplete As BindingSource
    Friend WithEvents コントロール名 As DataGridViewTextBoxColumn
    Friend WithEvents コントロールID As DataGridViewTextBoxColumn
    Friend WithEvents 内容 As DataGridViewTextBoxColumn
    Friend WithEvents ドラッグアンドドロップ As UC_DataGridViewDragDropImageColumn
    Friend WithEvents 削除 As DataGridViewLinkColumn
    Friend WithEvents 順序 As DataGridViewTextBoxColumn
    Friend WithEvents 選択回数 As DataGridViewTextBoxColumn
End Class
