' Merges the full art-medley list with a snapshot of the selected entries on a background task,
' then swaps the result into the grid's list. A shared counter caps how many calls may be pending
' at once, and a shared lock object lets only one merge run at a time. Both lists are turned into
' DataTables on the calling thread before the task starts, so the merge works on those tables
' rather than on the live lists. A failed call runs itself again with a higher retry count.
Imports DataAccess.DA_StringEx
Imports SystemCommon.CM_Utility
Imports SystemCommon.CM_Log
Imports DataAccess
Imports SystemCommon
Imports Repository
Imports gTrackBar
Imports System.Data.SqlClient

Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form

    Public Async Sub Merge_アートメドレー全曲リスト(Optional intRetry As Integer = 0)
        Dim doneFlg As Boolean = False
        Dim counted As Boolean = False
        Dim retryFlg As Boolean = False
        Dim temp_Sel As SortableBindingList(Of ET_アートメドレー設定) = Nothing
        Dim temp_Result As SortableBindingList(Of ET_アートメドレー設定) = Nothing

        Try
            ' At most four calls get past this check while earlier merges are pending; the count
            ' drops when a merge completes inside the lock or the call ends without one.
            If threadCount_Merge_アートメドレー全曲リスト > 3 Then
                Exit Sub
            End If
            System.Threading.Interlocked.Increment(threadCount_Merge_アートメドレー全曲リスト)
            counted = True

            temp_Sel = CType(DeepCopy_Entity(Of ET_アートメドレー設定)(lstArtMedleySel), SortableBindingList(Of ET_アートメドレー設定))

            Dim dt_AB_アートメドレー設定_Merge_temp_Result As DataTable = Convert_IListToDataTable(Of ET_アートメドレー設定)(lstArtMedleyAll, False)
            Dim dt_AB_アートメドレー設定_Merge_sel_Result As DataTable = Convert_IListToDataTable(Of ET_アートメドレー設定)(temp_Sel, False)

            Await Task.Run(Sub()
                               ' If lstArtMedleyAll is Nothing, no merge runs and doneFlg stays
                               ' False, so Finally releases the slot. The grid is still refreshed,
                               ' and no retry follows.
                               If doneFlg = False AndAlso Not IsNothing(lstArtMedleyAll) Then
                                   Try
                                       SyncLock syncLockObj_Merge_アートメドレー全曲リスト
                                           temp_Result = T_アートメドレー.Find_アートメドレー全曲リスト_Merge(dt_AB_アートメドレー設定_Merge_temp_Result, dt_AB_アートメドレー設定_Merge_sel_Result, Nothing)
                                           ' The slot is released here on success, and doneFlg is
                                           ' set so that Finally does not release it a second
                                           ' time.
                                           System.Threading.Interlocked.Decrement(threadCount_Merge_アートメドレー全曲リスト)
                                           doneFlg = True
                                       End SyncLock

                                   Catch ex As Exception
                                       WriteFormat("[ ERROR ]", "＠＠＠＠＠＠＠Merge_アートメドレー全曲リスト＠＠＠＠＠＠＠" & vbCrLf & "[" & Err.Number & "]" & ex.Message & ex.StackTrace)

                                       retryFlg = True

                                   End Try
                               End If
                           End Sub)

            ' The old list is kept unless the merge finished and returned a list.
            If doneFlg = True AndAlso Not IsNothing(temp_Result) Then

                lstArtMedleyAll = Nothing
                System.GC.Collect()

                Me.lstArtMedleyAll = temp_Result

            End If

            Me.dgvArtMedley.Refresh()
            System.GC.Collect()

        Catch ex As Exception
            WriteFormat("[ ERROR ]", "＠＠＠＠＠＠＠Merge_アートメドレー全曲リスト＠＠＠＠＠＠＠" & vbCrLf & "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            retryFlg = True
        Finally
            ' counted stops a call that left at the early exit from decrementing a slot it never
            ' took.
            If counted AndAlso Not doneFlg Then
                System.Threading.Interlocked.Decrement(threadCount_Merge_アートメドレー全曲リスト)
            End If
        End Try

        ' A failed merge is tried again at most three times in a row.
        If retryFlg AndAlso intRetry < 3 Then
            ' Starting from 0, retries pass 1, 2 and 3, so there are four attempts in all; this
            ' call does not wait for the retry it starts.
            Merge_アートメドレー全曲リスト(intRetry + 1)
        End If
    End Sub

#Region "時間振り直し"

    Enum アートメドレー時間一括処理種類
        未選択 = 0
        各メドレー開始時間に曲全長時間を均等分割して設定 = 1
    End Enum

#End Region

End Class
