' Manages the "art medley" rows, each of which says which artwork to show from which start time
' while a track plays. The constructor opens one SQL Server connection and shares it with both
' repositories, then Init_初期化処理 fills the combo, sets up and binds the grid, and builds the
' context menus. Loaded rows go into a full backup list, lstArtMedleyAll, and a deep-copied
' display list, lstArtMedleySel, which is bound to dgvArtMedley. UpDate_アートメドレー設定 rewrites the
' table from the full list in one transaction. Option Compare Text makes string comparisons here,
' including the Select Case on column names, case-insensitive.
Option Compare Text
Imports gDGV = UserControl.G_DataGridView
Imports gRow = UserControl.G_DataGridViewRow
Imports DA = DataAccess
Imports ER = Repository.ET_グリッド設定_表示非表示ソート順
Imports SC = SystemCommon.CM_Utility
Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form

    ''' <summary>
    ''' A single connection object: the constructor hands it to both repositories, so they share the
    ''' connection and the transaction begun in UpDate_アートメドレー設定.
    ''' </summary>
    Private DA_SQLServer As New DA.DA_SQLServer
    Private T_アートメドレー As New Repository.RP_T_アートメドレー
    Private M_グリッド列設定 As New Repository.RP_M_グリッド列設定

    ''' <summary>
    ''' The popup artwork menu is Nothing until Init_FormContextMenuStrip_Popupアートワーク creates it;
    ''' that method uses the Nothing check to build it only once.
    ''' </summary>
    Public Property FormContextMenuStrip_Popupアートワーク As UserControl.UC_FormContextMenuStrip = Nothing
    ''' <summary>
    ''' Starts as a contents object with no owning menu, so the property is never Nothing.
    ''' Init_FormContextMenuStrip_Popupアートワーク replaces it with one owned by the real menu.
    ''' </summary>
    Public Property FormContextMenuStripContents_Popupアートワーク As UC_FormContextMenuStripContents = New UC_FormContextMenuStripContents(Nothing)

    ''' <summary>
    ''' The order matters: the connection is opened and given to the repositories before Init_初期化処理,
    ''' because that method reads the database through T_アートメドレー.Find.
    ''' </summary>
    Public Sub New(ByVal frm As WeifenLuo.WinFormsUI.Docking.IDockContent)

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MainForm = CType(frm, F0001ミュージックメイン)
        Me.Text = "アートメドレー設定" & "  　  " '前後の空気はﾀﾌﾞ文字ではなく半角ｽﾍﾟｰｽ！

        'データベースオープン
        Me.DA_SQLServer.パラメータ_接続文字列 = Nothing
        Me.DA_SQLServer.DBConnectionOpen()

        ' Both repositories must get the opened connection before any query runs; otherwise they
        ' would have no shared connection.
        T_アートメドレー.DA_SQLServer = Me.DA_SQLServer
        M_グリッド列設定.DA_SQLServer = Me.DA_SQLServer

        ' Runs last, after the connection is ready.
        Init_初期化処理()
    End Sub

    Private Sub F0008アートメドレー設定_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Private Sub F0008アートメドレー設定_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Keeps the main form's artwork menu check in step with whether this dock is hidden:
        ' hidden clears the check, shown sets it.
        Select Case Me.IsHidden = True
            Case True
                MainForm.tsmi表示_アートワーク.Checked = False
            Case Else
                MainForm.tsmi表示_アートワーク.Checked = True
        End Select

        ' Called on every visibility change, whether the dock was shown or hidden.
        Me.Show_メドレー設定パネル()
    End Sub

    Private Sub F0008アートメドレー設定_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Paint fires on every repaint. While the dock is visible, each repaint reloads the grid
        ' from the music list's bound data and its selected rows. The cast throws if the music
        ' list is bound to another list type.
        If MainForm.frmDockアートメドレー設定.Visible = True Then
            SetData_アートメドレーリスト_From_MusicList(CType(MainForm.frmDockミュージックリスト.dgvMusicList.DataSource, SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト)), MainForm.frmDockミュージックリスト.dgvMusicList.SelectedRows)
        End If
    End Sub

    ''' <summary>
    ''' The combo and grid layout are set before data is bound, so RowTemplate.Height and the column
    ''' settings are in place when rows are created. The menus come next, and the initial button
    ''' state is applied last.
    ''' </summary>
    Private Sub Init_初期化処理()
        lblアクティブリスト.Text = ""
        lblアクティブリスト.GradientEnabled = True
        lblアクティブリスト.GradientMode = Drawing2D.LinearGradientMode.ForwardDiagonal

        ' The combo is filled first, independent of the grid.
        SetCombo_cmbアートメドレー一括処理()
        SetGrid_アートメドレーリスト()
        ' Binds the data and then applies the saved column settings, which may override the layout
        ' set just before.
        SetData_アートメドレーリスト_データベース()

        Init_FormContextMenuStrip()

        SetGrid_DgvSettingMusicMedley()
        SetData_DgvSettingMusicMedley()
        SetGrid_Dgvアートワーク選択リスト()
        ' Calls the click handler directly with Nothing for sender and e to apply its setting at
        ' start-up, so that handler must not use either argument.
        btnDgvSettingMusicMedley_CtrlRowTop1_設定_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' 処理名：FormContextMenuStrip 初期化処理
    ''' 　機能：
    ''' 　引数：なし
    ''' 戻り値：なし
    ''' </summary>
    Public Sub Init_FormContextMenuStrip()
        ' The checkbox menu is built before the artwork popup. Both attach to dgvArtMedley.
        Init_FormContextMenuStrip_チェックボックス設定()
        Init_FormContextMenuStrip_Popupアートワーク()
    End Sub

    ''' <summary>
    ''' 処理名：FormContextMenuStrip（UC_FormContextMenuStrip）チェックボックス設定 初期化処理
    ''' 　機能：
    ''' 　引数：なし
    ''' 戻り値：なし
    ''' </summary>
    Public Sub Init_FormContextMenuStrip_チェックボックス設定()
        ' The Nothing guard makes repeat calls harmless: no second menu is created and
        ' ControlsClick is not handled twice.
        If IsNothing(FormContextMenuStripチェックボックス設定) = True Then
            FormContextMenuStripチェックボックス設定 = Nothing
            FormContextMenuStripチェックボックス設定 = New UserControl.UC_FormContextMenuStrip
            ' Ties the menu to the art medley grid as its caller control.
            FormContextMenuStripチェックボックス設定.呼出元コントロール = CType(dgvArtMedley, Control)
            FormContextMenuStripContentsチェックボックス設定 = Nothing
            FormContextMenuStripContentsチェックボックス設定 = New UC_FormContextMenuStripContents(FormContextMenuStripチェックボックス設定)
            FormContextMenuStripContentsチェックボックス設定.AddControls_チェックボックス設定()

            ' クリックイベント追加
            AddHandler FormContextMenuStripチェックボックス設定.ControlsClick, AddressOf ControlsClick_チェックボックス設定
        End If
    End Sub

    ''' <summary>
    ''' 処理名：FormContextMenuStrip Popupアートワーク 初期化処理
    ''' 　機能：
    ''' 　引数：なし
    ''' 戻り値：なし
    ''' </summary>
    Public Sub Init_FormContextMenuStrip_Popupアートワーク()
        ' Same once-only guard as the checkbox menu, so the popup is built on the first call only.
        If IsNothing(FormContextMenuStrip_Popupアートワーク) = True Then
            FormContextMenuStrip_Popupアートワーク = Nothing
            FormContextMenuStrip_Popupアートワーク = New UserControl.UC_FormContextMenuStrip
            FormContextMenuStrip_Popupアートワーク.呼出元コントロール = CType(dgvArtMedley, Control)
            FormContextMenuStripContents_Popupアートワーク = Nothing
            FormContextMenuStripContents_Popupアートワーク = New UC_FormContextMenuStripContents(FormContextMenuStrip_Popupアートワーク)
            ' Fills the popup with a 1x1 bitmap, empty text and Nothing for the other two
            ' arguments, so it starts with no real artwork.
            FormContextMenuStripContents_Popupアートワーク.AddControls_Popupアートワーク(New Bitmap(1, 1), "", Nothing, Nothing)
        End If
    End Sub

    'ヘルプカーソル
    Private Sub ヘルプカーソル_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picヘルプ_メドレー設定.MouseEnter, lblTitle_アートメドレー一括処理.MouseEnter
        ' One handler serves both controls, so entering either gives both the hand cursor.
        Me.picヘルプ_メドレー設定.Cursor = Cursors.Hand
        Me.lblTitle_アートメドレー一括処理.Cursor = Cursors.Hand
    End Sub
    Private Sub ヘルプカーソル_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picヘルプ_メドレー設定.MouseLeave, lblTitle_アートメドレー一括処理.MouseLeave
        ' Leaving either control puts both cursors back to the default.
        Me.picヘルプ_メドレー設定.Cursor = Cursors.Default
        Me.lblTitle_アートメドレー一括処理.Cursor = Cursors.Default
    End Sub
    'ヘルプツールヒント
    Public Sub SetData_ToolTip(Optional ByVal blnVisible As Boolean = True)
        ' True builds two tooltips, index 0 on the help picture and index 1 on the batch title
        ' label. False tears them down in the same order. The column header loop after this runs
        ' in both cases.
        Select Case blnVisible
            Case True
                Dim I As Integer = 0
                UC_ToolTip1.Clear()
                ' The list is rebuilt from empty, so the two Add calls put the tooltips at indexes
                ' 0 and 1, the positions the False branch expects.
                UC_ToolTip1 = New List(Of UserControl.UC_ToolTip)
                UC_ToolTip1.Add(New UserControl.UC_ToolTip)
                ' Trim strips the padding spaces that the constructor adds to Me.Text.
                UC_ToolTip1(I).タイトル_Value = "「" & Me.Text.Trim & "」"
                UC_ToolTip1(I).タイトル_Image = My.Resources.メドレー
                UC_ToolTip1(I).タイトル_ImageAlign = UserControl.UC_ToolTip.ImageAlignment.左上
                strToolTip1.Clear()
                strToolTip1.AppendLine("音楽ファイルに登録したアートワークを使用して、")
                strToolTip1.AppendLine("再生中の音楽に、好きなタイミングで各アートワークを表示するように設定します。")
                strToolTip1.AppendLine("")
                strToolTip1.AppendLine("「ミュージックリスト」タブより選択した曲が、「" & Me.Text.Trim & "」タブの一覧に表示されます。")
                strToolTip1.AppendLine("")
                strToolTip1.AppendLine("　◆「表示開始時間」")
                strToolTip1.AppendLine("　　対象アートワークを表示する開始時間の入力 or 選択を行います。")
                strToolTip1.AppendLine("　　また、対象曲を再生中に「♪」ボタンを押すと")
                strToolTip1.AppendLine("　　そのタイミングの時間が 「表示開始時間」に設定されます。")
                strToolTip1.AppendLine("")
                strToolTip1.AppendLine("　◆「追加」ボタン")
                strToolTip1.AppendLine("　　アートワークを設定するための、行を追加します。")
                strToolTip1.AppendLine("")
                strToolTip1.AppendLine("　◆「アートワーク」設定は、右クリックより")
                strToolTip1.AppendLine("　　アートワークの選択リストが表示されますので、好きなアートワークを選択します。")
                strToolTip1.AppendLine("")
                strToolTip1.AppendLine("　◆右クリックメニュー「アートメドレーの削除」")
                strToolTip1.AppendLine("　　不要になったメドレー設定を削除します。")
                strToolTip1.AppendLine("　　削除をせずに、「使用可否」チェックボックスで一時、使用不可にする方法もあります。")
                strToolTip1.AppendLine("")
                strToolTip1.AppendLine("　◆「使用可否」（対象行）")
                strToolTip1.AppendLine("　　☑：使用する（デフォルト）　☐：使用しない")
                strToolTip1.AppendLine("　　※設定値を、行削除することなく使用可否ON/OFFで指定できます。")
                strToolTip1.AppendLine("")
                ' The same text goes to 内容01_Value and to SetToolTip for the help picture.
                UC_ToolTip1(I).内容01_Value = strToolTip1.ToString
                '登録先コントロール
                UC_ToolTip1(I).SetToolTip(Me.picヘルプ_メドレー設定, strToolTip1.ToString)
                I += 1

                UC_ToolTip1.Add(New UserControl.UC_ToolTip)
                UC_ToolTip1(I).タイトル_Value = lblTitle_アートメドレー一括処理.Text
                strToolTip1.Clear()
                strToolTip1.AppendLine("アート画像を、選択した処理方法で一括処理します。")
                strToolTip1.AppendLine("　・アート画像のファイル【一括出力】")
                strToolTip1.AppendLine("　　アート画像を　" & "ネーミングルール" & "　により、入出力フォルダへ 各曲のアート画像より 一括出力 します。")
                strToolTip1.AppendLine("　・アート画像のファイル【一括入力】")
                strToolTip1.AppendLine("　　アート画像を　" & "ネーミングルール" & "　により、入出力フォルダより 各曲のアート画像へ 一括入力 します。")
                strToolTip1.AppendLine("　")
                ' The second tooltip has two parts: 内容01_Value holds the batch description and
                ' 内容02_Value holds the notes. strToolTip1 is cleared between them, so only the
                ' notes string reaches SetToolTip.
                UC_ToolTip1(I).内容01_Value = strToolTip1.ToString
                strToolTip1.Clear()
                strToolTip1.AppendLine("※音楽ファイル名")
                strToolTip1.AppendLine("　拡張子の前までの文字列になります。上記は、音楽ファイルが「あいうえおの歌.mp3」の例になります。")
                strToolTip1.AppendLine("※アート番号")
                strToolTip1.AppendLine("　アート番号は、音楽ファイル内のアート画像の登録順番になります。")
                strToolTip1.AppendLine("　音楽ファイル内アート画像の後に、入出力フォルダアプリ領域内に保存するアート画像が順番に並びます。")
                strToolTip1.AppendLine("※アートタイプ")
                strToolTip1.AppendLine("　アートタイプの番号は、アートワーク一覧リスト内の列ヘッダ「アートタイプ」にマウスカーソルを合わせると")
                strToolTip1.AppendLine("　アートタイプの番号と内容説明が出てきますので、そちらをご参照ください。")
                UC_ToolTip1(I).内容02_Value = strToolTip1.ToString
                '登録先コントロール
                UC_ToolTip1(I).SetToolTip(Me.lblTitle_アートメドレー一括処理, strToolTip1.ToString)
                I += 1

            Case False
                Dim I As Integer = 0

                ' The Count check skips teardown when nothing was built. If entries exist, the
                ' body reads indexes 0 and 1, so it expects the two tooltips the True branch adds.
                If UC_ToolTip1.Count > 0 Then
                    ' Each tooltip is turned off and detached from its control before RemoveAll
                    ' and Dispose, in the same order it was attached.
                    UC_ToolTip1(I).OwnerDraw = False
                    UC_ToolTip1(I).Active = False '非表示設定に使用。
                    UC_ToolTip1(I).SetToolTip(Me.picヘルプ_メドレー設定, Nothing)
                    UC_ToolTip1(I).RemoveAll()
                    UC_ToolTip1(I).Dispose()
                    I += 1

                    UC_ToolTip1(I).OwnerDraw = False
                    UC_ToolTip1(I).Active = False '非表示設定に使用。
                    UC_ToolTip1(I).SetToolTip(Me.lblTitle_アートメドレー一括処理, Nothing)
                    UC_ToolTip1(I).RemoveAll()
                    UC_ToolTip1(I).Dispose()
                    I += 1

                    GC.Collect()
                End If
        End Select

        '列ヘッダー
        For i As Integer = 0 To Me.dgvArtMedley.ColumnCount - 1
            Select Case Me.dgvArtMedley.Columns(i).Name
                Case "使用可否"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("ドラッグアンドドロップ")
                        strToolTip1.AppendLine("　アートワーク画像の、順序の入れ替えができます。")
                        strToolTip1.AppendLine("　音楽ファイル内のアート画像の順序も、入れ替わって保存されます。")
                        Me.dgvArtMedley.Columns(i).ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtMedley.Columns(i).ToolTipText = ""
                    End If
                Case "メドレー追加"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("　◆「追加」ボタン")
                        strToolTip1.AppendLine("　　アートワークを設定するための、行を追加します。")
                        Me.dgvArtMedley.Columns(i).ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtMedley.Columns(i).ToolTipText = ""
                    End If
                Case "アートワーク"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("　◆「アートワーク」設定は、右クリックより")
                        strToolTip1.AppendLine("　　アートワークの選択リストが表示されますので、好きなアートワークを選択します。")
                        Me.dgvArtMedley.Columns(i).ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtMedley.Columns(i).ToolTipText = ""
                    End If
                Case "メドレー開始時間"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("　◆「表示開始時間」")
                        strToolTip1.AppendLine("　　対象アートワークを表示する開始時間の入力 or 選択を行います。")
                        ' For the two start-time columns the help goes on CellTemplate rather than
                        ' the header, and a font is set with it. CellTemplate only affects cells
                        ' created afterwards.
                        Me.dgvArtMedley.Columns(i).CellTemplate.Style.Font = New Font("メイリオ", 8.25)
                        Me.dgvArtMedley.Columns(i).CellTemplate.ToolTipText = strToolTip1.ToString
                    Else
                        ' Clearing covers the header text, the template font and the template
                        ' tooltip, whichever of them True set.
                        Me.dgvArtMedley.Columns(i).ToolTipText = ""
                        Me.dgvArtMedley.Columns(i).CellTemplate.Style.Font = Nothing
                        Me.dgvArtMedley.Columns(i).CellTemplate.ToolTipText = ""
                    End If
                Case "メドレー開始時間設定"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("　◆「♪」－ 表示開始時間をボタンで設定")
                        strToolTip1.AppendLine("　　対象曲を再生中に「♪」ボタンを押すと")
                        strToolTip1.AppendLine("　　そのタイミングの時間が 「表示開始時間」に設定されます。")
                        Me.dgvArtMedley.Columns(i).CellTemplate.Style.Font = New Font("メイリオ", 8.25)
                        Me.dgvArtMedley.Columns(i).CellTemplate.ToolTipText = strToolTip1.ToString
                    Else
                        Me.dgvArtMedley.Columns(i).ToolTipText = ""
                        Me.dgvArtMedley.Columns(i).CellTemplate.Style.Font = Nothing
                        Me.dgvArtMedley.Columns(i).CellTemplate.ToolTipText = ""
                    End If
            End Select
        Next
    End Sub

    Public Sub SetGrid_アートメドレーリスト()
        Me.dgvArtMedley.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        Me.dgvArtMedley.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        Me.dgvArtMedley.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        '-------------------------------------------------------------------------------------

        Me.dgvArtMedley.AllowDrop = True
        ' The custom grid allows row and column reordering and dragging rows with their image
        ' column, but not dropping onto another grid.
        Me.dgvArtMedley.AllowUserToOrderColumns = True
        Me.dgvArtMedley.AllowUserToOrderRows = True
        Me.dgvArtMedley.AllowDropAnotherGrid = False
        Me.dgvArtMedley.AllowDragRowsDragDropImageColomn = True
        Me.dgvArtMedley.AllowDropAnotherGrid_DropedMyRowMode = False

        Me.dgvArtMedley.AllowUserToAddRows = False  '新規行追加不可
        Me.dgvArtMedley.AllowUserToResizeRows = False  '行の手動の高さ変更不可
        Me.dgvArtMedley.RowHeadersVisible = False   '行単位左側非表示
        '--- まだテストや内容確認中のため選択する セルや行やカラム への色設定を行わない ---

        Me.dgvArtMedley.SelectionMode = DataGridViewSelectionMode.FullRowSelect '行選択モード
        Me.dgvArtMedley.CellBorderStyle = DataGridViewCellBorderStyle.None

        Me.dgvArtMedley.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")

        ' The template height applies to rows created later. Init_初期化処理 calls this before the data
        ' is bound.
        Me.dgvArtMedley.RowTemplate.Height = 50
        '-------------------------------------------------------------------------------------
        '列単位プロパティセット
        For i As Integer = 0 To Me.dgvArtMedley.ColumnCount - 1
            Select Case Me.dgvArtMedley.Columns(i).Name
                Case "使用可否" : Me.dgvArtMedley.Columns(i).HeaderText = ""
                Case "アートID" : Me.dgvArtMedley.Columns(i).HeaderText = "ID"
                Case "アートINDEX" : Me.dgvArtMedley.Columns(i).HeaderText = "Index"
                Case "メドレー開始時間" : Me.dgvArtMedley.Columns(i).HeaderText = "表示開始時間"
                Case "メドレー開始時間ミリ秒" : Me.dgvArtMedley.Columns(i).HeaderText = "ミリ秒"
            End Select

            ' Only the three time columns stay editable. Every other column is made read-only.
            Select Case Me.dgvArtMedley.Columns(i).Name
                Case "メドレー開始時間", "メドレー開始時間ミリ秒", "メドレー終了時間"
                Case Else : Me.dgvArtMedley.Columns(i).ReadOnly = True
            End Select

            Select Case Me.dgvArtMedley.Columns(i).Name
                ' The ID and sort-order columns are hidden from view but stay bound to the data.
                Case "アートID", "並び順" : Me.dgvArtMedley.Columns(i).Visible = False
            End Select

            If Me.dgvArtMedley.Columns(i).Name = "アートワーク" Then
                'セル中央揃え
                Me.dgvArtMedley.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If

            Select Case Me.dgvArtMedley.Columns(i).Name
                Case "ファイル名", "フォルダパス"
                    Me.dgvArtMedley.Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True    '折り返し
            End Select

            If Me.dgvArtMedley.Columns(i).Name = "メドレー開始時間ミリ秒" Then
                ' The cast throws InvalidCastException unless the milliseconds column is the
                ' custom numeric up-down column. Its step is set to 1.
                CType(Me.dgvArtMedley.Columns(i), UserControl.UC_DataGridViewNumericUpDownColumn).Increment = 1
            End If
        Next
    End Sub

    Public Sub SetCombo_cmbアートメドレー一括処理()
        ' DataSource is cleared first because ComboBox.Items cannot be changed while a DataSource
        ' is set.
        Me.cmbアートメドレー一括処理.DataSource = Nothing
        Me.cmbアートメドレー一括処理.Items.Clear()
        Me.cmbアートメドレー一括処理.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbアートメドレー一括処理.DisplayMember = "Value"
        Me.cmbアートメドレー一括処理.ValueMember = "Key"

        Dim dic As New Dictionary(Of String, String)
        ' The integer keys are converted to the strings "0" and "1" because the dictionary is
        ' typed Of String, String.
        dic.Add(0, "処理方法を選択")
        dic.Add(1, "各メドレー開始時間に曲全長時間を均等分割して設定")
        Me.cmbアートメドレー一括処理.BindingContext = Me.BindingContext
        ' ToList yields KeyValuePair items, so DisplayMember "Value" shows the text and
        ' ValueMember "Key" returns "0" or "1".
        Me.cmbアートメドレー一括処理.DataSource = dic.ToList
    End Sub

    Public Sub SetData_アートメドレーリスト_データベース()
        Dim raArt As SystemCommon.SortableBindingList(Of Repository.ET_アートメドレー設定)

        ' Find loads every stored art medley row.
        raArt = T_アートメドレー.Find

        '表示用バックアップとして全件用をセット（アンドゥ用なども）
        Me.lstArtMedleyAll = New SystemCommon.SortableBindingList(Of Repository.ET_アートメドレー設定)
        ' lstArtMedleyAll gets its own deep copy, separate from the loaded list.
        SystemCommon.CM_Utility.DeepCopy_EntityToEntity(raArt, Me.lstArtMedleyAll)

        Me.lstArtMedleySel = New SystemCommon.SortableBindingList(Of Repository.ET_アートメドレー設定)
        ' The display list is a second deep copy, so edits in the grid change lstArtMedleySel and
        ' leave lstArtMedleyAll as it is.
        SystemCommon.CM_Utility.DeepCopy_EntityToEntity(Me.lstArtMedleyAll, Me.lstArtMedleySel)

        'ランタイムデータソースセット
        Me.dgvArtMedley.DataSource = Me.lstArtMedleySel

        '----------
        'グリッド設定第二パターン：呼出し決定後、表示＝Modelにて行う
        Dim htJoken As New Dictionary(Of String, String)     '呼出し条件（検索条件）
        htJoken.Add("グリッド名", Me.dgvArtMedley.Name)
        ' Looks up the saved column settings by this grid's name and applies them to dgvArtMedley.
        M_グリッド列設定.SetData_グリッド設定(Me.dgvArtMedley, htJoken)        'グリッドに設定適用
    End Sub

    ''' <summary>
    ''' Returns True after commit and False after rollback. The delete, the insert and the
    ''' grid-settings save run in one transaction, so either all are kept or none.
    ''' </summary>
    Public Function UpDate_アートメドレー設定() As Boolean
        Dim Trans As IDbTransaction = DA_SQLServer.BeginTransaction
        Try
            'ビジネスロジック
            Dim raArt設定 As New List(Of Repository.MD_T_アートメドレー)

            ' The rows to save come from lstArtMedleyAll, leaving out rows whose アートINDEX is -1.
            ' For example, rows with indexes 0, -1 and 2 give two rows to insert.
            SystemCommon.CM_Utility.DeepCopy_EntityToEntity(lstArtMedleyAll.Where(Function(w) w.アートINDEX <> -1).ToList, raArt設定)

            '条件・引数を渡さない場合(パラメータ:Nothing)、全件削除
            ' A failed delete (-1) goes to the catch below, before the insert.
            If T_アートメドレー.Delete(Trans) = -1 Then Throw New Exception("T_アートメドレーの削除に失敗しました。")
            ' With nothing to save the bulk insert is skipped, so the commit leaves the table
            ' empty after the delete.
            If raArt設定.Count > 0 Then
                T_アートメドレー.Insert_BulkCopy(raArt設定, Trans)
            End If

            'セッティング（グリッド設定情報更新）
            M_グリッド列設定.UpDate_グリッド列設定(dgvArtMedley, Trans)

            ' Commit is reached only if the delete, the insert and the grid-settings update all
            ' finished without throwing.
            Trans.Commit()
            Return True
        Catch ex As Exception
            ' Any failure is logged and shown to the user before the rollback, and then the method
            ' returns False.
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCr & vbLf & ex.StackTrace)
            Trans.Rollback()
            Return False
        End Try
    End Function

End Class
