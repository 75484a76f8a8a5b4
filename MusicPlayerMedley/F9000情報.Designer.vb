<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class F9000情報
    Inherits UserControl.UC_Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F9000情報))
        Me.bindMusicFolder = New System.Windows.Forms.BindingSource(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanelBaseCol = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelRow = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlステータス = New System.Windows.Forms.Panel()
        Me.TableLayoutPanelStatusBar = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblクイックヒント = New UserControl.UC_Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblReadMe = New UserControl.UC_Label()
        Me.lnkReadMe = New System.Windows.Forms.LinkLabel()
        Me.UC_PictureBox2 = New UserControl.UC_PictureBox()
        Me.UC_PictureBox3 = New UserControl.UC_PictureBox()
        Me.picベクターサイト = New UserControl.UC_PictureBox()
        Me.lnkベクターサイト = New System.Windows.Forms.LinkLabel()
        Me.lblダウンロードはこちらから = New UserControl.UC_Label()
        Me.lnk公式サイト = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ApplicationTitle = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        CType(Me.bindMusicFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelBaseCol.SuspendLayout()
        Me.TableLayoutPanelRow.SuspendLayout()
        Me.pnlステータス.SuspendLayout()
        Me.TableLayoutPanelStatusBar.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.UC_PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UC_PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picベクターサイト, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanelBaseCol.Size = New System.Drawing.Size(624, 427)
        Me.TableLayoutPanelBaseCol.TabIndex = 6
        '
        'TableLayoutPanelRow
        '
        Me.TableLayoutPanelRow.ColumnCount = 1
        Me.TableLayoutPanelRow.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRow.Controls.Add(Me.pnlステータス, 0, 1)
        Me.TableLayoutPanelRow.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanelRow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelRow.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelRow.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelRow.Name = "TableLayoutPanelRow"
        Me.TableLayoutPanelRow.RowCount = 2
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanelRow.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelRow.Size = New System.Drawing.Size(624, 427)
        Me.TableLayoutPanelRow.TabIndex = 5
        '
        'pnlステータス
        '
        Me.pnlステータス.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlステータス.Controls.Add(Me.TableLayoutPanelStatusBar)
        Me.pnlステータス.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlステータス.Location = New System.Drawing.Point(0, 396)
        Me.pnlステータス.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlステータス.Name = "pnlステータス"
        Me.pnlステータス.Size = New System.Drawing.Size(624, 31)
        Me.pnlステータス.TabIndex = 7
        '
        'TableLayoutPanelStatusBar
        '
        Me.TableLayoutPanelStatusBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.TableLayoutPanelStatusBar.ColumnCount = 3
        Me.TableLayoutPanelStatusBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelStatusBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 99.0!))
        Me.TableLayoutPanelStatusBar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 99.0!))
        Me.TableLayoutPanelStatusBar.Controls.Add(Me.btnOK, 2, 0)
        Me.TableLayoutPanelStatusBar.Controls.Add(Me.lblクイックヒント, 0, 0)
        Me.TableLayoutPanelStatusBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelStatusBar.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelStatusBar.Name = "TableLayoutPanelStatusBar"
        Me.TableLayoutPanelStatusBar.RowCount = 1
        Me.TableLayoutPanelStatusBar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelStatusBar.Size = New System.Drawing.Size(622, 29)
        Me.TableLayoutPanelStatusBar.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOK.Location = New System.Drawing.Point(526, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(93, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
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
        Me.lblクイックヒント.Size = New System.Drawing.Size(418, 27)
        Me.lblクイックヒント.TabIndex = 1
        Me.lblクイックヒント.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = Global.MusicPlayerMedley.My.Resources.Resources.スプラッシュスクリーン_ver1_0_0_0半透明
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.lblReadMe)
        Me.Panel1.Controls.Add(Me.lnkReadMe)
        Me.Panel1.Controls.Add(Me.UC_PictureBox2)
        Me.Panel1.Controls.Add(Me.UC_PictureBox3)
        Me.Panel1.Controls.Add(Me.picベクターサイト)
        Me.Panel1.Controls.Add(Me.lnkベクターサイト)
        Me.Panel1.Controls.Add(Me.lblダウンロードはこちらから)
        Me.Panel1.Controls.Add(Me.lnk公式サイト)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ApplicationTitle)
        Me.Panel1.Controls.Add(Me.Version)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(624, 396)
        Me.Panel1.TabIndex = 8
        '
        'lblReadMe
        '
        Me.lblReadMe.BackColor = System.Drawing.Color.Transparent
        Me.lblReadMe.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lblReadMe.GradientBackColor1 = System.Drawing.Color.LightSteelBlue
        Me.lblReadMe.GradientBackColor2 = System.Drawing.Color.Transparent
        Me.lblReadMe.GradientEnabled = True
        Me.lblReadMe.GradientFrameColor = System.Drawing.Color.Transparent
        Me.lblReadMe.Location = New System.Drawing.Point(31, 235)
        Me.lblReadMe.Name = "lblReadMe"
        Me.lblReadMe.Size = New System.Drawing.Size(378, 20)
        Me.lblReadMe.TabIndex = 19
        Me.lblReadMe.Text = "ＲｅａｄＭｅ"
        Me.lblReadMe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkReadMe
        '
        Me.lnkReadMe.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkReadMe.AutoSize = True
        Me.lnkReadMe.BackColor = System.Drawing.Color.Transparent
        Me.lnkReadMe.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnkReadMe.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lnkReadMe.Location = New System.Drawing.Point(191, 258)
        Me.lnkReadMe.Name = "lnkReadMe"
        Me.lnkReadMe.Size = New System.Drawing.Size(379, 20)
        Me.lnkReadMe.TabIndex = 18
        Me.lnkReadMe.TabStop = True
        Me.lnkReadMe.Text = "更新履歴、動作環境、使い方、免責など"
        Me.lnkReadMe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UC_PictureBox2
        '
        Me.UC_PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.UC_PictureBox2.BackgroundImage = Global.MusicPlayerMedley.My.Resources.Resources.DPJ1
        Me.UC_PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UC_PictureBox2.BackgroundImageMouseDown = Nothing
        Me.UC_PictureBox2.BackgroundImageMouseLeave = Nothing
        Me.UC_PictureBox2.BackgroundImageMouseMove = Nothing
        Me.UC_PictureBox2.GradientBackColor1 = System.Drawing.Color.White
        Me.UC_PictureBox2.GradientBackColor2 = System.Drawing.Color.White
        Me.UC_PictureBox2.GradientEnabled = False
        Me.UC_PictureBox2.GradientFrameColor = System.Drawing.Color.Black
        Me.UC_PictureBox2.ImageMouseDown = Nothing
        Me.UC_PictureBox2.ImageMouseLeave = Nothing
        Me.UC_PictureBox2.ImageMouseMove = Nothing
        Me.UC_PictureBox2.Location = New System.Drawing.Point(423, 24)
        Me.UC_PictureBox2.Name = "UC_PictureBox2"
        Me.UC_PictureBox2.Size = New System.Drawing.Size(101, 106)
        Me.UC_PictureBox2.TabIndex = 16
        Me.UC_PictureBox2.TabStop = False
        '
        'UC_PictureBox3
        '
        Me.UC_PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.UC_PictureBox3.BackgroundImage = Global.MusicPlayerMedley.My.Resources.Resources.DPJ2
        Me.UC_PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UC_PictureBox3.BackgroundImageMouseDown = Nothing
        Me.UC_PictureBox3.BackgroundImageMouseLeave = Nothing
        Me.UC_PictureBox3.BackgroundImageMouseMove = Nothing
        Me.UC_PictureBox3.GradientBackColor1 = System.Drawing.Color.White
        Me.UC_PictureBox3.GradientBackColor2 = System.Drawing.Color.White
        Me.UC_PictureBox3.GradientEnabled = False
        Me.UC_PictureBox3.GradientFrameColor = System.Drawing.Color.Black
        Me.UC_PictureBox3.ImageMouseDown = Nothing
        Me.UC_PictureBox3.ImageMouseLeave = Nothing
        Me.UC_PictureBox3.ImageMouseMove = Nothing
        Me.UC_PictureBox3.Location = New System.Drawing.Point(508, 11)
        Me.UC_PictureBox3.Name = "UC_PictureBox3"
        Me.UC_PictureBox3.Size = New System.Drawing.Size(123, 119)
        Me.UC_PictureBox3.TabIndex = 17
        Me.UC_PictureBox3.TabStop = False
        '
        'picベクターサイト
        '
        Me.picベクターサイト.BackgroundImage = CType(resources.GetObject("picベクターサイト.BackgroundImage"), System.Drawing.Image)
        Me.picベクターサイト.BackgroundImageMouseDown = Nothing
        Me.picベクターサイト.BackgroundImageMouseLeave = Global.MusicPlayerMedley.My.Resources.Resources.vector_b01
        Me.picベクターサイト.BackgroundImageMouseMove = Global.MusicPlayerMedley.My.Resources.Resources.vector_b02
        Me.picベクターサイト.GradientBackColor1 = System.Drawing.Color.White
        Me.picベクターサイト.GradientBackColor2 = System.Drawing.Color.White
        Me.picベクターサイト.GradientEnabled = False
        Me.picベクターサイト.GradientFrameColor = System.Drawing.Color.Black
        Me.picベクターサイト.ImageMouseDown = Nothing
        Me.picベクターサイト.ImageMouseLeave = Nothing
        Me.picベクターサイト.ImageMouseMove = Nothing
        Me.picベクターサイト.Location = New System.Drawing.Point(424, 154)
        Me.picベクターサイト.Name = "picベクターサイト"
        Me.picベクターサイト.Size = New System.Drawing.Size(165, 65)
        Me.picベクターサイト.TabIndex = 15
        Me.picベクターサイト.TabStop = False
        '
        'lnkベクターサイト
        '
        Me.lnkベクターサイト.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnkベクターサイト.BackColor = System.Drawing.Color.Transparent
        Me.lnkベクターサイト.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnkベクターサイト.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lnkベクターサイト.Location = New System.Drawing.Point(31, 153)
        Me.lnkベクターサイト.Name = "lnkベクターサイト"
        Me.lnkベクターサイト.Size = New System.Drawing.Size(379, 20)
        Me.lnkベクターサイト.TabIndex = 14
        Me.lnkベクターサイト.TabStop = True
        Me.lnkベクターサイト.Text = "ベクターサイト：https://download.example/soft/medley.html"
        Me.lnkベクターサイト.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblダウンロードはこちらから
        '
        Me.lblダウンロードはこちらから.BackColor = System.Drawing.Color.Transparent
        Me.lblダウンロードはこちらから.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lblダウンロードはこちらから.GradientBackColor1 = System.Drawing.Color.LightSteelBlue
        Me.lblダウンロードはこちらから.GradientBackColor2 = System.Drawing.Color.Transparent
        Me.lblダウンロードはこちらから.GradientEnabled = True
        Me.lblダウンロードはこちらから.GradientFrameColor = System.Drawing.Color.Transparent
        Me.lblダウンロードはこちらから.Location = New System.Drawing.Point(31, 107)
        Me.lblダウンロードはこちらから.Name = "lblダウンロードはこちらから"
        Me.lblダウンロードはこちらから.Size = New System.Drawing.Size(378, 20)
        Me.lblダウンロードはこちらから.TabIndex = 13
        Me.lblダウンロードはこちらから.Text = "ダウンロードはこちらから"
        Me.lblダウンロードはこちらから.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnk公式サイト
        '
        Me.lnk公式サイト.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnk公式サイト.BackColor = System.Drawing.Color.Transparent
        Me.lnk公式サイト.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnk公式サイト.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        Me.lnk公式サイト.Location = New System.Drawing.Point(31, 130)
        Me.lnk公式サイト.Name = "lnk公式サイト"
        Me.lnk公式サイト.Size = New System.Drawing.Size(379, 20)
        Me.lnk公式サイト.TabIndex = 12
        Me.lnk公式サイト.TabStop = True
        Me.lnk公式サイト.Text = "公式サイト　：https://official.example/medley"
        Me.lnk公式サイト.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Century Gothic", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(220, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 53)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Medley"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ApplicationTitle
        '
        Me.ApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.ApplicationTitle.Font = New System.Drawing.Font("Century Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplicationTitle.Location = New System.Drawing.Point(28, 24)
        Me.ApplicationTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.ApplicationTitle.Name = "ApplicationTitle"
        Me.ApplicationTitle.Size = New System.Drawing.Size(208, 41)
        Me.ApplicationTitle.TabIndex = 9
        Me.ApplicationTitle.Text = "MusicPlayer"
        Me.ApplicationTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Version
        '
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.Location = New System.Drawing.Point(30, 67)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(379, 20)
        Me.Version.TabIndex = 10
        Me.Version.Text = "Version {0}.{1}.{2}.{3}"
        Me.Version.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'F9000情報
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 427)
        Me.Controls.Add(Me.TableLayoutPanelBaseCol)
        Me.Name = "F9000情報"
        Me.Text = "MusicPlayerMedley - 情報"
        CType(Me.bindMusicFolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelBaseCol.ResumeLayout(False)
        Me.TableLayoutPanelRow.ResumeLayout(False)
        Me.pnlステータス.ResumeLayout(False)
        Me.TableLayoutPanelStatusBar.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.UC_PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UC_PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picベクターサイト, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents bindMusicFolder As BindingSource
    Friend WithEvents 未使用DataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents フォルダ存在区分DataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanelBaseCol As TableLayoutPanel
    Friend WithEvents TableLayoutPanelRow As TableLayoutPanel
    Friend WithEvents pnlステータス As Panel
    Friend WithEvents TableLayoutPanelStatusBar As TableLayoutPanel
    Friend WithEvents btnOK As Button
    Friend WithEvents lblクイックヒント As UserControl.UC_Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents UC_PictureBox2 As UserControl.UC_PictureBox
    Friend WithEvents UC_PictureBox3 As UserControl.UC_PictureBox
    Friend WithEvents picベクターサイト As UserControl.UC_PictureBox
    Friend WithEvents lnkベクターサイト As LinkLabel
    Friend WithEvents lblダウンロードはこちらから As UserControl.UC_Label
    Friend WithEvents lnk公式サイト As LinkLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents ApplicationTitle As Label
    Friend WithEvents Version As Label
    Friend WithEvents lblReadMe As UserControl.UC_Label
    Friend WithEvents lnkReadMe As LinkLabel
End Class
