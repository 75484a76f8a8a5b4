' Lets the user choose which columns of the music list grid dgvMusicList are shown, in what order
' and at what width, through a second grid, DgvSettingMusicList; it also marks music list entries
' against the files found in a folder. SetGrid_DgvSettingMusicList builds the settings panel and
' binds an empty list, so it belongs before SetData_DgvSettingMusicList, which fills the grid with
' one row per music list column and keeps a snapshot for Cancel. Sorting or dragging rows
' renumbers the order values, and the 設定 button writes visibility, width, header text and display
' order back onto dgvMusicList. Option Compare Text makes string = comparisons and Select Case in
' this file ignore case, so column names and folder file names match regardless of case.
Option Compare Text

Imports UserControl
Imports System.Text
Imports SystemCommon
Imports System.ComponentModel
Imports Repository

Partial Public Class F0003ミュージックリスト
    Inherits UC_Form


#Region "フォーム設定_共用"


#End Region

#Region "グリッド"

#Region "ミュージックリスト"
    ''' <summary>
    ''' Builds the settings panel: a header strip holding a help label and the Cancel/設定 buttons,
    ''' then a grid whose columns are styled by matching their names against the settings entity's
    ''' property names. Handlers are attached here, so the method is meant to run once per form; a
    ''' second call would make each click and sort run twice.
    ''' </summary>
    Public Sub SetGrid_DgvSettingMusicList()
        'グリッドの表示設定
        Dim sbMSG As New StringBuilder
        DgvSettingMusicList.呼出元コントロール = dgvMusicList
        ' A header height of 100 leaves room for the label (y 6, at most 64 high, ending at 70)
        ' and for the buttons (y 70, 21 high, ending at 91).
        DgvSettingMusicList.CtrlRowTop1Height = 100
        With lblDgvSettingMusicList_CtrlRowTop1
            .Name = NameOf(lblDgvSettingMusicList_CtrlRowTop1)
            .AutoSize = True
            ' The text stops where the buttons start (y 70): a taller font must not lay the label over them.
            .MaximumSize = New Size(0, 64)
            .Location = New Point(.Margin.Left, 6)
            sbMSG.Clear()
            sbMSG.AppendLine("リスト列項目の表示・非表示と並び順の設定")
            sbMSG.AppendLine("※ドラッグ＆ドロップで「列順」の変更ができます。")
            sbMSG.AppendLine("　「列順元値」をヘッダクリックソートすることで")
            sbMSG.AppendLine("　「列順」を変更前（画面表示前）に戻せます。")
            .Text = sbMSG.ToString
        End With
        With btnDgvSettingMusicList_CtrlRowTop1_キャンセル
            .Name = NameOf(btnDgvSettingMusicList_CtrlRowTop1_キャンセル)
            .Text = "キャンセル"
            .TextAlign = ContentAlignment.MiddleCenter
            .Size = New Size(100, 21)
            .Location = New Size(6, 10 * 7)
        End With
        With btnDgvSettingMusicList_CtrlRowTop1_設定
            .Name = NameOf(btnDgvSettingMusicList_CtrlRowTop1_設定)
            .Text = "設定"
            .TextAlign = ContentAlignment.MiddleCenter
            .Size = New Size(100, 21)
            ' Placed at x = 100 + 6 = 106, which is exactly the Cancel button's right edge (6 +
            ' 100), on the same row at y 70.
            .Location = New Size(btnDgvSettingMusicList_CtrlRowTop1_キャンセル.Width + 6, 10 * 7)
        End With


        DgvSettingMusicList.PanelCtrlRowTop1.Controls.Add(btnDgvSettingMusicList_CtrlRowTop1_キャンセル)
        DgvSettingMusicList.PanelCtrlRowTop1.Controls.Add(btnDgvSettingMusicList_CtrlRowTop1_設定)
        DgvSettingMusicList.PanelCtrlRowTop1.Controls.Add(lblDgvSettingMusicList_CtrlRowTop1)

        AddHandler btnDgvSettingMusicList_CtrlRowTop1_キャンセル.Click, AddressOf btnDgvSettingMusicList_CtrlRowTop1_キャンセル_Click
        AddHandler btnDgvSettingMusicList_CtrlRowTop1_設定.Click, AddressOf btnDgvSettingMusicList_CtrlRowTop1_設定_Click

        With DgvSettingMusicList.DataGridView
            .DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25F)
            .ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25F)

            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            ' Columns stay fixed while rows may be dragged; the row order is what becomes 列順.
            .AllowUserToOrderColumns = False    'ユーザー列の並べ替えを禁止
            DgvSettingMusicList.DataGridView.AllowUserToOrderRows = True     'ユーザー行の並べ替えを許可
            DgvSettingMusicList.DataGridView.AllowDropAnotherGrid = False     'ドラッグドロップ禁止
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False 'ユーザーによる行サイズ変更を禁止
            .RowHeadersVisible = False     '行ヘッダの非表示
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Silver
            .AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")
            ' Binding an empty list of the settings entity gives the grid columns named after its
            ' properties, which the loop below finds by name; SetData_DgvSettingMusicList later
            ' swaps in the real rows.
            .DataSource = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)()
        End With




        ' The upper bound is evaluated once, and replacing a column keeps the count the same, so C
        ' stays valid.
        For C As Integer = 0 To DgvSettingMusicList.DataGridView.ColumnCount - 1
            'DataGridViewTextBoxColumn以外の型のカラムを処理したいときは
            'その型のインスタンスで対象列を上書き
            If DgvSettingMusicList.DataGridView.Columns(C).Name = NameOf(ET_グリッド設定_表示非表示ソート順.列幅) Then
                Dim uc_numColumn As New UC_DataGridViewNumericUpDownColumn
                With uc_numColumn
                    .Name = NameOf(ET_グリッド設定_表示非表示ソート順.列幅)
                    .DataPropertyName = NameOf(ET_グリッド設定_表示非表示ソート順.列幅)
                    .HeaderText = NameOf(ET_グリッド設定_表示非表示ソート順.列幅)
                    .DecimalPlaces = 0
                    .Minimum = 3
                    .Maximum = 1000
                    .Increment = 1
                End With
                ' Removing and then inserting at C puts the numeric column in the same slot, so
                ' Columns(C) in the Select blocks below already refers to the new column; the
                ' spinner limits a width to whole values from 3 to 1000.
                DgvSettingMusicList.DataGridView.Columns.RemoveAt(C)
                DgvSettingMusicList.DataGridView.Columns.Insert(C, uc_numColumn)
            End If

            '表示項目設定
            Select Case DgvSettingMusicList.DataGridView.Columns(C).Name
                ' Only visibility and width are typed in; order changes come from sorting or
                ' dragging rows, which renumber 列順.
                Case NameOf(ET_グリッド設定_表示非表示ソート順.表示), NameOf(ET_グリッド設定_表示非表示ソート順.列幅)
                    DgvSettingMusicList.DataGridView.Columns(C).ReadOnly = False
                Case Else
                    DgvSettingMusicList.DataGridView.Columns(C).ReadOnly = True
            End Select

            Select Case DgvSettingMusicList.DataGridView.Columns(C).Name
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列ID), NameOf(ET_グリッド設定_表示非表示ソート順.列順実値), NameOf(ET_グリッド設定_表示非表示ソート順.メンバ順) '列ID,列順実値,メンバー順は表示しない
                    DgvSettingMusicList.DataGridView.Columns(C).Visible = False
            End Select
            Select Case DgvSettingMusicList.DataGridView.Columns(C).Name
                Case NameOf(ET_グリッド設定_表示非表示ソート順.表示)
                    DgvSettingMusicList.DataGridView.Columns(C).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列名)
                    DgvSettingMusicList.DataGridView.Columns(C).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列順), NameOf(ET_グリッド設定_表示非表示ソート順.列順実値), NameOf(ET_グリッド設定_表示非表示ソート順.列順元値), NameOf(ET_グリッド設定_表示非表示ソート順.列幅) '列順,列順実値,列順元値,列幅
                    DgvSettingMusicList.DataGridView.Columns(C).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
            ' Target positions 0 to 6 put 表示 first; 列ID and 列順実値 take slots but are hidden above.
            Select Case DgvSettingMusicList.DataGridView.Columns(C).Name
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列ID)
                    DgvSettingMusicList.DataGridView.Columns(C).DisplayIndex = 1
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列名)
                    DgvSettingMusicList.DataGridView.Columns(C).DisplayIndex = 2
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列順)
                    DgvSettingMusicList.DataGridView.Columns(C).DisplayIndex = 3
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列順実値)
                    DgvSettingMusicList.DataGridView.Columns(C).DisplayIndex = 4
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列順元値)
                    DgvSettingMusicList.DataGridView.Columns(C).DisplayIndex = 5
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列幅)
                    DgvSettingMusicList.DataGridView.Columns(C).DisplayIndex = 6
                Case NameOf(ET_グリッド設定_表示非表示ソート順.表示)
                    DgvSettingMusicList.DataGridView.Columns(C).DisplayIndex = 0
            End Select
            Select Case DgvSettingMusicList.DataGridView.Columns(C).Name
                Case NameOf(ET_グリッド設定_表示非表示ソート順.表示)
                    DgvSettingMusicList.DataGridView.Columns(C).Width = 40
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列順)
                    DgvSettingMusicList.DataGridView.Columns(C).Width = 40
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列順実値), NameOf(ET_グリッド設定_表示非表示ソート順.列順元値)
                    DgvSettingMusicList.DataGridView.Columns(C).Width = 60
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列幅)
                    DgvSettingMusicList.DataGridView.Columns(C).Width = 40
            End Select
            Select Case DgvSettingMusicList.DataGridView.Columns(C).Name
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列ID), NameOf(ET_グリッド設定_表示非表示ソート順.列名)
                    DgvSettingMusicList.DataGridView.Columns(C).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Case Else
            End Select
            Select Case DgvSettingMusicList.DataGridView.Columns(C).Name
                Case NameOf(ET_グリッド設定_表示非表示ソート順.表示), NameOf(ET_グリッド設定_表示非表示ソート順.列順), NameOf(ET_グリッド設定_表示非表示ソート順.列幅)
                    DgvSettingMusicList.DataGridView.Columns(C).DefaultCellStyle.ForeColor = Color.Black
                Case Else
                    DgvSettingMusicList.DataGridView.Columns(C).DefaultCellStyle.ForeColor = Color.DimGray
            End Select

            Select Case DgvSettingMusicList.DataGridView.Columns(C).Name
                Case NameOf(ET_グリッド設定_表示非表示ソート順.表示)
                    DgvSettingMusicList.DataGridView.Columns(C).ToolTipText = "対象の列項目の「表示・非表示」を設定"
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列名)
                    DgvSettingMusicList.DataGridView.Columns(C).ToolTipText = "対象の列項目名"
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列順)
                    DgvSettingMusicList.DataGridView.Columns(C).ToolTipText = "対象の列項目の順序" & vbCrLf &
                        "　行の「ドラッグ＆ドロップ」もしくは「各ヘッダのクリック並替え」で" & vbCrLf &
                        "　「列順」が自動更新されます。"
                Case NameOf(ET_グリッド設定_表示非表示ソート順.列順元値)
                    DgvSettingMusicList.DataGridView.Columns(C).ToolTipText = "対象の列項目の順序（変更前）" & vbCrLf &
                        "　列順が変更された場合に、「列順元値」の行ヘッダをクリック並替えで" & vbCrLf &
                        "　元の「列順」に戻すことができます。"
            End Select
        Next
        ' Both a header sort and a dropped row lead to the same renumbering, so 列順 always follows
        ' the new row order.
        AddHandler DgvSettingMusicList.DataGridView.Sorted, AddressOf DgvSettingMusicList_DataGridView_Sorted
        AddHandler DgvSettingMusicList.DataGridView.DragDrop, AddressOf DgvSettingMusicList_DataGridView_DragDrop
    End Sub

    ''' <summary>
    ''' Builds one settings row per dgvMusicList column in its current display order and snapshots
    ''' the list for Cancel; any exception is logged and shown in a message box, and the settings
    ''' grid keeps its previous rows.
    ''' </summary>
    Public Sub SetData_DgvSettingMusicList()
        Try
            Dim lst As New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)()

            Dim lstDataGridViewSetCol As ET_グリッド設定_表示非表示ソート順
            For Each col As DataGridViewColumn In dgvMusicList.Columns
                lstDataGridViewSetCol = Nothing
                lstDataGridViewSetCol = New ET_グリッド設定_表示非表示ソート順
                With col
                    lstDataGridViewSetCol.列ID = .Name
                    ' Falls back to the column name when the header is blank or only spaces.
                    lstDataGridViewSetCol.列名 = IIf(.HeaderText.Trim <> "", .HeaderText, .Name)
                    ' 列順実値 keeps the 0-based DisplayIndex that 設定 writes back, while 列順元値 and 列順
                    ' are 1-based for display; DisplayIndex 3 gives 3, 4 and 4. 列順元値 is never
                    ' renumbered, so sorting on it restores this starting order.
                    lstDataGridViewSetCol.列順実値 = .DisplayIndex
                    lstDataGridViewSetCol.列順元値 = .DisplayIndex + 1
                    lstDataGridViewSetCol.列順 = lstDataGridViewSetCol.列順実値 + 1
                    lstDataGridViewSetCol.列幅 = .Width
                    lstDataGridViewSetCol.表示 = .Visible
                    ' The column name is looked up in the ET_ミュージックリスト.メンバ順 enum; 設定 later orders
                    ' rows by this value.
                    lstDataGridViewSetCol.メンバ順 = CM_Utility.Search_EnumValue(Of ET_ミュージックリスト.メンバ順)(.Name)
                    Select Case .Name
                        ' These five columns get no settings row, so the user can neither show nor
                        ' reorder them; 設定 hides them every time.
                        Case NameOf(ET_ミュージックリスト.ファイル状態区分),
                             NameOf(ET_ミュージックリスト.リストID),
                             NameOf(ET_ミュージックリスト.リスト名),
                             NameOf(ET_ミュージックリスト.フォルダファイル名),
                             NameOf(ET_ミュージックリスト.ランダム値)
                        Case Else
                            lst.Add(lstDataGridViewSetCol)
                    End Select


                End With
            Next col
            ' Rows appear in the music list's current display order. The numbers can have gaps
            ' where excluded columns sat, until a sort or drop renumbers them from 0.
            lst = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(lst.OrderBy(Function(o) o.列順).ToList)

            'グリッドの設定確認の為、全不可視時クリアする
            lstDataGridViewSetColClone = Nothing

            lstDataGridViewSetColClone = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)()

            ' This snapshot is what the Cancel button puts back as the data source.
            lstDataGridViewSetColClone = CM_Utility.DeepCopy_Entity(Of ET_グリッド設定_表示非表示ソート順)(lst)
            DgvSettingMusicList.DataGridView.DataSource = lst

            Me.DgvSettingMusicList.DataGridView.Refresh()
        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub


    Private Sub DgvSettingMusicList_DataGridView_Sorted(sender As Object, e As EventArgs)
        SetData_DgvSettingMusicList_DataGridView_並替え時編集()
    End Sub

    ''' <summary>
    ''' Sets the drop effect to none when the music list grid has no current cell, and renumbers the
    ''' settings rows in both cases.
    ''' </summary>
    Private Sub DgvSettingMusicList_DataGridView_DragDrop(sender As Object, e As DragEventArgs)
        If IsNothing(dgvMusicList.CurrentCell) Then
            e.Effect = DragDropEffects.None
        End If
        SetData_DgvSettingMusicList_DataGridView_並替え時編集()

    End Sub

    ''' <summary>
    ''' Numbers the bound rows in their present order: 0, 1, 2… into 列順実値 and 1, 2, 3… into 列順. If a
    ''' drag leaves rows A, C, B, they get 0/1, 1/2 and 2/3 in that order. An empty grid is left
    ''' alone.
    ''' </summary>
    Sub SetData_DgvSettingMusicList_DataGridView_並替え時編集()
        ' A sort on 列順元値 is renumbered like any other, so the original order comes back.
        If DgvSettingMusicList.DataGridView.RowCount = 0 Then

        Else
            ' Gives the grid a current cell on the first row before rebinding when none is
            ' selected.
            If IsNothing(DgvSettingMusicList.DataGridView.CurrentCell) Then
                DgvSettingMusicList.DataGridView.CurrentCell = DgvSettingMusicList.DataGridView.Rows(0).Cells(0)
            End If

            ' The rows are enumerated in the list's own order, so the renumbering relies on
            ' sorting and dragging having reordered the bound list itself.
            Dim lstDataGridViewSetCol As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順) = DgvSettingMusicList.DataGridView.DataSource
            Dim iSortNo As Integer = 0

            For Each row As ET_グリッド設定_表示非表示ソート順 In lstDataGridViewSetCol
                row.列順実値 = iSortNo
                row.列順 = row.列順実値 + 1
                iSortNo += 1
            Next row
            ' Reassigning the same list and refreshing makes the grid show the new numbers.
            DgvSettingMusicList.DataGridView.DataSource = lstDataGridViewSetCol

            Me.DgvSettingMusicList.DataGridView.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Applies the settings rows to dgvMusicList and hides the settings panel; a column with no
    ''' matching row keeps its current state.
    ''' </summary>
    Private Sub btnDgvSettingMusicList_CtrlRowTop1_設定_Click(sender As Object, e As EventArgs)
        DgvSettingMusicList.Visible = False
        Dim lstDataGridViewSetColSort As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順) = CType(DgvSettingMusicList.DataGridView.DataSource, SortableBindingList(Of ET_グリッド設定_表示非表示ソート順))
        ' A new list sorted by メンバ順; the grid's bound list and its row order are left as they are.
        lstDataGridViewSetColSort = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(lstDataGridViewSetColSort.OrderBy(Function(o) o.メンバ順).ToList)

        For Each col As DataGridViewColumn In dgvMusicList.Columns
            Select Case col.Name
                Case NameOf(ET_ミュージックリスト.ファイル状態区分),
                     NameOf(ET_ミュージックリスト.リストID),
                     NameOf(ET_ミュージックリスト.リスト名),
                     NameOf(ET_ミュージックリスト.フォルダファイル名),
                     NameOf(ET_ミュージックリスト.ランダム値)
                    col.Visible = False
                Case Else
                    ' Copies order, width, visibility and header text from the row whose 列ID
                    ' equals the column name.
                    lstDataGridViewSetColSort.Where(Function(f) f.列ID = col.Name).ToList.ForEach(
                         Sub(e1)
                             '列順と列幅
                             col.DisplayIndex = e1.列順実値
                             col.Width = e1.列幅
                             '表示・ヘッダ名
                             If col.Name = e1.列ID Then
                                 col.Visible = e1.表示
                                 col.HeaderText = e1.列名
                             End If
                         End Sub)
            End Select
        Next col
        ' Display positions are set a second time, in ascending 列順実値 order, because assigning one
        ' column's DisplayIndex shifts the others. Going upward keeps earlier placements fixed:
        ' once rows 0 and 1 are placed, setting position 2 moves only columns at 2 or beyond.
        For Each setCol As ET_グリッド設定_表示非表示ソート順 In lstDataGridViewSetColSort.OrderBy(Function(o) o.列順実値).ToList
            dgvMusicList.Columns(setCol.列ID).DisplayIndex = setCol.列順実値
        Next setCol
        dgvMusicList.Refresh()

    End Sub
    ''' <summary>
    ''' Puts back the rows captured by the last SetData_DgvSettingMusicList call, undoing edits,
    ''' sorts and drags made since, and hides the panel without touching dgvMusicList.
    ''' </summary>
    Private Sub btnDgvSettingMusicList_CtrlRowTop1_キャンセル_Click(sender As Object, e As EventArgs)
        DgvSettingMusicList.DataGridView.DataSource = lstDataGridViewSetColClone
        DgvSettingMusicList.Visible = False
    End Sub
#End Region

#Region "検証処理"

    ''' <summary>
    ''' Compares each music list entry with the folder entries in lstDirInfo by folder file name and
    ''' update time, and writes the result into ファイル状態区分. Folder entries that match on both are
    ''' removed, so lstDirInfo is left with the files the list lacks or whose update time differs.
    ''' </summary>
    Sub 検証処理_ミュージックリストと読込フォルダのファイル比較(ByRef lstMusicList As SortableBindingList(Of ET_ミュージックリスト))

        '▼クロスチェック
        'ミュージックリストとフォルダ検索
        Dim lstMusicListClone As List(Of ET_ミュージックリスト) = lstMusicList.ToList
        ' Every entry starts as "×"; the loop below overwrites the status only when a folder file
        ' with the same name is found.
        lstMusicListClone.ForEach(Sub(f) f.ファイル状態区分 = "×")

        For i As Integer = 0 To lstMusicList.Count - 1  'ミュージックリスト
            '<ﾌｧｲﾙ名と更新日時の比較>
            '一致なし･不一致 「UP」
            '一致 削除             :「」（空白）

            For j As Integer = 0 To lstDirInfo.Count - 1
                ' Both branches leave the inner loop, so only the first folder entry with a
                ' matching name is considered.
                If lstDirInfo(j).フォルダファイル名 = lstMusicList(i).フォルダファイル名 Then
                    lstMusicList(i).ファイル状態区分 = ""    'フォルダファイル名は一致

                    If lstDirInfo(j).更新日時 = lstMusicList(i).更新日時 Then
                        'Entity.フォルダファイル名が一致かつEntity.更新日時が一致
                        lstDirInfo.RemoveAt(j)
                        Exit For
                    Else
                        lstMusicList(i).ファイル状態区分 = "UP"
                        Exit For
                        'Entity.フォルダファイル名が一致かつEntity.更新日時が不一致
                    End If
                End If
            Next j
        Next i
    End Sub

#End Region

#End Region


End Class
