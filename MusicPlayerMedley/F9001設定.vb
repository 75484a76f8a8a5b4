' Holds the settings dialog that edits the option records kept in the main form's lstオプション list.
' Load opens a database connection and shares it with the M_オプション repository; Shown resets the
' controls to defaults and then fills them from the list, so the stored values win over the
' defaults. Save checks the lyrics folder, writes the controls back into the same list, and
' replaces the whole option table in one transaction. Because Option Compare Text is on, the
' string comparisons against 項目名 and the radio button captions ignore case.
Option Compare Text
Imports System.Windows.Forms.ListBox
Imports SystemCommon

Public Class F9001設定

    Public Const Title As String = "各種設定"

    ''' <summary>
    ''' Owns the connection opened in Load; the repository below is given this same object, so both
    ''' use one connection and one transaction.
    ''' </summary>
    Dim DA_SQLServer As New DataAccess.DA_SQLServer
    Public M_オプション As New Repository.RP_M_オプション

    Private _MainForm As F0001ミュージックメイン
    Property MainForm As F0001ミュージックメイン
        Get
            Return _MainForm
        End Get
        Set(value As F0001ミュージックメイン)
            _MainForm = value
        End Set
    End Property


    ''' <summary>
    ''' The dock content passed in is assigned straight to the MainForm property, so the caller must
    ''' pass the main music form.
    ''' </summary>
    Public Sub New(frm As WeifenLuo.WinFormsUI.Docking.IDockContent)
        Me.InitializeComponent()
        Me.MainForm = frm
        ' This caption is replaced by Init_初期化処理, which prefixes it with the application title.
        Me.Text = Title

    End Sub

    Private Sub F9001設定_Load(sender As Object, e As EventArgs) Handles Me.Load
        '' データベース接続
        DA_SQLServer.パラメータ_接続文字列 = Nothing
        DA_SQLServer.DBConnectionOpen()
        M_オプション.DA_SQLServer = DA_SQLServer      '' 親DB接続情報の引き継ぎ
        Init_初期化処理()

    End Sub
    Private Sub F9001設定_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Runs again after Load so that every open starts from defaults; SetData_オプション must come
        ' after it, or these defaults would overwrite the loaded values.
        Init_初期化処理()
        SetData_オプション()
    End Sub

    Private Sub Init_初期化処理()
        Me.Text = My.Application.Info.Title + " - 各種設定"

        Me.txt歌詞データフォルダ.Text = ""

        Me.rdoアートワークの登録機能_使用しない.Checked = True

        ''ツールチップテキスト設定
        ToolTip1.SetToolTip(Me.btn保存, "設定内容を保存します。")
        ToolTip1.SetToolTip(Me.btnキャンセル, "編集した内容をキャンセルして、画面を閉じます。")


    End Sub

    Private Sub SetGrid_ミュージックフォルダ()


    End Sub
    ''' <summary>
    ''' Each group filters the options by 項目名 and then by キー; if no record matches, the control
    ''' keeps whatever Init_初期化処理 or the designer left in it.
    ''' </summary>
    Sub SetData_オプション()


        Me.MainForm.lstオプション.Where(Function(w) w.項目名 = "メインメニュー.オプション").ToList.ForEach(
        Sub(md)
            Select Case md.キー
                Case "txt歌詞データフォルダ"
                    ' A stored folder that no longer exists falls back to the default folder name
                    ' constant, so a deleted folder never shows as the current setting.
                    If System.IO.Directory.Exists(md.値) = False Then
                        Me.txt歌詞データフォルダ.Text = CM_Const.PATH.TXTDATA.歌詞データ.フォルダ名
                    Else
                        Me.txt歌詞データフォルダ.Text = md.値
                    End If

            End Select
        End Sub)

        '' アートワークの登録機能
        Me.MainForm.lstオプション.Where(Function(w) w.項目名 = "アートワーク").ToList.ForEach(
         Sub(md)
             Select Case md.キー
                 Case "アートワーク登録機能"
                     ' Stored values are the radio button captions themselves, so renaming a
                     ' caption stops old records from matching; a value that matches neither
                     ' caption leaves the buttons unchanged.
                     If md.値 = Me.rdoアートワークの登録機能_使用する.Text Then
                         Me.rdoアートワークの登録機能_使用する.Checked = True

                     ElseIf md.値 = Me.rdoアートワークの登録機能_使用しない.Text Then
                         Me.rdoアートワークの登録機能_使用しない.Checked = True
                     End If
             End Select
         End Sub)

        '' 歌詞の登録機能
        Me.MainForm.lstオプション.Where(Function(w) w.項目名 = "歌詞ビュー").ToList.ForEach(
         Sub(md)
             Select Case md.キー
                 Case "歌詞登録機能"
                     If md.値 = Me.rdo歌詞の登録機能_使用する.Text Then
                         Me.rdo歌詞の登録機能_使用する.Checked = True

                     ElseIf md.値 = Me.rdo歌詞の登録機能_使用しない.Text Then
                         Me.rdo歌詞の登録機能_使用しない.Checked = True
                     End If
             End Select
         End Sub)

        Me.MainForm.lstオプション.Where(Function(w) w.項目名 = "ミュージックリスト").ToList.ForEach(
         Sub(md)
             Select Case md.キー
                 Case "ファイルタグ登録機能"
                     If md.値 = Me.rdoファイルタグの登録機能_使用する.Text Then
                         Me.rdoファイルタグの登録機能_使用する.Checked = True

                     ElseIf md.値 = Me.rdoファイルタグの登録機能_使用しない.Text Then
                         Me.rdoファイルタグの登録機能_使用しない.Checked = True
                     End If
             End Select
         End Sub)

    End Sub

    '--------------------------------------------------------------------------
    '　対象ライブラリパスを取得
    '--------------------------------------------------------------------------
    Private Sub btn参照_歌詞データフォルダ_Click(sender As Object, e As EventArgs) Handles btn参照_歌詞データフォルダ.Click

        Dim ls_重複チェック As SortableBindingList(Of String) = Nothing

        '　フォルダパスの選択
        Dim fb As WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser = New WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser()

        fb.Title = "出力フォルダ選択"       '　タイトル
        fb.Multiselect = False              '　複数選択
        ''既に登録されているフォルダが存在する場合
        If System.IO.Directory.Exists(Me.txt歌詞データフォルダ.Text.Trim) Then
            '' ダイアログを開く場所を指定する
            fb.RootFolder = Me.txt歌詞データフォルダ.Text.Trim
        Else
            '' ダイアログを開く場所を指定する
            fb.RootFolder = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If


        If fb.ShowDialog = DialogResult.OK Then
            ' SelectedFolders is copied into a list and only index 0 is used; with Multiselect
            ' off, that is the one chosen folder.
            ls_重複チェック = New SortableBindingList(Of String)(fb.SelectedFolders.ToList)

            Me.txt歌詞データフォルダ.Text = ls_重複チェック(0)

        End If

    End Sub
    '' ベータ版機能（注意事項）クリック
    Private Sub lnkReadMe_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkReadMe.LinkClicked
        ' The read-me text is shown by the main form's 情報 form, not by this dialog.
        Me.MainForm.frm情報.Display_ReadMe()
    End Sub

    '' 保存ボタン
    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        Dim sb As New Text.StringBuilder
        Dim blnErrFlg As Boolean
        sb.Clear()
        sb.AppendLine("設定を保存してもよろしいですか？")
        If MsgBox(sb.ToString, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "各種設定の保存") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The flag starts True, so if no "txt歌詞データフォルダ" record exists, the folder check is skipped
        ' and saving goes on.
        blnErrFlg = True
        '' オプション    
        Me.MainForm.lstオプション.Where(Function(w) w.項目名 = "メインメニュー.オプション").ToList.ForEach(
          Sub(md)
              Select Case md.キー
                  Case "txt歌詞データフォルダ"

                      sb.Clear()
                      sb.AppendLine("[ " + Me.lbl歌詞データフォルダ.Text + " ]")
                      sb.AppendLine("正しいファイルパスを設定してください。")

                      ' An invalid folder shows the error and stops the save before any radio
                      ' value is written into the list.
                      If System.IO.Directory.Exists(Me.txt歌詞データフォルダ.Text) = False Then
                          MsgBox(sb.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Application.Info.Title + " - エラー")
                          blnErrFlg = False
                      Else
                          ' The in-memory option takes the typed path only when the folder check
                          ' passes.
                          md.値 = Me.txt歌詞データフォルダ.Text
                      End If

              End Select
          End Sub)

        If blnErrFlg = False Then
            Exit Sub
        End If

        '' アートワークの登録機能
        Me.MainForm.lstオプション.Where(Function(w) w.項目名 = "アートワーク").ToList.ForEach(
            Sub(md)
                Select Case md.キー
                    Case "アートワーク登録機能"
                        ' The radio captions are written back as the values, which is the same
                        ' format SetData_オプション compares against when it loads them.
                        If Me.rdoアートワークの登録機能_使用する.Checked = True Then
                            md.値 = Me.rdoアートワークの登録機能_使用する.Text
                        ElseIf Me.rdoアートワークの登録機能_使用しない.Checked = True Then
                            md.値 = Me.rdoアートワークの登録機能_使用しない.Text
                        End If
                End Select
            End Sub)

        '' 歌詞の登録機能
        Me.MainForm.lstオプション.Where(Function(w) w.項目名 = "歌詞ビュー").ToList.ForEach(
            Sub(md)
                Select Case md.キー
                    Case "歌詞登録機能"
                        If Me.rdo歌詞の登録機能_使用する.Checked = True Then
                            md.値 = Me.rdo歌詞の登録機能_使用する.Text
                        ElseIf Me.rdo歌詞の登録機能_使用しない.Checked = True Then
                            md.値 = Me.rdo歌詞の登録機能_使用しない.Text
                        End If
                End Select
            End Sub)
        '' ファイルタグの登録機能
        Me.MainForm.lstオプション.Where(Function(w) w.項目名 = "ミュージックリスト").ToList.ForEach(
            Sub(md)
                Select Case md.キー
                    Case "ファイルタグ登録機能"
                        If Me.rdoファイルタグの登録機能_使用する.Checked = True Then
                            md.値 = Me.rdoファイルタグの登録機能_使用する.Text
                        ElseIf Me.rdoファイルタグの登録機能_使用しない.Checked = True Then
                            md.値 = Me.rdoファイルタグの登録機能_使用しない.Text
                        End If
                End Select
            End Sub)
        ' The in-memory list has already been changed at this point; if the database write fails,
        ' the dialog stays open and those changes remain in the list.
        If UpDate_T_ミュージックフォルダ() = False Then
            Exit Sub
        End If
        '' アートワーク
        Me.MainForm.frmDockアートワーク.SetData_機能解除フラグ_アートワーク保存機能()
        '' 歌詞ビュー         
        Me.MainForm.frmDock歌詞ビュー.SetData_機能解除フラグ_歌詞保存機能()
        ' Setting DialogResult to OK closes the modal dialog and tells the caller that the
        ' settings were saved.
        Me.DialogResult = DialogResult.OK

    End Sub
    Function UpDate_T_ミュージックフォルダ() As Boolean
        ' The delete and the bulk insert share this transaction, so a failure in either rolls back
        ' and leaves the old table rows in place.
        Dim trn As IDbTransaction = DA_SQLServer.BeginTransaction
        Try
            '' オプション
            Me.M_オプション.Delete_M_オプション(trn)
            Me.M_オプション.Insert_BulkCopy_M_オプション(Me.MainForm.lstオプション, trn)

            trn.Commit()
            Return True
        Catch ex As Exception
            ' The error is both logged and shown; rollback runs after that, and False tells
            ' btn保存_Click to stop.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            trn.Rollback()
            Return False
        End Try
    End Function

    '' キャンセルボタン
    Private Sub btnキャンセル_Click(sender As Object, e As EventArgs) Handles btnキャンセル.Click
        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub F9001設定_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close that another handler has already cancelled is left alone.
        If e.Cancel = False Then
            ' Closing with the title bar button or the keyboard is reported as Cancel, the same as
            ' the cancel button, so the caller treats it as not saved.
            If e.CloseReason = CloseReason.UserClosing Then
                Me.DialogResult = DialogResult.Cancel
            End If
        End If
    End Sub
End Class
