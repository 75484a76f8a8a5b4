<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F0000スプラッシュスクリーン
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMain = New UserControl.UC_Panel()
        Me.lnk公式サイト = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ApplicationTitle = New System.Windows.Forms.Label()
        Me.Copyright = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.Message = New UserControl.UC_Label()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackgroundImage = Global.MusicPlayerMedley.My.Resources.Resources.スプラッシュスクリーン_ver1_0_0_0
        Me.pnlMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlMain.BorderColor = System.Drawing.Color.Black
        Me.pnlMain.Controls.Add(Me.lnk公式サイト)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.ApplicationTitle)
        Me.pnlMain.Controls.Add(Me.Copyright)
        Me.pnlMain.Controls.Add(Me.Version)
        Me.pnlMain.Controls.Add(Me.Message)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(779, 480)
        Me.pnlMain.TabIndex = 3
        '
        'lnk公式サイト
        '
        Me.lnk公式サイト.ActiveLinkColor = System.Drawing.Color.Blue
        Me.lnk公式サイト.AutoSize = True
        Me.lnk公式サイト.BackColor = System.Drawing.Color.Transparent
        Me.lnk公式サイト.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnk公式サイト.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lnk公式サイト.Location = New System.Drawing.Point(624, 106)
        Me.lnk公式サイト.Name = "lnk公式サイト"
        Me.lnk公式サイト.Size = New System.Drawing.Size(401, 20)
        Me.lnk公式サイト.TabIndex = 9
        Me.lnk公式サイト.TabStop = True
        Me.lnk公式サイト.Text = "公式サイト"
        Me.lnk公式サイト.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Century Gothic", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(496, 30)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 53)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Medley"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ApplicationTitle
        '
        Me.ApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.ApplicationTitle.Font = New System.Drawing.Font("Century Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplicationTitle.Location = New System.Drawing.Point(304, 43)
        Me.ApplicationTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.ApplicationTitle.Name = "ApplicationTitle"
        Me.ApplicationTitle.Size = New System.Drawing.Size(208, 41)
        Me.ApplicationTitle.TabIndex = 4
        Me.ApplicationTitle.Text = "MusicPlayer"
        Me.ApplicationTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Copyright
        '
        Me.Copyright.BackColor = System.Drawing.Color.Transparent
        Me.Copyright.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Copyright.Location = New System.Drawing.Point(366, 454)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(401, 17)
        Me.Copyright.TabIndex = 6
        Me.Copyright.Text = "著作権"
        Me.Copyright.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Version
        '
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.Location = New System.Drawing.Point(285, 86)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(401, 20)
        Me.Version.TabIndex = 5
        Me.Version.Text = "Version {0}.{1}.{2}.{3}"
        Me.Version.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Message
        '
        Me.Message.BackColor = System.Drawing.Color.Transparent
        Me.Message.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message.GradientBackColor1 = System.Drawing.Color.Transparent
        Me.Message.GradientBackColor2 = System.Drawing.Color.Transparent
        Me.Message.GradientEnabled = False
        Me.Message.GradientFrameColor = System.Drawing.Color.Black
        Me.Message.Location = New System.Drawing.Point(366, 433)
        Me.Message.Name = "Message"
        Me.Message.Size = New System.Drawing.Size(401, 21)
        Me.Message.TabIndex = 7
        Me.Message.Text = "読込中..."
        Me.Message.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'F0000スプラッシュスクリーン
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(779, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F0000スプラッシュスクリーン"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As UserControl.UC_Panel
    Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents Message As UserControl.UC_Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnk公式サイト As System.Windows.Forms.LinkLabel

End Class
