' Handles the medley settings form: it draws the range combo's items as images, turns the chosen
' range into a label text and a fade-in default, and works out start and end times from a song
' length. It also sets up and fills the medley grid, and saves the full list back in one
' transaction. The label text lbl曲一括設定名称 is the shared state between the combo handler and
' GetData_メドレー時間範囲判定. The grid shows lstMusicMedleySel, but saving writes lstMusicMedleyAll.
' Option Compare Text makes every string Select Case here compare as text instead of binary.
Option Compare Text
Imports SystemCommon

Partial Public Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form

#Region "【画面内処理】"
    ''' <summary>
    ''' 【ミュージックメドレー設定】コンボボックス.カスタムアイテム描画処理
    ''' </summary>
    Private Sub cmbメドレー時間範囲_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbメドレー時間範囲.DrawItem
        ' The background, with its highlight for the selected item, is painted first so that the
        ' image drawn later sits on top of it.
        Call e.DrawBackground()
        Dim cmb As ComboBox = TryCast(sender, ComboBox)

        Dim imag As Image
        ' Only an index above 0 reads the image from the item's Value in the data source. Index 0,
        ' and -1 when no item is being drawn, fall to the resource image.
        If e.Index > 0 Then
            ' Copying into a new Bitmap of the same size means the Dispose below frees only the
            ' copy, never the image held by the data source.
            imag = New Bitmap(cmb.DataSource(e.Index).Value, New Size(CType(cmb.DataSource(e.Index).Value, Image).Width, CType(cmb.DataSource(e.Index).Value, Image).Height))
        Else
            ' The Using block frees the resource image once it has been copied; the copy stays
            ' alive until it is drawn.
            Using src As Image = My.Resources.メドレー設定全長
                imag = New Bitmap(src, New Size(src.Width, src.Height))
            End Using
        End If
        ' The image is drawn at its own size from the item's top-left corner and is not scaled to
        ' e.Bounds.
        Call e.Graphics.DrawImage(imag, e.Bounds.X, e.Bounds.Y)
        Call imag.Dispose()

        ' The focus rectangle comes last so that it is drawn over the image.
        Call e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' 【ミュージックメドレー設定】コンボボックス選択時処理
    ''' </summary>
    Private Sub cmbメドレー時間範囲_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbメドレー時間範囲.SelectedIndexChanged

        ' The label gets the selected key with its prefix removed, so "メドレー設定2番3番" becomes "2番3番".
        ' GetData_メドレー時間範囲判定 adds the prefix back to pick its case. A value that matches no case
        ' leaves the label as it was.
        Select Case cmbメドレー時間範囲.SelectedValue
            Case "メドレー設定全長"
                lbl曲一括設定名称.Text = "メドレー設定全長".Replace("メドレー設定", "")
            Case "メドレー設定アウトロ以外"
                lbl曲一括設定名称.Text = "メドレー設定アウトロ以外".Replace("メドレー設定", "")
            Case "メドレー設定イントロ1番"
                lbl曲一括設定名称.Text = "メドレー設定イントロ1番".Replace("メドレー設定", "")
            Case "メドレー設定1番"
                lbl曲一括設定名称.Text = "メドレー設定1番".Replace("メドレー設定", "")
            Case "メドレー設定2番"
                lbl曲一括設定名称.Text = "メドレー設定2番".Replace("メドレー設定", "")
            Case "メドレー設定3番"
                lbl曲一括設定名称.Text = "メドレー設定3番".Replace("メドレー設定", "")
            Case "メドレー設定1番2番"
                lbl曲一括設定名称.Text = "メドレー設定1番2番".Replace("メドレー設定", "")
            Case "メドレー設定2番3番"
                lbl曲一括設定名称.Text = "メドレー設定2番3番".Replace("メドレー設定", "")
            Case "メドレー設定サビ1"
                lbl曲一括設定名称.Text = "メドレー設定サビ1".Replace("メドレー設定", "")
            Case "メドレー設定サビ2"
                lbl曲一括設定名称.Text = "メドレー設定サビ2".Replace("メドレー設定", "")
            Case "メドレー設定イントロアウトロ以外"
                lbl曲一括設定名称.Text = "メドレー設定イントロアウトロ以外".Replace("メドレー設定", "")
        End Select

        ' Each change of selection resets the fade-in checkbox, which overrides any manual choice.
        Call Init_rdo全曲同じ_FadeIn()

    End Sub

    ''' <summary>
    ''' ラジオボタン_全曲同じメドレー設定の揃え部分/初期化
    ''' </summary>
    Sub Init_rdo全曲同じ_FadeIn()
        Select Case cmbメドレー時間範囲.SelectedValue
            ' These three are the ranges whose start time in GetData_メドレー時間範囲判定 is 0. Every other
            ' value, including no selection, turns fade-in on.
            Case "メドレー設定全長", "メドレー設定アウトロ以外", "メドレー設定イントロ1番"
                chkFadeIn.Checked = False
            Case Else
                chkFadeIn.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Returns a two-element array: index 0 is the start and index 1 is the end. Example: for a 200
    ''' s song with the label "2番", one tenth is 20000 ms, the case gives 80000–140000, and the
    ''' shift below gives 77000–153000.
    ''' </summary>
    Public Function GetData_メドレー時間範囲判定(長さ As TimeSpan) As TimeSpan()
        Dim 開始時間 As Double
        Dim 終了時間 As Double

        Dim 長さオリジナル As TimeSpan = 長さ
        ' The song is split into ten equal parts; each case picks its start and end as multiples
        ' of one part.
        Dim 一区間 As Double = 長さ.TotalMilliseconds / 10

        '再生速度判定
        Dim 再生速度 As Double = 1
        ' Shorter songs get a larger factor. The factor is used only for the extra margins in the
        ' 3番 and 2番3番 cases. A negative length matches no branch and keeps the factor at 1.
        If 長さオリジナル.TotalMilliseconds >= 180000 Then
            '３分～：STEP前後：1倍、サビセカンド３秒
            再生速度 = 1.0
        ElseIf 長さオリジナル.TotalMilliseconds >= 150000 Then
            '２分30秒：STEP前後：2.5倍、サビセカンド3秒
            再生速度 = 2.5
        ElseIf 長さオリジナル.TotalMilliseconds >= 120000 Then
            '２分～２分30秒未満：STEP前後：3倍、サビセカンド3秒
            再生速度 = 3.0
        ElseIf 長さオリジナル.TotalMilliseconds >= 105000 Then
            '１分45秒～２分未満：STEP前後：3.5倍、サビセカンド3秒
            再生速度 = 3.5
        ElseIf 長さオリジナル.TotalMilliseconds >= 90000 Then
            '１分30秒～１分45秒未満：STEP前後：4倍、サビセカンド3秒
            再生速度 = 4.0
        ElseIf 長さオリジナル.TotalMilliseconds >= 75000 Then
            '１分15秒～１分30秒未満：STEP前後：4.25倍、サビセカンド3秒
            再生速度 = 4.25
        ElseIf 長さオリジナル.TotalMilliseconds >= 60000 Then
            '１分～１分15秒未満：STEP前後：4.5倍、サビセカンド3秒
            再生速度 = 4.5
        ElseIf 長さオリジナル.TotalMilliseconds >= 45000 Then
            '４５秒～１分未満：STEP前後：4.75倍、サビセカンド3秒
            再生速度 = 4.75
        ElseIf 長さオリジナル.TotalMilliseconds >= 30000 Then
            '３０秒～４５秒未満：STEP前後：5倍、サビセカンド3秒
            再生速度 = 5.0
        ElseIf 長さオリジナル.TotalMilliseconds >= 15000 Then
            '１５秒～３０秒未満：STEP前後：5.5倍、サビセカンド3秒
            再生速度 = 5.5
        ElseIf 長さオリジナル.TotalMilliseconds >= 0 Then
            '１５秒未満：STEP前後：6倍、サビセカンド3秒
            再生速度 = 6.0
        End If

        ' The case is chosen from the label text, not the combo. Text that matches no case leaves
        ' both times at 0.
        Select Case "メドレー設定" & lbl曲一括設定名称.Text
            Case "メドレー設定全長"
                開始時間 = 0
                終了時間 = 長さオリジナル.TotalMilliseconds
            Case "メドレー設定アウトロ以外"
                'イントロ、メドレー設定1番、メドレー設定2番、メドレー設定3番
                開始時間 = 0
                終了時間 = 一区間 * 9
            Case "メドレー設定イントロ1番"
                'イントロ、メドレー設定1番
                開始時間 = 0
                終了時間 = 一区間 * 4
            Case "メドレー設定1番"
                '1番のみ
                開始時間 = 一区間 * 1
                終了時間 = 一区間 * 4
            Case "メドレー設定2番"
                '2番のみ
                開始時間 = 一区間 * 4
                終了時間 = 一区間 * 7
            ' The start moves earlier by one part /20 × factor and the end later by one part /5 ×
            ' factor. Each move happens only if the result stays within 0..length. Example: 60 s
            ' at factor 4.5 gives 42000−1350 = 40650 and 54000+5400 = 59400.
            Case "メドレー設定3番"
                '3番のみ
                '再生速度に応じて前後の2-3秒追加
                If 一区間 * 7 - 一区間 / 20 * 再生速度 >= 0 Then
                    開始時間 = 一区間 * 7 - 一区間 / 20 * 再生速度
                Else
                    開始時間 = 一区間 * 7
                End If
                '再生速度に応じて前後の6-5秒追加
                If 一区間 * 9 + 一区間 / 5 * 再生速度 <= 長さオリジナル.TotalMilliseconds Then
                    終了時間 = 一区間 * 9 + 一区間 / 5 * 再生速度
                Else
                    終了時間 = 一区間 * 9
                End If
            Case "メドレー設定1番2番"
                '1-2番
                開始時間 = 一区間 * 1
                終了時間 = 一区間 * 7
            ' Only the end gets the factor margin here; the start stays at four parts.
            Case "メドレー設定2番3番"
                '2-3番
                開始時間 = 一区間 * 4
                '再生速度に応じて前後の6-5秒追加
                If 一区間 * 9 + 一区間 / 5 * 再生速度 <= 長さオリジナル.TotalMilliseconds Then
                    終了時間 = 一区間 * 9 + 一区間 / 5 * 再生速度
                Else
                    終了時間 = 一区間 * 9
                End If
            Case "メドレー設定サビ1"
                'サビ1
                開始時間 = 一区間 * 2
                終了時間 = 一区間 * 4
            Case "メドレー設定サビ2"
                'サビ2
                開始時間 = 一区間 * 5
                終了時間 = 一区間 * 7
            Case "メドレー設定イントロアウトロ以外"
                'メドレー設定1番-3番
                開始時間 = 一区間 * 1
                終了時間 = 一区間 * 9
        End Select

        '区間分開始をシフト
        If "メドレー設定" & lbl曲一括設定名称.Text = "メドレー設定全長" Then
        Else
            ' Every range except 全長 starts 3 s earlier, but only if the result is still ≥ 0;
            ' otherwise the start is left as is rather than clamped. The end grows by 13 s only if
            ' it stays within the length. In the 60 s 3番 example the start becomes 37650, while
            ' 59400+13000 exceeds 60000, so the end stays 59400.
            If 開始時間 - 3000 >= 0 Then
                開始時間 = 開始時間 - 3000
            End If
            If 終了時間 + 13000 <= 長さオリジナル.TotalMilliseconds Then
                終了時間 = 終了時間 + 13000
            End If
        End If

        Dim ResultArray(1) As TimeSpan
        ' CInt rounds fractional milliseconds to the nearest integer, with halves going to even.
        ' Values past Int32 throw OverflowException.
        ResultArray(0) = New TimeSpan(0, 0, 0, 0, CInt(開始時間))
        ResultArray(1) = New TimeSpan(0, 0, 0, 0, CInt(終了時間))

        Return ResultArray
    End Function

#End Region

#Region "【グリッド】"
    ''' <summary>
    ''' グリッド/初期処理
    ''' </summary>
    Public Sub SetGrid_メドレー設定リスト()

        ' Cells and headers share one font.
        dgvMusicMedley.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        dgvMusicMedley.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)

        dgvMusicMedley.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgvMusicMedley.AllowUserToOrderColumns = True
        dgvMusicMedley.AllowUserToAddRows = False
        dgvMusicMedley.AllowUserToResizeRows = False
        dgvMusicMedley.RowHeadersVisible = False
        dgvMusicMedley.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvMusicMedley.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgvMusicMedley.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.ColorTranslator.FromHtml("#F3F3F3")
        ' Each column is looked up by name for its header, read-only state, visibility, alignment
        ' and the delay list. Names not listed keep the grid's defaults.
        For i As Integer = 0 To dgvMusicMedley.ColumnCount - 1
            Select Case dgvMusicMedley.Columns(i).Name
                Case "リストID"
                    dgvMusicMedley.Columns(i).HeaderText = "PListID"
                Case "リスト名"
                    dgvMusicMedley.Columns(i).HeaderText = "PList名"
                Case "ファイル重複枝番表示"
                    dgvMusicMedley.Columns(i).HeaderText = "FNo"
                Case "メドレー番号"
                    dgvMusicMedley.Columns(i).HeaderText = "MNo"
                Case "曲全長時間"
                    dgvMusicMedley.Columns(i).HeaderText = "全長"
                Case "メドレー開始時間"
                    dgvMusicMedley.Columns(i).HeaderText = "開始"
                Case "メドレー開始時間設定"
                    dgvMusicMedley.Columns(i).HeaderText = ""
                Case "メドレー終了時間"
                    dgvMusicMedley.Columns(i).HeaderText = "終了"
                Case "メドレー終了時間設定"
                    dgvMusicMedley.Columns(i).HeaderText = ""
                Case "フェードインフラグ"
                    dgvMusicMedley.Columns(i).HeaderText = "FadeIn"
                Case "フェードアウトフラグ"
                    dgvMusicMedley.Columns(i).HeaderText = "FadeOut"
                Case "使用可否"
                    dgvMusicMedley.Columns(i).HeaderText = ""
                Case "再生開始遅延"
                    dgvMusicMedley.Columns(i).HeaderText = "開始遅延"
                Case "再生速度"
                    dgvMusicMedley.Columns(i).HeaderText = "速度"
                Case "メドレー追加"
                    dgvMusicMedley.Columns(i).HeaderText = ""
                Case "ファイル状態表示"
                    dgvMusicMedley.Columns(i).HeaderText = ""
                Case "並び順"
                    dgvMusicMedley.Columns(i).HeaderText = "No"
                Case "編集中"
                    dgvMusicMedley.Columns(i).HeaderText = ""
            End Select

            '操作制御
            Select Case dgvMusicMedley.Columns(i).Name
                ' These columns are shown but cannot be edited in the grid.
                Case "ファイル名", "フォルダパス", "フォルダファイル名", "メドレー番号", "曲全長時間", "ファイル状態表示", "並び順"
                    dgvMusicMedley.Columns(i).ReadOnly = True
            End Select

            '画面表示制御
            Select Case dgvMusicMedley.Columns(i).Name
                Case "フォルダファイル名", "フォルダパス", "メドレー開始時間_入力前値", "メドレー終了時間_入力前値", "編集中"
                    dgvMusicMedley.Columns(i).Visible = False
            End Select

            '列配置設定
            Select Case dgvMusicMedley.Columns(i).Name
                Case "メドレー番号"
                    dgvMusicMedley.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "フェードインフラグ", "フェードアウトフラグ"
                    dgvMusicMedley.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End Select

            '【データグリッドビュー】コンボボックス列(再生開始遅延)の設定項目設定
            If dgvMusicMedley.Columns(i).Name = "再生開始遅延" Then
                'Reset ComboBox Items
                CType(dgvMusicMedley.Columns(i), DataGridViewComboBoxColumn).DataSource = Nothing
                ' DataSource is cleared before Items, because Items cannot be changed while a data
                ' source is bound.
                CType(dgvMusicMedley.Columns(i), DataGridViewComboBoxColumn).Items.Clear()

                'フラットスタイル設定
                CType(dgvMusicMedley.Columns(i), System.Windows.Forms.DataGridViewComboBoxColumn).FlatStyle = FlatStyle.Flat
                ' Each cell stores the Key string, such as "0.275", and shows its Value, such as
                ' "20%".
                CType(dgvMusicMedley.Columns(i), System.Windows.Forms.DataGridViewComboBoxColumn).DisplayMember = "Value"
                CType(dgvMusicMedley.Columns(i), System.Windows.Forms.DataGridViewComboBoxColumn).ValueMember = "Key"

                ' Dictionary.Add throws on a repeated key, so each delay key must be unique.
                Dim PairList As New Dictionary(Of String, String)
                PairList.Add("0", "なし")
                PairList.Add("0.175", "10%")
                PairList.Add("0.275", "20%")
                PairList.Add("0.375", "30%")
                PairList.Add("0.475", "40%")
                PairList.Add("0.575", "50%")
                PairList.Add("0.675", "60%")
                PairList.Add("0.775", "70%")
                CType(dgvMusicMedley.Columns(i), DataGridViewComboBoxColumn).DataSource = PairList.ToList
            End If

        Next

    End Sub

    ''' <summary>
    ''' グリッド/表示データ取得
    ''' </summary>
    Public Sub SetData_メドレー設定リスト_データベース()

        ' The loaded rows are copied into lstMusicMedleyAll, and lstMusicMedleySel is copied from
        ' that list for display.
        Dim lst楽曲情報 As IList(Of Repository.ET_ミュージックメドレー設定) = T_ミュージックメドレー.Find()

        '全体用
        lstMusicMedleyAll = New SortableBindingList(Of Repository.ET_ミュージックメドレー設定)
        CM_Utility.DeepCopy_EntityToEntity(lst楽曲情報, lstMusicMedleyAll)

        '対象全長メドレー表示用
        lstMusicMedleySel = New SortableBindingList(Of Repository.ET_ミュージックメドレー設定)
        CM_Utility.DeepCopy_EntityToEntity(lstMusicMedleyAll, lstMusicMedleySel)

        ' The grid binds to lstMusicMedleySel, while UpDate_メドレー設定 saves lstMusicMedleyAll. Edits
        ' must therefore reach lstMusicMedleyAll to be saved.
        Me.dgvMusicMedley.DataSource = lstMusicMedleySel

        Dim dicCondition As New Dictionary(Of String, String)
        dicCondition.Add("グリッド名", Me.dgvMusicMedley.Name)
        ' Stored column settings are applied after binding and are looked up by the grid's name.
        Call M_グリッド列設定.SetData_グリッド設定(Me.dgvMusicMedley, dicCondition)

    End Sub
#End Region

#Region "【データベース】"
    ''' <summary>
    ''' データベース/update処理
    ''' </summary>
    Public Function UpDate_メドレー設定() As Boolean
        'トランザクション開始
        Dim Tran As System.Data.IDbTransaction = DA_SQLServer.BeginTransaction
        ' BeginTransaction runs outside the Try, so a failure there is not logged or rolled back
        ' here.
        Try
            Dim lst楽曲情報_DB用 As New List(Of Repository.MD_T_ミュージックメドレー)
            ' The list is saved after conversion into the table's row type.
            CM_Utility.DeepCopy_EntityToEntity(lstMusicMedleyAll, lst楽曲情報_DB用)

            ' Every row is deleted and the full list is inserted again inside one transaction. A
            ' failed insert rolls back to the old rows. An empty list leaves the table empty. A
            ' failed delete (-1) goes to the catch below, before the insert.
            If T_ミュージックメドレー.Delete_T_ミュージックメドレー(Tran) = -1 Then Throw New Exception("T_ミュージックメドレーの削除に失敗しました。")
            If lst楽曲情報_DB用.Count > 0 Then
                T_ミュージックメドレー.Insert_BulkCopy_T_ミュージックメドレー(lst楽曲情報_DB用, Tran)
            End If

            '列幅情報をDB更新/更新
            M_グリッド列設定.UpDate_グリッド列設定(Me.dgvMusicMedley, Tran)

            '***** トランザクションコミット *****
            Tran.Commit()
            ' True is returned only after the commit succeeds.
            Return True
        Catch ex As Exception
            ' The error is logged, then shown in a message box. The rollback runs only after the
            ' user closes that box.
            Call CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)

            '***** ロールバック *****
            Tran.Rollback()
            ' False tells the caller that the table and the column settings are unchanged.
            Return False
        End Try
    End Function
#End Region

End Class
