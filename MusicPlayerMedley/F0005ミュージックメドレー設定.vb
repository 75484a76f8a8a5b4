' Provides a docked settings pane for music medleys. On load it opens one database connection,
' hands it to the medley and grid-column repositories, and then builds the combo boxes, the medley
' grid, its data and the popup grid. It also creates three context menus for the speed,
' playback-start delay and checkbox settings, each bound to dgvMusicMedley. When the pane is shown
' or hidden, it mirrors that state into the main form's View menu item and refreshes the settings
' panel.
Imports DataAccess
Imports SystemCommon
Imports Repository
Imports WeifenLuo.WinFormsUI.Docking
Imports UserControl
Imports System.Text
Partial Public Class F0005ミュージックメドレー設定
    Inherits UC_Form

#Region "定数定義"
#End Region

#Region "変数定義"
    ''' <summary>
    ''' A single data-access instance is created per form, and both repositories below receive this
    ''' same object during Load.
    ''' </summary>
    Dim DA_SQLServer As New DA_SQLServer
    Dim T_ミュージックメドレー As New RP_T_ミュージックメドレー
    Public M_グリッド列設定 As New RP_M_グリッド列設定
    Public Property MainForm As F0001ミュージックメイン
    Public Property グリッド選択行キー As New Dictionary(Of String, String)
    Public DgvSettingMusicMedley As New UC_DataGridViewPopUp

    '通知メッセージ

    '再生開始遅延

    '速度設定

    'チェックボックス設定

    Public UC_ToolTip1 As New List(Of UC_ToolTip)
    Dim strToolTip1 As New StringBuilder
    '型定義
    Public lblDgvSettingMusicMedley_CtrlRowTop1 As New UC_Label
    Public btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル As New UC_Button
    Public btnDgvSettingMusicMedley_CtrlRowTop1_設定 As New UC_Button
    Dim lstDataGridViewSetColClone As New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
#End Region

    Public Sub New(frm As IDockContent)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MainForm = frm
        ' The caption is set here, in the constructor, so it exists before Load runs.
        Me.Text = Title
    End Sub

    Private Sub F0005ミュージックメドレー設定_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The connection string parameter is cleared just before opening. Which database is used
        ' is therefore decided by how DBConnectionOpen handles a Nothing value.
        DA_SQLServer.パラメータ_接続文字列 = Nothing
        DA_SQLServer.DBConnectionOpen()

        ' Both repositories must receive the opened connection before Init_初期化処理 runs, because
        ' that step reads medley data from the database.
        T_ミュージックメドレー.DA_SQLServer = DA_SQLServer
        M_グリッド列設定.DA_SQLServer = DA_SQLServer

        Init_初期化処理()
    End Sub

    Private Sub F0005ミュージックメドレー設定_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' IsHidden is negated, so the menu item is checked exactly while the pane is visible.
        Select Case Me.IsHidden = False
            Case True
                Me.MainForm.tsmi表示_ミュージックメドレー設定.Checked = True
            Case False
                Me.MainForm.tsmi表示_ミュージックメドレー設定.Checked = False
        End Select

        ' This runs on every visibility change, on hide as well as on show.
        Call Show_メドレー設定パネル()
    End Sub

    ''' <summary>
    ''' The order matters: the combos and grid layout come before the grid is filled, and the popup
    ''' grid's columns are set up before its data is loaded.
    ''' </summary>
    Private Sub Init_初期化処理()
        lblアクティブリスト.Text = ""
        lblアクティブリスト.GradientEnabled = True
        lblアクティブリスト.GradientMode = Drawing2D.LinearGradientMode.ForwardDiagonal
        SetCombo_曲一括設定()
        SetCombo_次曲再生開始遅延()
        SetGrid_メドレー設定リスト()

        SetData_メドレー設定リスト_データベース()
        Call Init_FormContextMenuStrip()

        SetGrid_DgvSettingMusicMedley()
        SetData_DgvSettingMusicMedley()
    End Sub

    Public Sub Init_FormContextMenuStrip()
        Init_FormContextMenuStrip_再生開始遅延()
        Init_FormContextMenuStrip_速度設定()
        Init_FormContextMenuStrip_チェックボックス設定()
    End Sub

    Public Sub Init_FormContextMenuStrip_再生開始遅延()
        ' The guard makes repeated calls to this public method harmless. Without it, each call
        ' would attach another ControlsClick handler and create a second menu.
        If IsNothing(Me.FormContextMenuStrip再生開始遅延) = True Then
            FormContextMenuStrip再生開始遅延 = Nothing
            FormContextMenuStrip再生開始遅延 = New UC_FormContextMenuStrip
            FormContextMenuStrip再生開始遅延.呼出元コントロール = dgvMusicMedley

            FormContextMenuStripContents再生開始遅延 = Nothing
            FormContextMenuStripContents再生開始遅延 = New UC_FormContextMenuStripContents(FormContextMenuStrip再生開始遅延)
            FormContextMenuStripContents再生開始遅延.AddControls_再生開始遅延()
            AddHandler FormContextMenuStrip再生開始遅延.ControlsClick, AddressOf ControlsClick_再生開始遅延
        End If
    End Sub

    Public Sub Init_FormContextMenuStrip_速度設定()
        If IsNothing(Me.FormContextMenuStrip速度設定) = True Then
            FormContextMenuStrip速度設定 = Nothing
            FormContextMenuStrip速度設定 = New UC_FormContextMenuStrip
            FormContextMenuStrip速度設定.呼出元コントロール = dgvMusicMedley

            FormContextMenuStripContents速度設定 = Nothing
            FormContextMenuStripContents速度設定 = New UC_FormContextMenuStripContents(FormContextMenuStrip速度設定)
            ' The speed menu is built in its bulk-setting display mode for this form.
            FormContextMenuStripContents速度設定.AddControls_速度設定(UC_FormContextMenuStripContents.表示モード_速度設定種類.ミュージックメドレー設定_一括設定モード)
            AddHandler FormContextMenuStrip速度設定.ControlsClick, AddressOf ControlsClick_速度設定
        End If
    End Sub

    Public Sub Init_FormContextMenuStrip_チェックボックス設定()
        If IsNothing(Me.FormContextMenuStripチェックボックス設定) = True Then
            FormContextMenuStripチェックボックス設定 = Nothing
            FormContextMenuStripチェックボックス設定 = New UC_FormContextMenuStrip
            FormContextMenuStripチェックボックス設定.呼出元コントロール = dgvMusicMedley

            FormContextMenuStripContentsチェックボックス設定 = Nothing
            FormContextMenuStripContentsチェックボックス設定 = New UC_FormContextMenuStripContents(FormContextMenuStripチェックボックス設定)
            FormContextMenuStripContentsチェックボックス設定.AddControls_チェックボックス設定()
            AddHandler FormContextMenuStripチェックボックス設定.ControlsClick, AddressOf ControlsClick_チェックボックス設定
        End If
    End Sub

    ''' <summary>
    ''' Hovering over either the help label or the help picture switches both of them to the hand
    ''' cursor. The MouseLeave handler restores both together.
    ''' </summary>
    Private Sub ヘルプカーソル_MouseEnter(sender As Object, e As EventArgs) Handles lbl曲一括設定名称.MouseEnter, picヘルプ_メドレー設定.MouseEnter
        picヘルプ_メドレー設定.Cursor = Cursors.Hand
        lbl曲一括設定名称.Cursor = Cursors.Hand
    End Sub

    Private Sub ヘルプカーソル_MouseLeave(sender As Object, e As EventArgs) Handles lbl曲一括設定名称.MouseLeave, picヘルプ_メドレー設定.MouseLeave
        picヘルプ_メドレー設定.Cursor = Cursors.Default
        lbl曲一括設定名称.Cursor = Cursors.Default
    End Sub

End Class
