<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F0004ミュージックプレイヤー
    Inherits UserControl.UC_Form

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base class is disposed even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, when disposing is True;
            ' otherwise only the base call runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents tsmiプレイヤーコントロール表示 As ToolStripMenuItem
    Friend WithEvents tsmi全画面表示 As ToolStripMenuItem
    Friend WithEvents cms速度設定 As ContextMenuStrip
    Friend WithEvents tsmi速度設定タイトル As ToolStripMenuItem
    Friend WithEvents tsmiミニプレイヤー As ToolStripMenuItem
    Friend WithEvents lblミュージックタイトル名時間 As UserControl.UC_Label
    ''' <summary>
    ''' Slider of the song's position; the seek timer moves it from the current player's position in
    ''' milliseconds.
    ''' </summary>
    Friend WithEvents gtbシークバー As gTrackBar.gTrackBar
    Friend WithEvents TableLayoutPanelPlayerBar As TableLayoutPanel
    Friend WithEvents pnlPlayerBar As Panel
    ''' <summary>
    ''' Its Checked state decides whether continuous play takes the medley-segment path or a plain
    ''' song move.
    ''' </summary>
    Friend WithEvents btnメドレー As UserControl.UC_CheckBox
    ''' <summary>
    ''' This button and btn前曲へ are disabled while Play_連続再生 runs and enabled again in its Finally.
    ''' </summary>
    Friend WithEvents btn次曲へ As UserControl.UC_Button
    Friend WithEvents btn倍速再生 As UserControl.UC_Button
    Friend WithEvents btn減速再生 As UserControl.UC_Button
    Friend WithEvents btn前曲へ As UserControl.UC_Button
    ''' <summary>
    ''' Checked means shuffle: a click reorders the active list, and the state is copied to that
    ''' list's random-view menu item.
    ''' </summary>
    Friend WithEvents btnランダム As UserControl.UC_CheckBox
    Friend WithEvents btn連続再生 As UserControl.UC_CheckBox
    Friend WithEvents btn停止 As UserControl.UC_CheckBox
    Friend WithEvents btn一時停止 As UserControl.UC_CheckBox
    Friend WithEvents btn再生 As UserControl.UC_CheckBox
    Friend WithEvents TableLayoutPanelBase As TableLayoutPanel
    Friend WithEvents UC_Panel1 As UserControl.UC_Panel
    Friend WithEvents picアートワーク As UserControl.UC_PictureBox
    Friend WithEvents pnlシークバー As Panel
    Friend WithEvents pnlボリュームコントロール As Panel
    Friend WithEvents TableLayoutPanelVolumeControl As TableLayoutPanel
    ''' <summary>
    ''' Value is read as a percentage, so Value / 100 is the volume level that fade steps are
    ''' measured from.
    ''' </summary>
    Friend WithEvents gtbボリュームコントロール As gTrackBar.gTrackBar
    Friend WithEvents btn音量 As UserControl.UC_CheckBox
    Friend WithEvents pnlミュージックタイトル名時間 As Panel
    Friend WithEvents tsmiアートワーク色設定 As ToolStripMenuItem
    Friend WithEvents tsmiカラーパレット選択 As ToolStripMenuItem
    Friend WithEvents tsmiアートワークより自動色 As ToolStripMenuItem

    Public Const Title As String = "ミュージックプレイヤー"
    Public _連続再生選択状態 As F0004ミュージックプレイヤー.連続再生選択
    Private _FormContextMenuStrip速度設定 As UserControl.UC_FormContextMenuStrip
    Private _FormContextMenuStripContents速度設定 As UC_FormContextMenuStripContents
    Private アートメドレー対象曲リスト As List(Of Repository.ET_アートメドレー設定)
    Private アートメドレー対象曲アート As Repository.ET_アートメドレー設定
    Private _IsPause As Boolean
    ''' <summary>
    ''' The defaults are: no delayed play pending, an empty medley mode and a delay rate of 0.
    ''' </summary>
    Private _dic処理結果_遅延再生_実施チェック As New Dictionary(Of String, Object) From {{"遅延再生_実施チェック", False}, {"メドレーモード", ""}, {"再生開始遅延率", 0}}
    ''' <summary>
    ''' Backing field of ウィンドウ状態, which Window_全画面表示 flips between normal and full screen.
    ''' </summary>
    Private _ウィンドウ状態 As F0004ミュージックプレイヤー.ウィンドウ状態値
    ''' <summary>
    ''' These three hold the float window's location, client size and dock state, saved on entering
    ''' full screen and restored on leaving it.
    ''' </summary>
    Private _全画面表示ウィンドウ元Location As Point
    Private _全画面表示ウィンドウ元Size As Size
    Private _全画面表示ウィンドウ元DockState As WeifenLuo.WinFormsUI.Docking.DockState
    ''' <summary>
    ''' These three back the mini-player's saved location, size and dock state, as the full-screen
    ''' fields do for full screen.
    ''' </summary>
    Private _ミニプレイヤーウィンドウ元Location As Point
    Private _ミニプレイヤーウィンドウ元Size As Size
    Private _ミニプレイヤーウィンドウ元DockState As WeifenLuo.WinFormsUI.Docking.DockState
    Public frm As F0004ミュージックプレイヤー
    Public dlgアートワーク色設定_CustomColors As Integer()
End Class
