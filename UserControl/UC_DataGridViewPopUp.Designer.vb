<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_DataGridViewPopUp
    Inherits UC_FormContextMenuStrip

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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UC_DataGridViewPopUp))
        Me.pnlControlsContainerDgv = New UC_Panel()
        Me.tlpControlsContainerDgvRowBase = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpControlsContainerDgvCol = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvContainer = New UC_DataGridView()
        Me.pnlCtrlColLeft1 = New UC_Panel()
        Me.pnlCtrlColRight1 = New UC_Panel()
        Me.pnlCtrlRowTop1 = New UC_Panel()
        Me.pnlCtrlRowButtom1 = New UC_Panel()
        Me.pnlControlsContainerDgv.SuspendLayout()
        Me.tlpControlsContainerDgvRowBase.SuspendLayout()
        Me.tlpControlsContainerDgvCol.SuspendLayout()
        CType(Me.dgvContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControlsContainerDgv
        '
        Me.pnlControlsContainerDgv.BorderColor = System.Drawing.Color.DarkGray
        Me.pnlControlsContainerDgv.Controls.Add(Me.tlpControlsContainerDgvRowBase)
        Me.pnlControlsContainerDgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlControlsContainerDgv.Location = New System.Drawing.Point(0, 0)
        Me.pnlControlsContainerDgv.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlControlsContainerDgv.Name = "pnlControlsContainerDgv"
        Me.pnlControlsContainerDgv.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlControlsContainerDgv.Size = New System.Drawing.Size(511, 339)
        Me.pnlControlsContainerDgv.TabIndex = 1
        '
        'tlpControlsContainerDgvRowBase
        '
        Me.tlpControlsContainerDgvRowBase.BackColor = System.Drawing.Color.Transparent
        Me.tlpControlsContainerDgvRowBase.ColumnCount = 1
        Me.tlpControlsContainerDgvRowBase.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpControlsContainerDgvRowBase.Controls.Add(Me.tlpControlsContainerDgvCol, 0, 1)
        Me.tlpControlsContainerDgvRowBase.Controls.Add(Me.pnlCtrlRowTop1, 0, 0)
        Me.tlpControlsContainerDgvRowBase.Controls.Add(Me.pnlCtrlRowButtom1, 0, 2)
        Me.tlpControlsContainerDgvRowBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpControlsContainerDgvRowBase.Location = New System.Drawing.Point(1, 1)
        Me.tlpControlsContainerDgvRowBase.Name = "tlpControlsContainerDgvRowBase"
        Me.tlpControlsContainerDgvRowBase.RowCount = 3
        Me.tlpControlsContainerDgvRowBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpControlsContainerDgvRowBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpControlsContainerDgvRowBase.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpControlsContainerDgvRowBase.Size = New System.Drawing.Size(509, 337)
        Me.tlpControlsContainerDgvRowBase.TabIndex = 1
        '
        'tlpControlsContainerDgvCol
        '
        Me.tlpControlsContainerDgvCol.BackColor = System.Drawing.Color.Transparent
        Me.tlpControlsContainerDgvCol.ColumnCount = 3
        Me.tlpControlsContainerDgvCol.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpControlsContainerDgvCol.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpControlsContainerDgvCol.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpControlsContainerDgvCol.Controls.Add(Me.dgvContainer, 1, 0)
        Me.tlpControlsContainerDgvCol.Controls.Add(Me.pnlCtrlColLeft1, 0, 0)
        Me.tlpControlsContainerDgvCol.Controls.Add(Me.pnlCtrlColRight1, 2, 0)
        Me.tlpControlsContainerDgvCol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpControlsContainerDgvCol.Location = New System.Drawing.Point(0, 25)
        Me.tlpControlsContainerDgvCol.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpControlsContainerDgvCol.Name = "tlpControlsContainerDgvCol"
        Me.tlpControlsContainerDgvCol.RowCount = 1
        Me.tlpControlsContainerDgvCol.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpControlsContainerDgvCol.Size = New System.Drawing.Size(509, 287)
        Me.tlpControlsContainerDgvCol.TabIndex = 0
        '
        'dgvContainer
        '
        Me.dgvContainer.AllowDragRowsDragDropImageColomn = False
        Me.dgvContainer.AllowDragRowsMulti = True
        Me.dgvContainer.AllowDropAnotherGrid = False
        Me.dgvContainer.AllowDropAnotherGrid_DropedMyRowMode = UC_DataGridView.DropAnotherGrid_DropedMyRowMode.Copy
        Me.dgvContainer.AllowUserToOrderRows = False
        Me.dgvContainer.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvContainer.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvContainer.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.CornflowerBlue
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvContainer.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvContainer.DragDataFormats = CType(resources.GetObject("dgvContainer.DragDataFormats"), System.Collections.Generic.List(Of String))
        Me.dgvContainer.Drag元ColIndex = 0
        Me.dgvContainer.Drag元DataGridView = Nothing
        Me.dgvContainer.Drag元Files = Nothing
        Me.dgvContainer.Drag元Row = Nothing
        Me.dgvContainer.Drag元RowIndex = 0
        Me.dgvContainer.Drag元Row複数 = Nothing
        Me.dgvContainer.Drop先HitTest = Nothing
        Me.dgvContainer.Drop先Mousepoint = New System.Drawing.Point(0, 0)
        Me.dgvContainer.Drop先RowIndex = 0
        Me.dgvContainer.Location = New System.Drawing.Point(25, 0)
        Me.dgvContainer.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvContainer.MousePointClient = New System.Drawing.Point(0, 0)
        Me.dgvContainer.MousePointHitTest = Nothing
        Me.dgvContainer.MousePointScreen = New System.Drawing.Point(0, 0)
        Me.dgvContainer.Name = "dgvContainer"
        Me.dgvContainer.RowTemplate.Height = 21
        Me.dgvContainer.Size = New System.Drawing.Size(459, 287)
        Me.dgvContainer.TabIndex = 3
        Me.dgvContainer.TimerSearch_キー入力検索 = Nothing
        Me.dgvContainer.イベント中断 = False
        Me.dgvContainer.行選択_先頭行To最終行 = False
        Me.dgvContainer.行選択_最終行To先頭行 = False
        '
        'pnlCtrlColLeft1
        '
        Me.pnlCtrlColLeft1.BackColor = System.Drawing.Color.White
        Me.pnlCtrlColLeft1.BorderColor = System.Drawing.Color.Transparent
        Me.pnlCtrlColLeft1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCtrlColLeft1.Location = New System.Drawing.Point(0, 0)
        Me.pnlCtrlColLeft1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCtrlColLeft1.Name = "pnlCtrlColLeft1"
        Me.pnlCtrlColLeft1.Size = New System.Drawing.Size(25, 287)
        Me.pnlCtrlColLeft1.TabIndex = 1
        '
        'pnlCtrlColRight1
        '
        Me.pnlCtrlColRight1.BackColor = System.Drawing.Color.White
        Me.pnlCtrlColRight1.BorderColor = System.Drawing.Color.Transparent
        Me.pnlCtrlColRight1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCtrlColRight1.Location = New System.Drawing.Point(484, 0)
        Me.pnlCtrlColRight1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCtrlColRight1.Name = "pnlCtrlColRight1"
        Me.pnlCtrlColRight1.Size = New System.Drawing.Size(25, 287)
        Me.pnlCtrlColRight1.TabIndex = 1
        '
        'pnlCtrlRowTop1
        '
        Me.pnlCtrlRowTop1.BackColor = System.Drawing.Color.White
        Me.pnlCtrlRowTop1.BorderColor = System.Drawing.Color.Transparent
        Me.pnlCtrlRowTop1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCtrlRowTop1.Location = New System.Drawing.Point(0, 0)
        Me.pnlCtrlRowTop1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCtrlRowTop1.Name = "pnlCtrlRowTop1"
        Me.pnlCtrlRowTop1.Size = New System.Drawing.Size(509, 25)
        Me.pnlCtrlRowTop1.TabIndex = 1
        '
        'pnlCtrlRowButtom1
        '
        Me.pnlCtrlRowButtom1.BackColor = System.Drawing.Color.White
        Me.pnlCtrlRowButtom1.BorderColor = System.Drawing.Color.Transparent
        Me.pnlCtrlRowButtom1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCtrlRowButtom1.Location = New System.Drawing.Point(0, 312)
        Me.pnlCtrlRowButtom1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCtrlRowButtom1.Name = "pnlCtrlRowButtom1"
        Me.pnlCtrlRowButtom1.Size = New System.Drawing.Size(509, 25)
        Me.pnlCtrlRowButtom1.TabIndex = 1
        '
        'UC_DataGridViewPopUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(511, 339)
        Me.Controls.Add(Me.pnlControlsContainerDgv)
        Me.ControlsContainerVisble = True
        Me.Name = "UC_DataGridViewPopUp"
        Me.Controls.SetChildIndex(Me.pnlControlsContainerDgv, 0)
        Me.pnlControlsContainerDgv.ResumeLayout(False)
        Me.tlpControlsContainerDgvRowBase.ResumeLayout(False)
        Me.tlpControlsContainerDgvCol.ResumeLayout(False)
        CType(Me.dgvContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlControlsContainerDgv As UC_Panel
    Friend WithEvents tlpControlsContainerDgvRowBase As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpControlsContainerDgvCol As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvContainer As UC_DataGridView
    Friend WithEvents pnlCtrlColLeft1 As UC_Panel
    Friend WithEvents pnlCtrlColRight1 As UC_Panel
    Friend WithEvents pnlCtrlRowTop1 As UC_Panel
    Friend WithEvents pnlCtrlRowButtom1 As UC_Panel
End Class
