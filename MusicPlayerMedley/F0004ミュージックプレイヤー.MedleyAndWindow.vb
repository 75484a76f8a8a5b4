' Drives the player form's medley playback and its window modes. SetData_ミュージックメドレー準備 fills the
' current player's medley start and end times, fade flags, speed and fade rate from the docked
' medley settings window. Play_フェードアウト_残インスタンス lowers one player's volume by a step per call, then
' stops and closes it once it is silent and drops it from the Player list once it has no Source.
' Full screen saves the float window's bounds and dock state into properties, stretches the window
' over the primary screen and collapses three layout rows; restoring reads the saved values back.
' ShowMove_全画面表示時プレイヤーコントロール then sets or animates those rows, and Option Compare Text makes the
' string comparisons here, such as control names and source paths, case-insensitive.
Option Compare Text

Imports Repository
Imports SystemCommon
Imports WeifenLuo.WinFormsUI.Docking


Partial Public Class F0004ミュージックプレイヤー : Inherits UserControl.UC_Form

    ''' <summary>
    ''' Only a right-button release reacts. It opens the speed menu at the cursor's screen point,
    ''' raised by the menu's height plus a scrollbar height so that the menu sits above the pointer
    ''' rather than below it.
    ''' </summary>
    Private Sub btn減速再生_btn倍速再生_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles _
                                                                  btn倍速再生.MouseUp,
                                                                  btn減速再生.MouseUp
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                Dim _p As New System.Drawing.Point
                ' The sender is matched by control name, so both buttons produce the same offset.
                ' A sender matching neither name leaves _p at (0,0).
                Select Case CType(sender, Control).Name
                    Case btn減速再生.Name
                        _p = New Point(btn減速再生.MousePointScreen.X,
                                       btn減速再生.MousePointScreen.Y - FormContextMenuStrip速度設定.Height - SystemInformation.HorizontalScrollBarHeight)
                    Case btn倍速再生.Name
                        _p = New Point(btn倍速再生.MousePointScreen.X,
                                       btn倍速再生.MousePointScreen.Y - FormContextMenuStrip速度設定.Height - SystemInformation.HorizontalScrollBarHeight)
                End Select
                ' Other buttons fall through to the empty Case Else, so left clicks stay free for
                ' the buttons' normal playback handlers.
                FormContextMenuStrip速度設定.Show(_p)
            Case Else    'MouseButtons.Left/Middle/XButton1/XButton2/None
        End Select
    End Sub
#Region "【メソッド】速度設定 FormContextMenuStripContents速度設定_MouseClick"
    ''' <summary>
    ''' Is called with the control that was clicked inside the speed menu's contents. Only its 速度設定
    ''' button closes the menu; any other control is ignored here.
    ''' </summary>
    Public Sub ControlsClick_速度設定(ByVal Ctrl As Control, ByVal sender As Object, e As EventArgs)
        Select Case True
            Case Ctrl.Name = FormContextMenuStripContents速度設定.btn速度設定.Name
                FormContextMenuStrip速度設定.Visible = False
        End Select
    End Sub
#End Region

#Region "【再生処理】フェードアウト開始"
    ''' <summary>再生処理</summary>
    Public Function Play_フェードアウト_残インスタンス(ByVal PIdxInsCnt As Integer) As Boolean
        ' Holds the volume step taken per call, in the player's 0–1 volume scale, and is derived
        ' from the volume slider (0–100).
        Dim _音声フェード率1 As Double
        ' The fade length is the section length times that player's own fade rate. Above 3000
        ' ms it sets the step; otherwise a fixed 5000 is used. Example: a 60000 ms section, rate
        ' 0.1, slider 80 and a 100 ms timer give 6000 / 0.1 = 60000 ms, which is 60 s. The step is
        ' then 0.8 / 60 ≈ 0.0133 volume per tick.
        If CInt((Player(PIdxInsCnt).メドレー終了時間.TotalMilliseconds - Player(PIdxInsCnt).メドレー開始時間.TotalMilliseconds) * Player(PIdxInsCnt).音声フェード率) > 3000 Then
            _音声フェード率1 = (gtbボリュームコントロール.Value / 100) / New TimeSpan(0, 0, 0, 0, CInt(CInt((Player(PIdxInsCnt).メドレー終了時間.TotalMilliseconds - Player(PIdxInsCnt).メドレー開始時間.TotalMilliseconds) * Player(PIdxInsCnt).音声フェード率) / (タイマー間隔ミリ秒 / 1000))).TotalSeconds
        Else
            ' Short fades use a fixed 5000 ms base. With a 100 ms timer that is 5000 / 0.1 = 50000
            ' ms, so 50 s, and slider 80 gives a step of 0.8 / 50 = 0.016.
            _音声フェード率1 = (gtbボリュームコントロール.Value / 100) / New TimeSpan(0, 0, 0, 0, CInt(5000 / (タイマー間隔ミリ秒 / 1000))).TotalSeconds
        End If
        ' A negative step is flipped positive only when its size exceeds 0.01. Smaller negative
        ' values stay as they are.
        If _音声フェード率1 < 0 Then
            If _音声フェード率1 < -0.01 Then
                _音声フェード率1 = _音声フェード率1 * -1
            Else
                '											100分の1以上の場合も想定されるため、100分の1以下の場合はスキップすることとする
            End If
        End If
        ' A step is taken only while the player is no louder than the slider level plus one step.
        ' A player set well above the slider is left alone by this block.
        If (gtbボリュームコントロール.Value / 100) >= Player(PIdxInsCnt).Volume - _音声フェード率1 Then
            ' Near silence the step is scaled down by band. For example, a step of 0.6 falls in
            ' the >0.5 band and subtracts 0.6 / 50 * 5 = 0.06. Steps of 0.1 or less match no band
            ' and subtract nothing here.
            If Player(PIdxInsCnt).Volume <= 0.01 Then
                Select Case True
                    Case _音声フェード率1 > 3
                        Player(PIdxInsCnt).Volume -= _音声フェード率1 / 300 * 5
                    Case _音声フェード率1 > 1
                        Player(PIdxInsCnt).Volume -= _音声フェード率1 / 100 * 5
                    Case _音声フェード率1 > 0.75
                        Player(PIdxInsCnt).Volume -= _音声フェード率1 / 75 * 5
                    Case _音声フェード率1 > 0.5
                        Player(PIdxInsCnt).Volume -= _音声フェード率1 / 50 * 5
                    Case _音声フェード率1 > 0.25
                        Player(PIdxInsCnt).Volume -= _音声フェード率1 / 25 * 5
                    Case _音声フェード率1 > 0.1
                        Player(PIdxInsCnt).Volume -= _音声フェード率1 / 10 * 5
                End Select
            Else
                Player(PIdxInsCnt).Volume -= _音声フェード率1
            End If
        End If
        ' Once the volume is at or below 0.01, including just after the step above, another full
        ' step is taken. One call can therefore lower the volume twice.
        If Player(PIdxInsCnt).Volume <= 0.01 Then
            Player(PIdxInsCnt).Volume -= _音声フェード率1
        End If
        With Player(PIdxInsCnt).NaturalDuration.HasTimeSpan
        End With
        ' Reaching zero ends this instance: playback stops, the media closes and the fade flag is
        ' cleared, so the instance is no longer treated as fading.
        If Player(PIdxInsCnt).Volume <= 0 Then
            Player(PIdxInsCnt).Stop()
            Player(PIdxInsCnt).Close()
            Player(PIdxInsCnt).フェード処理中フラグ = False
        End If
        ' An entry without a Source is removed, which shifts later Player indices down by one.
        ' Callers that loop over Player by index have to allow for this.
        If IsNothing(Player(PIdxInsCnt).Source) Then
            Player.RemoveAt(PIdxInsCnt)
        End If
        ' Returns True on every path, so the result carries no information about whether the
        ' player was stopped or removed.
        Return True
    End Function
    ''' <summary>再生処理</summary>
    Public Sub SetData_ミュージックメドレー対象曲情報()
        ミュージックメドレー対象曲情報 = New SortableBindingList(Of ET_ミュージックメドレー設定)(MainForm.frmDockミュージックメドレー設定.lstMusicMedleyAll.
                                       Where(Function(w As ET_ミュージックメドレー設定)
                                                 ' Keeps only the usable settings rows for the
                                                 ' playlist's selected row, matched on list ID, file
                                                 ' name and duplicate branch number, and orders them
                                                 ' by medley number. `And` evaluates all four tests
                                                 ' for each row.
                                                 Return w.リストID = 再生リスト(再生リスト選択行).リストID And
                                                        w.フォルダファイル名 = 再生リスト(再生リスト選択行).フォルダファイル名 And
                                                        w.ファイル重複枝番 = 再生リスト(再生リスト選択行).ファイル重複枝番 And
                                                        w.使用可否
                                             End Function).ToList.
                                       OrderBy(Function(o As ET_ミュージックメドレー設定)
                                                   Return o.メドレー番号
                                               End Function).ToList)
        If ミュージックメドレー対象曲情報.Count > 0 Then
            ' AndAlso binds tighter than OrElse. The medley number is reset when the background
            ' slot is empty, or when it holds a different source from the foreground player.
            If IsNothing(Player.Item(PIndexBkGround)) OrElse
               IsNothing(Player.Item(PIndexBkGround).Source) = False AndAlso
               Player.Item(PIndexBkGround).Source.OriginalString <> Player.Item(PIndex).Source.OriginalString Then
                'メドレー番号の初期化
                再生中ミュージックメドレー番号 = 0
                再生中ミュージックメドレー番号 = ミュージックメドレー対象曲情報.OrderBy(Function(o As ET_ミュージックメドレー設定) o.メドレー番号).ToList.
                                                         Select(Function(s As ET_ミュージックメドレー設定) s.メドレー番号).ToList.
                                                         Where(Function(w As Integer) w > 再生中ミュージックメドレー番号).FirstOrDefault
            ElseIf 再生中ミュージックメドレー番号 = 0 Then
                再生中ミュージックメドレー番号 = 1
            End If
            ' The chosen number is stored on the player as well as in the form-level field.
            Player.Item(PIndex).メドレー番号 = 再生中ミュージックメドレー番号
            '再生、再生対象のデータを取得
            Dim _ミュージックメドレー対象 As ET_ミュージックメドレー設定 = ミュージックメドレー対象曲情報.Where(Function(w As ET_ミュージックメドレー設定)
                                                                                                                Return w.メドレー番号 = 再生中ミュージックメドレー番号
                                                                                                            End Function).FirstOrDefault
            If Not IsNothing(_ミュージックメドレー対象) Then
                Select Case True
                    ' In one-by-one mode each song uses its own stored times, which TimeSpan.Parse
                    ' converts from strings. A malformed string throws, and SetData_ミュージックメドレー準備
                    ' catches it.
                    Case MainForm.frmDockミュージックメドレー設定.rdo一曲ずつ.Checked
                        Player.Item(PIndex).メドレー開始時間 = TimeSpan.Parse(_ミュージックメドレー対象.メドレー開始時間)
                        Player.Item(PIndex).メドレー終了時間 = TimeSpan.Parse(_ミュージックメドレー対象.メドレー終了時間)
                        Player.Item(PIndex).フェードイン可否フラグ = _ミュージックメドレー対象.フェードインフラグ
                        Player.Item(PIndex).フェードアウト可否フラグ = _ミュージックメドレー対象.フェードアウトフラグ
                    ' In same-for-all mode the range comes from GetData_メドレー時間範囲判定 applied to the
                    ' song's full length, with element 0 as the start and element 1 as the end.
                    ' The fade flags come from the shared checkboxes. If neither radio button is
                    ' checked, nothing is set.
                    Case MainForm.frmDockミュージックメドレー設定.rdo全曲同じ.Checked
                        Dim _メドレー時間範囲判定 = MainForm.frmDockミュージックメドレー設定.GetData_メドレー時間範囲判定(System.TimeSpan.Parse(_ミュージックメドレー対象.曲全長時間))
                        Player.Item(PIndex).メドレー開始時間 = _メドレー時間範囲判定(0)
                        Player.Item(PIndex).メドレー終了時間 = _メドレー時間範囲判定(1)
                        Player.Item(PIndex).フェードイン可否フラグ = MainForm.frmDockミュージックメドレー設定.chkFadeIn.Checked
                        Player.Item(PIndex).フェードアウト可否フラグ = MainForm.frmDockミュージックメドレー設定.chkFadeOut.Checked
                End Select
                ' The stored speed is applied only while not paused and when no delayed start is
                ' pending for the medley settings tab.
                If IsPause = False Then
                    If Is遅延再生_実施チェック_ミュージックメドレー設定タブ()("遅延再生_実施チェック") = False Then
                        Player.Item(PIndex).SpeedRatio = CDbl(_ミュージックメドレー対象.再生速度)
                    End If
                End If
            End If
        Else
            再生中ミュージックメドレー番号 = 1
            ' Songs without medley rows play in full in one-by-one mode, from the player's initial
            ' time value up to the playlist length, with both fades allowed.
            Select Case True
                Case MainForm.frmDockミュージックメドレー設定.rdo一曲ずつ.Checked
                    Player.Item(PIndex).メドレー開始時間 = UserControl.UC_MediaPlayer.ミュージック時間初期値
                    Player.Item(PIndex).メドレー終了時間 = TimeSpan.Parse(再生リスト(再生リスト選択行).長さ)
                    Player.Item(PIndex).フェードイン可否フラグ = True
                    Player.Item(PIndex).フェードアウト可否フラグ = True
                Case MainForm.frmDockミュージックメドレー設定.rdo全曲同じ.Checked
                    Dim _メドレー時間範囲判定 = MainForm.frmDockミュージックメドレー設定.GetData_メドレー時間範囲判定(TimeSpan.Parse(再生リスト(再生リスト選択行).長さ))
                    Player.Item(PIndex).メドレー開始時間 = _メドレー時間範囲判定(0)
                    Player.Item(PIndex).メドレー終了時間 = _メドレー時間範囲判定(1)
                    Player.Item(PIndex).フェードイン可否フラグ = MainForm.frmDockミュージックメドレー設定.chkFadeIn.Checked
                    Player.Item(PIndex).フェードアウト可否フラグ = MainForm.frmDockミュージックメドレー設定.chkFadeOut.Checked
            End Select
            If IsPause = False Then
                If Is遅延再生_実施チェック_ミュージックメドレー設定タブ()("遅延再生_実施チェック") = False Then
                    ' Without medley rows the speed falls back to normal rather than to a stored
                    ' value.
                    Player.Item(PIndex).SpeedRatio = 曲速度.通常速度
                End If
            End If
        End If
        ' Resets the fade rate to the base value on every call, so an adjustment made during the
        ' previous song does not carry over.
        Player.Item(PIndex).音声フェード率_初期値 = Get音声フェード率_基準値(0)
        If Player.Item(PIndex).音声フェード率 <> Player.Item(PIndex).音声フェード率_初期値 Then
            Player.Item(PIndex).音声フェード率 = Player.Item(PIndex).音声フェード率_初期値
        End If
        ' The backup is taken after all branches, so it matches the end time set above. When no
        ' matching row existed, it keeps the earlier end time.
        Player.Item(PIndex).メドレー終了時間バックアップ = Player.Item(PIndex).メドレー終了時間
    End Sub
#End Region

    ''' <summary>
    ''' Returns False instead of throwing. Any failure is written to the log and shown in a message
    ''' box with the stack trace.
    ''' </summary>
    Public Function SetData_ミュージックメドレー準備() As Boolean
        Try
            ' Clears the flag before the settings are loaded, so the new song starts outside the
            ' non-medley, pre-fade-in state.
            bln再生中_フェードイン前_非メドレー時間 = False
            SetData_ミュージックメドレー対象曲情報()
            Return True
        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & CStr(Err.Number) & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & CStr(Err.Number) & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return False
        End Try
    End Function

#Region "【UI用】ウィンドウ処理"
    ''' <summary>右クリック【編集選択】ウィンドウ状態</summary>
    Public Property ウィンドウ状態 As ウィンドウ状態値
        Get
            Return _ウィンドウ状態
        End Get
        Set(value As ウィンドウ状態値)
            _ウィンドウ状態 = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the float window's location from before full screen. The restore branch of
    ''' Window_全画面表示 writes it back.
    ''' </summary>
    Public Property 全画面表示ウィンドウ元Location As Point
        Get
            Return _全画面表示ウィンドウ元Location
        End Get
        Set(value As Point)
            _全画面表示ウィンドウ元Location = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the float window's client size from before full screen. It is restored together with
    ''' the location.
    ''' </summary>
    Public Property 全画面表示ウィンドウ元Size As Size
        Get
            Return _全画面表示ウィンドウ元Size
        End Get
        Set(value As Size)
            _全画面表示ウィンドウ元Size = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the dock state from before full screen. It is reapplied after the window has been
    ''' resized back.
    ''' </summary>
    Public Property 全画面表示ウィンドウ元DockState As Global.WeifenLuo.WinFormsUI.Docking.DockState
        Get
            Return _全画面表示ウィンドウ元DockState
        End Get
        Set(value As Global.WeifenLuo.WinFormsUI.Docking.DockState)
            _全画面表示ウィンドウ元DockState = value
        End Set
    End Property

    Private Sub tsmi全画面表示_Click(sender As Object, e As EventArgs) Handles tsmi全画面表示.Click
        Window_全画面表示()
    End Sub

    ''' <summary>
    ''' Double-clicking the artwork toggles full screen only when DisplayDocking_ミニプレイヤー returns
    ''' False.
    ''' </summary>
    Private Sub picアートワーク_DoubleClick(sender As Object, e As EventArgs) Handles picアートワーク.DoubleClick
        If Not DisplayDocking_ミニプレイヤー() Then
            Window_全画面表示()
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the rows according to the current state and the menu item's check.
    ''' </summary>
    Private Sub tsmiプレイヤーコントロール表示_Click(sender As Object, e As EventArgs) Handles tsmiプレイヤーコントロール表示.Click
        ShowMove_全画面表示時プレイヤーコントロール()
    End Sub

#Region "[UIメソッド]Window_全画面表示"
    ''' <summary>
    ''' Switches between normal and full-screen display. Returns False without changes when the
    ''' content is not in a DockPanel, and True otherwise.
    ''' </summary>
    Public Function Window_全画面表示()
        If IsNothing(DockPanel) Then
            Return False
        End If
        Me.DoubleBuffered = True
        Me.SuspendLayout()

        Select Case ウィンドウ状態
            Case ウィンドウ状態値.通常表示
                ウィンドウ状態 = ウィンドウ状態値.全画面表示

                全画面表示ウィンドウ元DockState = DockState

                ' Floating must happen first because the loop below resizes only a floating
                ' window. The previous dock state has already been saved for the restore.
                DockState = Global.WeifenLuo.WinFormsUI.Docking.DockState.Float
                Dim _screenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
                Dim _screenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
                ' Only this panel's float window is resized, and its bounds are saved for the
                ' restore.
                For Each doc As WeifenLuo.WinFormsUI.Docking.DockContent In MainForm.DockPanelMusicMain.Contents
                    If doc Is Me AndAlso doc.DockState = Global.WeifenLuo.WinFormsUI.Docking.DockState.Float Then
                        If doc.FloatPane IsNot Nothing Then
                            全画面表示ウィンドウ元Location = doc.FloatPane.FloatWindow.Location
                            全画面表示ウィンドウ元Size = doc.FloatPane.FloatWindow.ClientSize

                            doc.SuspendLayout()
                            doc.FloatPane.SuspendLayout()
                            doc.FloatPane.FloatWindow.SuspendLayout()

                            ' Moving the borderless window one pixel left and making it 2 px wider
                            ' and 1 px taller covers the screen edges. On a 1920×1080 screen this
                            ' gives a 1922×1081 client area at x = -1.
                            doc.FloatPane.FloatWindow.Location = New Point(-1, 0)
                            doc.FloatPane.FloatWindow.ClientSize = New Size(_screenWidth + 2, _screenHeight + 1)
                            doc.FloatPane.FloatWindow.FormBorderStyle = FormBorderStyle.None

                            doc.FloatPane.FloatWindow.ResumeLayout()
                            doc.FloatPane.ResumeLayout()
                            doc.ResumeLayout()

                            TableLayoutPanelBase.SuspendLayout()
                            ' Sets the title/time, seek bar and control rows to 0 height, so only
                            ' the artwork area stays visible.
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.ミュージックタイトル名時間) = New RowStyle(SizeType.Absolute, 0)
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.シークバー) = New RowStyle(SizeType.Absolute, 0)
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.プレイヤーコントロール) = New RowStyle(SizeType.Absolute, 0)
                            TableLayoutPanelBase.ResumeLayout()
                        End If
                    End If
                Next
                tsmi全画面表示.Checked = True
                tsmi全画面表示.Enabled = True

                ' Showing the controls in full screen is only possible while full screen is
                ' active, and the restore branch disables it again.
                tsmiプレイヤーコントロール表示.Enabled = True

            Case ウィンドウ状態値.全画面表示
                ウィンドウ状態 = ウィンドウ状態値.通常表示
                For Each doc As WeifenLuo.WinFormsUI.Docking.DockContent In MainForm.DockPanelMusicMain.Contents
                    If doc Is Me AndAlso doc.DockState = Global.WeifenLuo.WinFormsUI.Docking.DockState.Float Then
                        If doc.FloatPane IsNot Nothing Then
                            doc.SuspendLayout()
                            doc.FloatPane.SuspendLayout()
                            doc.FloatPane.FloatWindow.SuspendLayout()

                            ' Restores the saved bounds and a sizable tool-window border. These
                            ' values are only meaningful after a full-screen entry has saved them.
                            doc.FloatPane.FloatWindow.Location = 全画面表示ウィンドウ元Location
                            doc.FloatPane.FloatWindow.ClientSize = New Size(全画面表示ウィンドウ元Size.Width, 全画面表示ウィンドウ元Size.Height)
                            doc.FloatPane.FloatWindow.FormBorderStyle = FormBorderStyle.SizableToolWindow

                            doc.FloatPane.FloatWindow.ResumeLayout()
                            doc.FloatPane.ResumeLayout()
                            doc.ResumeLayout()

                            ' These heights must match the 通常表示 case of ShowMove_全画面表示時プレイヤーコントロール.
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.ミュージックタイトル名時間) = New RowStyle(SizeType.Absolute, 20.0)
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.シークバー) = New RowStyle(SizeType.Absolute, 24.0)
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.プレイヤーコントロール) = New RowStyle(SizeType.Absolute, 44.0)


                        End If
                    End If
                Next
                ' The dock state is reapplied after the float window is back to its old size.
                DockState = 全画面表示ウィンドウ元DockState

                tsmi全画面表示.Checked = False
                tsmi全画面表示.Enabled = True

                tsmiプレイヤーコントロール表示.Enabled = False
        End Select
        Me.ResumeLayout()
        ' Runs for both directions, so the row heights always end up consistent with the new state
        ' and the menu check.
        ShowMove_全画面表示時プレイヤーコントロール()
        Return True
    End Function
#End Region
    ''' <summary>
    ''' In normal mode the rows are set directly to 20, 24 and 44. In full screen they are either 0
    ''' or, when the menu item is checked, grown in steps.
    ''' </summary>
    Public Sub ShowMove_全画面表示時プレイヤーコントロール()
        With True
            Select Case ウィンドウ状態
                Case ウィンドウ状態値.通常表示
                    TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.ミュージックタイトル名時間) = New RowStyle(SizeType.Absolute, 20.0)
                    TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.シークバー) = New RowStyle(SizeType.Absolute, 24.0)
                    TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.プレイヤーコントロール) = New RowStyle(SizeType.Absolute, 44.0)
                Case ウィンドウ状態値.全画面表示
                    ' While unchecked in full screen, all three rows stay collapsed.
                    Select Case tsmiプレイヤーコントロール表示.Checked
                        Case False
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.ミュージックタイトル名時間) = New RowStyle(SizeType.Absolute, 0.0)
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.シークバー) = New RowStyle(SizeType.Absolute, 0.0)
                            TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.プレイヤーコントロール) = New RowStyle(SizeType.Absolute, 0.0)
                        Case True
                            Me.DoubleBuffered = True
                            ' The loop runs six times with i from 0 to 5, so the height takes the
                            ' values 0, 4, … 20. Each step refreshes the panel so the growth is
                            ' visible.
                            For i As Single = 0.0 To 5.0
                                TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.ミュージックタイトル名時間) = New RowStyle(SizeType.Absolute, i * 4)
                                pnlミュージックタイトル名時間.Refresh()
                            Next
                            ' The seek bar opens only after the title row has reached 20. It then
                            ' grows 0 to 24 in seven steps, and the control row grows 0 to 44 in
                            ' twelve steps.
                            If TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.ミュージックタイトル名時間).Height = 20.0 Then
                                For i As Single = 0.0 To 6.0
                                    TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.シークバー) = New RowStyle(SizeType.Absolute, i * 4)
                                    pnlシークバー.Refresh()
                                Next
                            End If
                            If TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.シークバー).Height = 24.0 Then
                                For i As Single = 0.0 To 11.0
                                    TableLayoutPanelBase.RowStyles.Item(TableLayoutPanelBaseIndex.プレイヤーコントロール) = New RowStyle(SizeType.Absolute, i * 4)
                                    pnlPlayerBar.Refresh()
                                    pnlボリュームコントロール.Refresh()
                                Next
                            End If
                    End Select
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Holds the window location for the mini player; this part only stores and returns it.
    ''' </summary>
    Public Property ミニプレイヤーウィンドウ元Location As Point
        Get
            Return _ミニプレイヤーウィンドウ元Location
        End Get
        Set(value As Point)
            _ミニプレイヤーウィンドウ元Location = value
        End Set
    End Property
    Public Property ミニプレイヤーウィンドウ元Size As Size
        Get
            Return _ミニプレイヤーウィンドウ元Size
        End Get
        Set(value As Size)
            _ミニプレイヤーウィンドウ元Size = value
        End Set
    End Property
    Public Property ミニプレイヤーウィンドウ元DockState As Global.WeifenLuo.WinFormsUI.Docking.DockState
        Get
            Return _ミニプレイヤーウィンドウ元DockState
        End Get
        Set(value As Global.WeifenLuo.WinFormsUI.Docking.DockState)
            _ミニプレイヤーウィンドウ元DockState = value
        End Set
    End Property


    ''' <summary>
    ''' Checking the item switches to the mini player, and unchecking it returns the display to its
    ''' docked state.
    ''' </summary>
    Private Sub tsmiミニプレイヤー_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiミニプレイヤー.CheckedChanged
        With True
            Select Case tsmiミニプレイヤー.Checked
                Case True
                    Display_ミニプレイヤー()
                Case False
                    DisplayDocking_ミニプレイヤー()
            End Select
        End With
    End Sub
#End Region
End Class
