' Edits to the selected rows of the medley grid are chosen from context-menu panels and written
' straight into the grid cells. These edits set the start delay, the playback speed and three
' check flags. Each edit then calls Merge_ミュージックメドレー全曲リスト to fold the rows into the full medley
' list. The merge snapshots the selection, builds a new full list on a worker thread under a lock,
' then swaps it in and refreshes the player and the grid. A shared counter limits overlapping
' merges, and failed merges are retried. Text comparison mode makes the control-name checks below
' case-insensitive.
Option Compare Text

Imports Repository
Imports SystemCommon
Imports SystemCommon.CM_Log
Imports SystemCommon.CM_Utility
Imports UserControl
Imports MusicPlayerMedley.UC_FormContextMenuStripContents

Partial Public Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form

#Region "宣言項目"
    ''' <summary>
    ''' These are row heights and row indexes for a three-row table layout, and each Height constant
    ''' matches the Index member of the same name, in the same order.
    ''' </summary>
    Class TableLayoutPanelBaseClass
        Public Structure Height
            Public Const インフォメーション As Single = 24
            Public Const メドレーモード設定 As Single = 56
            Public Const メドレー設定リスト As Single = 56
        End Structure

        Public Enum Index
            インフォメーション
            メドレーモード設定
            メドレー設定リスト
        End Enum


    End Class

#End Region

    ''' <summary>
    ''' intRetry counts how many times this merge has been re-run after a failure, and callers
    ''' normally omit it.
    ''' </summary>
    Public Async Sub Merge_ミュージックメドレー全曲リスト(Optional intRetry As Integer = 0)
        Dim result As Boolean = False
        Dim countedThread As Boolean = False
        Dim lstMusicMedleySel_Thread As SortableBindingList(Of ET_ミュージックメドレー設定) = New SortableBindingList(Of ET_ミュージックメドレー設定)()
        Dim lstMusicMedleyAll_Return As SortableBindingList(Of ET_ミュージックメドレー設定) = New SortableBindingList(Of ET_ミュージックメドレー設定)()
        result = False

        Try

            ' The check comes before the increment, so counter values 0 to 3 let a call through
            ' and up to four merges can be in flight. A later call returns at once with
            ' countedThread still False, so Finally leaves the counter alone.
            If threadCount_Merge_ミュージックメドレー全曲リスト > 3 Then
                Exit Sub
            Else
                threadCount_Merge_ミュージックメドレー全曲リスト += 1
                countedThread = True
            End If
            ' The selection is deep-copied and both lists become DataTables here on the window
            ' thread, so the worker below reads only these snapshots and never the lists bound to
            ' the grid.
            lstMusicMedleySel_Thread = DeepCopy_Entity(Of ET_ミュージックメドレー設定)(Me.lstMusicMedleySel)

            Dim dt_lstMusicMedleyAll As DataTable = Convert_IListToDataTable(Of ET_ミュージックメドレー設定)(Me.lstMusicMedleyAll, True)
            Dim dt_lstMusicMedleySel As DataTable = Convert_IListToDataTable(Of ET_ミュージックメドレー設定)(lstMusicMedleySel_Thread, True)

            Await Task.Run(Sub()
                               If Not result OrElse IsNothing(lstMusicMedleyAll_Return) Then
                                   Try
                                       ' The lock makes admitted merges run their lookup one at a
                                       ' time, each against its own snapshot.
                                       SyncLock (syncLockObj_Merge_ミュージックメドレー全曲リスト)
                                           lstMusicMedleyAll_Return = Me.T_ミュージックメドレー.Find_ミュージックメドレー全曲リスト_Merge(dt_lstMusicMedleyAll, dt_lstMusicMedleySel, Nothing)
                                           result = True
                                       End SyncLock
                                   Catch ex As Exception
                                       WriteFormat("[ ERROR ]",
                                               "＠＠＠＠＠＠＠Merge_ミュージックメドレー全曲リスト＠＠＠＠＠＠＠" & vbNewLine & "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                                       ' On failure the whole merge starts again as a new call on
                                       ' the window thread, at most three times in a row.
                                       If intRetry < 3 Then Me.BeginInvoke(New Action(Sub() Me.Merge_ミュージックメドレー全曲リスト(intRetry + 1)))
                                   End Try
                               End If
                           End Sub)

            ' After the Await the code resumes on the calling window thread, so the bound list is
            ' replaced there. If the lookup failed, the old list is kept.
            If result AndAlso (Not IsNothing(lstMusicMedleyAll_Return)) Then
                Me.lstMusicMedleyAll = lstMusicMedleyAll_Return
            End If

            Me.MainForm.frmDockミュージックプレイヤー.SetData_ミュージックメドレー対象曲情報_最新化更新()

            dgvMusicMedley.Refresh()

            GC.Collect()

        Catch ex As Exception
            WriteFormat("[ ERROR ]",
                    "＠＠＠＠＠＠＠Merge_ミュージックメドレー全曲リスト＠＠＠＠＠＠＠" & vbNewLine & "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            ' The call is repeated directly only when the lookup itself did not finish. As an
            ' Async Sub, the repeat returns to this catch at its first Await.
            If Not result AndAlso intRetry < 3 Then
                Me.Merge_ミュージックメドレー全曲リスト(intRetry + 1)
            End If
        Finally
            If countedThread Then
                threadCount_Merge_ミュージックメドレー全曲リスト -= 1
            End If
        End Try

    End Sub

#Region "コンテキストメニュー「 再生開始遅延」表示項目クリック"
    Public Sub ControlsClick_再生開始遅延(Ctrl As Control, sender As Object, e As EventArgs)

        ' Only the panel's set button applies values, and clicks on other controls of the panel do
        ' nothing here.
        If Ctrl.Name = FormContextMenuStripContents再生開始遅延.btn再生開始遅延設定.Name Then
            Dim ImportList As Boolean = True
            For Each r As DataGridViewRow In dgvMusicMedley.SelectedRows
                ' ImportList is reset for each row and stays True only when neither fade-in box is
                ' checked.
                ImportList = True

                ' With only "fade-in off" checked, rows that have fade-in keep their delay; with
                ' both boxes checked or neither, every selected row gets the delay.
                If FormContextMenuStripContents再生開始遅延.chk再生開始遅延設定_FadeIn_Off.Checked Then

                    If r.Cells("フェードインフラグ").Value = False Then
                        r.Cells("再生開始遅延").Value = FormContextMenuStripContents再生開始遅延.cmd再生開始遅延設定.SelectedValue

                    End If
                    ImportList = False
                End If
                If FormContextMenuStripContents再生開始遅延.chk再生開始遅延設定_FadeIn_On.Checked Then
                    If r.Cells("フェードインフラグ").Value = True Then
                        r.Cells("再生開始遅延").Value = FormContextMenuStripContents再生開始遅延.cmd再生開始遅延設定.SelectedValue
                    End If
                    ImportList = False
                End If
                If ImportList Then

                    r.Cells("再生開始遅延").Value = FormContextMenuStripContents再生開始遅延.cmd再生開始遅延設定.SelectedValue

                End If
            Next
            ' Once every selected row has its new delay, the cell values are merged into the full
            ' list.
            Me.Merge_ミュージックメドレー全曲リスト()

        End If

    End Sub
#End Region
#Region "コンテキストメニュー「 速度設定」表示項目クリック"
    Public Sub ControlsClick_速度設定(Ctrl As Control, sender As Object, e As EventArgs)

        If Ctrl.Name = FormContextMenuStripContents速度設定.btn速度設定.Name Then
            For Each r As DataGridViewRow In dgvMusicMedley.SelectedRows

                ' The text of the speed box is written as typed into each selected row, and this
                ' method does no check of its own on it.
                r.Cells("再生速度").Value = FormContextMenuStripContents速度設定.txt速度設定.Text

            Next
            Me.Merge_ミュージックメドレー全曲リスト()

        End If

    End Sub
#End Region

#Region "コンテキストメニュー「 チェックボックス設定」表示項目クリック"
    Public Sub ControlsClick_チェックボックス設定(Ctrl As Control, sender As Object, e As EventArgs)
        ' Finally resumes layout even when the click came from another control on the panel.
        dgvMusicMedley.SuspendLayout()
        Try
            If Ctrl.Name = FormContextMenuStripContentsチェックボックス設定.btnチェックボックス設定.Name Then
                dgvMusicMedley.SuspendLayout()

                ' The panel's mode picks which one of the three flag columns receives the single
                ' checkbox value, and each changed cell is also selected.
                Select Case FormContextMenuStripContentsチェックボックス設定.表示モード_チェックボックス設定
                    Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_使用可否
                        For Each r As DataGridViewRow In dgvMusicMedley.SelectedRows

                            r.Cells("使用可否").Value = FormContextMenuStripContentsチェックボックス設定.chkチェックボックス設定.Checked
                            r.Cells("使用可否").Selected = True
                        Next
                    Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_フェードイン
                        For Each r As DataGridViewRow In dgvMusicMedley.SelectedRows

                            r.Cells("フェードインフラグ").Value = FormContextMenuStripContentsチェックボックス設定.chkチェックボックス設定.Checked
                            r.Cells("フェードインフラグ").Selected = True
                        Next
                    Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_フェードアウト
                        For Each r As DataGridViewRow In dgvMusicMedley.SelectedRows

                            r.Cells("フェードアウトフラグ").Value = FormContextMenuStripContentsチェックボックス設定.chkチェックボックス設定.Checked
                            r.Cells("フェードアウトフラグ").Selected = True
                        Next

                End Select
                dgvMusicMedley.ResumeLayout()
                dgvMusicMedley.Focus()
                ' Pending window messages are handled and the grid is repainted before the merge
                ' starts.
                Application.DoEvents()
                dgvMusicMedley.Refresh()
                Me.Merge_ミュージックメドレー全曲リスト()
                ' The panel is hidden only after a click on its set button.
                Me.FormContextMenuStripチェックボックス設定.Visible = False
            End If
        Finally
            dgvMusicMedley.ResumeLayout()
        End Try
    End Sub
#End Region

End Class
