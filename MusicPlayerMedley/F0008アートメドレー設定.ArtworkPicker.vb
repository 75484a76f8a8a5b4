' Option Compare Text makes every string comparison in this file case-insensitive, including the
' Select Case tests on column names. The code drives two pop-up grids attached to the art-medley
' grid dgvArtMedley. The first is a column-settings list: SetData_DgvSettingMusicMedley fills it
' from the live columns and keeps a deep-copied snapshot, the sort and drag handlers renumber
' positions, the 設定 button copies visibility back to dgvArtMedley, and キャンセル rebinds the snapshot.
' The second is an artwork picker: SetGrid_Dgvアートワーク選択リスト configures it and wires its handlers. A
' click on a row's button, or a double-click on its image, writes the chosen art index into
' lstArtMedleySel at the row held in Dgvアートワーク選択リスト_選択元RowIndex.
Option Compare Text

Imports System.Text
Imports Repository
Imports Repository.MD_T_アートメドレー
Imports SystemCommon

Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form

#Region "表示列設定 更新"
    ''' <summary>
    ''' Rebuilds the settings list from dgvArtMedley's current columns and binds it to the settings
    ''' grid, keeping a copy so キャンセル can restore the list as it was when filled.
    ''' </summary>
    Public Sub SetData_DgvSettingMusicMedley()
        Dim lst As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
        Dim Ent As ET_グリッド設定_表示非表示ソート順

        Try
            lst = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
            For Each dgvColumn As DataGridViewColumn In dgvArtMedley.Columns

                Ent = Nothing
                Ent = New ET_グリッド設定_表示非表示ソート順

                Ent.列ID = dgvColumn.Name
                ' If the header text is empty or only spaces, the column name is shown instead.
                Ent.列名 = IIf(dgvColumn.HeaderText.Trim <> "", dgvColumn.HeaderText, dgvColumn.Name)
                ' Trace: DisplayIndex 3 gives 列順実値 3, 列順元値 4 and 列順 4. 列順実値 is zero-based and 列順
                ' is one-based. 列順元値 is set only here, so renumbering never changes it.
                Ent.列順実値 = dgvColumn.DisplayIndex
                Ent.列順元値 = dgvColumn.DisplayIndex + 1
                Ent.列順 = Ent.列順実値 + 1
                Ent.列幅 = dgvColumn.Width
                Ent.表示 = dgvColumn.Visible
                ' The enum value looked up from the column name is the key the 設定 click uses to
                ' find this entry's column again, not 列ID.
                Ent.メンバ順 = CM_Utility.Search_EnumValue(Of ET_アートメドレー設定.メンバ順)(dgvColumn.Name)

                ' Internal bookkeeping columns are left out so the user can neither show nor
                ' reorder them. The same eight names are forced hidden in the 設定 click, so both
                ' lists must be kept in step.
                Select Case dgvColumn.Name
                    Case "編集中",
                    "アートID",
                    "メドレー開始時間_入力前値",
                    "メドレー開始時間ミリ秒_入力前値",
                    "メドレー終了時間",
                    "メドレー終了時間_入力前値",
                    "メドレー終了時間設定",
                    "並び順"

                    Case Else
                        lst.Add(Ent)
                End Select
            Next

            ' Sorting by the one-based position lists rows in the current on-screen column order
            ' rather than in Columns collection order.
            lst = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(lst.OrderBy(Function(o) o.列順).ToList)

            lstDataGridViewSetColClone = Nothing '//クローン……
            lstDataGridViewSetColClone = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
            ' A deep copy rather than a reference, so edits made on the bound list do not reach
            ' the snapshot.
            lstDataGridViewSetColClone = CM_Utility.DeepCopy_Entity(Of ET_グリッド設定_表示非表示ソート順)(lst)

            DgvSettingMusicMedley.DataGridView.DataSource = lst
            DgvSettingMusicMedley.DataGridView.Refresh()

        Catch ex As Exception
            ' The error is logged and shown instead of rethrown, so a failure part-way leaves the
            ' settings grid bound to whatever it held before.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
#End Region

#Region "表示列設定へのイベント登録"
    ''' <summary>
    ''' After a header sort the stored positions no longer match the row order, so they are
    ''' renumbered.
    ''' </summary>
    Private Sub DgvSettingMusicMedley_DataGridView_Sorted(sender As Object, e As EventArgs)
        SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()
    End Sub

    Private Sub DgvSettingMusicMedley_DataGridView_DragDrop(sender As Object, e As DragEventArgs)

        ' When the main grid has no current cell, the drop effect is cleared. The renumbering
        ' below runs in either case.
        If IsNothing(dgvArtMedley.CurrentCell) = True Then
            e.Effect = DragDropEffects.None
        End If

        SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()

    End Sub

    ''' <summary>
    ''' Renumbers positions to follow the bound list's current enumeration order. Trace: with rows
    ''' A, B, C, A gets 0/1, B gets 1/2 and C gets 2/3 for 列順実値/列順.
    ''' </summary>
    Public Sub SetData_DgvSettingMusicMedley_DataGridView_並替え時編集()
        Dim lst As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
        Dim i As Integer

        ' With no rows there is nothing to renumber, and Rows(0) below would fail.
        If DgvSettingMusicMedley.DataGridView.RowCount = 0 Then Exit Sub


        If IsNothing(DgvSettingMusicMedley.DataGridView.CurrentCell) = True Then
            ' Gives the settings grid a current cell at row 0, column 0 when it has none.
            DgvSettingMusicMedley.DataGridView.CurrentCell = DgvSettingMusicMedley.DataGridView.Rows(0).Cells(0)
        End If

        ' Relies on the data source being the SortableBindingList set by
        ' SetData_DgvSettingMusicMedley. Its entries are edited in place.
        lst = DgvSettingMusicMedley.DataGridView.DataSource

        i = 0
        For Each Ent As ET_グリッド設定_表示非表示ソート順 In lst
            Ent.列順実値 = i
            Ent.列順 = Ent.列順実値 + 1
            i = i + 1
        Next

        ' Reassigning the same list and refreshing makes the grid redraw the changed 列順 values.
        DgvSettingMusicMedley.DataGridView.DataSource = lst
        DgvSettingMusicMedley.DataGridView.Refresh()

    End Sub

    ''' <summary>
    ''' Applies the settings to dgvArtMedley. Only each entry's 表示 flag is copied to the matching
    ''' column's Visible property.
    ''' </summary>
    Private Sub btnDgvSettingMusicMedley_CtrlRowTop1_設定_Click(sender As Object, e As EventArgs)

        DgvSettingMusicMedley.Visible = False


        Dim Ent As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
        Ent = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)

        Ent = DgvSettingMusicMedley.DataGridView.DataSource
        ' Ordering by メンバ順 yields a new, unbound list. The bound list and its row order stay as
        ' they are.
        Ent = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(Ent.OrderBy(Function(o) o.メンバ順).ToList)

        For Each tmpDataGridViewColumn As DataGridViewColumn In dgvArtMedley.Columns

            Select Case tmpDataGridViewColumn.Name
                Case "編集中",
                "アートID",
                "メドレー開始時間_入力前値",
                "メドレー開始時間ミリ秒_入力前値",
                "メドレー終了時間",
                "メドレー終了時間_入力前値",
                "メドレー終了時間設定",
                "並び順"

                    ' Internal columns are always hidden, whatever the settings say, and then
                    ' skipped.
                    tmpDataGridViewColumn.Visible = False
                    Continue For

                Case Else

            End Select

            ' Entries are matched by the enum value for the column name. If none match, the
            ' column's visibility is left unchanged; if several match, the last one wins.
            Ent.Where(Function(f) f.メンバ順 = CM_Utility.Search_EnumValue(Of ET_アートメドレー設定.メンバ順)(tmpDataGridViewColumn.Name)).ToList.ForEach(Sub(o)

                                                                                        tmpDataGridViewColumn.Visible = o.表示

                                                                                    End Sub)
        Next

        dgvArtMedley.Refresh()

    End Sub

    Private Sub btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル_Click(sender As Object, e As EventArgs)

        ' Rebinds the snapshot from SetData_DgvSettingMusicMedley, dropping unapplied edits.
        ' dgvArtMedley's columns are untouched because 設定 did not run.
        DgvSettingMusicMedley.DataGridView.DataSource = lstDataGridViewSetColClone
        DgvSettingMusicMedley.Visible = False

    End Sub

#End Region

#Region "アートワーク選択リスト"
    '//-----------
    ' Dgv 選択リスト
    '//-----------
    Public Sub SetGrid_Dgvアートワーク選択リスト()

        ' Configures the artwork picker: the header panel with its text and close icon, grid look
        ' and behaviour, then image and button columns in place of generated ones, and finally its
        ' event handlers.
        Dim strMsg As New Text.StringBuilder

        Dgvアートワーク選択リスト.呼出元コントロール = dgvArtMedley
        Dgvアートワーク選択リスト.CtrlRowTop1Height = 60

        lblDgvアートワーク選択リスト_CtrlRowTop1.Name = "lblDgvアートワーク選択リスト_CtrlRowTop1"
        lblDgvアートワーク選択リスト_CtrlRowTop1.AutoSize = True
        lblDgvアートワーク選択リスト_CtrlRowTop1.Location = New System.Drawing.Point(lblDgvアートワーク選択リスト_CtrlRowTop1.Margin.Left, 6)

        strMsg.Clear()
        strMsg.AppendLine("アートワークの選択")
        strMsg.AppendLine("　曲に登録されているアートワークより")
        strMsg.AppendLine("　アートメドレーへの設定を行います。")
        lblDgvアートワーク選択リスト_CtrlRowTop1.Text = strMsg.ToString

        '//ラベルのWidthをFitするための計測
        Dim sz As Size

        sz = TextRenderer.MeasureText(lblDgvアートワーク選択リスト_CtrlRowTop1.Text, lblDgvアートワーク選択リスト_CtrlRowTop1.Font)

        imgDgvアートワーク選択リスト_CtrlRowTop1_Close.Name = "imgDgvアートワーク選択リスト_CtrlRowTop1_Close"
        imgDgvアートワーク選択リスト_CtrlRowTop1_Close.Size = New Size(16, 16)
        imgDgvアートワーク選択リスト_CtrlRowTop1_Close.BackgroundImageLayout = ImageLayout.Zoom
        imgDgvアートワーク選択リスト_CtrlRowTop1_Close.BackColor = Color.White

        imgDgvアートワーク選択リスト_CtrlRowTop1_Close.BackgroundImageMouseLeave = My.Resources.閉じる
        imgDgvアートワーク選択リスト_CtrlRowTop1_Close.BackgroundImageMouseMove = My.Resources.閉じるMouseMove
        imgDgvアートワーク選択リスト_CtrlRowTop1_Close.BackgroundImageMouseDown = My.Resources.閉じるMouseDown

        ' The close icon sits at x=175. The VisibleChanged handler shifts it right while a
        ' vertical scroll bar shows.
        imgDgvアートワーク選択リスト_CtrlRowTop1_Close.Location = New Point(175, 5)
        Dgvアートワーク選択リスト.PanelCtrlRowTop1.Controls.Add(imgDgvアートワーク選択リスト_CtrlRowTop1_Close)
        Dgvアートワーク選択リスト.PanelCtrlRowTop1.Controls.Add(lblDgvアートワーク選択リスト_CtrlRowTop1)

        AddHandler imgDgvアートワーク選択リスト_CtrlRowTop1_Close.Click, AddressOf imgDgvアートワーク選択リスト_CtrlRowTop1_Close_Click

        Dgvアートワーク選択リスト.DataGridView.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25!)
        Dgvアートワーク選択リスト.DataGridView.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25!)
        Dgvアートワーク選択リスト.DataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Dgvアートワーク選択リスト.DataGridView.AllowUserToOrderColumns = False
        Dgvアートワーク選択リスト.DataGridView.AllowUserToOrderRows = False
        Dgvアートワーク選択リスト.DataGridView.AllowDropAnotherGrid = False
        Dgvアートワーク選択リスト.DataGridView.AllowUserToAddRows = False
        Dgvアートワーク選択リスト.DataGridView.AllowUserToResizeRows = False
        Dgvアートワーク選択リスト.DataGridView.AllowUserToResizeColumns = False
        Dgvアートワーク選択リスト.DataGridView.RowHeadersVisible = False
        Dgvアートワーク選択リスト.DataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Dgvアートワーク選択リスト.DataGridView.MultiSelect = False
        Dgvアートワーク選択リスト.DataGridView.CellBorderStyle = DataGridViewCellBorderStyle.Single
        Dgvアートワーク選択リスト.DataGridView.GridColor = Color.Silver
        Dgvアートワーク選択リスト.DataGridView.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")
        ' Width is capped at 500 px and height at 78% of the working area of the screen showing
        ' this form. For example, a 1040-px working area gives CInt(811.2) = 811.
        Dgvアートワーク選択リスト.DataGridView.MaximumSize = New Size(500, CInt(Screen.GetWorkingArea(Me).Height * 0.78))
        ' 80-pixel rows give the zoomed artwork thumbnails room.
        Dgvアートワーク選択リスト.DataGridView.RowTemplate.Height = 80


        ' Binding an empty list of ET_アートワーク選択リスト lets the grid create columns from the type's
        ' properties, which the loop below then customises by name.
        Dgvアートワーク選択リスト.DataGridView.DataSource = New SortableBindingList(Of ET_アートワーク選択リスト)

        Dim tmpDGVImageColumn_Artwork As DataGridViewImageColumn
        Dim tmpColumn_ArtSelect As DataGridViewButtonColumn

        ' Each swap removes and inserts at the same index, so the column count, the loop bound and
        ' i stay valid, and the replacement keeps the generated column's place.
        For i = 0 To Dgvアートワーク選択リスト.DataGridView.ColumnCount - 1

            Select Case Dgvアートワーク選択リスト.DataGridView.Columns(i).Name
                Case "アートワーク"
                    tmpDGVImageColumn_Artwork = New DataGridViewImageColumn
                    tmpDGVImageColumn_Artwork.Name = "アートワーク"
                    ' Reusing the property name keeps the image column bound to the same data as
                    ' the generated column it replaces.
                    tmpDGVImageColumn_Artwork.DataPropertyName = "アートワーク"
                    tmpDGVImageColumn_Artwork.HeaderText = "アートワーク"
                    tmpDGVImageColumn_Artwork.ImageLayout = DataGridViewImageCellLayout.Zoom
                    Dgvアートワーク選択リスト.DataGridView.Columns.RemoveAt(i)
                    Dgvアートワーク選択リスト.DataGridView.Columns.Insert(i, tmpDGVImageColumn_Artwork)

                Case "アート選択"
                    tmpColumn_ArtSelect = New DataGridViewButtonColumn
                    tmpColumn_ArtSelect.Name = "アート選択"
                    tmpColumn_ArtSelect.DataPropertyName = "アート選択"
                    tmpColumn_ArtSelect.HeaderText = "アート選択"
                    Dgvアートワーク選択リスト.DataGridView.Columns.RemoveAt(i)
                    Dgvアートワーク選択リスト.DataGridView.Columns.Insert(i, tmpColumn_ArtSelect)

                Case Else

            End Select

            '//セル編集可否
            If Dgvアートワーク選択リスト.DataGridView.Columns(i).Name = "アート選択" Then
                ' Only the button column is left editable; every other column is read-only.
                Dgvアートワーク選択リスト.DataGridView.Columns(i).ReadOnly = False
            Else
                Dgvアートワーク選択リスト.DataGridView.Columns(i).ReadOnly = True
            End If

            '//列名設定
            Select Case Dgvアートワーク選択リスト.DataGridView.Columns(i).Name
                Case "アート番号"
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).HeaderText = "No"
                Case "アート選択"
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).HeaderText = ""
            End Select

            Select Case Dgvアートワーク選択リスト.DataGridView.Columns(i).Name
                ' Only the number, image and button columns stay visible.
                Case "アート番号", "アートワーク", "アート選択"

                Case Else
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).Visible = False
            End Select

            '//セル幅設定
            Select Case Dgvアートワーク選択リスト.DataGridView.Columns(i).Name
                Case "アート番号"
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).Width = 35
                Case "アートワーク"
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).Width = 80
                Case "アート選択"
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).Width = 80

            End Select


            Select Case Dgvアートワーク選択リスト.DataGridView.Columns(i).Name
                Case "アート番号",
                        "アートワーク",
                        "アート選択"
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case Else

            End Select

            If Dgvアートワーク選択リスト.DataGridView.Columns(i).Name = "アート番号" Then
                Dgvアートワーク選択リスト.DataGridView.Columns(i).DefaultCellStyle.ForeColor = Color.DimGray
            Else
                Dgvアートワーク選択リスト.DataGridView.Columns(i).DefaultCellStyle.ForeColor = Color.Black
            End If

        Next

        AddHandler Dgvアートワーク選択リスト.VisibleChanged, AddressOf Dgvアートワーク選択リスト_VisibleChanged

        AddHandler Dgvアートワーク選択リスト.DataGridView.CellClick, AddressOf Dgvアートワーク選択リスト_DataGridView_CellClick
        AddHandler Dgvアートワーク選択リスト.DataGridView.CellDoubleClick, AddressOf Dgvアートワーク選択リスト_DataGridView_CellDoubleClick

        AddHandler Dgvアートワーク選択リスト.DataGridView.MouseMove, AddressOf Dgvアートワーク選択リスト_DataGridView_MouseMove

    End Sub

    '//---------------------------------------------
    ' Dgv 選択リスト データーグリッドロード
    '//---------------------------------------------
    Private Sub Dgvアートワーク選択リスト_VisibleChanged(sender As Object, e As EventArgs)
        ' Runs on both show and hide. It pins the display order to number, then image, with the
        ' button column last, and positions the close icon.
        Dim drw As DataGridViewColumn

        For i = 0 To Dgvアートワーク選択リスト.DataGridView.ColumnCount - 1
            drw = Dgvアートワーク選択リスト.DataGridView.Columns(i)
            Select Case drw.Name
                Case "アート番号"
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).DisplayIndex = 0
                Case "アートワーク"
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).DisplayIndex = 1
                Case "アート選択"
                    ' Count - 1 puts the button column last, however many hidden columns exist.
                    Dgvアートワーク選択リスト.DataGridView.Columns(i).DisplayIndex = Dgvアートワーク選択リスト.DataGridView.Columns.Count - 1
                Case Else
            End Select
        Next

        If Dgvアートワーク選択リスト.DataGridView.IsVisible_VerticalScrollBar = True Then
            ' Shifts the icon right by the scroll bar width, e.g. 175 + 17 = 192 for a 17-pixel
            ' bar.
            imgDgvアートワーク選択リスト_CtrlRowTop1_Close.Location = New Point(175 + System.Windows.Forms.SystemInformation.VerticalScrollBarWidth, 5)
        Else
            imgDgvアートワーク選択リスト_CtrlRowTop1_Close.Location = New Point(175, 5)
        End If


    End Sub

    Private Sub Dgvアートワーク選択リスト_DataGridView_MouseMove(sender As Object, e As MouseEventArgs)

    End Sub

    '//-------------------------
    ' グリッドダブルクリック
    '//-------------------------
    Private Sub Dgvアートワーク選択リスト_DataGridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)

        ' Header cells report RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub

        ' Double-clicking the thumbnail selects the row just as the button does.
        If Dgvアートワーク選択リスト.DataGridView.Columns(e.ColumnIndex).Name = "アートワーク" Then
            Call Dgvアートワーク選択リスト_選択(e.RowIndex)
        End If

    End Sub

    Private Sub Dgvアートワーク選択リスト_DataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Header cells report RowIndex -1 and are ignored. Only clicks in the button column
        ' select.
        If e.RowIndex < 0 Then Exit Sub

        If Dgvアートワーク選択リスト.DataGridView.Columns(e.ColumnIndex).Name = "アート選択" Then
            Call Dgvアートワーク選択リスト_選択(e.RowIndex)
        End If
    End Sub


    ''' <summary>
    ''' Copies the picked artwork's index into the art-medley row the picker was opened for, then
    ''' closes the picker and updates that row's thumbnail and the full list.
    ''' </summary>
    Public Sub Dgvアートワーク選択リスト_選択(ByVal intCurrentRowIndex As Integer)

        Dim LstDgvArtSel As SortableBindingList(Of ET_アートワーク選択リスト)

        LstDgvArtSel = Dgvアートワーク選択リスト.DataGridView.DataSource

        ' Two different indexes are used: intCurrentRowIndex points into the picker's list, and
        ' Dgvアートワーク選択リスト_選択元RowIndex points into lstArtMedleySel.
        lstArtMedleySel.Item(Dgvアートワーク選択リスト_選択元RowIndex).アートINDEX = LstDgvArtSel.Item(intCurrentRowIndex).アートINDEX

        Dgvアートワーク選択リスト.Visible = False
        dgvArtMedley.Refresh()

        ' Called after the index is written, so the thumbnail is built from the updated row.
        SetData_アートワークサムネイル(lstArtMedleySel, Dgvアートワーク選択リスト_選択元RowIndex)

        ' Runs last, once the row and its thumbnail are updated.
        Merge_アートメドレー全曲リスト()

    End Sub

#End Region

End Class
