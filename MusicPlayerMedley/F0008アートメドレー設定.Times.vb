' Drives the artwork-selection popup and the medley list grid (dgvArtMedley) of the art medley
' settings form. A click on the medley grid first stores the clicked row's key (folder file name,
' art index, art ID) in グリッド選択行キー. It then acts on the column under the mouse: it toggles the use
' flag, copies the player position into the start or end time, or adds a row, and each of these
' ends with Merge_アートメドレー全曲リスト. Starting a cell edit saves the old times into hidden _入力前値
' columns, which the validation uses to roll back a rejected time. After a sort, the stored key is
' used to select the same row again. Option Compare Text makes the string = comparisons here
' case-insensitive.
Option Compare Text

Imports DataAccess
Imports SystemCommon
Imports UserControl
Imports Repository
Imports System.Data.SqlClient

Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form


#Region "表示名称の設定"
#End Region

#Region "アートワーク選択画面"

    ''' <summary>
    ''' Takes the artworks in the artwork dock's lstArtWorkAll whose folder file name matches,
    ''' orders them by アートINDEX, deep-copies them into selection-list entities and binds them to the
    ''' popup grid. Errors are logged and shown, not rethrown.
    ''' </summary>
    Public Sub SetData_Dgvアートワーク選択リスト(strフォルダファイル名 As String)
        Try
            Dim Lst元 As New SortableBindingList(Of ET_アートワーク選択リスト)
            CM_Utility.DeepCopy_EntityToEntity(Of ET_アートワーク, ET_アートワーク選択リスト)(MainForm.frmDockアートワーク.lstArtWorkAll.
                                               Where(Function(o) o.フォルダファイル名 = strフォルダファイル名).
                                               OrderBy(Function(o) o.アートINDEX).ToList, Lst元)

            Dgvアートワーク選択リスト.DataGridView.DataSource = Lst元
            Dgvアートワーク選択リスト.DataGridView.Refresh()

        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Only hides the popup and leaves its data source untouched.
    ''' </summary>
    Private Sub imgDgvアートワーク選択リスト_CtrlRowTop1_Close_Click(sender As Object, e As EventArgs)
        If True = True Then
            Dgvアートワーク選択リスト.Visible = False
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Reads the popup's bound list as grid-setting rows, orders them by member order and applies
    ''' each row's visibility and left-to-right position to the matching dgvArtMedley column. Names
    ''' are compared in upper case, so case does not matter.
    ''' </summary>
    Private Sub btnDgvアートワーク選択リスト_CtrlRowTop1_設定_Click(sender As Object, e As EventArgs)
        Dgvアートワーク選択リスト.Visible = False
        Dim lstソート前 As SortableBindingList(Of ET_グリッド設定_表示非表示ソート順) = Dgvアートワーク選択リスト.DataGridView.DataSource
        'メンバ順でソート
        lstソート前 = New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)(lstソート前.OrderBy(Function(o) o.メンバ順).ToList)


        'グリッドのViewを設定
        For Each col As DataGridViewColumn In dgvArtMedley.Columns
            Select Case col.Name
                ' These columns hold edit flags, values saved before input and keys, so they stay
                ' hidden whatever the settings say.
                Case "編集中", "アートID", "メドレー開始時間_入力前値", "メドレー開始時間ミリ秒_入力前値", "メドレー終了時間", "メドレー終了時間_入力前値", "メドレー終了時間設定", "並び順"
                    col.Visible = False
                Case Else
                    With col
                        lstソート前.
                            Where(Function(o) o.メンバ名.ToUpper.Equals(col.Name.ToUpper)).ToList.
                            ForEach(Sub(s)
                                        col.Visible = s.表示非表示
                                        ' Inside the With block, .Visible is col.Visible, which
                                        ' was just set from s.表示非表示.
                                        If .Visible = True Then
                                            col.DisplayIndex = s.左から順
                                        Else
                                            ' A hidden column gets a display index equal to the
                                            ' clone list's count, which moves it toward the right
                                            ' end.
                                            col.DisplayIndex = lstDataGridViewSetColClone.Count
                                        End If
                                    End Sub)
                    End With
            End Select
        Next
        dgvArtMedley.Refresh()
    End Sub

    Private Sub btnDgvアートワーク選択リスト_CtrlRowTop1_キャンセル_Click(sender As Object, e As EventArgs)
        ' Puts the saved clone list back as the popup's data source, which drops any changes made
        ' in the popup.
        Dgvアートワーク選択リスト.DataGridView.DataSource = lstDataGridViewSetColClone
        Dgvアートワーク選択リスト.Visible = False

    End Sub
#End Region

#Region "メドレー一覧 "

    Private Sub dgvArtMedley_Click(sender As Object, e As EventArgs) Handles dgvArtMedley.Click
        Dim lst As SortableBindingList(Of ET_アートメドレー設定)
        lst = dgvArtMedley.DataSource
        ' Returning on an empty list means CurrentRow is never read when there are no rows.
        If lst.Count = 0 Then Exit Sub
        'クリック前の情報を記憶
        グリッド選択行キー("フォルダファイル名") = CStr(dgvArtMedley.DataSource(dgvArtMedley.CurrentRow.Index).フォルダファイル名)
        グリッド選択行キー("アートINDEX") = CStr(dgvArtMedley.DataSource(dgvArtMedley.CurrentRow.Index).アートINDEX)
        グリッド選択行キー("アートID") = CStr(dgvArtMedley.DataSource(dgvArtMedley.CurrentRow.Index).アートID)

        ' The action depends on the column under the mouse pointer, not on the current cell.
        Select Case dgvArtMedley.MousePointHitTestColumnsName
            Case "使用可否"
                If dgvArtMedley.GetCell(dgvArtMedley.CurrentRow.Index, "使用可否").Value = True Then
                    dgvArtMedley.GetCell(dgvArtMedley.CurrentRow.Index, "使用可否").Value = False
                Else
                    dgvArtMedley.GetCell(dgvArtMedley.CurrentRow.Index, "使用可否").Value = True
                End If
                Merge_アートメドレー全曲リスト()
            ' Copies the player's position into the time, then merges and redraws the player's
            ' artwork image.
            Case "メドレー開始時間設定", "メドレー終了時間設定"
                SetData_メドレー時間_fromプレイヤー()
                Merge_アートメドレー全曲リスト()
                MainForm.frmDockミュージックプレイヤー.SetData_アートワークイメージ(True)
            Case "メドレー追加"
                AddRow_アートメドレー追加()
                Merge_アートメドレー全曲リスト()
        End Select

    End Sub

    ''' <summary>
    ''' Acts only when the current player instance has a source whose OriginalString equals the
    ''' selected row's file name. The column is taken from the current cell. For a position of
    ''' 01:02:03.045, the start gets "01:02:03" and its milliseconds "045". The end time has no
    ''' milliseconds column. The result is always True.
    ''' </summary>
    Public Function SetData_メドレー時間_fromプレイヤー() As Boolean
        Dim Pin As F0004ミュージックプレイヤー.PlayerInstance
        Pin = MainForm.frmDockミュージックプレイヤー.PIndex
        If IsNothing(MainForm.frmDockミュージックプレイヤー.Player(Pin)) = False AndAlso
            IsNothing(MainForm.frmDockミュージックプレイヤー.Player(Pin).Source) = False Then

            If MainForm.frmDockミュージックプレイヤー.Player(Pin).Source.OriginalString = lstArtMedleySel(dgvArtMedley.CurrentRow.Index).フォルダファイル名 Then
                Dim str列名 As String = dgvArtMedley.Columns(dgvArtMedley.CurrentCell.ColumnIndex).Name
                Select Case str列名
                    Case "メドレー開始時間設定"
                        dgvArtMedley.GetCell(dgvArtMedley.CurrentRow.Index, "メドレー開始時間").Value = MainForm.frmDockミュージックプレイヤー.Player(Pin).Position.ToString("hh':'mm':'ss")
                        dgvArtMedley.GetCell(dgvArtMedley.CurrentRow.Index, "メドレー開始時間ミリ秒").Value = MainForm.frmDockミュージックプレイヤー.Player(Pin).Position.ToString("fff")
                    Case "メドレー終了時間設定"
                        dgvArtMedley.GetCell(dgvArtMedley.CurrentRow.Index, "メドレー終了時間").Value = MainForm.frmDockミュージックプレイヤー.Player(Pin).Position.ToString("hh':'mm':'ss")
                End Select

                ' Sets a player flag whenever a time was captured from the player.
                MainForm.frmDockミュージックプレイヤー.bln再生中_フェードイン前_非メドレー時間 = True
            End If
        End If
        Return True

    End Function

    Private Sub dgvArtMedley_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvArtMedley.CellBeginEdit
        '時間内容を記憶
        dgvArtMedley.GetCell(e.RowIndex, "メドレー開始時間_入力前値").Value = dgvArtMedley.GetCell(e.RowIndex, "メドレー開始時間").Value
        dgvArtMedley.GetCell(e.RowIndex, "メドレー開始時間ミリ秒_入力前値").Value = dgvArtMedley.GetCell(e.RowIndex, "メドレー開始時間ミリ秒").Value
        dgvArtMedley.GetCell(e.RowIndex, "メドレー終了時間_入力前値").Value = dgvArtMedley.GetCell(e.RowIndex, "メドレー終了時間").Value

        ' Flags every entry with the same folder file name as being edited, not only this row.
        lstArtMedleySel.Where(Function(o) o.フォルダファイル名 = dgvArtMedley.GetCell(e.RowIndex, "フォルダファイル名").Value).ToList.ForEach(Sub(s) s.編集中 = True)
        dgvArtMedley.Refresh()
        Exit Sub
    End Sub

    Private Sub dgvArtMedley_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvArtMedley.CellEndEdit
        lstArtMedleySel.Where(Function(o) o.フォルダファイル名 = dgvArtMedley.GetCell(e.RowIndex, "フォルダファイル名").Value).ToList.ForEach(Sub(s) s.編集中 = False)
        ' Pads the milliseconds to three digits, so "45" becomes "045" and "5" becomes "005".
        dgvArtMedley.GetCell(e.RowIndex, "メドレー開始時間ミリ秒").Value = dgvArtMedley.GetCell(e.RowIndex, "メドレー開始時間ミリ秒").Value.ToString.PadLeft(3, "0"c)

        Merge_アートメドレー全曲リスト()
        MainForm.frmDockミュージックプレイヤー.SetData_アートワークイメージ(True)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns False for an empty list or a row index out of range. Otherwise it parses the start
    ''' time, end time and full track length with CDate and compares only their time of day.
    ''' </summary>
    Private Function 検証処理_メドレー時間設定(iRow As Integer, iCol As Integer) As Boolean
        If lstArtMedleySel.Count = 0 Then Return False
        If (lstArtMedleySel.Count - 1) < iRow Then Return False
        If iRow < 0 Then Return False

        Try
            Dim dtMD_T_メドレー開始 As DateTime = CDate(lstArtMedleySel(iRow).メドレー開始時間)
            Dim dtMD_T_メドレー終了 As DateTime = CDate(lstArtMedleySel(iRow).メドレー終了時間)
            Dim dtMD_T_曲全長 As DateTime = CDate(lstArtMedleySel(iRow).曲全長時間)
            Dim dt指定列 As DateTime
            Select Case dgvArtMedley.Columns(iCol).Name

                Case "メドレー開始時間", "メドレー開始時間設定"
                    dt指定列 = CDate(lstArtMedleySel(iRow).メドレー開始時間)
                    ' The start must come strictly before the end. With an end of 00:03:00, an
                    ' entered start of 00:03:10 is put back to its saved value and False is
                    ' returned.
                    If dtMD_T_メドレー終了.TimeOfDay <= dt指定列.TimeOfDay Then
                        lstArtMedleySel(iRow).メドレー開始時間 = CStr(dgvArtMedley.GetCell(iRow, "メドレー開始時間_入力前値").Value)
                        Return False
                    End If
                    ' A start after the full track length is also put back. A start equal to the
                    ' length passes this test.
                    If dtMD_T_曲全長.TimeOfDay < dt指定列.TimeOfDay Then
                        lstArtMedleySel(iRow).メドレー開始時間 = CStr(dgvArtMedley.GetCell(iRow, "メドレー開始時間_入力前値").Value)
                        Return False
                    End If

                Case "メドレー終了時間", "メドレー終了時間設定"
                    dt指定列 = CDate(lstArtMedleySel(iRow).メドレー終了時間)
                    ' The end must come strictly after the start and must not exceed the track
                    ' length.
                    If dtMD_T_メドレー開始.TimeOfDay >= dt指定列.TimeOfDay Then
                        lstArtMedleySel(iRow).メドレー終了時間 = CStr(dgvArtMedley.GetCell(iRow, "メドレー終了時間_入力前値").Value)
                        Return False
                    End If
                    If dtMD_T_曲全長.TimeOfDay < dt指定列.TimeOfDay Then
                        lstArtMedleySel(iRow).メドレー終了時間 = CStr(dgvArtMedley.GetCell(iRow, "メドレー終了時間_入力前値").Value)
                        Return False
                    End If
            End Select
            Return True
        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return False
        End Try

    End Function

    Private Sub dgvArtMedley_Sorted(sender As Object, e As EventArgs) Handles dgvArtMedley.Sorted
        ' Sorting moves rows, so the previously stored row key is used to select the same entry
        ' again.
        SetData_選択行の復元()
    End Sub

    ''' <summary>
    ''' A row index that is given overwrites the stored key with that row's key. A column of -1
    ''' means the current cell's column, which needs a current cell to exist.
    ''' </summary>
    Public Sub SetData_選択行の復元(Optional iRow指定行 As Integer = -1, Optional iCol指定列 As Integer = -1)
        If iRow指定行 <> -1 Then
            '存在した行情報を記憶
            グリッド選択行キー("フォルダファイル名") = CStr(dgvArtMedley.DataSource(iRow指定行).フォルダファイル名)
            グリッド選択行キー("アートINDEX") = CStr(dgvArtMedley.DataSource(iRow指定行).アートINDEX)
            グリッド選択行キー("アートID") = CStr(dgvArtMedley.DataSource(iRow指定行).アートID)
        End If
        If iCol指定列 = -1 Then
            iCol指定列 = dgvArtMedley.CurrentCell.ColumnIndex
        End If

        '行を選択
        If グリッド選択行キー.Count = 0 Then Exit Sub

        Dim lstMusicMedley As SortableBindingList(Of ET_アートメドレー設定)
        lstMusicMedley = dgvArtMedley.DataSource

        ' A row matches only when all three key parts are equal. If several rows match, the last
        ' one becomes the current cell.
        For i = 0 To lstMusicMedley.Count - 1
            If lstMusicMedley(i).フォルダファイル名 = グリッド選択行キー("フォルダファイル名") AndAlso
                lstMusicMedley(i).アートINDEX = グリッド選択行キー("アートINDEX") AndAlso
                lstMusicMedley(i).アートID = グリッド選択行キー("アートID") Then
                dgvArtMedley.CurrentCell = dgvArtMedley.Rows(i).Cells(iCol指定列)
            End If
        Next

    End Sub

#End Region

End Class
