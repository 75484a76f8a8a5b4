' Implements a docked music player form. The constructor fills Player with three UC_MediaPlayer
' slots, sets the seek bar range and creates three DispatcherTimers, and Shown starts them before
' Init_初期化処理 sets up the seek bar, the volume bar and the speed menu. SetData_ミュージックファイルタグ情報 reads
' TagLib tags for the selected playlist row into FileTag, and SetPlayer_インスタンス_ミュージックソース設定 opens
' that FileTag's file in the player at PIndex. The toggle-button handlers switch hover colours and
' drive the repeat cycle, the medley start number and mute. Option Compare Text makes "=" on
' strings, such as the "×" status test, case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Windows.Media
Imports System.Windows.Threading
Imports UserControl
Imports Repository
Imports TagLib
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class F0004ミュージックプレイヤー

    Inherits UC_Form

    ' gtbシークバーのミリ秒にて１秒ごとの値操作（int）
    Public Const C_シークバー標準初期値_MaxValue As Integer = 10_000

    '------------------------------------------
    '// Form変数
    '------------------------------------------
    ''' <summary>
    ''' [ToolTip]
    ''' </summary>
    Public UC_ToolTip1 As New List(Of UC_ToolTip)
    ''' <summary>
    ''' Shared scratch buffer for every tooltip's title and body; it is cleared before each use, so
    ''' only the most recently appended text is ever in it.
    ''' </summary>
    Public strToolTip1 As New StringBuilder

    Private _前回アートメドレーフォルダファイル名 As String = ""
    ''' <summary>
    ''' Backing fields for the two properties at the end of the file; they start as an empty name
    ''' and -1 and are not checked when set.
    ''' </summary>
    Private _前回アートメドレー番号 As Integer = -1

    ''' <summary>
    ''' [取得]
    ''' </summary>
    Private strミュージック経過時間_設定エラーファイル名 As String = ""

    '------------------------------------------
    '// Form以外の宣言
    '------------------------------------------
    ''' <summary>
    ''' [Player].PlayerIndex.Ins1を処理中チェック用
    ''' </summary>
    Public bln処理中_Play_連続再生 As Boolean = False
    Public bln再生中_フェードイン前_非メドレー時間 As Boolean = False
    Public dlgアートワーク色設定 As New ColorDialog

    ''' <summary>
    ''' [メニュー] 速度設定
    ''' [v t32]
    ''' </summary>
    Public Property FormContextMenuStrip速度設定 As UC_FormContextMenuStrip
        Get
            Return Me._FormContextMenuStrip速度設定
        End Get
        Set(value As UC_FormContextMenuStrip)
            Me._FormContextMenuStrip速度設定 = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the contents object bound to the menu above; Init_FormContextMenuStrip_速度設定 creates
    ''' both together.
    ''' </summary>
    Public Property FormContextMenuStripContents速度設定 As UC_FormContextMenuStripContents
        Get
            Return Me._FormContextMenuStripContents速度設定
        End Get
        Set(value As UC_FormContextMenuStripContents)
            Me._FormContextMenuStripContents速度設定 = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent must run first so that the designer controls, including gtbシークバー, exist
    ''' before they are used. The three players are added here so that Item(PIndex) and
    ''' Item(PIndexBkGround) have slots to replace later.
    ''' </summary>
    Public Sub New(frm As IDockContent)
        InitializeComponent()
        Me.MainForm = frm
        Me.Text = Title
        Me.Init_タイマー()

        Me.Player.Add(New UC_MediaPlayer)
        Me.Player.Add(New UC_MediaPlayer)
        Me.Player.Add(New UC_MediaPlayer)

        ' With the constant, the seek bar runs from 0 to 10,000; Init_初期化処理 later sets it from the
        ' initial music time.
        gtbシークバー.MinValue = 0
        gtbシークバー.MaxValue = C_シークバー標準初期値_MaxValue
    End Sub
    ''' <summary>
    ''' Empty on purpose: setup waits for Shown, so it runs once the form is on screen.
    ''' </summary>
    Private Sub F0004ミュージックプレイヤー_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Private Sub F0004ミュージックプレイヤー_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' DispatcherTimer ticks run on the thread that created the timer, so no tick can
        ' interleave with Init_初期化処理 below; the first one runs only after this handler returns.
        Timer.Start()
        Timer_シークバー用.Start()
        Timer_アートワーク表示用.Start() '[v i_22]
        Me.Init_初期化処理()
    End Sub

    Private Sub F0004ミュージックプレイヤー_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Select Case True runs the first case that is True, so exactly one branch sets the menu
        ' check mark to match whether the dock content is hidden.
        Select Case True

                ' 両方ともVisible = True 状態の時（Form表示）
            Case Me.IsHidden = False
                Me.MainForm.tsmi表示_ミュージックプレイヤー.Checked = True

                ' 両方ともVisible = False 状態の時（Form非表示）
            Case Me.IsHidden = True
                Me.MainForm.tsmi表示_ミュージックプレイヤー.Checked = False

        End Select
    End Sub

    ''' <summary>
    ''' Each timer is replaced by a new instance, and IsEnabled = True starts it at once, before its
    ''' Interval is set. The TimeSpan arguments are days, hours, minutes, seconds and milliseconds,
    ''' so the seek-bar timer ticks every 20 ms (about 50 times a second), and the artwork timer
    ''' asks for 1 ms.
    ''' </summary>
    Public Sub Init_タイマー()
        Me.Timer = Nothing
        Me.Timer = New System.Windows.Threading.DispatcherTimer
        Me.Timer.IsEnabled = True
        AddHandler Timer.Tick, New System.EventHandler(AddressOf Me.DispatcherTimer_Tick)
        Me.Timer.Interval = New TimeSpan(0, 0, 0, 0, Me.タイマー間隔ミリ秒)

        Me.Timer_シークバー用 = Nothing
        Me.Timer_シークバー用 = New System.Windows.Threading.DispatcherTimer
        Me.Timer_シークバー用.IsEnabled = True
        AddHandler Timer_シークバー用.Tick, New System.EventHandler(AddressOf Me.DispatcherTimer_Tick_シークバー用)
        Me.Timer_シークバー用.Interval = New TimeSpan(0, 0, 0, 0, 20)

        Me.Timer_アートワーク表示用 = Nothing
        Me.Timer_アートワーク表示用 = New System.Windows.Threading.DispatcherTimer
        Me.Timer_アートワーク表示用.IsEnabled = True
        AddHandler Timer_アートワーク表示用.Tick, New System.EventHandler(AddressOf Me.DispatcherTimer_Tick_アートワーク表示用)
        Me.Timer_アートワーク表示用.Interval = New TimeSpan(0, 0, 0, 0, 1)

    End Sub

    ''' <summary>
    ''' The seek bar uses integer values and the volume bar uses float values; labels and focus
    ''' rectangles are turned off on both. The context menu is built last.
    ''' </summary>
    Private Sub Init_初期化処理()

        Me.lblミュージックタイトル名時間.AutoEllipsis = True
        Me.gtbシークバー.JumpToMouse = True
        Me.gtbボリュームコントロール.JumpToMouse = True

        Me.gtbシークバー.FloatValue = False
        Me.gtbボリュームコントロール.FloatValue = True

        Me.gtbシークバー.LabelShow = False
        Me.gtbボリュームコントロール.LabelShow = False

        Me.gtbシークバー.ShowFocus = False
        Me.gtbボリュームコントロール.ShowFocus = False

        Me.SetData_シークバー(UC_MediaPlayer.ミュージック時間初期値.TotalMilliseconds)

        Me.Init_FormContextMenuStrip()
    End Sub

    ''' <summary>
    ''' [メニュー]のアイテム追加
    ''' [v t32]
    ''' </summary>
    Public Sub Init_FormContextMenuStrip()
        ' Only the speed-setting menu is built at present.
        Init_FormContextMenuStrip_速度設定()

    End Sub

    Public Sub Init_FormContextMenuStrip_速度設定()
        ' The Nothing check means that only the first call builds the menu, so calling this again
        ' does not attach a second ControlsClick handler.
        If IsNothing(Me.FormContextMenuStrip速度設定) Then
            Me.FormContextMenuStrip速度設定 = Nothing
            Me.FormContextMenuStrip速度設定 = New UC_FormContextMenuStrip
            Me.FormContextMenuStrip速度設定.呼出元コントロール = Me

            Me.FormContextMenuStripContents速度設定 = Nothing
            ' The contents are built around the strip just created, so the two stay paired; the
            ' mode passed in selects the music player's add/subtract setting layout.
            Me.FormContextMenuStripContents速度設定 = New UC_FormContextMenuStripContents(Me.FormContextMenuStrip速度設定)
            Me.FormContextMenuStripContents速度設定.AddControls_速度設定(UC_FormContextMenuStripContents.表示モード_速度設定種類.ミュージックプレイヤー_加減値設定モード)

            AddHandler Me.FormContextMenuStrip速度設定.ControlsClick, AddressOf Me.ControlsClick_速度設定
        End If
    End Sub

    ''' <summary>
    ''' When True, rebuilds five tooltips in a fixed index order: slow-down, double-speed, repeat,
    ''' shuffle, medley. When False, the teardown branch disposes them by the same indexes, so both
    ''' branches must keep this order.
    ''' </summary>
    Public Sub SetData_ToolTip(Optional blnVisible As Boolean = False)
        Select Case True
            Case blnVisible = True
                ' cIdx is the index of the tooltip being configured; it goes up by one after each
                ' button is done.
                Dim cIdx As Integer = 0
                Me.UC_ToolTip1.Clear()

                Me.UC_ToolTip1 = New List(Of UC_ToolTip)

                Me.UC_ToolTip1.Add(New UC_ToolTip)
                ' AutoPopDelay is in milliseconds, so the seek-bar constant keeps these two tips
                ' up for 10,000 ms (10 seconds).
                Me.UC_ToolTip1.Item(cIdx).AutoPopDelay = C_シークバー標準初期値_MaxValue
                Me.UC_ToolTip1.Item(cIdx).AutomaticDelay = 500
                Me.UC_ToolTip1.Item(cIdx).カスタムToolTipsLocation補正値Y = -30

                Me.strToolTip1.Clear()
                Me.strToolTip1.Append("減速再生")

                Me.UC_ToolTip1.Item(cIdx).タイトル_Value = Me.strToolTip1.ToString

                Me.strToolTip1.Clear()
                ' The step shown is read from 曲速度.減速値, so the text follows whatever value that
                ' field holds.
                Me.strToolTip1.AppendLine("通常速度は[1.00]で、１回押すごとに[" & 曲速度.減速値.ToString & "]ずつ減速再生します。")
                Me.strToolTip1.AppendLine("速度最小値の、[" & (0.0).ToString("0.00") & "]まで減速できます。")
                Me.strToolTip1.AppendLine("※速度を上げたい場合は、「倍速再生」を押してください。")
                Me.strToolTip1.AppendLine("※減速再生ボタンの、右クリックメニューより１回押すごとの速度設定が可能です。")
                Me.UC_ToolTip1.Item(cIdx).内容01_Value = Me.strToolTip1.ToString
                ' AppendLine ends each line with CR LF. Trimming LF and then CR removes the final
                ' line break: "a\r\nb\r\n" becomes "a\r\nb\r" and then "a\r\nb".
                Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btn減速再生, Me.strToolTip1.ToString.TrimEnd(ControlChars.Lf).TrimEnd(ControlChars.Cr))

                cIdx += 1

                Me.UC_ToolTip1.Add(New UC_ToolTip)
                Me.UC_ToolTip1.Item(cIdx).AutoPopDelay = C_シークバー標準初期値_MaxValue
                Me.UC_ToolTip1.Item(cIdx).AutomaticDelay = 500
                Me.UC_ToolTip1.Item(cIdx).カスタムToolTipsLocation補正値Y = -30

                Me.strToolTip1.Clear()
                Me.strToolTip1.Append("倍速再生")

                Me.UC_ToolTip1.Item(cIdx).タイトル_Value = Me.strToolTip1.ToString

                Me.strToolTip1.Clear()
                Me.strToolTip1.AppendLine("通常速度は[1.00]で、１回押すごとに[" & 曲速度.倍速値.ToString & "]ずつ倍速再生します。")
                Me.strToolTip1.AppendLine("速度最高値の、[" & (3.0).ToString("0.00") & "]まで倍速できます。")
                Me.strToolTip1.AppendLine("※速度を下げたい場合は、「減速再生」を押してください。")
                Me.strToolTip1.AppendLine("※倍速再生ボタンの、右クリックメニューより１回押すごとの速度設定が可能です。")
                Me.UC_ToolTip1.Item(cIdx).内容01_Value = Me.strToolTip1.ToString

                Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btn倍速再生, Me.strToolTip1.ToString.TrimEnd(ControlChars.Lf).TrimEnd(ControlChars.Cr))

                cIdx += 1

                ' This tooltip gets no AutoPopDelay or Y offset. Its three content rows each carry
                ' the icon the repeat button shows for that mode.
                Me.UC_ToolTip1.Add(New UC_ToolTip)

                Me.strToolTip1.Clear()
                Me.strToolTip1.Append("連続再生")

                Me.UC_ToolTip1.Item(cIdx).タイトル_Value = Me.strToolTip1.ToString

                Me.strToolTip1.Clear()
                Me.strToolTip1.AppendLine("繰返しなし：一曲のみ再生して、停止します。")
                Me.UC_ToolTip1.Item(cIdx).内容01_Value = Me.strToolTip1.ToString
                Me.UC_ToolTip1.Item(cIdx).内容01_Image = My.Resources.繰返しなし
                Me.UC_ToolTip1.Item(cIdx).内容01_ImageAlign = UC_ToolTip.ImageAlignment.左端

                Me.strToolTip1.Clear()
                Me.strToolTip1.AppendLine("繰返し一曲：一曲のみ、繰り返し再生し続けます。")
                Me.UC_ToolTip1.Item(cIdx).内容02_Value = Me.strToolTip1.ToString
                Me.UC_ToolTip1.Item(cIdx).内容02_Image = My.Resources.繰返し一曲
                Me.UC_ToolTip1.Item(cIdx).内容02_ImageAlign = UC_ToolTip.ImageAlignment.左端

                Me.strToolTip1.Clear()
                Me.strToolTip1.AppendLine("繰返し全曲：リスト内の全ての曲を、上から順に再生し続けます。")
                Me.UC_ToolTip1.Item(cIdx).内容03_Value = Me.strToolTip1.ToString
                Me.UC_ToolTip1.Item(cIdx).内容03_Image = My.Resources.繰返し全曲
                Me.UC_ToolTip1.Item(cIdx).内容03_ImageAlign = UC_ToolTip.ImageAlignment.左端

                Me.UC_ToolTip1.Item(cIdx).AutomaticDelay = 500

                ' Because the buffer was cleared before each row, only the 繰返し全曲 line is in it at
                ' this point. The three rows reach the tooltip through 内容01–03.
                Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btn連続再生, Me.strToolTip1.ToString.TrimEnd(ControlChars.Lf).TrimEnd(ControlChars.Cr))

                cIdx += 1

                Me.UC_ToolTip1.Add(New UC_ToolTip)

                Me.strToolTip1.Clear()
                Me.strToolTip1.Append("ランダム再生")

                Me.UC_ToolTip1.Item(cIdx).タイトル_Value = Me.strToolTip1.ToString

                Me.strToolTip1.Clear()
                Me.strToolTip1.AppendLine("リスト内の曲をシャッフルします。メドレー再生と併せて利用できます。")
                Me.UC_ToolTip1.Item(cIdx).内容01_Value = Me.strToolTip1.ToString

                Me.UC_ToolTip1.Item(cIdx).AutomaticDelay = 500

                Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btnランダム, Me.strToolTip1.ToString.TrimEnd(ControlChars.Lf).TrimEnd(ControlChars.Cr))

                cIdx += 1

                Me.UC_ToolTip1.Add(New UC_ToolTip)

                Me.strToolTip1.Clear()
                Me.strToolTip1.Append("メドレー再生")

                Me.UC_ToolTip1.Item(cIdx).タイトル_Value = Me.strToolTip1.ToString

                Me.strToolTip1.Clear()
                ' The captions are read from MainForm's menu items, so the text stays in line with
                ' those items.
                Me.strToolTip1.AppendLine("各曲のメドレー設定は「" & Me.MainForm.tsmi表示_ミュージックメドレー設定.Text & "」タブにて行います。")
                Me.strToolTip1.AppendLine("メニューバーより「" & Me.MainForm.tsmi表示.Text & "」→「" & Me.MainForm.tsmi表示_ミュージックメドレー設定.Text & "」で表示")

                Me.UC_ToolTip1.Item(cIdx).内容01_Value = Me.strToolTip1.ToString

                ' The medley tip waits 1000 ms, twice the 500 ms the others use.
                Me.UC_ToolTip1.Item(cIdx).AutomaticDelay = 1000

                Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btnメドレー, Me.strToolTip1.ToString.TrimEnd(ControlChars.Lf).TrimEnd(ControlChars.Cr))

                cIdx += 1

            Case blnVisible = False
                Dim cIdx As Integer = 0

                ' Only a non-empty list is checked, and indexes 0 to 4 are then read directly, so
                ' the list needs the five entries the True branch adds.
                If Me.UC_ToolTip1.Count > 0 Then
                    Me.UC_ToolTip1.Item(cIdx).OwnerDraw = False
                    Me.UC_ToolTip1.Item(cIdx).Active = False
                    Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btn減速再生, Nothing) 'sets no text for the control's tip, this effectively removes the tip
                    Me.UC_ToolTip1.Item(cIdx).RemoveAll()
                    ' The disposed tooltips stay in the list until the next True call clears it
                    ' and makes a new one.
                    Me.UC_ToolTip1.Item(cIdx).Dispose()

                    cIdx += 1

                    Me.UC_ToolTip1.Item(cIdx).OwnerDraw = False
                    Me.UC_ToolTip1.Item(cIdx).Active = False
                    Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btn倍速再生, Nothing) 'sets no text for the control's tip, this effectively removes the tip
                    Me.UC_ToolTip1.Item(cIdx).RemoveAll()
                    Me.UC_ToolTip1.Item(cIdx).Dispose()

                    cIdx += 1

                    Me.UC_ToolTip1.Item(cIdx).OwnerDraw = False
                    Me.UC_ToolTip1.Item(cIdx).Active = False
                    Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btn連続再生, Nothing) 'sets no text for the control's tip, this effectively removes the tip
                    Me.UC_ToolTip1.Item(cIdx).RemoveAll()
                    Me.UC_ToolTip1.Item(cIdx).Dispose()

                    cIdx += 1

                    Me.UC_ToolTip1.Item(cIdx).OwnerDraw = False
                    Me.UC_ToolTip1.Item(cIdx).Active = False
                    Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btnランダム, Nothing) 'sets no text for the control's tip, this effectively removes the tip
                    Me.UC_ToolTip1.Item(cIdx).RemoveAll()
                    Me.UC_ToolTip1.Item(cIdx).Dispose()

                    cIdx += 1

                    Me.UC_ToolTip1.Item(cIdx).OwnerDraw = False
                    Me.UC_ToolTip1.Item(cIdx).Active = False
                    Me.UC_ToolTip1.Item(cIdx).SetToolTip(Me.btnメドレー, Nothing) 'sets no text for the control's tip, this effectively removes the tip
                    Me.UC_ToolTip1.Item(cIdx).RemoveAll()
                    Me.UC_ToolTip1.Item(cIdx).Dispose()

                    cIdx += 1
                    ' Forces a collection straight after the five disposals.
                    GC.Collect()

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns True unless the list, the slot at PIdx and that slot's Source are all set. The
    ''' nested If blocks stop before any Nothing is dereferenced, but an index outside the list
    ''' still throws.
    ''' </summary>
    Public Function IsNothingPlayingInstance(PIdx As F0004ミュージックプレイヤー.PlayerInstance) As Boolean
        IsNothingPlayingInstance = True

        If IsNothing([Player]) = False Then
            If IsNothing([Player].Item(PIdx)) = False Then

                If IsNothing([Player].Item(PIdx).Source) = False Then
                    IsNothingPlayingInstance = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The same pattern recurs in the toggle handlers: the hover colour is Silver while checked and
    ''' Transparent otherwise.
    ''' </summary>
    Private Sub btn再生_CheckedChanged(sender As Object, e As EventArgs) Handles btn再生.CheckedChanged
        Select Case Me.btn再生.Checked

            Case True
                Me.btn再生.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
            Case Else
                Me.btn再生.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        End Select
    End Sub

    Private Sub btn一時停止_CheckedChanged(sender As Object, e As EventArgs) Handles btn一時停止.CheckedChanged
        Select Case Me.btn一時停止.Checked

            Case True
                Me.btn一時停止.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
            Case Else
                Me.btn一時停止.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        End Select
    End Sub

    Private Sub btn連続再生_CheckedChanged(sender As Object, e As EventArgs) Handles btn連続再生.CheckedChanged
        Select Case Me.btn連続再生.Checked

            Case True
                Me.btn連続再生.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
            Case Else
                Me.btn連続再生.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        End Select

        ' The mode cycles 繰返しなし → 繰返し一曲 → 繰返し全曲 → 繰返しなし. It is written to the backing field, not
        ' the property. Setting Checked here can raise CheckedChanged again whenever it changes
        ' the value.
        Select Case True
            ' btnRepeatのチェックが入っていない場合
            Case Me.連続再生選択状態 = F0004ミュージックプレイヤー.連続再生選択.繰返しなし
                Me.btn連続再生.BackgroundImage = My.Resources.繰返し一曲
                Me._連続再生選択状態 = F0004ミュージックプレイヤー.連続再生選択.繰返し一曲
                Me.btn連続再生.Checked = True

            Case Me.連続再生選択状態 = F0004ミュージックプレイヤー.連続再生選択.繰返し一曲
                Me.btn連続再生.BackgroundImage = My.Resources.繰返し全曲
                Me._連続再生選択状態 = F0004ミュージックプレイヤー.連続再生選択.繰返し全曲
                Me.btn連続再生.Checked = True

            Case Me.連続再生選択状態 = F0004ミュージックプレイヤー.連続再生選択.繰返し全曲
                Me.btn連続再生.BackgroundImage = My.Resources.繰返しなし
                Me._連続再生選択状態 = F0004ミュージックプレイヤー.連続再生選択.繰返しなし
                Me.btn連続再生.Checked = False
        End Select

    End Sub

    Private Sub btnランダム_CheckedChanged(sender As Object, e As EventArgs) Handles btnランダム.CheckedChanged
        Select Case Me.btnランダム.Checked

            Case True
                Me.btnランダム.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
            Case Else
                Me.btnランダム.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        End Select
    End Sub

    Private Sub btnメドレー_CheckedChanged(sender As Object, e As EventArgs) Handles btnメドレー.CheckedChanged
        Select Case Me.btnメドレー.Checked

            Case True
                Me.btnメドレー.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
                ' Turning medley on always restarts from medley number 1; turning it off leaves
                ' the number as it was.
                Me.再生中ミュージックメドレー番号 = 1

            Case Else
                Me.btnメドレー.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        End Select
    End Sub

    Private Sub btn音量_CheckedChanged(sender As Object, e As EventArgs) Handles btn音量.CheckedChanged
        Select Case Me.btn音量.Checked
            Case True
                Me.btn音量.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
            Case Else
                Me.btn音量.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        End Select

        Select Case Me.btn音量.Checked

                'btn音量が選択状態の時（＝ボリュームOFF）
            Case True
                Me.btn音量.BackgroundImage = My.Resources.音量ミュート

                ' Muting sets the volume to 0, and unmuting restores ミュート前ボリューム値.
                Me.SetData_音量ボリュームコントロール(0)

                'btn音量が選択されていない時（＝ボリュームON）
            Case Else
                Me.btn音量.BackgroundImage = My.Resources.音量

                Me.SetData_音量ボリュームコントロール(Me.ミュート前ボリューム値)

                ' ミュート前のボリューム値取扱いは、Get/SetData_音量ボリュームコントロール()メソッド内にて実施

        End Select
    End Sub

    ''' <summary>
    ''' Select Case True tests the cases in order, so a row of -1, a Nothing list or an empty list
    ''' returns False before Item is indexed. For example, row -1 returns False without touching the
    ''' list. Rows whose status is "×" are skipped too. Only the Else branch replaces FileTag.
    ''' </summary>
    Public Function SetData_ミュージックファイルタグ情報() As Boolean

        Select Case True
            Case Me.再生リスト選択行 = -1
                SetData_ミュージックファイルタグ情報 = False

            Case IsNothing(Me.再生リスト)
                SetData_ミュージックファイルタグ情報 = False

            Case Me.再生リスト.Count = 0
                SetData_ミュージックファイルタグ情報 = False

            Case CType(Me.再生リスト.Item(Me.再生リスト選択行), MD_T_ミュージック).ファイル状態区分 = "×"
                SetData_ミュージックファイルタグ情報 = False

            Case Else

                ' TagLib.File.Create throws for files it cannot read or parse. That exception is
                ' not caught here and goes to the caller.
                Me.FileTag = (TagLib.File.Create(Me.再生リスト.Item(Me.再生リスト選択行).フォルダファイル名))

                SetData_ミュージックファイルタグ情報 = True

        End Select
    End Function

    ''' <summary>
    ''' Has no As clause, so it returns Object; it always returns True or throws. Missing slots are
    ''' created first, and the background slot is created only while medley is on.
    ''' </summary>
    Public Function SetPlayer_インスタンス_ミュージックソース設定()
        If IsNothing([Player].Item(Me.PIndex)) = True Then
            Me.[Player].Item(Me.PIndex) = Nothing
            Me.[Player].Item(Me.PIndex) = New UC_MediaPlayer

        End If

        If Me.btnメドレー.Checked = True AndAlso IsNothing([Player].Item(Me.PIndexBkGround)) = True Then
            Me.[Player].Item(Me.PIndexBkGround) = New UC_MediaPlayer

        End If


        ' Tags are reloaded only when there is no FileTag or its file has gone. A False result
        ' from SetData_ミュージックファイルタグ情報 is not checked, so Open uses whatever FileTag then holds.
        If (IsNothing(Me.FileTag) = True OrElse System.IO.File.Exists(Me.FileTag.Name) = False) = True Then

            Try
                Me.SetData_ミュージックファイルタグ情報()

            Catch ex As Exception
                ' A failure is rethrown as FileNotFoundException carrying the original as
                ' InnerException, with the file name of the FileTag held at that moment, or
                ' Nothing.
                Throw New FileNotFoundException(ex.Message, If(IsNothing(Me.FileTag), Nothing, Me.FileTag.Name), ex)
            End Try
        End If

        ' New Uri needs an absolute path and throws UriFormatException for a relative one.
        Me.[Player].Item(Me.PIndex).Open(New Uri(Me.FileTag.Name))

        Return True

    End Function


    '--------------------------------------
    '// Form変数
    '--------------------------------------
    Public Property 前回アートメドレーフォルダファイル名 As String
        Get
            Return Me._前回アートメドレーフォルダファイル名
        End Get
        Set(value As String)
            Me._前回アートメドレーフォルダファイル名 = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the field from the top of the file without checks, so any Integer, -1 included, is
    ''' stored as given.
    ''' </summary>
    Public Property 前回アートメドレー番号 As Integer
        Get
            Return Me._前回アートメドレー番号
        End Get
        Set(value As Integer)
            Me._前回アートメドレー番号 = value

        End Set
    End Property


End Class
