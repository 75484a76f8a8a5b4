' Builds the contents of a pop-up UC_FormContextMenuStrip, one region per kind of setting. Each
' AddControls_ method creates that region's controls, inserts them into the strip at fixed
' positions starting at 0 through CtrlInsert, and subscribes its handlers to the strip's shared
' ControlsClick, ControlsKeyDown, ControlsTextChanged and ControlsCheckedChanged events. The
' matching Set method is then called to load data, resize the strip and focus the input. Every
' handler receives the control that raised the event and acts only when that control's Name
' belongs to its own region, so several regions can share one strip. Where a region closes the
' strip, it sets Visible to False and leaves the chosen values in its public fields. Option
' Compare Text makes the Select Case and = string comparisons here case-insensitive.
Option Compare Text

Imports UserControl

''' <summary>
''' Each region's fields start as detached instances, and its AddControls_ method replaces them. A
''' Set method called before the matching Add therefore writes to a control that was never passed to
''' CtrlInsert.
''' </summary>
Public Class UC_FormContextMenuStripContents

    ''' <summary>
    ''' UC_FormContextMenuStripインスタンス
    ''' </summary>
    Public Property FormContextMenuStrip As New UC_FormContextMenuStrip

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="frmContextMenuStrip_Instance"></param>
    Public Sub New(frmContextMenuStrip_Instance As UC_FormContextMenuStrip)

        ' The property initializer has already built a strip of its own. Replacing it here makes
        ' every Add and Set method work on the caller's instance.
        FormContextMenuStrip = frmContextMenuStrip_Instance

    End Sub

#Region "通知メッセージ"
    Public lbl通知メッセージ As New UC_Label
    ''' <summary>
    ''' 通知メッセージコントロールの追加
    ''' </summary>
    Public Sub AddControls_通知メッセージ()

        'インスタンス破棄とnew
        lbl通知メッセージ = Nothing
        ' A fresh label is made on each call, and the field simply drops the earlier one. Each
        ' call also adds one more ControlsClick subscription, because no handler is removed
        ' anywhere in this class.
        lbl通知メッセージ = New UC_Label

        'プロパティの設定
        lbl通知メッセージ.Name = "lbl通知メッセージ"
        lbl通知メッセージ.AutoSize = True
        ' Starts empty; SetControls_通知メッセージ supplies the message text.
        lbl通知メッセージ.Text = ""
        lbl通知メッセージ.BackColor = Color.Transparent

        'Controlの追加
        Call FormContextMenuStrip.CtrlInsert(lbl通知メッセージ, lbl通知メッセージ.Name, 0)

        'イベントの設定
        AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_通知メッセージ

    End Sub

    ''' <summary>
    ''' 通知メッセージコントロールのデータセット
    ''' </summary>
    ''' <param name="strメッセージ"></param>
    ''' <param name="intWidth"></param>
    ''' <param name="intHeight"></param>
    ''' <param name="fnt"></param>
    Public Sub SetControls_通知メッセージ(strメッセージ As String, intWidth As Integer, intHeight As Integer, fnt As Font)

        'データセット
        lbl通知メッセージ.Text = strメッセージ

        'FormContextmenustripサイズをUCコンテンツに合わせる
        FormContextMenuStrip.Width = intWidth
        ' The strip size comes from the caller's numbers, not from the label's AutoSize result.
        ' The caller must therefore pass a size large enough for the message in the chosen font.
        FormContextMenuStrip.Height = intHeight

        'フォント(未設定の場合はプロパティウィンドウのフォント設定に従う)
        If Not IsNothing(fnt) Then
            lbl通知メッセージ.Font = fnt
        End If

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    Public Sub ControlsClick_通知メッセージ(Ctrl As Control, sender As Object, e As EventArgs)
    End Sub
#End Region

#Region "再生開始遅延設定"
    ''' <summary>
    ''' These fields are public and keep their state after the strip is hidden. The selected key and
    ''' the two filter check boxes can still be read from them then.
    ''' </summary>
    Public lbl再生開始遅延設定 As New UC_Label
    Public cmd再生開始遅延設定 As New UC_ComboBox
    Public btn再生開始遅延設定 As New UC_Button
    Public btn再生開始遅延設定クリア As New UC_Button
    Public chk再生開始遅延設定_FadeIn_Off As New UC_CheckBox
    Public chk再生開始遅延設定_FadeIn_On As New UC_CheckBox

    ''' <summary>
    ''' 再生開始遅延設定コントロールの追加
    ''' </summary>
    Public Sub AddControls_再生開始遅延()

        'インスタンス破棄とnew
        lbl再生開始遅延設定 = Nothing
        lbl再生開始遅延設定 = New UC_Label

        'プロパティの設定
        lbl再生開始遅延設定.Name = "lbl再生開始遅延設定"
        lbl再生開始遅延設定.AutoSize = True
        lbl再生開始遅延設定.Text = $"◆再生開始遅延設定{vbNewLine}　FadeIn が ☐ (チェックOFF時）に再生開始を遅延させる設定です。"
        lbl再生開始遅延設定.BackColor = Color.Transparent

        'インスタンス破棄とnew
        cmd再生開始遅延設定 = Nothing
        cmd再生開始遅延設定 = New UC_ComboBox

        'プロパティの設定
        cmd再生開始遅延設定.Name = "cmd再生開始遅延設定"
        cmd再生開始遅延設定.Width = 100
        cmd再生開始遅延設定.SelectedText = "0"
        ' Placed just inside the strip's item padding, with the same +1 offset used by the speed,
        ' number and row-move inputs.
        cmd再生開始遅延設定.Location = New Point(Me.FormContextMenuStrip.ItemPadding.Left + 1, Me.FormContextMenuStrip.ItemPadding.Top)

        Dim dicDummyDate As New Dictionary(Of String, String)
        ' The data source is cleared before Items.Clear because a ComboBox does not allow its
        ' Items to be changed while it is bound.
        cmd再生開始遅延設定.DataSource = Nothing
        cmd再生開始遅延設定.Items.Clear()
        ' DropDownList limits the choice to the listed entries. DisplayMember Value shows the
        ' right-hand text, and ValueMember Key makes SelectedValue return the left-hand string.
        cmd再生開始遅延設定.DropDownStyle = ComboBoxStyle.DropDownList
        cmd再生開始遅延設定.DisplayMember = "Value"
        cmd再生開始遅延設定.ValueMember = "Key"
        ' Keys are strings, so SelectedValue yields text such as "0.275", and a reader must
        ' convert it. The key "0" is the entry labelled なし and is the one the clear button
        ' selects.
        dicDummyDate.Add("0", "なし")
        dicDummyDate.Add("0.175", "10%")
        dicDummyDate.Add("0.275", "20%")
        dicDummyDate.Add("0.375", "30%")
        dicDummyDate.Add("0.475", "40%")
        dicDummyDate.Add("0.575", "50%")
        dicDummyDate.Add("0.675", "60%")
        dicDummyDate.Add("0.775", "70%")
        ' The combo box has no parent yet, so it gets the strip's BindingContext before DataSource
        ' is set. A list control needs a binding context to fill its items from a data source.
        cmd再生開始遅延設定.BindingContext = FormContextMenuStrip.BindingContext
        ' ToList turns the dictionary into KeyValuePair entries, whose Key and Value properties
        ' the member names above refer to.
        cmd再生開始遅延設定.DataSource = dicDummyDate.ToList

        '4つコントロールを包括するUC_Panelを作成
        Dim pnl As New UC_Panel
        pnl.Name = "pnlbtn再生開始遅延設定"
        ' Putting both buttons and both check boxes in one panel lets them share the third
        ' position passed to CtrlInsert.
        pnl.Width = 300
        pnl.Height = 52
        pnl.BorderColor = Color.Transparent
        pnl.Padding = New Padding(0)

        '次のコントロール座標Leftの初期化
        Dim intPanelWidth_TotalLeft As Integer = 1

        'インスタンス破棄とnew
        btn再生開始遅延設定クリア = Nothing
        btn再生開始遅延設定クリア = New UC_Button

        'プロパティの設定
        btn再生開始遅延設定クリア.Name = "btn再生開始遅延設定クリア"
        ' The running left edge starts at 1 and grows by each button width. After both buttons it
        ' is 101, so the check boxes start at ItemPadding.Left + 10 + 101.
        btn再生開始遅延設定クリア.Width = 50
        btn再生開始遅延設定クリア.Height = 25
        btn再生開始遅延設定クリア.Text = "クリア"
        ' The clear button covers x 0 to 50 and the set button starts at 52, a 2-pixel gap. These
        ' positions are fixed numbers, not taken from the running total.
        btn再生開始遅延設定クリア.Location = New Point(0, 0)
        btn再生開始遅延設定クリア.Margin = New Padding(0)

        '次のコントロール座標Leftの計算
        intPanelWidth_TotalLeft += btn再生開始遅延設定クリア.Width

        'インスタンス破棄とnew
        btn再生開始遅延設定 = Nothing
        btn再生開始遅延設定 = New UC_Button

        'プロパティの設定
        btn再生開始遅延設定.Name = "btn再生開始遅延設定"
        btn再生開始遅延設定.Width = 50
        btn再生開始遅延設定.Height = 25
        btn再生開始遅延設定.Text = "設定"
        btn再生開始遅延設定.Location = New Point(52, 0)
        btn再生開始遅延設定.Margin = New Padding(0)

        '次のコントロール座標Leftの計算
        intPanelWidth_TotalLeft += btn再生開始遅延設定.Width

        'インスタンス破棄とnew
        chk再生開始遅延設定_FadeIn_Off = Nothing
        chk再生開始遅延設定_FadeIn_Off = New UC_CheckBox

        'プロパティの設定
        chk再生開始遅延設定_FadeIn_Off.Name = "chk再生開始遅延設定_FadeIn_Off"
        chk再生開始遅延設定_FadeIn_Off.Text = "FadeIn が ☐ (チェックOFF）のみ対象"
        chk再生開始遅延設定_FadeIn_Off.AutoSize = True
        ' Both filter boxes start checked on every Add call, and nothing here makes them exclusive
        ' of each other.
        chk再生開始遅延設定_FadeIn_Off.Checked = True
        chk再生開始遅延設定_FadeIn_Off.Padding = New Padding(0, 5, 0, 0)
        chk再生開始遅延設定_FadeIn_Off.Location = New Point(Me.FormContextMenuStrip.ItemPadding.Left + 10 + intPanelWidth_TotalLeft, Me.FormContextMenuStrip.ItemPadding.Top)

        'インスタンス破棄とnew
        chk再生開始遅延設定_FadeIn_On = Nothing
        chk再生開始遅延設定_FadeIn_On = New UC_CheckBox

        'プロパティの設定
        chk再生開始遅延設定_FadeIn_On.Name = "chk再生開始遅延設定_FadeIn_On"
        chk再生開始遅延設定_FadeIn_On.Text = "FadeIn が ☑ (チェックON）のみ対象"
        chk再生開始遅延設定_FadeIn_On.AutoSize = True
        chk再生開始遅延設定_FadeIn_On.Checked = True
        chk再生開始遅延設定_FadeIn_On.Padding = New Padding(0, 5, 0, 0)
        ' The second box takes the same left edge and sits lower by the first box's Height as it
        ' stands at this moment.
        chk再生開始遅延設定_FadeIn_On.Location = New Point(Me.FormContextMenuStrip.ItemPadding.Left + 10 + intPanelWidth_TotalLeft, Me.FormContextMenuStrip.ItemPadding.Top + chk再生開始遅延設定_FadeIn_Off.Height)

        'Panelコントロールのプロパティ設定
        pnl.Controls.Add(btn再生開始遅延設定クリア)
        pnl.Controls.Add(btn再生開始遅延設定)
        pnl.Controls.Add(chk再生開始遅延設定_FadeIn_Off)
        pnl.Controls.Add(chk再生開始遅延設定_FadeIn_On)

        'コントロールの追加
        Call FormContextMenuStrip.CtrlInsert(lbl再生開始遅延設定, lbl再生開始遅延設定.Name, 0)
        ' Label, combo box and panel go to positions 0, 1 and 2, the same layout the speed,
        ' number, check-box and row-move regions use.
        Call FormContextMenuStrip.CtrlInsert(cmd再生開始遅延設定, cmd再生開始遅延設定.Name, 1)
        Call FormContextMenuStrip.CtrlInsert(pnl, pnl.Name, 2)

        'イベントの設定
        AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_再生開始遅延設定

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsClick_再生開始遅延設定(Ctrl As Control, sender As Object, e As EventArgs)

        ' The strip forwards clicks from all of its controls, so the control's name decides the
        ' action. Names not listed here are ignored.
        Select Case Ctrl.Name

            Case btn再生開始遅延設定クリア.Name

                ' Setting SelectedValue to the key "0" selects the なし entry through the
                ' ValueMember binding.
                cmd再生開始遅延設定.SelectedValue = "0"

            Case btn再生開始遅延設定.Name

                ' The set button only hides the strip; the chosen entry stays in cmd再生開始遅延設定.
                Me.FormContextMenuStrip.Visible = False

        End Select

    End Sub

#End Region

#Region "速度設定"
    Public lbl速度設定 As New UC_Label
    Public txt速度設定 As New NumericUpDown
    Public btn速度設定 As New UC_Button
    Public btn速度設定クリア As New UC_Button

    ''' <summary>
    ''' The mode passed to AddControls_速度設定 chooses the label text, the numeric box's range and
    ''' start value, and which clear handler is attached.
    ''' </summary>
    Public Enum 表示モード_速度設定種類

        ''' <summary>
        ''' 曲の行選択時⇒加減値設定モード（アプリ起動時に再起動とは別に設定した速度値に上書き）
        ''' </summary>
        ミュージックプレイヤー_加減値設定モード

        ''' <summary>
        ''' 選択した行範囲を特定値に一括設定（選択行の範囲に反映）
        ''' </summary>
        ミュージックメドレー設定_一括設定モード

    End Enum

    ''' <summary>
    ''' 速度設定コントロールの追加
    ''' </summary>
    ''' <param name="表示モード">ミュージックプレイヤー_加減値設定モード　or ミュージックメドレー設定_一括設定モード</param>
    Public Sub AddControls_速度設定(ByVal 表示モード As 表示モード_速度設定種類)


        Dim pnl As UC_Panel

        'インスタンス破棄とnew
        lbl速度設定 = Nothing
        lbl速度設定 = New UC_Label

        'プロパティの設定
        lbl速度設定.Name = "lbl速度設定"
        lbl速度設定.AutoSize = True
        Select Case 表示モード
            Case 表示モード_速度設定種類.ミュージックプレイヤー_加減値設定モード
                ' 0.01.ToString("0.00") shows the default as "0.01", the same value this mode's
                ' clear handler restores.
                lbl速度設定.Text = $"◆加減値設定{vbNewLine}　[減速設定ボタン]を１回押すごとに減算される速度値を設定します。{vbNewLine}　[倍速設定ボタン]を１回押すごとに加算される速度値を設定します。{vbNewLine}　クリアボタンで初期値[{0.01.ToString("0.00")}]に戻ります。"

            Case 表示モード_速度設定種類.ミュージックメドレー設定_一括設定モード
                ' Likewise shows "1.00", matching the 1.0 that the batch-mode clear handler
                ' restores.
                lbl速度設定.Text = $"◆一括設定{vbNewLine}　選択中の曲に、再生速度を一括設定します。{vbNewLine}　クリアボタンで初期値[{1.0.ToString("0.00")}]に戻ります。"

        End Select
        lbl速度設定.BackColor = Color.Transparent

        '1:1数量コントロール
        'インスタンス破棄とnew
        txt速度設定 = Nothing
        txt速度設定 = New NumericUpDown

        'プロパティの設定
        txt速度設定.Name = "txt速度設定"
        txt速度設定.Width = 100
        ' Two decimals with a 0.01 step give values 0.01 apart, up to the Maximum set below.
        txt速度設定.DecimalPlaces = 2
        txt速度設定.Increment = 0.01D
        Select Case 表示モード
            Case 表示モード_速度設定種類.ミュージックプレイヤー_加減値設定モード
                ' Minimum and Maximum are set before Value because NumericUpDown throws when Value
                ' falls outside its current range. The increment mode allows 0.01 to 3 and starts
                ' at 0.01.
                txt速度設定.Minimum = 0.01D
                txt速度設定.Maximum = New Decimal(3)
                txt速度設定.Value = 0.01D

            Case 表示モード_速度設定種類.ミュージックメドレー設定_一括設定モード
                ' The batch mode allows 0 to 3 and starts at 1.
                txt速度設定.Minimum = New Decimal(0)
                txt速度設定.Maximum = New Decimal(3)
                txt速度設定.Value = New Decimal(1)

        End Select
        txt速度設定.Location = New Point(Me.FormContextMenuStrip.ItemPadding.Left + 1, Me.FormContextMenuStrip.ItemPadding.Top)

        '2つコントロールを包括するUC_Panelを作成
        pnl = New UC_Panel
        pnl.Name = "pnlbtn速度設定"
        pnl.Width = 101
        pnl.Height = 25
        pnl.BorderColor = Color.Transparent
        pnl.Padding = New Padding(0)

        'インスタンス破棄とnew
        btn速度設定クリア = Nothing
        btn速度設定クリア = New UC_Button

        'プロパティの設定
        btn速度設定クリア.Name = "btn速度設定クリア"
        btn速度設定クリア.Width = 50
        btn速度設定クリア.Height = 25
        btn速度設定クリア.Text = "クリア"
        btn速度設定クリア.Location = New Point(0, 0)
        btn速度設定クリア.Margin = New Padding(0)

        'インスタンス破棄とnew
        btn速度設定 = Nothing
        btn速度設定 = New UC_Button

        'プロパティの設定
        btn速度設定.Name = "btn速度設定"
        btn速度設定.Width = 50
        btn速度設定.Height = 25
        btn速度設定.Text = "設定"
        btn速度設定.Location = New Point(52, 0)
        btn速度設定.Margin = New Padding(0)

        'Panelコントロールのプロパティ設定
        pnl.Controls.Add(btn速度設定クリア)
        pnl.Controls.Add(btn速度設定)

        'コントロールの追加
        Call FormContextMenuStrip.CtrlInsert(lbl速度設定, lbl速度設定.Name, 0)
        Call FormContextMenuStrip.CtrlInsert(txt速度設定, txt速度設定.Name, 1)
        Call FormContextMenuStrip.CtrlInsert(pnl, pnl.Name, 2)

        'イベントの設定
        Select Case 表示モード
            Case 表示モード_速度設定種類.ミュージックプレイヤー_加減値設定モード
                ' Only one of the two clear handlers is attached, so the clear button restores the
                ' default that belongs to the chosen mode.
                AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_速度設定_加減値設定モード

            Case 表示モード_速度設定種類.ミュージックメドレー設定_一括設定モード
                AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_速度設定_一括設定モード

        End Select


    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsClick_速度設定_加減値設定モード(Ctrl As Control, sender As Object, e As EventArgs)
        Select Case Ctrl.Name
            Case btn速度設定クリア.Name
                ' Assigning through Text turns the Double into the string "0.01" by implicit
                ' conversion. NumericUpDown parses edited text into Value when Value is next read.
                txt速度設定.Text = 0.01
        End Select

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsClick_速度設定_一括設定モード(Ctrl As Control, sender As Object, e As EventArgs)
        Select Case Ctrl.Name
            Case btn速度設定クリア.Name
                ' 1.0 becomes the text "1", which the control parses back to 1 and displays with
                ' two decimals.
                txt速度設定.Text = 1.0
        End Select
    End Sub
#End Region

#Region "数値設定"
    Public lbl数値設定 As New UC_Label
    Public txt数値設定 As New NumericUpDown
    Public btn数値設定 As New UC_Button

    ''' <summary>
    ''' 数値設定コントロールの追加
    ''' </summary>
    ''' <param name="fnt"></param>
    ''' <param name="txt数値設定_Minimum"></param>
    ''' <param name="txt数値設定_Maximum"></param>
    Public Sub AddControls_数値設定(fnt As Font, Optional ByVal txt数値設定_Minimum As Integer = -1, Optional ByVal txt数値設定_Maximum As Integer = -1)

        'txt数値設定_Minimumとtxt数値設定_Maximumが未設定の場合は、それぞれ0,100を設定
        If txt数値設定_Minimum = -1 Then
            ' -1 marks an omitted limit, so the defaults become 0 and 100. A caller cannot ask for
            ' -1 itself as a limit.
            txt数値設定_Minimum = 0
        End If
        If txt数値設定_Maximum = -1 Then
            txt数値設定_Maximum = 100
        End If

        'インスタンス破棄とnew
        lbl数値設定 = Nothing
        lbl数値設定 = New UC_Label

        'プロパティの設定
        lbl数値設定.Name = "lbl数値設定"
        lbl数値設定.AutoSize = True
        lbl数値設定.Text = "◆数値設定"
        lbl数値設定.BackColor = Color.Transparent
        ' The font is applied here without a Nothing check, unlike in SetControls_数値設定.
        lbl数値設定.Font = fnt

        '1:1数量コントロール
        'インスタンス破棄とnew
        txt数値設定 = Nothing
        txt数値設定 = New NumericUpDown

        'プロパティの設定
        txt数値設定.Name = "txt数値設定"
        txt数値設定.Width = 100
        txt数値設定.DecimalPlaces = 0
        txt数値設定.Increment = 1
        ' Minimum is set before Maximum. Value starts at 0, or at the nearest limit when 0
        ' falls outside the resulting range.
        txt数値設定.Minimum = txt数値設定_Minimum
        txt数値設定.Maximum = txt数値設定_Maximum
        ' For example, limits 5 and 10 give Max(0,5) = 5, then Min(5,10) = 5; limits 0 and 100
        ' give 0.
        txt数値設定.Value = Math.Min(Math.Max(0D, txt数値設定.Minimum), txt数値設定.Maximum)
        txt数値設定.Location = New Point(Me.FormContextMenuStrip.ItemPadding.Left + 1, Me.FormContextMenuStrip.ItemPadding.Top)
        txt数値設定.Font = fnt

        '1:1数量コントロールを包括するUC_Panelを作成
        Dim pnl As New UC_Panel
        pnl.Name = "pnlbtn数値設定"
        pnl.Width = 101
        pnl.Height = 25
        pnl.BorderColor = Color.Transparent
        pnl.Padding = New Padding(0)

        'インスタンス破棄とnew
        btn数値設定 = Nothing
        btn数値設定 = New UC_Button

        'プロパティの設定
        btn数値設定.Name = "btn数値設定"
        btn数値設定.Width = 50
        btn数値設定.Height = 25
        btn数値設定.Text = "設定"
        ' Only the set button goes into the panel, at x 52, so the panel's left part stays empty.
        btn数値設定.Location = New Point(52, 0)
        btn数値設定.Margin = New Padding(0)
        btn数値設定.Font = fnt

        'パネルへの追加
        pnl.Controls.Add(btn数値設定)

        'コントロールの追加
        Call FormContextMenuStrip.CtrlInsert(lbl数値設定, lbl数値設定.Name, 0)
        Call FormContextMenuStrip.CtrlInsert(txt数値設定, txt数値設定.Name, 1)
        Call FormContextMenuStrip.CtrlInsert(pnl, pnl.Name, 2)

        'イベントの設定
        AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_数値設定
        ' Key presses are routed here so that Enter in the numeric box can close the strip.
        AddHandler FormContextMenuStrip.ControlsKeyDown, AddressOf ControlsKeyDown_数値設定

        ' TextChanged is attached to the control DicControls holds under the numeric box's name,
        ' just after that control was given to CtrlInsert. Each Add call adds another such
        ' subscription.
        AddHandler FormContextMenuStrip.DicControls.Item(txt数値設定.Name).TextChanged, AddressOf txt数値設定_TextChanged_数値設定


    End Sub

    ''' <summary>
    ''' 数値設定コントロールのデータセット
    ''' </summary>
    ''' <param name="strPopUpタイトル"></param>
    ''' <param name="int現在値"></param>
    ''' <param name="fnt"></param>
    ''' <param name="txt数値設定_Minimum"></param>
    ''' <param name="txt数値設定_Maximum"></param>
    Public Sub SetControls_数値設定(strPopUpタイトル As String, int現在値 As Integer, fnt As Font, Optional ByVal txt数値設定_Minimum As Integer = -1, Optional ByVal txt数値設定_Maximum As Integer = -1)

        'txt数値設定_Minimumとtxt数値設定_Maximumが未設定の場合は、プロパティに設定されている値を設定
        If txt数値設定_Minimum = -1 Then
            ' Omitted limits keep the current range, for example the 0 and 100 that
            ' AddControls_数値設定 set when its own limits were omitted.
            txt数値設定_Minimum = CInt(txt数値設定.Minimum)
        End If
        If txt数値設定_Maximum = -1 Then
            txt数値設定_Maximum = CInt(txt数値設定.Maximum)
        End If

        '数量設定値の設定
        lbl数値設定.Text = "◆設定 [ " & strPopUpタイトル & " ]"
        ' Value is assigned after the new range is applied. A value outside that range is
        ' pulled to the nearest limit.
        txt数値設定.Minimum = txt数値設定_Minimum
        txt数値設定.Maximum = txt数値設定_Maximum
        ' Example: a current value of 150 with limits 0 and 100 gives Max(150,0) = 150, then
        ' Min(150,100) = 100.
        txt数値設定.Value = Math.Min(Math.Max(CDec(int現在値), txt数値設定.Minimum), txt数値設定.Maximum)

        'フォント(未設定の場合はプロパティウィンドウのフォント設定に従う)
        If Not IsNothing(fnt) Then
            lbl数値設定.Font = fnt
            txt数値設定.Font = fnt
            btn数値設定.Font = fnt
        End If

        'フォーカス設定
        txt数値設定.Focus()
        ' Selecting every digit of the value, for example two characters for 42, lets the user's
        ' typing replace it at once.
        txt数値設定.Select(0, txt数値設定.Value.ToString.Length)


    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsClick_数値設定(Ctrl As Control, sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのキーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsKeyDown_数値設定(Ctrl As Control, sender As Object, e As KeyEventArgs)

        Select Case Ctrl.Name
            Case txt数値設定.Name

                'エンターキーを押した場合、FormContextMenuStrip1を閉じる
                If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Return Then
                    ' Keys.Enter and Keys.Return are the same key code, so either test matches the
                    ' Enter key. The entered value stays in txt数値設定.
                    Me.FormContextMenuStrip.Visible = False
                End If

        End Select

    End Sub

    ''' <summary>
    ''' 数値設定コントロールへのテキスト変更イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub txt数値設定_TextChanged_数値設定(sender As Object, e As EventArgs)

        ' A cleared box is reset to 0, or to the nearest limit when 0 is outside the range, so
        ' Value always holds a number.
        Select Case txt数値設定.Text
            Case ""
                txt数値設定.Value = Math.Min(Math.Max(0D, txt数値設定.Minimum), txt数値設定.Maximum)
        End Select

    End Sub

#End Region

#Region "チェックボックス設定"
    Public Enum 表示モード_チェックボックス設定種類

        ''' <summary>
        ''' 選択した行範囲の[使用可否]一括設定（選択行の範囲に反映）
        ''' </summary>
        ミュージックメドレー設定_使用可否

        ''' <summary>
        ''' 選択した行範囲の[フェードイン]一括設定（選択行の範囲に反映）
        ''' </summary>
        ミュージックメドレー設定_フェードイン

        ''' <summary>
        ''' 選択した行範囲の[フェードアウト]一括設定（選択行の範囲に反映）
        ''' </summary>
        ミュージックメドレー設定_フェードアウト

    End Enum

    ''' <summary>
    ''' 一括設定(チェックボックス)モード
    ''' </summary>
    Public Property 表示モード_チェックボックス設定 As 表示モード_チェックボックス設定種類

    Public lblチェックボックス設定 As New UC_Label
    Public chkチェックボックス設定 As New UC_CheckBox
    Public btnチェックボックス設定 As New UC_Button
    Public btnチェックボックス設定クリア As New UC_Button

    ''' <summary>
    ''' チェックボックス設定コントロールの追加
    ''' </summary>
    Public Sub AddControls_チェックボックス設定()

        Dim pnl As UC_Panel

        'インスタンス破棄とnew
        lblチェックボックス設定 = Nothing
        lblチェックボックス設定 = New UC_Label

        'プロパティの設定
        lblチェックボックス設定.Name = "lblチェックボックス設定"
        ' No text is set here; SetData_チェックボックス設定 writes it according to the mode.
        lblチェックボックス設定.AutoSize = True
        lblチェックボックス設定.BackColor = Color.Transparent

        'インスタンス破棄とnew
        chkチェックボックス設定 = Nothing
        chkチェックボックス設定 = New UC_CheckBox

        'プロパティの設定
        chkチェックボックス設定.Name = "chkチェックボックス設定"
        ' The check box is indented 10 pixels further than the numeric inputs of the other
        ' regions.
        chkチェックボックス設定.Location = New Point(10 + Me.FormContextMenuStrip.ItemPadding.Left + 1, Me.FormContextMenuStrip.ItemPadding.Top)

        '2つコントロールを包括するUC_Panelを作成
        pnl = New UC_Panel
        pnl.Name = "pnlbtnチェックボックス設定"
        pnl.Width = 101
        pnl.Height = 25
        pnl.BorderColor = Color.Transparent
        pnl.Padding = New Padding(0)

        'インスタンス破棄とnew
        btnチェックボックス設定クリア = Nothing
        btnチェックボックス設定クリア = New UC_Button

        'プロパティの設定
        btnチェックボックス設定クリア.Name = "btnチェックボックス設定クリア"
        btnチェックボックス設定クリア.Width = 50
        btnチェックボックス設定クリア.Height = 25
        btnチェックボックス設定クリア.Text = "クリア"
        btnチェックボックス設定クリア.Location = New Point(0, 0)
        btnチェックボックス設定クリア.Margin = New Padding(0)

        'インスタンス破棄とnew
        btnチェックボックス設定 = Nothing
        btnチェックボックス設定 = New UC_Button

        'プロパティの設定
        btnチェックボックス設定.Name = "btnチェックボックス設定"
        btnチェックボックス設定.Width = 50
        btnチェックボックス設定.Height = 25
        btnチェックボックス設定.Text = "設定"
        btnチェックボックス設定.Location = New Point(52, 0)
        btnチェックボックス設定.Margin = New Padding(0)

        'Panelコントロールのプロパティ設定
        pnl.Controls.Add(btnチェックボックス設定クリア)
        pnl.Controls.Add(btnチェックボックス設定)

        'コントロールの追加
        Call FormContextMenuStrip.CtrlInsert(lblチェックボックス設定, lblチェックボックス設定.Name, 0)
        Call FormContextMenuStrip.CtrlInsert(chkチェックボックス設定, chkチェックボックス設定.Name, 1)
        Call FormContextMenuStrip.CtrlInsert(pnl, pnl.Name, 2)

        'イベントの設定
        AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_チェックボックス設定


    End Sub

    ''' <summary>
    ''' チェックボックス設定コントロールのデータセット
    ''' </summary>
    ''' <param name="表示モード"></param>
    Public Sub SetData_チェックボックス設定(表示モード As 表示モード_チェックボックス設定種類)

        ' The mode is stored in 表示モード_チェックボックス設定 so the clear handler knows which setting the
        ' check box currently stands for.
        Dim Sz_ctrl As Size

        表示モード_チェックボックス設定 = 表示モード

        'クラスに定義されたメッセージ
        Select Case 表示モード
            ' The text is chosen by mode before measuring, so the size below always follows the
            ' text actually shown.
            Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_使用可否
                lblチェックボックス設定.Text = $"◆一括設定{vbNewLine}　選択中の曲に、使用可否を一括設定します。"
            Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_フェードイン
                lblチェックボックス設定.Text = $"◆一括設定{vbNewLine}　選択中の曲に、フェードインを一括設定します。"
            Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_フェードアウト
                lblチェックボックス設定.Text = $"◆一括設定{vbNewLine}　選択中の曲に、フェードアウトを一括設定します。"
        End Select

        'lblチェックボックス設定.Textの長さからFormContextMenuStripのサイズを変更
        Sz_ctrl = TextRenderer.MeasureText(lblチェックボックス設定.Text, lblチェックボックス設定.Font)
        ' TextRenderer measures the text in the label's font, and the width adds the label's left
        ' and right margins. For example, 320 measured with margins 3 and 3 gives 326.
        FormContextMenuStrip.Width = Sz_ctrl.Width + lblチェックボックス設定.Margin.Left + lblチェックボックス設定.Margin.Right
        ' The height is fixed at 100 whatever the text. Row 0 is then set to the measured text
        ' height plus 6, for example 36 for a 30-pixel two-line text, so both lines of the label
        ' fit.
        FormContextMenuStrip.Height = 100
        '1行目の高さを変更
        FormContextMenuStrip.TableLayputPanelControls.RowStyles(0) = _
            New RowStyle(SizeType.Absolute, Sz_ctrl.Height + 6)

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    Public Sub ControlsClick_チェックボックス設定(Ctrl As Control, sender As Object, e As EventArgs)
        Select Case Ctrl.Name
            Case btnチェックボックス設定クリア.Name
                ' Each of the three modes sets Checked to True, so the clear result is the same
                ' whichever mode is stored.
                Select Case 表示モード_チェックボックス設定
                    Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_使用可否
                        chkチェックボックス設定.Checked = True
                    Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_フェードイン
                        chkチェックボックス設定.Checked = True
                    Case 表示モード_チェックボックス設定種類.ミュージックメドレー設定_フェードアウト
                        chkチェックボックス設定.Checked = True
                End Select
        End Select

    End Sub

#End Region

#Region "行移動設定"

    Public lbl行移動設定 As New UC_Label
    Public txt行移動設定 As New NumericUpDown
    Public btn行移動設定 As New UC_Button

    ''' <summary>
    ''' Both the Add and the Set method of this region write this field, and this class never reads
    ''' it. It keeps the current row number last passed in.
    ''' </summary>
    Public int行No_移動元 As Integer

    ''' <summary>
    ''' 行移動設定コントロールの追加
    ''' </summary>
    Public Sub AddControls_行移動設定(int行No_現在値 As Integer, int行No_最大値 As Integer)

        'クラス内変数に行Noをコピー
        int行No_移動元 = int行No_現在値

        'インスタンス破棄とnew
        lbl行移動設定 = Nothing
        lbl行移動設定 = New UC_Label

        'プロパティの設定
        lbl行移動設定.Name = "lbl行移動設定"
        lbl行移動設定.AutoSize = True
        lbl行移動設定.Text = $"◆移動先の 行No を設定"
        lbl行移動設定.BackColor = Color.Transparent

        'インスタンス破棄とnew
        txt行移動設定 = Nothing
        txt行移動設定 = New NumericUpDown

        'プロパティの設定
        txt行移動設定.Name = "txt行移動設定"
        txt行移動設定.Width = 100
        txt行移動設定.DecimalPlaces = 0
        txt行移動設定.Increment = 1
        ' Callers must pass a current value between 1 and the maximum, because NumericUpDown
        ' throws for a Value outside its range. A maximum below 1 would also pull Minimum down
        ' with it.
        txt行移動設定.Minimum = 1
        txt行移動設定.Maximum = int行No_最大値
        txt行移動設定.Value = int行No_現在値
        txt行移動設定.Location = New Point(Me.FormContextMenuStrip.ItemPadding.Left + 1, Me.FormContextMenuStrip.ItemPadding.Top)

        'ボタンコントロールを包括するUC_Panelを作成
        Dim pnl As New UC_Panel
        pnl.Name = "pnlbtn行移動設定"
        pnl.Width = 101
        pnl.Height = 25
        pnl.BorderColor = Color.Transparent
        pnl.Padding = New Padding(0)

        'インスタンス破棄とnew
        btn行移動設定 = Nothing
        btn行移動設定 = New UC_Button

        'プロパティの設定
        btn行移動設定.Name = "btn行移動設定"
        btn行移動設定.Width = 50
        btn行移動設定.Height = 25
        btn行移動設定.Text = "設定"
        btn行移動設定.Location = New Point(52, 0)
        btn行移動設定.Margin = New Padding(0)

        'パネルへの追加
        pnl.Controls.Add(btn行移動設定)

        'コントロールの追加
        Call FormContextMenuStrip.CtrlInsert(lbl行移動設定, lbl行移動設定.Name, 0)
        Call FormContextMenuStrip.CtrlInsert(txt行移動設定, txt行移動設定.Name, 1)
        Call FormContextMenuStrip.CtrlInsert(pnl, pnl.Name, 2)

        'イベントの設定
        AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_行移動設定
        AddHandler FormContextMenuStrip.ControlsKeyDown, AddressOf ControlsKeyDown_行移動設定

        ' As in the number region, TextChanged is hooked on the control stored under this name by
        ' the CtrlInsert call just above.
        AddHandler FormContextMenuStrip.DicControls.Item(txt行移動設定.Name).TextChanged, AddressOf txt行移動設定_TextChanged_行移動設定

    End Sub

    ''' <summary>
    ''' 行移動設定コントロールのデータセット
    ''' </summary>
    ''' <param name="int行No_現在値"></param>
    ''' <param name="int行No_最大値"></param>
    Public Sub SetControls_行移動設定(int行No_現在値 As Integer, int行No_最大値 As Integer)

        'クラス内変数に行Noをコピー
        int行No_移動元 = int行No_現在値

        '数量設定値の設定
        txt行移動設定.Minimum = 1
        txt行移動設定.Maximum = int行No_最大値
        ' The range is reset before Value on every call, so a new row count and current row are
        ' applied in an order NumericUpDown accepts.
        txt行移動設定.Value = int行No_現在値

        'フォーカス設定
        txt行移動設定.Focus()
        ' Selecting the whole number lets the user type a new row number directly.
        txt行移動設定.Select(0, txt行移動設定.Value.ToString.Length)

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsClick_行移動設定(Ctrl As Control, sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのキーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsKeyDown_行移動設定(Ctrl As Control, sender As Object, e As KeyEventArgs)

        Select Case Ctrl.Name
            Case txt行移動設定.Name

                'エンターキーを押した場合、FormContextMenuStrip1を閉じる
                If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Return Then
                    ' Enter leaves the chosen target row in txt行移動設定 and hides the strip.
                    Me.FormContextMenuStrip.Visible = False
                End If
        End Select

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのテキスト変更イベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub txt行移動設定_TextChanged_行移動設定(sender As Object, e As EventArgs)

        Select Case txt行移動設定.Text
            Case ""
                ' An empty box falls back to 1, this region's Minimum, so Value always stays a
                ' valid row number.
                txt行移動設定.Value = 1
        End Select

    End Sub

#End Region

#Region "ファイルタグ設定"

    Public lblファイルタグ設定 As New UC_Label
    Public chkファイルタグ設定_入力選択 As New UC_CheckBox
    Public txtファイルタグ設定 As New UC_TextBox
    Public txtcmbファイルタグ設定 As New UC_ComboBox
    Public btnファイルタグ設定_設定 As New UC_Button
    Public btnファイルタグ設定_キャンセル As New UC_Button
    Public int行No_ファイルタグ As List(Of Integer)

    ''' <summary>
    ''' ファイルタグ設定コントロールの追加
    ''' </summary>
    ''' <param name="fnt"></param>
    Public Sub AddControls_ファイルタグ設定(fnt As Font)

        Dim pnl As UC_Panel

        'FormContextMenuStripのデフォルトサイズを再設定
        FormContextMenuStrip.Width = 640

        'インスタンス破棄とnew
        lblファイルタグ設定 = Nothing
        lblファイルタグ設定 = New UC_Label

        'プロパティの設定
        lblファイルタグ設定.Name = "lblファイルタグ設定"
        lblファイルタグ設定.AutoSize = True
        lblファイルタグ設定.Font = fnt
        lblファイルタグ設定.Text = $"◆ファイルタグを設定"
        lblファイルタグ設定.BackColor = Color.Transparent

        'コントロールを包括するUC_Panelを作成
        pnl = New UC_Panel
        pnl.Name = "pnlファイルタグ設定"
        pnl.Width = 640
        pnl.Height = 30
        pnl.BorderColor = Color.Transparent
        pnl.Padding = New Padding(0)

        '次のコントロール座標Leftの初期化
        Dim intPanelWidth_TotalLeft As Integer = 1

        'インスタンス破棄とnew
        chkファイルタグ設定_入力選択 = Nothing
        chkファイルタグ設定_入力選択 = New UC_CheckBox

        'プロパティの設定
        chkファイルタグ設定_入力選択.Name = "chkファイルタグ設定_入力選択"
        chkファイルタグ設定_入力選択.Width = 23
        chkファイルタグ設定_入力選択.Height = 23
        chkファイルタグ設定_入力選択.BackgroundImage = My.Resources.入力
        chkファイルタグ設定_入力選択.BackgroundImageLayout = ImageLayout.Zoom
        chkファイルタグ設定_入力選択.Checked = False
        chkファイルタグ設定_入力選択.Location = New Point(intPanelWidth_TotalLeft, 2)
        chkファイルタグ設定_入力選択.Padding = New Padding(0)
        chkファイルタグ設定_入力選択.Margin = New Padding(0)
        chkファイルタグ設定_入力選択.Font = fnt
        ' The Button appearance makes the check box act as a toggle that shows only its background
        ' image. ControlsCheckedChanged_ファイルタグ設定 swaps that image between the two resources.
        chkファイルタグ設定_入力選択.Appearance = Appearance.Button
        chkファイルタグ設定_入力選択.FlatStyle = FlatStyle.Flat
        chkファイルタグ設定_入力選択.FlatAppearance.BorderSize = 0
        chkファイルタグ設定_入力選択.FlatAppearance.BorderColor = Color.White

        '次のコントロール座標Leftの計算
        intPanelWidth_TotalLeft += chkファイルタグ設定_入力選択.Width

        'インスタンス破棄とnew
        txtファイルタグ設定 = Nothing
        txtファイルタグ設定 = New UC_TextBox

        'プロパティの設定
        txtファイルタグ設定.Name = "txtファイルタグ設定"
        ' The text box and combo box share the same location and width, and only one is visible at
        ' a time, the text box first.
        txtファイルタグ設定.Width = 500 - 50 - Me.FormContextMenuStrip.ItemPadding.Right
        txtファイルタグ設定.Font = fnt
        txtファイルタグ設定.ImeMode = ImeMode.Hiragana
        ' Both inputs accept at most 60 characters and open the IME in Hiragana mode.
        txtファイルタグ設定.MaxLength = 60
        txtファイルタグ設定.Text = ""
        txtファイルタグ設定.Visible = True
        txtファイルタグ設定.Location = New Point(chkファイルタグ設定_入力選択.Width + Me.FormContextMenuStrip.ItemPadding.Left, Me.FormContextMenuStrip.ItemPadding.Top)

        'インスタンス破棄とnew
        txtcmbファイルタグ設定 = Nothing
        txtcmbファイルタグ設定 = New UC_ComboBox

        'プロパティの設定
        txtcmbファイルタグ設定.Name = "txtcmbファイルタグ設定"
        txtcmbファイルタグ設定.Width = 500 - 50 - Me.FormContextMenuStrip.ItemPadding.Right
        txtcmbファイルタグ設定.Font = fnt
        txtcmbファイルタグ設定.ImeMode = ImeMode.Hiragana
        txtcmbファイルタグ設定.MaxLength = 60
        txtcmbファイルタグ設定.Text = ""
        txtcmbファイルタグ設定.Visible = False
        txtcmbファイルタグ設定.Location = New Point(chkファイルタグ設定_入力選択.Width + Me.FormContextMenuStrip.ItemPadding.Left, Me.FormContextMenuStrip.ItemPadding.Top)

        '次のコントロール座標Leftの計算
        intPanelWidth_TotalLeft += txtcmbファイルタグ設定.Width + Me.FormContextMenuStrip.ItemPadding.Right

        'インスタンス破棄とnew
        btnファイルタグ設定_設定 = Nothing
        btnファイルタグ設定_設定 = New UC_Button

        'プロパティの設定
        btnファイルタグ設定_設定.Name = "btnファイルタグ設定_設定"
        btnファイルタグ設定_設定.Width = 80
        btnファイルタグ設定_設定.Height = 25
        btnファイルタグ設定_設定.Text = "設定"
        ' The running left edge is 1 plus the 23-wide toggle, giving 24. Adding the input width
        ' (450 - ItemPadding.Right) and ItemPadding.Right gives 474, so this button sits at 474
        ' and cancel at 554, ending at 634 inside the 640 panel whatever the padding.
        btnファイルタグ設定_設定.Location = New Point(intPanelWidth_TotalLeft, 2)
        btnファイルタグ設定_設定.Margin = New Padding(0)
        btnファイルタグ設定_設定.Font = fnt

        '次のコントロール座標Leftの計算
        intPanelWidth_TotalLeft += btnファイルタグ設定_設定.Width

        'インスタンス破棄とnew
        btnファイルタグ設定_キャンセル = Nothing
        btnファイルタグ設定_キャンセル = New UC_Button

        'プロパティの設定
        btnファイルタグ設定_キャンセル.Name = "btnファイルタグ設定_キャンセル"
        btnファイルタグ設定_キャンセル.Width = 80
        btnファイルタグ設定_キャンセル.Height = 25
        btnファイルタグ設定_キャンセル.Text = "キャンセル"
        btnファイルタグ設定_キャンセル.Location = New Point(intPanelWidth_TotalLeft, 2)
        btnファイルタグ設定_キャンセル.Margin = New Padding(0)
        btnファイルタグ設定_キャンセル.Font = fnt

        '次のコントロール座標Leftの計算
        intPanelWidth_TotalLeft += btnファイルタグ設定_キャンセル.Width

        'Panelコントロールのプロパティ設定
        pnl.Controls.Add(chkファイルタグ設定_入力選択)
        pnl.Controls.Add(txtファイルタグ設定)
        pnl.Controls.Add(txtcmbファイルタグ設定)
        pnl.Controls.Add(btnファイルタグ設定_設定)
        pnl.Controls.Add(btnファイルタグ設定_キャンセル)

        'コントロールの追加
        Call FormContextMenuStrip.CtrlInsert(lblファイルタグ設定, lblファイルタグ設定.Name, 0)
        ' This region uses only positions 0 and 1: the label, then one panel holding the toggle,
        ' both inputs and both buttons.
        Call FormContextMenuStrip.CtrlInsert(pnl, pnl.Name, 1)

        'イベントの設定
        AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_ファイルタグ設定
        AddHandler FormContextMenuStrip.ControlsKeyDown, AddressOf ControlsKeyDown_ファイルタグ設定
        AddHandler FormContextMenuStrip.ControlsTextChanged, AddressOf ControlsTextChanged_ファイルタグ設定
        ' Checked changes of the toggle come back through the strip's ControlsCheckedChanged event
        ' and switch the input mode.
        AddHandler FormContextMenuStrip.ControlsCheckedChanged, AddressOf ControlsCheckedChanged_ファイルタグ設定

    End Sub

    ''' <summary>
    ''' ファイルタグ設定コントロールのデータセット
    ''' </summary>
    ''' <param name="strLabelData"></param>
    ''' <param name="strCellData"></param>
    ''' <param name="dicComboItem"></param>
    ''' <param name="fnt"></param>
    Public Sub SetControls_ファイルタグ設定(strLabelData As String, strCellData As String, dicComboItem As Dictionary(Of String, String), fnt As Font)

        '行編集モードの変更
        Dim blnEditAllMode As Boolean = True

        'FormのSuspendLayoutの場合（外側）
        FormContextMenuStrip.SuspendLayout()

        ' The caller's label text is shown in brackets after the heading. When the toggle calls
        ' this method, that text is the current column's header.
        lblファイルタグ設定.Text = $"◆ファイルタグを設定 [ " & strLabelData & " ]"

        ' The toggle state picks which input is loaded. Unchecked fills the text box; checked
        ' fills the combo box with the given items.
        Dim boolDataEdit As Boolean = chkファイルタグ設定_入力選択.Checked

        Select Case boolDataEdit

            Case False '入力のみモード

                '編集前のセル内容を設定
                txtファイルタグ設定.Text = strCellData
                ' Select starting at the text's length puts the caret after the existing text, so
                ' typing appends to it.
                txtファイルタグ設定.Select(txtファイルタグ設定.Text.Length, txtファイルタグ設定.Text.Length)
                txtファイルタグ設定.Focus()

            ' blnEditAllMode is always True, so this case is simply the checked branch.
            Case blnEditAllMode '選択モード

                '一端クリア
                txtcmbファイルタグ設定.DataSource = Nothing
                ' The old list is unbound before Items.Clear, since a bound ComboBox does not
                ' allow its Items to be changed.
                txtcmbファイルタグ設定.Items.Clear()

                '新たにItem設定
                txtcmbファイルタグ設定.DropDownStyle = ComboBoxStyle.DropDown
                ' DropDown style still allows free typing while listing the given values. Key and
                ' Value of each KeyValuePair serve as value and display text.
                txtcmbファイルタグ設定.DisplayMember = "Value"
                txtcmbファイルタグ設定.ValueMember = "Key"
                ' As in the delay region, the binding context is assigned before DataSource so the
                ' list fills immediately.
                txtcmbファイルタグ設定.BindingContext = FormContextMenuStrip.BindingContext
                txtcmbファイルタグ設定.DataSource = dicComboItem.ToList

                '編集前のセル内容を設定
                txtcmbファイルタグ設定.Text = strCellData
                ' Text is set after binding, so the cell's content replaces whatever the binding
                ' put in the edit box, and the caret goes to its end.
                txtcmbファイルタグ設定.Select(txtcmbファイルタグ設定.Text.Length, txtcmbファイルタグ設定.Text.Length)
                txtcmbファイルタグ設定.Focus()
        End Select

        'フォント
        lblファイルタグ設定.Font = fnt
        ' The text box font is not set here; it keeps the font given to AddControls_ファイルタグ設定.
        txtcmbファイルタグ設定.Font = fnt
        btnファイルタグ設定_設定.Font = fnt
        btnファイルタグ設定_キャンセル.Font = fnt

        'FormのResumeLayoutの場合（外側）
        FormContextMenuStrip.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Must be set, with a current cell, before the toggle changes or the item dictionary is built,
    ''' since both read CurrentCell.ColumnIndex.
    ''' </summary>
    Public Property dgvMusicList_ファイルタグ設定 As UC_DataGridView

    ''' <summary>
    ''' データセットする内容を取得
    ''' </summary>
    ''' <returns></returns>
    Public Function SetControls_ファイルタグ設定_dicComboItem() As Dictionary(Of String, String)

        ' The grid's DataSource is passed through CM_Utility.DeepCopy_Entity and used as a list of
        ' ET_ミュージックリスト rows, so the grid must be bound to that kind of list.
        Dim rows As SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト) = SystemCommon.CM_Utility.DeepCopy_Entity(dgvMusicList_ファイルタグ設定.DataSource)
        Dim list_distinct As New List(Of String)
        Dim dic As New Dictionary(Of String, String)

        ' Only the checked (selection) mode collects values; when unchecked, an empty dictionary
        ' is returned.
        Select Case chkファイルタグ設定_入力選択.Checked
            Case True '選択モード

                'cellにセットする内容を取得
                Dim column As String = dgvMusicList_ファイルタグ設定.Columns(dgvMusicList_ファイルタグ設定.CurrentCell.ColumnIndex).HeaderText
                ' The header text of the current cell's column chooses the property. A header not
                ' listed here leaves list_distinct empty, and an empty dictionary comes back.
                Select Case column
                    Case "ジャンル"
                        list_distinct = rows.Select(Function(s) s.ジャンル).Distinct.ToList
                    Case "アルバム"
                        list_distinct = rows.Select(Function(s) s.アルバム).Distinct.ToList
                    Case "アルバムアーティスト"
                        list_distinct = rows.Select(Function(s) s.アルバムアーティスト).Distinct.ToList
                    Case "タイトル"
                        list_distinct = rows.Select(Function(s) s.タイトル).Distinct.ToList
                    Case "作成者"
                        list_distinct = rows.Select(Function(s) s.作成者).Distinct.ToList
                    Case "作曲者"
                        list_distinct = rows.Select(Function(s) s.作曲者).Distinct.ToList
                    Case "トラック番号"
                        list_distinct = rows.Select(Function(s) s.トラック番号).Distinct.ToList
                    Case "年"
                        list_distinct = rows.Select(Function(s) s.年).Distinct.ToList
                    Case "コメント"
                        list_distinct = rows.Select(Function(s) s.コメント).Distinct.ToList
                End Select

                'オンメモリDataGridViewの情報をcmbFileTag内容に設定
                list_distinct.Sort()
                ' The distinct values are sorted with the default string comparer and added as
                ' both key and display text. Distinct and the dictionary use the same default
                ' equality, so no key repeats.
                For Each val As String In list_distinct
                    dic.Add(val, val)
                Next
                list_distinct = Nothing

        End Select

        Return dic

    End Function

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsClick_ファイルタグ設定(Ctrl As Control, sender As Object, e As EventArgs)

        Select Case Ctrl.Name
            ' Set and cancel both just hide the strip; this handler does not tell them apart.
            Case btnファイルタグ設定_設定.Name, btnファイルタグ設定_キャンセル.Name
                FormContextMenuStrip.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのキーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsKeyDown_ファイルタグ設定(Ctrl As Control, sender As Object, e As KeyEventArgs)

        Select Case Ctrl.Name

            ' Only the combo box closes the strip on Enter; Enter in the plain text box has no
            ' case here.
            Case txtcmbファイルタグ設定.Name

                'エンターキーを押した場合、FormContextMenuStrip1を閉じる
                If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Return Then
                    FormContextMenuStrip.Visible = False
                End If

        End Select

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのテキスト変更イベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsTextChanged_ファイルタグ設定(Ctrl As Control, sender As Object, e As EventArgs)

        Select Case Ctrl.Name

            Case txtcmbファイルタグ設定.Name

        End Select

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのチェック状態変更イベント
    ''' </summary>
    ''' <param name="sender"></param>
    Public Sub ControlsCheckedChanged_ファイルタグ設定(Ctrl As Control, sender As Object, e As EventArgs)

        'FormContextMenuStrip.SuspendLayout()でコントロールの追加を行うことで
        '発生するプロパティChange、サイズ変更を抑止する
        FormContextMenuStrip.SuspendLayout()

        Select Case Ctrl.Name

            Case chkファイルタグ設定_入力選択.Name

                ' Each branch swaps the image and the visible input, then reloads through
                ' SetControls_ファイルタグ設定. It passes the text of the input being left, so the typed
                ' value carries over.
                Select Case chkファイルタグ設定_入力選択.Checked

                    Case True

                        chkファイルタグ設定_入力選択.BackgroundImage = My.Resources.リスト
                        txtファイルタグ設定.Visible = False
                        txtcmbファイルタグ設定.Visible = True
                        '選択用セットアップを行う
                        SetControls_ファイルタグ設定(dgvMusicList_ファイルタグ設定.Columns(dgvMusicList_ファイルタグ設定.CurrentCell.ColumnIndex).HeaderText, txtファイルタグ設定.Text, SetControls_ファイルタグ設定_dicComboItem, dgvMusicList_ファイルタグ設定.Font)

                    Case False

                        ' Returning to text input passes an empty dictionary, which the unchecked
                        ' branch of SetControls_ファイルタグ設定 does not use.
                        chkファイルタグ設定_入力選択.BackgroundImage = My.Resources.入力
                        txtファイルタグ設定.Visible = True
                        txtcmbファイルタグ設定.Visible = False
                        '入力用セットアップを行う
                        SetControls_ファイルタグ設定(dgvMusicList_ファイルタグ設定.Columns(dgvMusicList_ファイルタグ設定.CurrentCell.ColumnIndex).HeaderText, txtcmbファイルタグ設定.Text, New Dictionary(Of String, String), dgvMusicList_ファイルタグ設定.Font)

                End Select
        End Select

        ' SetControls_ファイルタグ設定 suspends and resumes layout inside this outer pair. Layout
        ' suspension nests, so layout runs once, here.
        FormContextMenuStrip.ResumeLayout()

    End Sub

#End Region

#Region "Popupアートワーク"

    Public picアートワーク As New UC_PictureBox
    ''' <summary>
    ''' Set whenever the artwork is GIF or TIFF, and tied to picアートワーク through its constructor.
    ''' </summary>
    Public ArtWork_GifAnimetion As UC_Image_GifAnimation = Nothing

    ''' <summary>
    ''' Popupアートワークコントロールの追加
    ''' </summary>
    ''' <param name="imgアートワーク"></param>
    ''' <param name="strアートパス"></param>
    ''' <param name="picSize"></param>
    ''' <param name="BackColor"></param>
    Public Sub AddControls_Popupアートワーク(imgアートワーク As Image, strアートパス As String, Optional picSize As Size = Nothing, Optional BackColor As Color = Nothing)

        'インスタンス破棄とnew
        picアートワーク = Nothing
        picアートワーク = New UC_PictureBox

        'プロパティの設定
        picアートワーク.Name = "picアートワーク" & Now.ToString("hhmmssffffff")
        picアートワーク.Margin = New Padding(0)
        picアートワーク.SizeMode = PictureBoxSizeMode.Zoom

        ' Image, size and colour are applied before insertion. The animation helper needs
        ' picアートワーク, which was created just above.
        SetData_Popupアートワーク(imgアートワーク, strアートパス, picSize, BackColor)

        '再生画像を配置
        picアートワーク.Location = New Point(-1, -1)

        'コントロールの追加
        Call FormContextMenuStrip.CtrlInsert(picアートワーク, picアートワーク.Name, 0)

        'イベントの設定
        AddHandler FormContextMenuStrip.ControlsClick, AddressOf ControlsClick_Popupアートワーク

    End Sub

    ''' <summary>
    ''' Popupアートワークコントロールへのデータセット
    ''' </summary>
    ''' <param name="imgアートワーク"></param>
    ''' <param name="strアートパス"></param>
    ''' <param name="picSize"></param>
    ''' <param name="BackColor"></param>
    Public Sub SetData_Popupアートワーク(imgアートワーク As Image, strアートパス As String, Optional picSize As Size = Nothing, Optional BackColor As Color = Nothing)

        ' RawFormat picks out GIF and TIFF sources, which may hold several frames, and hands them
        ' to the animation helper. Other formats are shown directly.
        If Not IsNothing(imgアートワーク) AndAlso _
           (imgアートワーク.RawFormat.Equals(Imaging.ImageFormat.Gif) OrElse _
            imgアートワーク.RawFormat.Equals(Imaging.ImageFormat.Tiff)) Then

            ' The previous helper's bitmap is disposed only when it is a different object from the
            ' new image, so passing the same image again keeps it alive.
            If Not IsNothing(ArtWork_GifAnimetion) AndAlso _
               Not IsNothing(ArtWork_GifAnimetion.ImgGifBitmap) AndAlso _
               Not ArtWork_GifAnimetion.ImgGifBitmap Is imgアートワーク Then
                ArtWork_GifAnimetion.ImgGifBitmap.Dispose()
                ArtWork_GifAnimetion.ImgGifBitmap = Nothing
            End If
            ArtWork_GifAnimetion = Nothing
            ArtWork_GifAnimetion = New UC_Image_GifAnimation(picアートワーク, imgアートワーク, strアートパス)
            ArtWork_GifAnimetion.RepeatEnd_LoopCntMax = 1
            ArtWork_GifAnimetion.Paint準備_GifAnimation()

        Else

            'GifAnimationの場合、インスタンス破棄
            If Not IsNothing(ArtWork_GifAnimetion) AndAlso _
               Not IsNothing(ArtWork_GifAnimetion.ImgGifBitmap) Then
                ' Switching to a still image disposes the earlier animated bitmap before the
                ' helper reference is dropped.
                ArtWork_GifAnimetion.ImgGifBitmap.Dispose()
                ArtWork_GifAnimetion.ImgGifBitmap = Nothing
                ArtWork_GifAnimetion = Nothing
            End If

            If Not IsNothing(imgアートワーク) Then
                picアートワーク.Image = imgアートワーク
            Else
                picアートワーク.Image = New Bitmap(1, 1) '仮の透過1pixel
            End If

        End If


        ' An omitted picSize is Size.Empty. A zero width or height falls back to 435 by 435, and
        ' in both branches the strip takes the picture's size.
        If Not picSize.Width = 0 AndAlso _
           Not picSize.Height = 0 Then
            picアートワーク.Width = picSize.Width
            picアートワーク.Height = picSize.Height
            FormContextMenuStrip.Size = picアートワーク.Size
        Else
            picアートワーク.Width = 435
            picアートワーク.Height = 435
            FormContextMenuStrip.Size = picアートワーク.Size
        End If

        ' An omitted BackColor is Color.Empty, whose IsEmpty selects black. Color.Transparent is
        ' not empty and is used as given.
        If Not BackColor.IsEmpty Then
            picアートワーク.BackColor = BackColor
        Else
            picアートワーク.BackColor = Color.Black
        End If

        ' Refresh repaints immediately, so the new image and size appear without waiting for the
        ' next paint.
        picアートワーク.Refresh()

    End Sub

    ''' <summary>
    ''' UC_FormContextMenuStripのコントロールへのマウスクリックイベント
    ''' </summary>
    Public Sub ControlsClick_Popupアートワーク(Ctrl As Control, sender As Object, e As EventArgs)

        '画像クリックでクローズ
        If Ctrl.Name = picアートワーク.Name Then
            ' The comparison uses the current picture's time-stamped name, so only the picture
            ' made by the latest Add call closes the strip.
            FormContextMenuStrip.Visible = False
        End If

    End Sub

#End Region


End Class
