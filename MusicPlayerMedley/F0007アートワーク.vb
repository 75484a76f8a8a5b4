' Shows the artwork stored for the tracks selected in the main form's music list in dgvArtWork,
' and manages the tooltips and context menus around that grid. The constructor opens one
' DA_SQLServer connection and hands the same instance to all three repositories before Init_初期化処理
' builds the combo, the grid, the database data, the menus and the medley settings grid. Each
' visibility change syncs the main form's menu check and then, through SetData_機能解除フラグ_アートワーク保存機能,
' recomputes the save-unlock flag, rebuilds the grid, refreshes the tooltips and toggles the
' delete and performance menu items. Paint re-feeds the grid from the music list selection while
' the dock is visible. Option Compare Text makes every = string comparison and Select Case on
' column names here case-insensitive.
Option Compare Text


Imports WeifenLuo.WinFormsUI.Docking
Imports UserControl

Imports WK.Libraries.BetterFolderBrowserNS
Imports DataAccess
Imports Repository
Imports SystemCommon

Imports System.IO
Imports System.Text

Partial Public Class F0007アートワーク
    Inherits UC_Form

    ''' <summary>
    ''' Single connection object for the form; the constructor opens it and assigns it to every
    ''' repository, so all table access from this form goes through one connection.
    ''' </summary>
    Dim DA_SQLServer As New DA_SQLServer

    Private T_アートワーク As New RP_T_アートワーク
    Private T_FileTagArtWorks As New RP_T_FileTagArtWorks
    Public M_グリッド列設定 As New RP_M_グリッド列設定

    ''' <summary>
    ''' Backing field for the グリッド選択行キー property; because it starts as an empty dictionary, the
    ''' getter returns Nothing only if a caller assigns Nothing through the setter.
    ''' </summary>
    Private _グリッド選択行キー As Dictionary(Of String, String) = New Dictionary(Of String, String)

    Public DgvSettingMusicMedley As New UC_DataGridViewPopUp

    ''' <summary>
    ''' Starts with a Nothing argument; Init_FormContextMenuStrip_速度設定 replaces it through the
    ''' FormContextMenuStripContents_Popupアートワーク property, but only on the call where the matching
    ''' strip is still Nothing.
    ''' </summary>
    Private _FormContextMenuStripContents_Popupアートワーク As New UC_FormContextMenuStripContents(Nothing)

    ''' <summary>
    ''' SetData_ToolTip rebuilds this list with two entries when tooltips are on: index 0 for
    ''' picヘルプ_メドレー設定 and index 1 for lblTitle_アートワーク表示上限数.
    ''' </summary>
    Public UC_ToolTip1 As New List(Of UC_ToolTip)
    ''' <summary>
    ''' Shared buffer for all tooltip text in SetData_ToolTip; each block calls Clear first, so text
    ''' never carries over from one control or column to the next.
    ''' </summary>
    Private strToolTip1 As New StringBuilder
    ''' <summary>
    ''' Computed in SetData_機能解除フラグ_アートワーク保存機能; it decides whether the delete and performance menu
    ''' items are visible and whether the artwork column tooltip gets any text.
    ''' </summary>
    Public bln機能解除フラグ_アートワーク保存機能 As Boolean = False

    'ドラッグ＆ドロップ用変数
    Dim lstSelectedRows As New List(Of Integer)
    Dim lstSelectedRows前回 As New List(Of Integer)
    Public lblDgvSettingMusicMedley_CtrlRowTop1 As New UC_Label

    Public btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル As New UC_Button
    Public btnDgvSettingMusicMedley_CtrlRowTop1_設定 As New UC_Button
    Public lstDataGridViewSetColClone As New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)

    Private chkConvPictureBox As New UC_PictureBox
    ''' <summary>
    ''' Starts at -1, which is never a valid DataGridView row index.
    ''' </summary>
    Private intDrag元RowIndex As Integer = -1

    Property MainForm() As F0001ミュージックメイン
        Get
            Return _MainForm
        End Get
        Set(ByVal value As F0001ミュージックメイン)
            _MainForm = value
        End Set
    End Property

    Property FileTag() As TagLib.File
        Get
            Return _FileTag
        End Get
        Set(ByVal value As TagLib.File)
            _FileTag = value
        End Set
    End Property

    Property グリッド選択行キー() As Dictionary(Of String, String)
        Get
            Return _グリッド選択行キー
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            _グリッド選択行キー = value
        End Set
    End Property


    Property FormContextMenuStrip通知メッセージ() As UC_FormContextMenuStrip
        Get
            Return _FormContextMenuStrip通知メッセージ
        End Get
        Set(ByVal value As UC_FormContextMenuStrip)
            _FormContextMenuStrip通知メッセージ = value
        End Set
    End Property
    Property FormContextMenuStripContents通知メッセージ() As UC_FormContextMenuStripContents
        Get
            Return _FormContextMenuStripContents通知メッセージ
        End Get
        Set(ByVal value As UC_FormContextMenuStripContents)
            _FormContextMenuStripContents通知メッセージ = value
        End Set
    End Property

    Property FormContextMenuStrip_Popupアートワーク() As UC_FormContextMenuStrip
        Get
            Return _FormContextMenuStrip_Popupアートワーク
        End Get
        Set(ByVal value As UC_FormContextMenuStrip)
            _FormContextMenuStrip_Popupアートワーク = value
        End Set
    End Property
    Property FormContextMenuStripContents_Popupアートワーク As UC_FormContextMenuStripContents
        Get
            Return _FormContextMenuStripContents_Popupアートワーク
        End Get
        Set(value As UC_FormContextMenuStripContents)
            _FormContextMenuStripContents_Popupアートワーク = value
        End Set
    End Property


    ''' <summary>
    ''' DirectCast requires frm to be an F0001ミュージックメイン; any other IDockContent throws
    ''' InvalidCastException here.
    ''' </summary>
    Public Sub New(ByVal frm As IDockContent)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Me.MainForm = DirectCast(frm, F0001ミュージックメイン)
        ' ChrW(&H3000) is the ideographic space. SetData_ToolTip trims it away again with Trim
        ' when it builds the tooltip title.
        Me.Text = "アートワーク  " & ChrW(&H3000)

        Me.DA_SQLServer.パラメータ_接続文字列 = Nothing
        Me.DA_SQLServer.DBConnectionOpen()

        ' The repositories must receive the opened connection before Init_初期化処理, because that
        ' routine calls SetData_アートワークリスト_データベース.
        Me.T_アートワーク.DA_SQLServer = Me.DA_SQLServer
        Me.T_FileTagArtWorks.DA_SQLServer = Me.DA_SQLServer
        Me.M_グリッド列設定.DA_SQLServer = Me.DA_SQLServer

        Init_初期化処理()

    End Sub

    Private Sub F0007アートワーク_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' IsHidden comes from the docking content, so the main form's menu check follows the dock
    ''' state. The flag and tooltips are also recomputed on every show or hide, which picks up
    ''' option changes made since the last one.
    ''' </summary>
    Private Sub F0007アートワーク_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.IsHidden = True Then
            Me.MainForm.tsmi表示_アートワーク.Checked = False
        Else
            Me.MainForm.tsmi表示_アートワーク.Checked = True
        End If

        'データ設定
        SetData_機能解除フラグ_アートワーク保存機能()

        'メドレー設定状況パネル
        Show_メドレー設定パネル()

    End Sub
    ''' <summary>
    ''' Resolves the unlock flag in priority order. A file named MusicFileSave in the current
    ''' directory forces True, and File.Exists is False for a directory of that name. Otherwise the
    ''' flag is True only when the stored option value equals the text of the settings form's "use"
    ''' radio button.
    ''' </summary>
    Public Sub SetData_機能解除フラグ_アートワーク保存機能()

        Dim lstオプション = MainForm.lstオプション
        ' Both conditions are evaluated because And does not short-circuit. The item name is
        ' matched against the class's Title member, and under Option Compare Text both matches
        ' ignore case.
        Dim lstMD_M_オプション = lstオプション.Where(Function(w) w.項目名 = F0007アートワーク.Title _
                                                     And w.キー = "アートワーク登録機能").ToList
        ' FirstOrDefault yields Nothing when no option row matches.
        Dim strオプション = lstMD_M_オプション.Select(Function(s) s.値).FirstOrDefault
        If File.Exists(System.Environment.CurrentDirectory & "\MusicFileSave") Then
            Me.bln機能解除フラグ_アートワーク保存機能 = True
        Else
            If strオプション = MainForm.frm設定.rdoアートワークの登録機能_使用する.Text Then
                Me.bln機能解除フラグ_アートワーク保存機能 = True
            Else
                Me.bln機能解除フラグ_アートワーク保存機能 = False
            End If
        End If

        ' Runs before SetData_ToolTip because that routine looks up dgvArtWork columns by name to
        ' set their ToolTipText.
        SetGrid_アートワークリスト()

        ' Tooltips are turned on or off to match the main form's help menu check.
        SetData_ToolTip(Me.MainForm.tsmiヘルプ_ツールチップ表示.Checked)


        ' The four menu items always share one visibility state, so the delete entry and its
        ' separator never appear without each other.
        If Me.bln機能解除フラグ_アートワーク保存機能 = False Then
            Me.ToolStripSeparatorアートワーク削除.Visible = False
            Me.tsmiアートワーク削除.Visible = False
            Me.ToolStripSeparator表示パフォーマンス設定.Visible = False
            Me.tsmi表示パフォーマンス設定.Visible = False
        Else
            Me.ToolStripSeparatorアートワーク削除.Visible = True
            Me.tsmiアートワーク削除.Visible = True
            Me.ToolStripSeparator表示パフォーマンス設定.Visible = True
            Me.tsmi表示パフォーマンス設定.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Fires on every repaint, so while frmDockアートワーク is visible the artwork list is rebuilt from
    ''' the music list's current DataSource and SelectedRows each time the form is drawn.
    ''' </summary>
    Private Sub F0007アートワーク_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        If MainForm.frmDockアートワーク.Visible Then
            Dim lstMusicList = Me.MainForm.frmDockミュージックリスト.dgvMusicList.DataSource
            Dim rows = Me.MainForm.frmDockミュージックリスト.dgvMusicList.SelectedRows
            SetData_アートワークリスト_From_MusicList(lstMusicList, rows)          'ミュージックリストより表示
        End If
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: the art-type combo, the grid layout, the database rows, the
    ''' context menus, then the medley settings grid layout and its data.
    ''' </summary>
    Private Sub Init_初期化処理()
        Me.lblアクティブリスト.Text = ""
        Me.lblアクティブリスト.GradientEnabled = True
        Me.lblアクティブリスト.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal


        SetCombo_tscmbデフォルト値設定_追加ボタン押下時_アートタイプ()

        SetGrid_アートワークリスト()

        SetData_アートワークリスト_データベース()

        Init_FormContextMenuStrip()

        SetGrid_DgvSettingMusicMedley()

        SetData_DgvSettingMusicMedley()
    End Sub

    Public Sub Init_FormContextMenuStrip()
        Init_FormContextMenuStrip_通知メッセージ()

        Init_FormContextMenuStrip_速度設定()

    End Sub

    ''' <summary>
    ''' The IsNothing guard means the strip and its contents are built only once; later calls leave
    ''' the existing pair untouched.
    ''' </summary>
    Public Sub Init_FormContextMenuStrip_通知メッセージ()

        If IsNothing(FormContextMenuStrip通知メッセージ) Then

            FormContextMenuStrip通知メッセージ = Nothing
            FormContextMenuStrip通知メッセージ = New UC_FormContextMenuStrip
            ' The notification strip is anchored to dgvArtWork as its calling control.
            FormContextMenuStrip通知メッセージ.呼出元コントロール = Me.dgvArtWork

            FormContextMenuStripContents通知メッセージ = Nothing
            FormContextMenuStripContents通知メッセージ = New UC_FormContextMenuStripContents(FormContextMenuStrip通知メッセージ)
            FormContextMenuStripContents通知メッセージ.AddControls_通知メッセージ()

        End If

    End Sub

    ''' <summary>
    ''' Same build-once guard as the notification menu, applied here to the artwork popup strip and
    ''' its contents.
    ''' </summary>
    Public Sub Init_FormContextMenuStrip_速度設定()

        If IsNothing(FormContextMenuStrip_Popupアートワーク) Then

            FormContextMenuStrip_Popupアートワーク = Nothing
            FormContextMenuStrip_Popupアートワーク = New UC_FormContextMenuStrip

            FormContextMenuStrip_Popupアートワーク.呼出元コントロール = Me.dgvArtWork

            FormContextMenuStripContents_Popupアートワーク = Nothing
            FormContextMenuStripContents_Popupアートワーク = New UC_FormContextMenuStripContents(FormContextMenuStrip_Popupアートワーク)

            Dim objBitmap As New Bitmap(1, 1)                   'ダミーBitmap
            ' The contents are created with a 1x1 bitmap, an empty string, a zero Size and a
            ' default Color.
            FormContextMenuStripContents_Popupアートワーク.AddControls_Popupアートワーク(objBitmap, "", New System.Drawing.Size(), New System.Drawing.Color())
        End If

    End Sub


    '表示メモ_Form上のフォーカスが移動されてないと動作適用されないため
    Private Sub ヘルプカーソル_MouseEnter(sender As Object, e As EventArgs) Handles picヘルプ_メドレー設定.MouseEnter, lblTitle_アートワーク表示上限数.MouseEnter
        ' Both handlers set the cursor on both controls whichever one raised the event, so
        ' hovering over either changes both.
        Me.picヘルプ_メドレー設定.Cursor = Cursors.Hand
        Me.lblTitle_アートワーク表示上限数.Cursor = Cursors.Hand
    End Sub
    Private Sub ヘルプカーソル_MouseLeave(sender As Object, e As EventArgs) Handles picヘルプ_メドレー設定.MouseLeave, lblTitle_アートワーク表示上限数.MouseLeave
        Me.picヘルプ_メドレー設定.Cursor = Cursors.Default
        Me.lblTitle_アートワーク表示上限数.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' When blnVisible is True, every existing tooltip is deactivated and disposed, and the list is
    ''' rebuilt with two new entries. When it is False and the list is not empty, entries 0 and 1
    ''' are detached and disposed, but the list keeps them until the next True call replaces it. In
    ''' both cases the grid column loop then sets or blanks the ToolTipText of each named column.
    ''' </summary>
    Public Sub SetData_ToolTip(Optional blnVisible As Boolean = False)      'アートワーク保存機能が機能解除の場合、ツールチップも無効にする

        If blnVisible Then
            Dim i As Integer = 0
            For Each tip As UC_ToolTip In Me.UC_ToolTip1
                tip.Active = False
                tip.RemoveAll()
                tip.Dispose()
            Next
            Me.UC_ToolTip1.Clear()
            Me.UC_ToolTip1 = New List(Of UC_ToolTip)
            Me.UC_ToolTip1.Add(New UC_ToolTip())
            ' With Me.Text set to "アートワーク" plus two spaces and U+3000, Trim removes all three,
            ' giving the title 「アートワーク」.
            Me.UC_ToolTip1(i).タイトル_Value = "「" & Me.Text.Trim & "」"
            Me.UC_ToolTip1(i).タイトル_Image = My.Resources.メドレー
            Me.UC_ToolTip1(i).タイトル_ImageAlign = UC_ToolTip.ImageAlignment.Left

            '0
            strToolTip1.Clear()
            strToolTip1.AppendLine("「ミュージックリスト」タブより選択した曲に登録されているアートワークが表示されます。")
            strToolTip1.AppendLine("")
            strToolTip1.AppendLine("◆選択アートワーク画像の一括出力")
            strToolTip1.AppendLine("　選択したアートワークの画像データを、ファイル出力します。")
            ' The output-folder label's current text is copied in when the tooltip is built, so a
            ' label change shows up only after the next rebuild.
            strToolTip1.AppendLine("　「" & Me.lblTitle_アート画像出力フォルダ.Text & "」の指定フォルダに保存されます。")
            strToolTip1.AppendLine("　※音楽ファイルに登録されているフォーマット(.jpg .png等)が自動判定して出力されます。")
            strToolTip1.AppendLine("　※出力ファイル名について")
            strToolTip1.AppendLine("　　{%音楽ファイル名%}({%Index%}).拡張子")
            strToolTip1.AppendLine("　　例)  アートNo.1の場合　あいうえおの歌.jpg ")
            strToolTip1.AppendLine("　　　　アートNo.2の場合　あいうえおの歌(1).jpg ")
            strToolTip1.AppendLine("　　　　アートNo.3の場合　あいうえおの歌(2).jpg ")
            strToolTip1.AppendLine("　　　　アートNo.4の場合　あいうえおの歌(3).jpg ")
            Me.UC_ToolTip1(i).内容01_Value = strToolTip1.ToString
            ' The cast to ToolTip calls the base SetToolTip; the same text is also stored in
            ' 内容01_Value for the custom tooltip.
            CType(Me.UC_ToolTip1(i), ToolTip).SetToolTip(Me.picヘルプ_メドレー設定, strToolTip1.ToString)

            '1
            i = i + 1
            Me.UC_ToolTip1.Add(New UC_ToolTip())
            strToolTip1.Clear()
            strToolTip1.AppendLine("◆選択アートワーク画像の一括出力")
            strToolTip1.AppendLine("　ミュージックリストの選択数が多い場合、すべての曲のアートワーク読込には処理時間を要すため、表示上限数を設定します。")
            strToolTip1.AppendLine("　　【参考例】 　100曲：1秒、　500曲：3秒、　1000曲：10秒　※「1曲=1アートワーク画像」の場合")
            strToolTip1.AppendLine("　処理時間を要しても、一度にすべてのミュージックリスト曲のアートワークを表示する必要があるときに、ご利用ください。")
            Me.UC_ToolTip1(i).内容01_Value = strToolTip1.ToString
            CType(Me.UC_ToolTip1(i), ToolTip).SetToolTip(Me.lblTitle_アートワーク表示上限数, strToolTip1.ToString)
            i = i + 1
        Else
            Dim i As Integer = 0
            If Me.UC_ToolTip1.Count > 0 Then
                CType(Me.UC_ToolTip1(i), ToolTip).OwnerDraw = False
                CType(Me.UC_ToolTip1(i), ToolTip).Active = False
                CType(Me.UC_ToolTip1(i), ToolTip).SetToolTip(Me.picヘルプ_メドレー設定, Nothing)
                CType(Me.UC_ToolTip1(i), ToolTip).RemoveAll()
                CType(Me.UC_ToolTip1(i), ToolTip).Dispose()
                i = i + 1
                CType(Me.UC_ToolTip1(i), ToolTip).OwnerDraw = False
                CType(Me.UC_ToolTip1(i), ToolTip).Active = False
                CType(Me.UC_ToolTip1(i), ToolTip).SetToolTip(Me.lblTitle_アートワーク表示上限数, Nothing)
                CType(Me.UC_ToolTip1(i), ToolTip).RemoveAll()
                CType(Me.UC_ToolTip1(i), ToolTip).Dispose()
                i = i + 1
                ' Forces a collection right after the tooltips are disposed.
                GC.Collect()    'メモリ解放 
            End If
        End If

        'ここからグリッドツールチップ
        For iCol As Integer = 0 To Me.dgvArtWork.ColumnCount - 1
            Select Case Me.dgvArtWork.Columns(iCol).Name
                Case "ドラッグアンドドロップ"
                    If blnVisible Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆ドラッグアンドドロップ")
                        strToolTip1.AppendLine("　アートワーク画像の、順序を入れ替えます。")
                        strToolTip1.AppendLine("　音楽ファイル内のアート画像の順序も、入れ替わって保存されます。")

                        Me.dgvArtWork.Columns(iCol).ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtWork.Columns(iCol).ToolTipText = ""
                    End If
                Case "アートID"
                    If blnVisible Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆アートワークの識別ID" & vbCrLf _
                                            & "　どのアートワークかを特定するための、IDになります。" & vbCrLf _
                                            & " 「１つのアートワーク」に「１つの識別ID」が付与されており、重複付与はされません。")

                        Me.dgvArtWork.Columns(iCol).ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtWork.Columns(iCol).ToolTipText = ""
                    End If
                Case "アート番号"
                    If blnVisible Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆アート番号")
                        strToolTip1.AppendLine("　音楽ファイルに登録されているアートワーク画像の順序。")

                        Me.dgvArtWork.Columns(iCol).ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtWork.Columns(iCol).ToolTipText = ""
                    End If

                ' Matches the column whose name equals the form's Title member. When the save flag
                ' is False the buffer stays cleared, so even with tooltips on this column's
                ' ToolTipText becomes an empty string.
                Case Title
                    If blnVisible Then
                        strToolTip1.Clear()

                        If bln機能解除フラグ_アートワーク保存機能 Then
                            strToolTip1.AppendLine("◆アートワーク")
                            strToolTip1.AppendLine("　下記方法で、アートワーク画像を追加できます。")
                            strToolTip1.AppendLine("　・右クリックより、ファイル選択ダイアログでの追加")
                            strToolTip1.AppendLine("　・ローカルの画像ファイルを、対象行にドラッグアンドドロップでの追加")
                        End If

                        Me.dgvArtWork.Columns(iCol).ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtWork.Columns(iCol).ToolTipText = ""
                    End If
                ' Static reference text listing art type codes 0 to 20 and 255; nothing in this
                ' file reads these codes.
                Case "アートタイプ"
                    If blnVisible Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆アートタイプ")
                        strToolTip1.AppendLine("ㅤアート画像の種類。当アプリでは使用していませんが、")
                        strToolTip1.AppendLine("ㅤ通常、音楽ファイル(mp3等)には、１つのアート画像毎にアートタイプが設定されています。")
                        strToolTip1.AppendLine("ㅤ一般の他アプリでは、Other、FrontCover、BackCover、の設定が多いようです。")
                        strToolTip1.AppendLine("ㅤそれぞれのタイプ種類は次のとおり。")
                        strToolTip1.AppendLine("ㅤ")
                        strToolTip1.AppendLine("ㅤㅤ0：Otherㅤㅤㅤㅤㅤㅤㅤ 画像は、他のいずれの指定されたもの以外のタイプです。")
                        strToolTip1.AppendLine("ㅤㅤ1：FileIconㅤㅤㅤㅤㅤㅤ 画像は、ファイルアイコンです。一般には、ブラウザで32x32のPNG画像が設定されます。")
                        strToolTip1.AppendLine("ㅤㅤ2：OtherFileIconㅤㅤㅤ   画像は、FileIconとは別のファイルアイコンです。")
                        strToolTip1.AppendLine("ㅤㅤ3：FrontCoverㅤㅤㅤㅤㅤ画像は、アルバムのカバー表面です。")
                        strToolTip1.AppendLine("ㅤㅤ4：BackCoverㅤㅤㅤㅤㅤ 画像は、アルバムのカバー裏面です。")
                        strToolTip1.AppendLine("ㅤㅤ5：LeafletPageㅤㅤㅤㅤ   画像は、アルバムを含むリーフレットページです。")
                        strToolTip1.AppendLine("ㅤㅤ6：Mediaㅤㅤㅤㅤㅤㅤㅤ画像は、アルバムまたはディスク自体の画像です。")
                        strToolTip1.AppendLine("ㅤㅤ7：LeadArtistㅤㅤㅤㅤㅤ  画像は、主演芸術家またはソリストです。")
                        strToolTip1.AppendLine("ㅤㅤ8：Artistㅤㅤㅤㅤㅤㅤㅤ  画像は、アーティストまたはパフォーマーです。")
                        strToolTip1.AppendLine("ㅤㅤ9：Conductorㅤㅤㅤㅤㅤ 画像は、指揮者です。")
                        strToolTip1.AppendLine("ㅤ  10：Bandㅤㅤㅤㅤㅤㅤㅤ  画像は、バンドまたはオーケストラです。")
                        strToolTip1.AppendLine("ㅤ  11：Composerㅤㅤㅤㅤㅤ 画像は、作曲家です。")
                        strToolTip1.AppendLine("ㅤ  12：Lyricistㅤㅤㅤㅤㅤㅤ   画像は、作詞家またはテキストライターのものです。")
                        strToolTip1.AppendLine("ㅤ  13：RecordingLocationㅤ  画像は、レコーディング場所またはスタジオのものです。")
                        strToolTip1.AppendLine("ㅤ  14：DuringRecordingㅤㅤ 画像は、トラックの録音中に撮影されたものです。")
                        strToolTip1.AppendLine("ㅤ  15：DuringPerformanceㅤ 画像は、トラックのパフォーマンス中に撮影されたものです。")
                        strToolTip1.AppendLine("ㅤ  16：MovieScreenCapture  画像は、映画のスクリーンからのキャプチャです。")
                        strToolTip1.AppendLine("ㅤ  17：ColoredFishㅤㅤㅤㅤ  画像は、ColoredFishです。")
                        strToolTip1.AppendLine("ㅤ  18：Illustrationㅤㅤㅤㅤ    画像は、トラックに関連するイラストです。")
                        strToolTip1.AppendLine("ㅤ  19：BandLogoㅤㅤㅤㅤㅤ画像は、バンドまたはパフォーマーのロゴが含まれています。")
                        strToolTip1.AppendLine("ㅤ  20：PublisherLogoㅤㅤㅤ 画像は、出版社またはレコード会社のロゴです。")
                        strToolTip1.AppendLine("ㅤ255：NotAPictureㅤㅤㅤㅤ これは画像ではなく、別のファイルタイプです。")
                        Me.dgvArtWork.Columns(iCol).ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtWork.Columns(iCol).ToolTipText = ""
                    End If
            End Select
        Next

    End Sub

End Class
