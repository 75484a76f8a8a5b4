' Colours the artwork picture box and moves the player between its docked and floating mini-player
' forms. With no image, the box takes the colour-dialog colour. Otherwise, if auto-colour mode is
' on, it samples two pixels of the artwork, brightens them, and paints a diagonal two-colour
' gradient; the random and time-based wrappers only choose where those pixels lie. The menu
' handlers keep the palette and auto-colour items mutually exclusive. Display_ミニプレイヤー replaces the
' docked form with a new floating instance that receives its state, and DisplayDocking_ミニプレイヤー
' docks a floating instance back into the main dock panel.
Option Compare Text
Option Explicit On
Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Threading
Imports Repository
Imports SystemCommon
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class F0004ミュージックプレイヤー
    Inherits UserControl.UC_Form

    Public Enum ウィンドウ状態値
        通常表示
        全画面表示
    End Enum


    Public Enum 連続再生選択
        繰返しなし
        繰返し一曲
        繰返し全曲
    End Enum

    Public Enum フェードモード
        フェードイン
        フェードアウト
    End Enum


    Public Enum シークバー選択
        未選択
        選択中
    End Enum

    ''' <summary>
    ''' なし shares the value 0 with 任意行, so the two cannot be told apart once stored; 前へ and 次へ hold
    ''' -1 and +1.
    ''' </summary>
    Public Enum 曲移動方法 As Int32

        '行指定
        任意行 = 0
        なし = 任意行
        '行操作
        前へ = -1
        次へ = 1
    End Enum

    ''' <summary>
    ''' Values follow by implicit increment: Ins1 = 0, Ins2 = 1, Ins3 = 2.
    ''' </summary>
    Public Enum PlayerInstance As Int32
        Ins1 = 0
        Ins2
        Ins3
    End Enum

    ''' <summary>
    ''' テーブルレイアウトの上から常に決まった位置に配置するため、ベースとなるパネル配置のINDEXを管理する
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TableLayoutPanelBaseIndex As Int32
        アートワーク = 0
        ミュージックタイトル名時間
        シークバー
        プレイヤーコントロール
    End Enum


    ''' <summary>
    ''' Speed is held as a multiplier: 1.0 is normal, steps are 0.01 either way, and the bounds are
    ''' 0.0 and 3.0.
    ''' </summary>
    Public Class 曲速度
        Public Const 通常速度 As Double = 1.0
        Public Const 減速値 As Double = -0.01
        Public Const 倍速値 As Double = 0.01
        Public Const 減速値MIN As Double = 0.0
        Public Const 倍速値MAX As Double = 3.0
    End Class

    ''' <summary>
    ''' アートワークカラーループ変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property colorグラデーション開始_R As Int32
    ''' <summary>
    ''' アートワークカラーループ変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property colorグラデーション開始_G As Int32
    ''' <summary>
    ''' アートワークカラーループ変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property colorグラデーション開始_B As Int32

    ''' <summary>
    ''' アートワークカラーループ変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property colorグラデーション終了_R As Int32
    ''' <summary>
    ''' アートワークカラーループ変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property colorグラデーション終了_G As Int32
    ''' <summary>
    ''' アートワークカラーループ変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property colorグラデーション終了_B As Int32

    ''' <summary>
    ''' アートワークカラーグラデーション座標変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property intグラデーション開始_X As Int32
    ''' <summary>
    ''' アートワークカラーグラデーション座標変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property intグラデーション開始_Y As Int32

    ''' <summary>
    ''' アートワークカラーグラデーション座標変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property intグラデーション終了_X As Int32
    ''' <summary>
    ''' アートワークカラーグラデーション座標変数
    ''' </summary>
    ''' <remarks></remarks>
    Private Property intグラデーション終了_Y As Int32

    ''' <summary>
    ''' Holds the artwork image only while SetData_アートワークカラーオートメーション runs; the Finally block clears
    ''' it again.
    ''' </summary>
    Private Property bitmapアートワーク_カラー設定用 As Bitmap

    ''' <summary>
    ''' Each coefficient is a fraction of the image size. The start point is measured from the
    ''' top-left corner and the end point from the bottom-right. For a 200x100 image with
    ''' coefficients 0.1, 0.2, 0.3 and 0.4, the start is (20, 20) and the end is (200-60, 100-40) =
    ''' (140, 60).
    ''' </summary>
    Public Sub SetData_アートワークカラーオートメーション(
                                                         Optional ByVal intグラデーション開始_X軸係数 As Double = 0.01,
                                                         Optional ByVal intグラデーション開始_Y軸係数 As Double = 0.01,
                                                         Optional ByVal intグラデーション終了_X軸係数 As Double = 0.01,
                                                         Optional ByVal intグラデーション終了_Y軸係数 As Double = 0.01
                                                         )
        Try

            ' With no artwork image, only a plain BackColor is set, and the gradient properties
            ' are left unchanged.
            If IsNothing(picアートワーク.Image) Then
                '　デフォルト設定のカラー
                Me.picアートワーク.BackColor = dlgアートワーク色設定.Color
            Else

                ' Nothing changes unless auto-colour mode is checked and the gradient is enabled,
                ' so callers must enable the gradient first.
                If tsmiアートワークより自動色.Checked Then
                    If Me.picアートワーク.GradientEnabled = True Then
                        '　画像からカラーグラデーションさせる座標値      
                        '　緩やかなグラデーション

                        Me.bitmapアートワーク_カラー設定用 = picアートワーク.Image

                        ' The Double product is rounded when stored into the Int32 property,
                        ' whereas the end point uses Math.Floor before subtracting.
                        Me.intグラデーション開始_X = (picアートワーク.Image.Width * intグラデーション開始_X軸係数)
                        Me.intグラデーション開始_Y = (picアートワーク.Image.Height * intグラデーション開始_Y軸係数)
                        Me.intグラデーション終了_X = (picアートワーク.Image.Width - Math.Floor(picアートワーク.Image.Width * intグラデーション終了_X軸係数))
                        Me.intグラデーション終了_Y = (picアートワーク.Image.Height - Math.Floor(picアートワーク.Image.Height * intグラデーション終了_Y軸係数))

                        'マイナス値は正の値に変換
                        If Me.intグラデーション開始_X < 0 Then Me.intグラデーション開始_X *= -1
                        ' A negative value arises only from a negative coefficient, or from an end
                        ' coefficient above 1. Flipping its sign can still exceed the size, which
                        ' the following clamps handle.
                        If Me.intグラデーション開始_Y < 0 Then Me.intグラデーション開始_Y *= -1
                        If Me.intグラデーション終了_X < 0 Then Me.intグラデーション終了_X *= -1
                        If Me.intグラデーション終了_Y < 0 Then Me.intグラデーション終了_Y *= -1

                        'Widthより大きい場合は変換
                        If Me.intグラデーション開始_X >= bitmapアートワーク_カラー設定用.Width Then Me.intグラデーション開始_X = bitmapアートワーク_カラー設定用.Width - 1
                        If Me.intグラデーション開始_Y >= bitmapアートワーク_カラー設定用.Height Then Me.intグラデーション開始_Y = bitmapアートワーク_カラー設定用.Height - 1
                        ' The end X reaches the width only when floor(width*coefficient) is 0, for
                        ' example with a coefficient of 0. It is then picked at random in
                        ' 1..width-1; for a width of 1, Next(0) gives 0, so X becomes 0.
                        If Me.intグラデーション終了_X >= bitmapアートワーク_カラー設定用.Width Then Me.intグラデーション終了_X = bitmapアートワーク_カラー設定用.Width - 1 - New Random().Next(bitmapアートワーク_カラー設定用.Width - 1)
                        If Me.intグラデーション終了_Y >= bitmapアートワーク_カラー設定用.Height Then Me.intグラデーション終了_Y = bitmapアートワーク_カラー設定用.Height - 1 - New Random().Next(bitmapアートワーク_カラー設定用.Height - 1)

                        ' GetPixel needs in-range coordinates; the clamps above give the upper
                        ' bound, and any failure falls through to the Catch block.
                        Dim ptc開始 = Me.bitmapアートワーク_カラー設定用.GetPixel(Me.intグラデーション開始_X, Me.intグラデーション開始_Y)
                        Dim ptc終了 = Me.bitmapアートワーク_カラー設定用.GetPixel(Me.intグラデーション終了_X, Me.intグラデーション終了_Y)

                        ' Each channel is brightened by 10% and rounded into Int32; for example,
                        ' 240 becomes 264, which the clamps below cut to 255.
                        Me.colorグラデーション開始_R = ptc開始.R * 1.1
                        Me.colorグラデーション開始_G = ptc開始.G * 1.1
                        Me.colorグラデーション開始_B = ptc開始.B * 1.1

                        Me.colorグラデーション終了_R = ptc終了.R * 1.1
                        Me.colorグラデーション終了_G = ptc終了.G * 1.1
                        Me.colorグラデーション終了_B = ptc終了.B * 1.1

                        ' Channels start at 0..255 and are only multiplied, so only the upper
                        ' bound needs clamping before Color.FromArgb.
                        Me.colorグラデーション開始_R = IIf(Me.colorグラデーション開始_R > 255, 255, Me.colorグラデーション開始_R)
                        Me.colorグラデーション開始_G = IIf(Me.colorグラデーション開始_G > 255, 255, Me.colorグラデーション開始_G)
                        Me.colorグラデーション開始_B = IIf(Me.colorグラデーション開始_B > 255, 255, Me.colorグラデーション開始_B)

                        Me.colorグラデーション終了_R = IIf(Me.colorグラデーション終了_R > 255, 255, Me.colorグラデーション終了_R)
                        Me.colorグラデーション終了_G = IIf(Me.colorグラデーション終了_G > 255, 255, Me.colorグラデーション終了_G)
                        Me.colorグラデーション終了_B = IIf(Me.colorグラデーション終了_B > 255, 255, Me.colorグラデーション終了_B)

                        ' The two brightened samples become the gradient's two colours, drawn
                        ' corner to corner with a transparent frame, and Refresh repaints
                        ' immediately.
                        Me.picアートワーク.GradientBackColor1 = Color.FromArgb(Me.colorグラデーション開始_R, Me.colorグラデーション開始_G, Me.colorグラデーション開始_B)
                        Me.picアートワーク.GradientBackColor2 = Color.FromArgb(Me.colorグラデーション終了_R, Me.colorグラデーション終了_G, Me.colorグラデーション終了_B)
                        Me.picアートワーク.GradientCount = 1
                        Me.picアートワーク.GradientFrameColor = Color.Transparent
                        Me.picアートワーク.GradientMode = Drawing2D.LinearGradientMode.ForwardDiagonal
                        Me.picアートワーク.Refresh()
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are logged together with the bitmap size and the four coordinates and are not
            ' rethrown, so the previous colours stay in place.
            CM_Log.WriteFormat("[ ERROR ]", "[" & CStr(Err.Number) & "]" & ex.Message & ex.StackTrace)
            CM_Log.WriteFormat("[ ERROR ]", "bitmapアートワーク_カラー設定用.Width ：" & CStr(bitmapアートワーク_カラー設定用.Width))
            CM_Log.WriteFormat("[ ERROR ]", "bitmapアートワーク_カラー設定用.Height：" & CStr(bitmapアートワーク_カラー設定用.Height))
            CM_Log.WriteFormat("[ ERROR ]", "intグラデーション開始_X：" & CStr(intグラデーション開始_X))
            CM_Log.WriteFormat("[ ERROR ]", "intグラデーション開始_Y：" & CStr(intグラデーション開始_Y))
            CM_Log.WriteFormat("[ ERROR ]", "intグラデーション終了_X：" & CStr(intグラデーション終了_X))
            CM_Log.WriteFormat("[ ERROR ]", "intグラデーション終了_Y：" & CStr(intグラデーション終了_Y))

        Finally
            ' Clears the field on every path, so the form keeps no image reference between calls.
            Me.bitmapアートワーク_カラー設定用 = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' フォーム起動時のカラー設定用
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetData_アートワークカラーオートメーション_ランダム()
        ' Random.Next(99) yields 0..98, so each coefficient falls in 0.00..0.98; a 0 sends the end
        ' point into the random clamp above.
        Dim r As New Random
        Dim rnum1 As Int32 = r.Next(99)
        Dim rnum2 As Int32 = r.Next(99)
        Dim rnum3 As Int32 = r.Next(99)
        Dim rnum4 As Int32 = r.Next(99)
        Dim rate_r1 As Double = rnum1 / 100
        Dim rate_r2 As Double = rnum2 / 100
        Dim rate_r3 As Double = rnum3 / 100
        Dim rate_r4 As Double = rnum4 / 100
        Call SetData_アートワークカラーオートメーション(rate_r1, rate_r2, rate_r3, rate_r4)

    End Sub

    ''' <summary>
    ''' 楽曲再生操作時のカラー設定用
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetData_アートワークカラーオートメーション_タイム()

        ' A second of 0 is changed to 1, so the coefficients stay within 0.01..0.59. At second 15,
        ' the start uses 0.15 on both axes and the end uses 0.45; on a 200-wide image, that gives
        ' start X 30 and end X 110.
        Dim _second = Now().Second
        If _second = 0 Then _second = 1

        Dim 秒数 As Int32 = _second
        Dim 秒数2 As Int32 = _second

        Dim 残秒数 As Int32 = 60 - _second
        Dim 残秒数2 As Int32 = 60 - _second

        Dim rate_r1 As Double = 秒数 / 100
        Dim rate_r2 As Double = 秒数2 / 100
        Dim rate_r3 As Double = 残秒数 / 100
        Dim rate_r4 As Double = 残秒数2 / 100
        Call SetData_アートワークカラーオートメーション(rate_r1, rate_r2, rate_r3, rate_r4)

    End Sub
    'tsmiカラーパレット選択
    Private Sub tsmiカラーパレット選択_Click(sender As Object, e As EventArgs) Handles tsmiカラーパレット選択.Click
        ' Keeps the two menu items mutually exclusive; unchecking auto-colour raises its
        ' CheckedChanged handler, which disables the gradient.
        Me.tsmiカラーパレット選択.Checked = True
        Me.tsmiアートワークより自動色.Checked = False

        ' The dialog opens on the current colour, and custom colours are kept in a field across
        ' openings; only OK applies the changes.
        Me.dlgアートワーク色設定.Color = Me.picアートワーク.BackColor
        Me.dlgアートワーク色設定.SolidColorOnly = False
        Me.dlgアートワーク色設定.AllowFullOpen = True
        Me.dlgアートワーク色設定.CustomColors = Me.dlgアートワーク色設定_CustomColors
        If Me.dlgアートワーク色設定.ShowDialog() = DialogResult.OK Then
            Me.picアートワーク.BackColor = Me.dlgアートワーク色設定.Color
            Me.dlgアートワーク色設定_CustomColors = Me.dlgアートワーク色設定.CustomColors

        End If
    End Sub
    'tsmiアートワークより自動色
    Private Sub tsmiアートワークより自動色_Click(sender As Object, e As EventArgs) Handles tsmiアートワークより自動色.Click
        ' Checking this item raises CheckedChanged when the state actually changes, and that
        ' handler enables the gradient and recolours.
        Me.tsmiカラーパレット選択.Checked = False
        Me.tsmiアートワークより自動色.Checked = True

    End Sub
    'tsmiアートワークより自動色
    Private Sub tsmiアートワークより自動色_CheckedChanged(sender As Object, e As EventArgs) Handles tsmiアートワークより自動色.CheckedChanged

        ' The gradient must be enabled before the random recolour, because the colouring method
        ' only samples pixels while GradientEnabled is True.
        Select Case Me.tsmiアートワークより自動色.Checked
            Case True
                Me.picアートワーク.GradientEnabled = True
                Me.SetData_アートワークカラーオートメーション_ランダム()
            Case Else
                Me.picアートワーク.GradientEnabled = False

        End Select

    End Sub

    ''' <summary>
    ''' Re-rolls the gradient with new random points in auto-colour mode; in palette mode, nothing
    ''' happens.
    ''' </summary>
    Private Sub tsmiアートワーク色設定_Click(sender As Object, e As EventArgs) Handles tsmiアートワーク色設定.Click
        Select Case Me.tsmiアートワークより自動色.Checked
            Case True
                Me.SetData_アートワークカラーオートメーション_ランダム()
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' With no DockPanel, the form is floating; closing it is cancelled and the form is hidden,
    ''' saving location and size for the next display.
    ''' </summary>
    Private Sub F0004ミュージックプレイヤー_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If IsNothing(Me.DockPanel) Then
            Me.ミニプレイヤーウィンドウ元Location = Me.Location
            Me.ミニプレイヤーウィンドウ元Size = Me.ClientSize
            Me.Visible = False
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' ミニプレイヤーウィンドウの表示(新規用メインフォームを生成し元となるフォーム情報を設定する)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Display_ミニプレイヤー()
        ' A DockState of 0 ends the call without creating a window.
        If Me.DockState = 0 Then Exit Sub
        ' The new floating instance receives this form's player, playlist, medley, tooltip and
        ' control state by assignment before it is shown.
        Dim ミニプレイヤー As New F0004ミュージックプレイヤー(Me.MainForm)

        ミニプレイヤー.FileTag = Me.FileTag
        ミニプレイヤー.アクティブリスト = Me.アクティブリスト
        ミニプレイヤー.Player = Me.Player
        ミニプレイヤー.PIndex = Me.PIndex
        ミニプレイヤー.再生リスト = Me.再生リスト
        ミニプレイヤー.再生リスト選択行 = Me.再生リスト選択行
        ミニプレイヤー.ArtWork_GifAnimetion = Me.ArtWork_GifAnimetion
        ミニプレイヤー.ミュージックメドレー対象曲情報 = Me.ミュージックメドレー対象曲情報
        ミニプレイヤー.再生中ミュージックメドレー番号 = Me.再生中ミュージックメドレー番号
        ミニプレイヤー.ミュート前ボリューム値 = Me.ミュート前ボリューム値
        ミニプレイヤー.シークバー選択状態 = Me.シークバー選択状態
        ミニプレイヤー._連続再生選択状態 = Me._連続再生選択状態
        ミニプレイヤー.FormContextMenuStrip速度設定 = Me.FormContextMenuStrip速度設定
        ミニプレイヤー.FormContextMenuStripContents速度設定 = Me.FormContextMenuStripContents速度設定
        ミニプレイヤー.UC_ToolTip1 = Me.UC_ToolTip1
        ミニプレイヤー.strToolTip1 = Me.strToolTip1
        ミニプレイヤー.picアートワーク.Image = Me.picアートワーク.Image               'アートワークは見栄え（＆ミニプレイヤーサイズ大きくしてしまうと邪魔になる）
        ミニプレイヤー.btn連続再生.Checked = Me.btn連続再生.Checked
        ミニプレイヤー.btnランダム.Checked = Me.btnランダム.Checked
        ミニプレイヤー.btnメドレー.Checked = Me.btnメドレー.Checked
        ミニプレイヤー.btn音量.Checked = Me.btn音量.Checked

        ミニプレイヤー.IsPause = True                                                                               'フォーム生成、シークバー設定変更イベントでも動作してしまうためここで指定
        'シークバー設定
        ミニプレイヤー.gtbシークバー.MinValue = Me.gtbシークバー.MinValue
        ミニプレイヤー.gtbシークバー.MaxValue = Me.gtbシークバー.MaxValue
        ミニプレイヤー.gtbシークバー.Value = Me.gtbシークバー.Value
        'ボリュームコントロール設定
        ミニプレイヤー.gtbボリュームコントロール.Value = Me.gtbボリュームコントロール.Value

        ミニプレイヤー.tsmiプレイヤーコントロール表示.Checked = Me.tsmiプレイヤーコントロール表示.Checked

        ミニプレイヤー.tsmiミニプレイヤー.Checked = True
        ミニプレイヤー.tsmiミニプレイヤー.Text = "ミニプレイヤー（ON→OFF：メインウィンドウとドッキング）"
        'フォームプロパティ設定
        ミニプレイヤー.ミニプレイヤーウィンドウ元DockState = Me.DockState
        ミニプレイヤー.StartPosition = FormStartPosition.Manual
        ' A non-zero saved size means a floating window was shown before, so its location and size
        ' are reused; otherwise only this form's location is used.
        If Me.ミニプレイヤーウィンドウ元Size.Width <> 0 OrElse Me.ミニプレイヤーウィンドウ元Size.Height <> 0 Then
            '中央表示位置は前回のフォーム位置を引き継ぐ
            ミニプレイヤー.Location = Me.ミニプレイヤーウィンドウ元Location
            ミニプレイヤー.ClientSize = Me.ミニプレイヤーウィンドウ元Size                      'サイズは前回位置に応じて設定
        Else

            ミニプレイヤー.Location = Me.Location
        End If

        ミニプレイヤー.SetPlayer_インスタンス_ミュージックソース設定()
        ミニプレイヤー.IsPause = True
        ' The old instance's player entry is flagged as paused before the new instance starts
        ' playback.
        Me.Player(CInt(Me.PIndex)).一時停止フラグ = True
        ミニプレイヤー.Play_再生()

        Dim dc As WeifenLuo.WinFormsUI.Docking.DockContent
        ' Finds this form in the main dock panel by both name and hash code, disposes it, and
        ' stops iterating after the first match.
        For Each dc In Me.MainForm.DockPanelMusicMain.Contents
            If dc.Name = Me.Name AndAlso dc.GetHashCode = Me.GetHashCode Then
                dc.Dispose()
                Exit For
            End If
        Next

        ' Each timer on the form held by MainForm is stopped before its reference is cleared, so
        ' no tick runs against the form being closed.
        Me.MainForm.frmDockミュージックプレイヤー.Timer.Stop()
        Me.MainForm.frmDockミュージックプレイヤー.Timer = Nothing

        Me.MainForm.frmDockミュージックプレイヤー.Timer_シークバー用.Stop()
        Me.MainForm.frmDockミュージックプレイヤー.Timer_シークバー用 = Nothing

        Me.MainForm.frmDockミュージックプレイヤー.Timer_アートワーク表示用.Stop()
        Me.MainForm.frmDockミュージックプレイヤー.Timer_アートワーク表示用 = Nothing

        ' The player is detached from the old form before Close and Dispose; the new instance
        ' keeps its own reference.
        Me.MainForm.frmDockミュージックプレイヤー.Player = Nothing

        Me.MainForm.frmDockミュージックプレイヤー.Close()
        Me.MainForm.frmDockミュージックプレイヤー.Dispose()
        Me.MainForm.frmDockミュージックプレイヤー = Nothing

        ' MainForm now points at the floating instance, so later calls through frmDockミュージックプレイヤー
        ' reach it.
        Me.MainForm.frmDockミュージックプレイヤー = ミニプレイヤー
        ミニプレイヤー.Show()
    End Sub

    ''' <summary>
    ''' ミニプレイヤー切替(ミニプレイヤー時に表示状態操作するのに合わせる)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' メインフォームドッキングのペインにコンテンツの追加を行う
    ''' 編集前にドッキング済か否か、編集後にドッキング状態にあるのかを合わせる必要があるため
    ''' ミニプレイヤーウィンドウ用のプロパティを追加
    ''' ・編集前目標X座標
    ''' ・編集前目標Y座標
    ''' ・編集前ウィンドウ状態(ドッキングされているのか)
    ''' </remarks>
    Public Function DisplayDocking_ミニプレイヤー() As Boolean
        ' Returns True only when the form is floating and a non-zero original DockState was
        ' recorded; otherwise, nothing changes.
        DisplayDocking_ミニプレイヤー = False
        If IsNothing(Me.DockPanel) AndAlso Me.ミニプレイヤーウィンドウ元DockState <> 0 Then

            'フォーム表示時のフォームプロパティの設定
            '　通常モード時の値を記憶させる
            Me.ミニプレイヤーウィンドウ元Location = Me.Location
            ' The floating location and size are saved so the next Display_ミニプレイヤー call can
            ' restore them.
            Me.ミニプレイヤーウィンドウ元Size = Me.ClientSize

            ' Showing with the dock panel and the recorded DockState docks the form back where it
            ' came from.
            Me.Show(Me.MainForm.DockPanelMusicMain, Me.ミニプレイヤーウィンドウ元DockState)
            Me.tsmiミニプレイヤー.Checked = False
            Me.tsmiミニプレイヤー.Text = "ミニプレイヤー（OFF→ON：メインウィンドウと分離）"
            DisplayDocking_ミニプレイヤー = True
        End If
    End Function


End Class
