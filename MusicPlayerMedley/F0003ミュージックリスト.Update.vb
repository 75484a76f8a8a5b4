' Rescans the registered music folders and adds files not yet in the music list, reading their
' tags with TagLib and using the Windows Shell for length and bitrate when TagLib reports zero. It
' then rebinds the grid and saves the list and the grid's column layout in one database
' transaction. It can also write the list to a tab-separated text file. The refresh depends on
' class state (lstDirInfo, lstMusicListAll, dgvMusicList): the folder scan and comparison run
' first, then the merge, then the save. Option Compare Text makes the name and path matches below
' case-insensitive.
Option Compare Text
Imports DataAccess
Imports Repository
Imports SystemCommon
Imports Shell32
Imports TagLib
Imports WeifenLuo.WinFormsUI.Docking
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class F0003ミュージックリスト
    Inherits UserControl.UC_Form

#Region " クラス定数宣言(Const) "
#End Region

#Region " クラス変数宣言 "


#End Region

#Region " コントロール "
#End Region

#Region " デリゲート関数 "
    'コントロール デリゲート関数定義
#End Region

#Region " イベント定義 "

#End Region

#Region " 初期処理 "

#End Region

#Region " 終了処理 "

#End Region

#Region " 画面初期化 "

#End Region

#Region " 画面データセット "

#End Region

#Region " 画面項目操作処理 "

#End Region

#Region " 編集処理 "
    ''' <summary>
    '''     ミュージックリストを、読込フォルダから再収集(Reflesh)する.
    ''' </summary>
    Public Sub Reflesh_ミュージックリストの読込フォルダを再読込み()
        ' The progress dialog is created with the parent form as its owner and set up before the
        ' scan, so it opens with a zeroed bar.
        Dim frmプログレスバー As New UserControl.UC_ProgressBar(Me.ParentForm)

        frmプログレスバー.Icon = My.Resources.メドレーアイコン
        frmプログレスバー.lblメッセージ1.Text = "ファイルタグ情報の読込"
        frmプログレスバー.lblメッセージ2.Text = ""
        frmプログレスバー.ProgressBar1.Value = 0

        ' Both calls run before the merge, which reads lstDirInfo and lstMusicListAll as these
        ' steps leave them.
        SetData_DirectoryInfo()
        検証処理_ミュージックリストと読込フォルダのファイル比較(lstMusicListAll)

        ' If the user cancels, entries already inserted stay in lstMusicListAll, but the grid is
        ' not rebound and nothing is written to the database.
        If Not SetData_ミュージックリスト_最新化(frmプログレスバー, lstDirInfo, lstMusicListAll) Then
            frmプログレスバー.Close()
            MsgBox("キャンセルしました")
            Exit Sub
        End If
        ' Closing the dialog and pumping messages clears it from the screen before the database
        ' work starts.
        frmプログレスバー.Close()
        System.Windows.Forms.Application.DoEvents()

        Call UpDate_ミュージックリスト()

        ' As the load does: the player is handed the list when it has none (the first folders registered).
        If IsNothing(MainForm.frmDockミュージックプレイヤー.再生リスト) AndAlso lstMusicListAll.Count > 0 Then
            MainForm.frmDockミュージックプレイヤー.SetData_アクティブリスト(Title, dgvMusicList.DataSource, dgvMusicList.CurrentRow.Index)
        End If

    End Sub

    ''' <summary>
    ''' Walks every directory entry and adds a new entry only when no entry with the same file name
    ''' and folder path exists; matched entries are left unchanged. Because the list is ByRef,
    ''' passing Nothing creates a new list that the caller gets back. Returns False on cancel and
    ''' True after rebinding the grid.
    ''' </summary>
    Public Function SetData_ミュージックリスト_最新化(frmプログレスバー As UserControl.UC_ProgressBar, ByVal lstDirInfo As List(Of ET_DirectoryInfo), Optional ByRef lstMusicList As SortableBindingList(Of ET_ミュージックリスト) = Nothing) As Boolean

        Dim Tag_File As TagLib.File = Nothing
        ' The late-bound Shell.Application object is used only for the length and bitrate
        ' fallbacks.
        Dim Shell32 = CreateObject("Shell.Application")
        Dim folder As Folder = Nothing
        Dim fileItem As FolderItem
        fileItem = Nothing

        If IsNothing(lstMusicList) Then
            lstMusicList = New SortableBindingList(Of ET_ミュージックリスト)
        End If

        Dim ミュージック As ET_ミュージックリスト
        ミュージック = Nothing
        Dim intCounter As Integer = 0
        Dim 更新日時 As String
        更新日時 = ""

        ' 並び順 grows for every entry, matched or new, so a new file takes its position in the scan:
        ' the third entry gets 3 even if the first two already existed.
        Dim 並び順 As Integer = 1

        frmプログレスバー.Show()

        'プログレスバーを初期化
        frmプログレスバー.ProgressBar1.Minimum = 0
        ' The bar goes up by one per directory entry, so its maximum is the entry count.
        frmプログレスバー.ProgressBar1.Maximum = lstDirInfo.Count

        For Each DirInfo As ET_DirectoryInfo In lstDirInfo
            ' Cancellation is checked only at the start of each entry, so the file being read
            ' always finishes first.
            If frmプログレスバー.CancelToken.IsCancellationRequested Then
                Return False
            End If
            'ファイルオブジェクト情報を取得
            folder = Shell32.NameSpace(DirInfo.フォルダパス & "")
            fileItem = folder.ParseName(DirInfo.ファイル名)

            更新日時 = DirInfo.更新日時

            If lstMusicList.Where(Function(x) x.ファイル名 = DirInfo.ファイル名 AndAlso
                                              x.フォルダパス = DirInfo.フォルダパス).Count > 0 Then

                lstMusicList.Where(Function(x) x.ファイル名 = DirInfo.ファイル名 AndAlso
                                               x.フォルダパス = DirInfo.フォルダパス).ToList.ForEach(Sub(x)
                                                                                                         End Sub)

            ElseIf lstMusicList.Count = 0 OrElse lstMusicList.Where(
                                          Function(x) x.ファイル名 = DirInfo.ファイル名 AndAlso
                                                      x.フォルダパス = DirInfo.フォルダパス).Count = 0 Then

                ミュージック = New ET_ミュージックリスト
                ' Exceptions from reading tags are not caught here and go to the caller. Duration
                ' is cut to its first 8 characters, so "00:03:25.1234567" becomes "00:03:25".
                Tag_File = TagLib.File.Create(DirInfo.フォルダファイル名)

                ミュージック.ファイル重複枝番 = 0
                ミュージック.ファイル名 = DirInfo.ファイル名
                ミュージック.フォルダパス = DirInfo.フォルダパス
                ミュージック.長さ = Tag_File.Properties.Duration.ToString.Substring(0, 8)
                ミュージック.ビットレート = Tag_File.Properties.AudioBitrate.ToString & Space(1) & "Kbps"
                ミュージック.更新日時 = DirInfo.更新日時
                ミュージック.作成日時 = DirInfo.作成日時
                ミュージック.サイズ = DirInfo.サイズ
                ミュージック.アルバム = Tag_File.Tag.Album.NullToEmpty
                ミュージック.ジャンル = String.Join(";", Tag_File.Tag.Genres)
                ミュージック.タイトル = Tag_File.Tag.Title.NullToEmpty
                ミュージック.作成者 = String.Join(";", Tag_File.Tag.Performers)
                ミュージック.作曲者 = String.Join(";", Tag_File.Tag.Composers)
                ミュージック.アルバムアーティスト = String.Join(";", Tag_File.Tag.AlbumArtists)
                ミュージック.トラック番号 = CInt(Tag_File.Tag.Track).ZeroToEmpty
                ミュージック.年 = CType(Tag_File.Tag.Year, Integer).ZeroToEmpty
                ミュージック.コメント = Tag_File.Tag.Comment.NullToEmpty
                ミュージック.コーデック = Tag_File.Properties.Description.NullToEmpty
                ミュージック.周波数 = CStr(Tag_File.Properties.AudioSampleRate).NullToEmpty
                ミュージック.ファイル状態区分 = ""
                ミュージック.並び順標準 = 並び順
                ミュージック.並び順 = 並び順

                '***********************************************************************************************
                'Shell32.Folder Class を使用しないと取得ができない項目を取得する
                '***********************************************************************************************
                '再生時間、ビットレート
                'https://docs.microsoft.com/en-us/windows/win32/properties/props
                '"System.Audio.Format" がとれれば、コーデックがとれるのだが・・・。
                '"Music.Genre" がとれれば、ジャンルがとれるのだが・・・。

                '※シェイプファイル周りがエラー・例外になっているので、以下の機能が正常動作している処理内容がわからない・・・。

                If ミュージック.長さ = "00:00:00" Then
                    'VBSシェルアプリケーションを使用して
                    ミュージック.長さ = folder.GetDetailsOf(fileItem, CM_Const.ファイルタグ.長さ)
                End If
                ' As with the length check above, the Shell value replaces only a zero result from
                ' TagLib. The Shell's "kbps" suffix is rewritten to match TagLib's format, so
                ' "320kbps" becomes "320 Kbps".
                If ミュージック.ビットレート = "0 Kbps" Then
                    ミュージック.ビットレート = folder.GetDetailsOf(fileItem, CM_Const.ファイルタグ.ビットレート).Replace("kbps", " Kbps")
                End If

                ' Each new entry goes to the top, so new files A, B and C end up as C, B, A before
                ' the renumbering.
                lstMusicList.Insert(0, ミュージック)
                Tag_File = Nothing
                ミュージック = Nothing
            End If

            ' The counter counts every entry, not only new ones, so the bar reaches its maximum.
            intCounter += 1
            並び順 += 1
            frmプログレスバー.ProgressBar1.Value = intCounter
            frmプログレスバー.lblメッセージ1.Text = "ファイルタグ情報の読込　" & intCounter & " of " & lstDirInfo.Count
            frmプログレスバー.lblメッセージ2.Text = DirInfo.フォルダファイル名

            frmプログレスバー.Progress.Report(intCounter)
            ' Pumping messages after each file keeps the dialog repainting and lets its cancel
            ' request be seen on the next pass.
            System.Windows.Forms.Application.DoEvents()

        Next

        ' Clearing DataSource first forces the grid to rebind, even when lstMusicList is the same
        ' instance it already shows. The renumbering then works on the new list.
        Me.dgvMusicList.DataSource = Nothing
        Me.dgvMusicList.DataSource = lstMusicList
        Call SetData_ミュージックリスト_並替え時編集()

        ' The status bar is refreshed after the list has changed.
        MainForm.SetData_ステータスバー()

        Return True
    End Function

    ''' <summary>
    ''' Replaces the stored music rows and this grid's column settings inside one transaction. It
    ''' commits only when every step succeeds; any exception logs, shows a message, rolls back and
    ''' returns False.
    ''' </summary>
    Public Function UpDate_ミュージックリスト() As Boolean

        Dim iTrnDB As System.Data.IDbTransaction

        ' The transaction begins before the Try, so a failure here goes to the caller rather than
        ' to the rollback.
        iTrnDB = DA_SQLServer.BeginTransaction

        Try
            Dim T_ミュージック As List(Of MD_T_ミュージック) = New List(Of MD_T_ミュージック)

            ' Copies the list entities into table models for the bulk insert.
            DeepCopy_EntityToEntity(Of ET_ミュージックリスト, MD_T_ミュージック)(lstMusicListAll, T_ミュージック)

            ' Deleting everything and then reinserting keeps the table equal to the current list.
            ' A failed delete (-1) goes to the catch below, before the insert.
            If Me.T_ミュージック.Delete_T_ミュージック(iTrnDB) = -1 Then Throw New Exception("T_ミュージックの削除に失敗しました。")
            ' With an empty list the table is simply left empty after the delete.
            If T_ミュージック.Count > 0 Then
                Call Me.T_ミュージック.Insert_BulkCopy_T_ミュージック(T_ミュージック, iTrnDB)
            End If

            Dim lstM_グリッド列設定 = New List(Of MD_M_グリッド列設定)
            ' Saves each column's name, display order, width and visibility, so the user's layout
            ' survives a restart.
            For i As Integer = 0 To Me.dgvMusicList.Columns.Count - 1
                Dim M_グリッド列設定 As New MD_M_グリッド列設定
                M_グリッド列設定.グリッド名 = Me.dgvMusicList.Name
                M_グリッド列設定.項目名 = Me.dgvMusicList.Columns(i).Name
                M_グリッド列設定.列順 = Me.dgvMusicList.Columns(i).DisplayIndex
                M_グリッド列設定.列幅 = Me.dgvMusicList.Columns(i).Width
                M_グリッド列設定.表示 = Me.dgvMusicList.Columns(i).Visible
                lstM_グリッド列設定.Add(M_グリッド列設定)
                M_グリッド列設定 = Nothing
            Next

            ' The grid-name key limits the delete to this grid's rows, so settings saved for other
            ' grids stay.
            Dim ht_M_グリッド列設定 = New Dictionary(Of String, String)()
            ht_M_グリッド列設定.Add("グリッド名", Me.dgvMusicList.Name)
            ' The loop variable of the same name is out of scope here, so M_グリッド列設定 is the class's
            ' repository field. A failed delete (-1) goes to the catch below, before the insert.
            If M_グリッド列設定.Delete_M_グリッド列設定(ht_M_グリッド列設定, iTrnDB) = -1 Then Throw New Exception("M_グリッド列設定の削除に失敗しました。")
            Call M_グリッド列設定.Insert_BulkCopy_M_グリッド列設定(lstM_グリッド列設定, iTrnDB)

            ' The commit is reached only after both deletes and inserts succeed.
            iTrnDB.Commit()

            Return True

        Catch Ex As Exception
            ''ログ処理
            CM_Log.WriteFormat(CM_Log.ERR_STATMENT, "[" & Err.Number & "]" _
                                     & Ex.Message & Ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & Ex.Message & vbCrLf & Ex.StackTrace)
            ' The rollback undoes the deletes, so a failed insert leaves the earlier rows in
            ' place.
            iTrnDB.Rollback() ''ロールバック
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes lstMusicListAll as tab-separated lines: one header line, then one line per entry.
    ''' Returns False after logging and showing any exception.
    ''' </summary>
    Public Function Export_ミュージックリスト(出力フォルダ名 As String, 出力ファイル名 As String) As Boolean

        Try
            Dim strCSV As New System.Text.StringBuilder()
            Dim lstColumn As New List(Of String)

            'ヘッダー部
            ' The header order must match the field order added for each row below.
            lstColumn.Add("ファイル名")
            lstColumn.Add("フォルダパス")
            lstColumn.Add("ファイル状態区分")
            lstColumn.Add("並び順標準")
            lstColumn.Add("並び順")
            lstColumn.Add("ランダム値")
            lstColumn.Add("再生数")

            lstColumn.Add("長さ")
            lstColumn.Add("ビットレート")
            lstColumn.Add("更新日時")
            lstColumn.Add("作成日時")
            lstColumn.Add("サイズ")
            lstColumn.Add("アルバム")
            lstColumn.Add("ジャンル")
            lstColumn.Add("タイトル")
            lstColumn.Add("作成者")
            lstColumn.Add("作曲者")
            lstColumn.Add("アルバムアーティスト")
            lstColumn.Add("トラック番号")
            lstColumn.Add("年")
            lstColumn.Add("コメント")
            lstColumn.Add("コーデック")
            lstColumn.Add("周波数")
            ' The header is joined with tabs, just like each data row.
            strCSV.AppendLine(String.Join(vbTab, lstColumn.ToArray))

            ' Rows follow the list's current order, which is the top-first order the merge leaves.
            For i As Integer = 0 To lstMusicListAll.Count - 1
                lstColumn = Nothing
                lstColumn = New List(Of String)

                lstColumn.Add(lstMusicListAll(i).ファイル名)
                lstColumn.Add(lstMusicListAll(i).フォルダパス)
                lstColumn.Add(lstMusicListAll(i).ファイル状態区分)
                lstColumn.Add(lstMusicListAll(i).並び順標準)
                lstColumn.Add(lstMusicListAll(i).並び順)
                lstColumn.Add(lstMusicListAll(i).ランダム値)
                lstColumn.Add(lstMusicListAll(i).再生数)

                lstColumn.Add(lstMusicListAll(i).長さ)
                lstColumn.Add(lstMusicListAll(i).ビットレート)
                lstColumn.Add(lstMusicListAll(i).更新日時)
                lstColumn.Add(lstMusicListAll(i).作成日時)
                lstColumn.Add(lstMusicListAll(i).サイズ)
                lstColumn.Add(lstMusicListAll(i).アルバム)
                lstColumn.Add(lstMusicListAll(i).ジャンル)
                lstColumn.Add(lstMusicListAll(i).タイトル)
                lstColumn.Add(lstMusicListAll(i).作成者)
                lstColumn.Add(lstMusicListAll(i).作曲者)
                lstColumn.Add(lstMusicListAll(i).アルバムアーティスト)
                lstColumn.Add(lstMusicListAll(i).トラック番号)
                lstColumn.Add(lstMusicListAll(i).年)
                lstColumn.Add(lstMusicListAll(i).コメント)
                lstColumn.Add(lstMusicListAll(i).コーデック)
                lstColumn.Add(lstMusicListAll(i).周波数)
                strCSV.AppendLine(String.Join(vbTab, lstColumn.ToArray))

            Next

            ' The folder is created when missing, so a first export to a new location works.
            If Not System.IO.Directory.Exists(出力フォルダ名) Then
                System.IO.Directory.CreateDirectory(出力フォルダ名)
            End If
            ' The path is built by plain concatenation, so the folder name must end with a
            ' separator: "C:\out" and "list.txt" give "C:\outlist.txt". False overwrites any
            ' existing file, and Encoding.UTF8 writes a byte-order mark.
            Using sw As New System.IO.StreamWriter(出力フォルダ名 & 出力ファイル名, False, System.Text.Encoding.UTF8)
                sw.WriteLine(strCSV.ToString())
            End Using

            Return True

        Catch Ex As Exception
            ' Export errors are logged with their own "[ ERROR ]" tag rather than the constant the
            ' save uses.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & Ex.Message & Ex.StackTrace)

            MsgBox("[" & Err.Number & "]" & Ex.Message & vbCrLf & Ex.StackTrace)
            Return False
        End Try

    End Function

#End Region

End Class
