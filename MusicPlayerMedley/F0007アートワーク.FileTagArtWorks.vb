' Rebuilds the artwork table and its in-memory copy for the files in a music list. Files whose
' modified time differs from the directory listing are read again from their tags. Files whose
' time matches reuse their records from lstFileTagArtWorksAll, and any file still without a record
' is read last. The table is then replaced inside one transaction, and the cache is swapped only
' after the commit, so the next call reuses what the table holds.
Option Compare Text

Imports DataAccess
Imports System.Data.SqlClient
Imports Repository
Imports MusicPlayerMedley.F0001ミュージックメイン

Partial Public Class F0007アートワーク
    Inherits UserControl.UC_Form

    Private Sub Update_FileTagArtWorks(ByVal lstMusicList As List(Of ET_ミュージックリスト))

        MainForm.frmDockミュージックリスト.SetData_DirectoryInfo()

        ' A file's records are read from its tags, one per picture (アートINDEX = its position), as
        ' the artwork list reads them; a file that can't be read gives none.
        Dim fromFile = Function(f As ET_DirectoryInfo) As List(Of MD_T_FileTagArtWorks)
                           Dim lst As New List(Of MD_T_FileTagArtWorks)
                           Try
                               Using ft As TagLib.File = TagLib.File.Create(f.フォルダファイル名)
                                   For j As Integer = 0 To ft.Tag.Pictures.Length - 1
                                       lst.Add(New MD_T_FileTagArtWorks With {.ファイル名 = f.ファイル名, .フォルダパス = f.フォルダパス, .アートINDEX = j, .アートタイプ = CStr(CInt(ft.Tag.Pictures(j).Type)), .更新日時 = f.更新日時})
                                   Next
                               End Using
                           Catch ex As Exception
                           End Try
                           Return lst
                       End Function

        'フォルダが更新されたファイル
        Dim lstFileTagArtWorksAdd1 = (
        From T1 In MainForm.frmDockミュージックリスト.lstDirInfo
         Join T2 In lstMusicList On T1.フォルダファイル名 Equals T2.フォルダファイル名
         Where T1.更新日時 <> T2.更新日時
         Select T1
         ).ToList()
        Dim lstFileTagArtWorksAdd = New List(Of MD_T_FileTagArtWorks)
        lstFileTagArtWorksAdd1.ForEach(Sub(e) lstFileTagArtWorksAdd.AddRange(fromFile(e)))

        'フォルダが更新されていないファイル
        Dim lstFileTagArtWorksAdd2 = (
        From T1 In MainForm.frmDockミュージックリスト.lstDirInfo
         Join T2 In lstMusicList On T1.フォルダファイル名 Equals T2.フォルダファイル名
         Where T1.更新日時 = T2.更新日時
         Select T1
         ).ToList()
        ' Cached records are matched to a file by folder path + "\" + file name, so each keeps its
        ' earlier アートINDEX.
        Dim lstFileTagArtWorksAdd3 = (
        From T1 In lstFileTagArtWorksAdd2
         Join T2 In Me.lstFileTagArtWorksAll On T1.フォルダパス + "\" + T1.ファイル名 Equals T2.フォルダパス + "\" + T2.ファイル名
         Select T2
         ).ToList()
        lstFileTagArtWorksAdd.AddRange(lstFileTagArtWorksAdd3)

        '新規ファイル
        Dim lstFileTagArtWorksAdd4 = (
        From T1 In lstMusicList
         Join T2 In MainForm.frmDockミュージックリスト.lstDirInfo
          On T1.フォルダファイル名 Equals T2.フォルダファイル名
         Select T2
          ).ToList()
        ' The group join with Count = 0 keeps only files that have no record gathered so far. That
        ' covers new files, but also files from the earlier steps that had no pictures, which are
        ' read once more and still add nothing.
        Dim lstFileTagArtWorksAdd5 = (
         From T1 In lstFileTagArtWorksAdd4
         Group Join T3 In lstFileTagArtWorksAdd On T1.フォルダパス + "\" + T1.ファイル名 Equals T3.フォルダパス + "\" + T3.ファイル名
          Into T3Result = Group
         Where T3Result.Count() = 0
         Select T1, T3Result
          ).ToList()
        Dim lstFileTagArtWorksAdd6 = New List(Of MD_T_FileTagArtWorks)
        lstFileTagArtWorksAdd5.ForEach(Sub(e) lstFileTagArtWorksAdd6.AddRange(fromFile(e.T1)))

        lstFileTagArtWorksAdd.AddRange(lstFileTagArtWorksAdd6)

        Dim tran = DA_SQLServer.BeginTransaction()
        Try
            ' Truncate and bulk insert share one transaction, so a failure rolls back to the old
            ' rows and rethrows before the cache changes.
            T_FileTagArtWorks.Truncate(tran)
            T_FileTagArtWorks.Insert_BulkCopy(lstFileTagArtWorksAdd, tran)
            tran.Commit()
        Catch
            tran.Rollback()
            Throw
        Finally
            tran.Dispose()
        End Try

        ' Reached only after the commit, so the cache never holds rows the table lacks.
        Me.lstFileTagArtWorksAll = lstFileTagArtWorksAdd

    End Sub

End Class
