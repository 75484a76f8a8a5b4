Option Compare Text

Imports DataAccess
Imports Repository
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' メインウィンドウ：各ドッキングウィンドウ（F0003～F0009）を DockPanelMusicMain に表示し、
''' 表示メニュー・ステータスバー・各種設定／情報・ミュージックフォルダ・バックアップ・終了時の保存を受け持つ
''' </summary>
Public Class F0001ミュージックメイン

    ''' <summary>
    ''' Used both as the window caption set in the constructor and as the title of the export and
    ''' import result message boxes.
    ''' </summary>
    Public Const Title As String = "MusicPlayerMedley"

#Region " [ プロパティ ] "

    ''' <summary>
    ''' Stays Nothing until Load creates the window, which is why SetData_ステータスバー checks it before
    ''' reading the grid.
    ''' </summary>
    Public Property frmDockミュージックリスト As F0003ミュージックリスト
    ''' <summary>ミニプレイヤー表示時はミニプレイヤーに置き換わる（F0004）</summary>
    Public Property frmDockミュージックプレイヤー As F0004ミュージックプレイヤー
    Public Property frmDockミュージックメドレー設定 As F0005ミュージックメドレー設定
    Public Property frmDockプレイリスト As F0006プレイリスト
    Public Property frmDockアートワーク As F0007アートワーク
    Public Property frmDockアートメドレー設定 As F0008アートメドレー設定
    Public Property frmDock歌詞ビュー As F0009歌詞ビュー
    Public Property frm設定 As F9001設定
    Public Property frm情報 As F9000情報

    ''' <summary>M_オプション 全件（各画面が参照し、設定画面が更新して一括登録する）</summary>
    Public Property lstオプション As New List(Of MD_M_オプション)

    ''' <summary>ミュージックプレイヤーが再生中のリスト名（"ミュージックリスト"／"プレイリスト"）</summary>
    Public ReadOnly Property アクティブリスト As String
        Get
            ' Returns an empty string until Load has created the player window.
            If IsNothing(Me.frmDockミュージックプレイヤー) Then Return ""
            Return Me.frmDockミュージックプレイヤー.アクティブリスト
        End Get
    End Property

    ''' <summary>
    ''' One connection object is opened in Load and handed to both repositories, so neither
    ''' repository can be used before Load has run.
    ''' </summary>
    ReadOnly DA_SQLServer As New DA_SQLServer
    ReadOnly M_オプション As New RP_M_オプション
    ReadOnly M_グリッド列設定 As New RP_M_グリッド列設定

    ''' <summary>起動時の読込（全ドッキングウィンドウの作成・表示）が終わったら True</summary>
    Private bln起動完了 As Boolean = False

    ''' <summary>アートワークのエクスポートファイル名（他のファイル名は CM_Const.PATH.CSVDATA）</summary>
    Private Const C_アートワーク_ファイル名 As String = "T_アートワーク.csv"

#End Region

#Region " [ コンストラクタ ] "
    Public Sub New()
        InitializeComponent()

        ' アプリケーションのメインウィンドウとして、ドッキングせずに通常のトップレベルウィンドウで表示する
        Me.TopLevel = True
        Me.FormBorderStyle = FormBorderStyle.Sizable
        Me.ShowInTaskbar = True
        Me.HideOnClose = False
        Me.Text = Title

        ' The theme is assigned here, before Load shows any docked window in the panel.
        Me.DockPanelMusicMain.Theme = New DockPanelPlainTheme.PlainTheme
    End Sub
#End Region

#Region " [ イベント - Form Events ] "

    ''' <summary>
    ''' Load runs in a fixed order: open the connection, read the options, create the settings and
    ''' info forms, create and then show the docking windows, fill the status bar, and finally set
    ''' bln起動完了.
    ''' </summary>
    Private Sub F0001ミュージックメイン_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'DBサーバーと接続
        Me.DA_SQLServer.パラメータ_接続文字列 = Nothing
        ' If opening the connection throws, Load stops here and bln起動完了 stays False, so
        ' FormClosing saves nothing.
        Me.DA_SQLServer.DBConnectionOpen()
        ' The repositories share the connection that was just opened, so they must receive it
        ' after DBConnectionOpen.
        Me.M_オプション.DA_SQLServer = Me.DA_SQLServer
        Me.M_グリッド列設定.DA_SQLServer = Me.DA_SQLServer

        'オプション（全件）
        Me.lstオプション = Me.M_オプション.Find(Nothing)

        '設定・情報（各画面が設定画面の値を参照するため、ドッキングウィンドウより先に作成）
        Me.frm設定 = New F9001設定(Me)
        Me.frm情報 = New F9000情報(Me)

        'ドッキングウィンドウ（プレイヤーを最初に：他の画面がロード時に参照する）
        Me.frmDockミュージックプレイヤー = New F0004ミュージックプレイヤー(Me)
        Me.frmDock歌詞ビュー = New F0009歌詞ビュー(Me)
        Me.frmDockミュージックメドレー設定 = New F0005ミュージックメドレー設定(Me)
        Me.frmDockプレイリスト = New F0006プレイリスト(Me)
        Me.frmDockミュージックリスト = New F0003ミュージックリスト(Me)
        Me.frmDockアートワーク = New F0007アートワーク(Me)
        Me.frmDockアートメドレー設定 = New F0008アートメドレー設定(Me)

        'ミュージックリストを最初に表示（アートワーク・アートメドレー設定の描画がミュージックリストを参照する）
        Me.frmDockミュージックリスト.Show(Me.DockPanelMusicMain, DockState.Document)
        ' Both lists are shown as Document, so they become tabs of the same document pane; the
        ' Activate call on the music list below brings it to the front.
        Me.frmDockプレイリスト.Show(Me.DockPanelMusicMain, DockState.Document)
        Me.frmDockミュージックプレイヤー.Show(Me.DockPanelMusicMain, DockState.DockLeft)
        ' Splits the player's pane and puts the lyrics view below it, giving the lyrics view 0.4
        ' of the pane.
        Me.frmDock歌詞ビュー.Show(Me.frmDockミュージックプレイヤー.Pane, DockAlignment.Bottom, 0.4)
        ' These three windows all dock at the bottom and share one pane as tabs; the Activate call
        ' on the medley settings makes it the selected bottom tab.
        Me.frmDockミュージックメドレー設定.Show(Me.DockPanelMusicMain, DockState.DockBottom)
        Me.frmDockアートワーク.Show(Me.DockPanelMusicMain, DockState.DockBottom)
        Me.frmDockアートメドレー設定.Show(Me.DockPanelMusicMain, DockState.DockBottom)
        Me.frmDockミュージックメドレー設定.Activate()
        Me.frmDockミュージックリスト.Activate()

        ' Runs only after both list windows exist, so both labels get their song counts.
        Me.SetData_ステータスバー()

        Me.bln起動完了 = True
    End Sub

    ''' <summary>
    ''' 終了時：メインウィンドウだけが保存できる内容を保存する。
    ''' 各保存は画面のリストでテーブルを置き換えるため、起動時の読込が終わっていない時は保存しない
    ''' </summary>
    Private Sub F0001ミュージックメイン_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not Me.bln起動完了 Then Exit Sub
        ' Each save below replaces its table with what the window currently holds; the early exit
        ' above keeps a half-finished startup from overwriting stored data.
        Me.frmDockミュージックリスト.UpDate_ミュージックリスト()
        Me.frmDockプレイリスト.UpDate_プレイリスト()
        Me.frmDockミュージックメドレー設定.UpDate_メドレー設定()
        Me.frmDockアートメドレー設定.UpDate_アートメドレー設定()
    End Sub

#End Region

#Region " [ メニュー - 表示 ] "

    ''' <summary>
    ''' ドッキングウィンドウの表示／非表示を切り替える（チェックは各ウィンドウの VisibleChanged が付ける）
    ''' </summary>
    Private Sub SetVisible_ドッキングウィンドウ(frm As DockContent, blnVisible As Boolean)
        ' A window with no DockPanel cannot be shown through Show(DockPanel), so it is shown on
        ' its own.
        If blnVisible AndAlso IsNothing(frm.DockPanel) Then
            ' The undocked mini player is in no dock panel (IsHidden stays True): it comes back floating, as it was.
            frm.Show()
        ElseIf blnVisible Then
            ' With the panel given but no dock state, the window reappears in the state it last
            ' had in that panel.
            frm.Show(Me.DockPanelMusicMain)
        Else
            frm.Hide()
        End If
    End Sub

    Private Sub tsmi表示_ミュージックリスト_Click(sender As Object, e As EventArgs) Handles tsmi表示_ミュージックリスト.Click
        ' Passing IsHidden as the visibility makes each click toggle: a hidden window is shown and
        ' a visible one is hidden.
        SetVisible_ドッキングウィンドウ(Me.frmDockミュージックリスト, Me.frmDockミュージックリスト.IsHidden)
    End Sub

    Private Sub tsmi表示_ミュージックプレイヤー_Click(sender As Object, e As EventArgs) Handles tsmi表示_ミュージックプレイヤー.Click
        SetVisible_ドッキングウィンドウ(Me.frmDockミュージックプレイヤー, Me.frmDockミュージックプレイヤー.IsHidden)
    End Sub

    Private Sub tsmi表示_ミュージックメドレー設定_Click(sender As Object, e As EventArgs) Handles tsmi表示_ミュージックメドレー設定.Click
        SetVisible_ドッキングウィンドウ(Me.frmDockミュージックメドレー設定, Me.frmDockミュージックメドレー設定.IsHidden)
    End Sub

    ''' <summary>
    ''' アートワークとアートメドレー設定は一つのメニュー項目を共有する：どちらかが非表示なら両方を表示、
    ''' 両方表示中なら両方を非表示にする（両ウィンドウの VisibleChanged が交互に付けるチェックは最後に合わせる）
    ''' </summary>
    Private Sub tsmi表示_アートワーク_Click(sender As Object, e As EventArgs) Handles tsmi表示_アートワーク.Click
        ' Example: artwork hidden and art medley shown gives True, so both are shown; both shown
        ' gives False, so both are hidden.
        Dim blnVisible As Boolean = Me.frmDockアートワーク.IsHidden OrElse Me.frmDockアートメドレー設定.IsHidden
        SetVisible_ドッキングウィンドウ(Me.frmDockアートワーク, blnVisible)
        SetVisible_ドッキングウィンドウ(Me.frmDockアートメドレー設定, blnVisible)
        Me.tsmi表示_アートワーク.Checked = blnVisible
    End Sub

    Private Sub tsmi表示_ステータスバー_CheckedChanged(sender As Object, e As EventArgs) Handles tsmi表示_ステータスバー.CheckedChanged
        ' The status bar visibility simply follows the check state, whether the check comes from a
        ' click or from code.
        Me.StatusStripMain.Visible = Me.tsmi表示_ステータスバー.Checked
    End Sub

#End Region

#Region " [ メニュー - ファイル・オプション・ヘルプ ] "

    ''' <summary>
    ''' ミュージックフォルダ管理：保存（OK）したらミュージックリストの読込フォルダを再読込みする
    ''' </summary>
    Private Sub tsmiミュージックフォルダ_Click(sender As Object, e As EventArgs) Handles tsmiミュージックフォルダ.Click
        ' The folder dialog is created anew on each click and disposed when it closes.
        Using frm As New F0002ミュージックフォルダ
            If frm.ShowDialog(Me) = DialogResult.OK Then
                ' The music list rereads its folders only after the user saves with OK; Cancel
                ' leaves it untouched.
                Me.frmDockミュージックリスト.Reflesh_ミュージックリストの読込フォルダを再読込み()
            End If
        End Using
    End Sub

    Private Sub tsmi設定_Click(sender As Object, e As EventArgs) Handles tsmi設定.Click
        ' The same settings form instance is reused on every open, because ShowDialog hides a form
        ' on close instead of disposing it.
        Me.frm設定.ShowDialog(Me)
    End Sub

    Private Sub tsmi情報_Click(sender As Object, e As EventArgs) Handles tsmi情報.Click
        Me.frm情報.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' 各ウィンドウのヘルプ（ツールチップ）表示を切り替える
    ''' </summary>
    Private Sub tsmiヘルプ_ツールチップ表示_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiヘルプ_ツールチップ表示.CheckedChanged
        ' One check state is pushed to every docked window; the lyrics view is the only one not
        ' included.
        Dim blnVisible As Boolean = Me.tsmiヘルプ_ツールチップ表示.Checked
        Me.frmDockミュージックリスト.SetData_ToolTip(blnVisible)
        Me.frmDockミュージックプレイヤー.SetData_ToolTip(blnVisible)
        Me.frmDockミュージックメドレー設定.SetData_ToolTip(blnVisible)
        Me.frmDockプレイリスト.SetData_ToolTip(blnVisible)
        Me.frmDockアートワーク.SetData_ToolTip(blnVisible)
        Me.frmDockアートメドレー設定.SetData_ToolTip(blnVisible)
    End Sub

#End Region

#Region " [ メニュー - バックアップ ] "

    ''' <summary>
    ''' 各リスト・設定を BackUp\CsvData へエクスポートする
    ''' </summary>
    Private Sub tsmiエクスポート_Click(sender As Object, e As EventArgs) Handles tsmiエクスポート.Click
        ' Maps each window's Title (or "グリッド列設定") to whether its export returned True.
        Dim dic結果 As New Dictionary(Of String, Boolean)
        ' The folder form is created only to run its export and is disposed immediately after.
        Using frmミュージックフォルダ As New F0002ミュージックフォルダ
            dic結果(F0002ミュージックフォルダ.Title) = frmミュージックフォルダ.Export_ミュージックフォルダ(CM_Const.PATH.CSVDATA.T_ミュージックフォルダ.フォルダ名, CM_Const.PATH.CSVDATA.T_ミュージックフォルダ.ファイル名)
        End Using
        dic結果(F0003ミュージックリスト.Title) = Me.frmDockミュージックリスト.Export_ミュージックリスト(CM_Const.PATH.CSVDATA.T_ミュージックリスト.フォルダ名, CM_Const.PATH.CSVDATA.T_ミュージックリスト.ファイル名)
        dic結果(F0005ミュージックメドレー設定.Title) = Me.frmDockミュージックメドレー設定.Export_ミュージックメドレー設定(CM_Const.PATH.CSVDATA.T_ミュージックメドレー設定.フォルダ名, CM_Const.PATH.CSVDATA.T_ミュージックメドレー設定.ファイル名)
        dic結果(F0006プレイリスト.Title) = Me.frmDockプレイリスト.Export_AutoComplete_プレイリスト(CM_Const.PATH.CSVDATA.T_AutoComplete.フォルダ名, CM_Const.PATH.CSVDATA.T_AutoComplete.プレイリスト.ファイル名)
        ' Artwork goes into the same folder as the art medley settings but under its own file
        ' name.
        dic結果(F0007アートワーク.Title) = Me.frmDockアートワーク.Export_アートワーク(CM_Const.PATH.CSVDATA.T_アートメドレー設定.フォルダ名, C_アートワーク_ファイル名)
        dic結果(F0008アートメドレー設定.Title) = Me.frmDockアートメドレー設定.Export_アートメドレー設定(CM_Const.PATH.CSVDATA.T_アートメドレー設定.フォルダ名, CM_Const.PATH.CSVDATA.T_アートメドレー設定.ファイル名)
        ' Grid column settings have no window and are exported straight from the repository.
        dic結果("グリッド列設定") = Me.M_グリッド列設定.Export_M_グリッド列設定(CM_Const.PATH.CSVDATA.M_グリッド列設定.フォルダ名, CM_Const.PATH.CSVDATA.M_グリッド列設定.ファイル名)

        MsgBox("エクスポート結果" & vbCrLf &
               String.Join(vbCrLf, dic結果.Select(Function(kv) "　" & kv.Key & "：" & If(kv.Value, "OK", "NG"))),
               MsgBoxStyle.Information, Title)
    End Sub

    Private Sub tsmiインポート_入替_Click(sender As Object, e As EventArgs) Handles tsmiインポート_入替.Click
        Import_バックアップ(CM_Const.ImportMode.入替)
    End Sub

    Private Sub tsmiインポート_追加_Click(sender As Object, e As EventArgs) Handles tsmiインポート_追加.Click
        Import_バックアップ(CM_Const.ImportMode.追加)
    End Sub

    ''' <summary>
    ''' BackUp\CsvData からインポートして各リストを読み直す。
    ''' モードを持たないインポート（ミュージックフォルダ、プレイリスト名の入力履歴）は入替時のみ行う
    ''' </summary>
    Private Sub Import_バックアップ(intインポートモード As CM_Const.ImportMode)
        ' Each import returns its own dictionary of check names and results, stored here under the
        ' window's Title.
        Dim dic結果 As New Dictionary(Of String, Dictionary(Of String, Boolean))

        ' The folder list is imported only in replace mode; in add mode it does not appear in the
        ' result message at all.
        If intインポートモード = CM_Const.ImportMode.入替 Then
            Using frmミュージックフォルダ As New F0002ミュージックフォルダ
                dic結果(F0002ミュージックフォルダ.Title) = frmミュージックフォルダ.Import_ミュージックフォルダ(CM_Const.PATH.CSVDATA.T_ミュージックフォルダ.フォルダ名, CM_Const.PATH.CSVDATA.T_ミュージックフォルダ.ファイル名)
            End Using
        End If
        dic結果(F0003ミュージックリスト.Title) = Me.frmDockミュージックリスト.Import_ミュージックリスト(CM_Const.PATH.CSVDATA.T_ミュージックリスト.フォルダ名, CM_Const.PATH.CSVDATA.T_ミュージックリスト.ファイル名, intインポートモード)
        dic結果(F0005ミュージックメドレー設定.Title) = Me.frmDockミュージックメドレー設定.Import_ミュージックメドレー設定(CM_Const.PATH.CSVDATA.T_ミュージックメドレー設定.フォルダ名, CM_Const.PATH.CSVDATA.T_ミュージックメドレー設定.ファイル名, intインポートモード)
        If intインポートモード = CM_Const.ImportMode.入替 Then
            dic結果(F0006プレイリスト.Title) = Me.frmDockプレイリスト.Import_AutoComplete_プレイリスト(CM_Const.PATH.CSVDATA.T_AutoComplete.フォルダ名, CM_Const.PATH.CSVDATA.T_AutoComplete.プレイリスト.ファイル名)
        End If
        dic結果(F0008アートメドレー設定.Title) = Me.frmDockアートメドレー設定.Import_アートメドレー設定(CM_Const.PATH.CSVDATA.T_アートメドレー設定.フォルダ名, CM_Const.PATH.CSVDATA.T_アートメドレー設定.ファイル名, intインポートモード)
        ' 追加時は登録済みの列設定をリポジトリが読んで残す（入替時は全件入替）
        dic結果("グリッド列設定") = Me.M_グリッド列設定.Import_M_グリッド列設定(CM_Const.PATH.CSVDATA.M_グリッド列設定.フォルダ名, CM_Const.PATH.CSVDATA.M_グリッド列設定.ファイル名, intインポートモード)

        'データベースから読み直す
        Me.frmDockミュージックリスト.SetData_ミュージックリスト_データベース()
        ' After the imports, every list is reread from the database so the windows show the
        ' imported rows instead of their old in-memory lists.
        Me.frmDockプレイリスト.SetData_プレイリスト_データベース()
        Me.frmDockプレイリスト.SetData_AutoComplete()
        Me.frmDockミュージックメドレー設定.SetData_メドレー設定リスト_データベース()
        Me.frmDockアートメドレー設定.SetData_アートメドレーリスト_データベース()

        ' 更新結果 = True は成功、それ以外は False になった検証名（キャンセルは True）
        MsgBox("インポート結果" & vbCrLf &
               String.Join(vbCrLf, dic結果.Select(Function(kv) "　" & kv.Key & "：" &
                   If(kv.Value.ContainsKey("更新結果") AndAlso kv.Value("更新結果"), "OK",
                      String.Join("、", kv.Value.Where(Function(r) r.Key = "キャンセル" OrElse Not r.Value).Select(Function(r) r.Key))))),
               MsgBoxStyle.Information, Title)
    End Sub

#End Region

#Region " [ ステータスバー・ツールバー ] "

    ''' <summary>
    ''' ステータスバーにミュージックリスト・プレイリストの曲数を表示する
    ''' </summary>
    Public Sub SetData_ステータスバー()
        ' The list windows are Nothing until Load creates them, so an earlier call leaves that
        ' label unchanged.
        If Not IsNothing(Me.frmDockミュージックリスト) Then
            ' Counts the grid's rows at the moment of the call; 120 rows gives "<Title>：120曲".
            Me.tsslblミュージックリスト.Text = F0003ミュージックリスト.Title & "：" & Me.frmDockミュージックリスト.dgvMusicList.RowCount.ToString & "曲"
        End If
        If Not IsNothing(Me.frmDockプレイリスト) Then
            Me.tsslblプレイリスト.Text = F0006プレイリスト.Title & "：" & Me.frmDockプレイリスト.dgvPlayList.RowCount.ToString & "曲"
        End If
    End Sub

    ''' <summary>
    ''' 検索対象のスプリットボタンを、アクティブなリスト（ミュージックリスト／プレイリスト）に合わせる
    ''' </summary>
    ''' <param name="blnイベント">呼出元は False（イベントなし）：ボタンの表示だけを合わせ、リストの表示は行わない</param>
    Public Sub SetSplitButton_tsSplitBtn検索対象(blnイベント As Boolean)
        ' フォーカスのあるウィンドウがリストでない時は、選択中のドキュメントタブのリスト
        ' （ActiveDocument はフォーカスから決まり、Mono では更新されないため、ドキュメントペインの選択タブを見る）
        Dim dc As IDockContent = Me.DockPanelMusicMain.ActiveContent
        ' When focus is in a window that is not a list, falls back to the selected tab of the
        ' document pane.
        If dc IsNot Me.frmDockプレイリスト AndAlso dc IsNot Me.frmDockミュージックリスト Then
            ' Gives Nothing when there is no active document pane, and the Select Case below then
            ' exits.
            dc = Me.DockPanelMusicMain.ActiveDocumentPane?.ActiveContent
        End If

        Dim tsmi対象 As ToolStripMenuItem
        ' Select Case True runs the first Case whose condition is True.
        Select Case True
            Case dc Is Me.frmDockプレイリスト
                tsmi対象 = Me.tsmi検索対象_プレイリスト
            Case dc Is Me.frmDockミュージックリスト
                tsmi対象 = Me.tsmi検索対象_ミュージックリスト
            Case Else
                ' When neither list is identified, the button text and the checks are left as they
                ' were.
                Exit Sub
        End Select

        Me.tsSplitBtn検索対象.Text = tsmi対象.Text
        Me.tsmi検索対象_ミュージックリスト.Checked = tsmi対象 Is Me.tsmi検索対象_ミュージックリスト
        ' Keeps exactly one of the two items checked, matching the button text.
        Me.tsmi検索対象_プレイリスト.Checked = tsmi対象 Is Me.tsmi検索対象_プレイリスト
    End Sub

    ''' <summary>
    ''' 検索対象を選んだら、そのリストを表示する
    ''' </summary>
    Private Sub tsSplitBtn検索対象_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsSplitBtn検索対象.DropDownItemClicked
        ' Uses the same text-and-check logic as SetSplitButton_tsSplitBtn検索対象, then also shows the
        ' chosen list.
        Me.tsSplitBtn検索対象.Text = e.ClickedItem.Text
        Me.tsmi検索対象_ミュージックリスト.Checked = e.ClickedItem Is Me.tsmi検索対象_ミュージックリスト
        Me.tsmi検索対象_プレイリスト.Checked = e.ClickedItem Is Me.tsmi検索対象_プレイリスト
        If e.ClickedItem Is Me.tsmi検索対象_プレイリスト Then
            ' Showing content that is already in the panel activates it, bringing its tab to the
            ' front.
            Me.frmDockプレイリスト.Show(Me.DockPanelMusicMain)
        Else
            Me.frmDockミュージックリスト.Show(Me.DockPanelMusicMain)
        End If
    End Sub

#End Region

End Class
