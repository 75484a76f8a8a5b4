Option Compare Text

Partial Class F0005ミュージックメドレー設定
    Inherits UserControl.UC_Form
#Region "フィールド・クラス"
#End Region

#Region ""

#End Region

#Region "メソッド"
    '''-------------------------------------------------------------------------------
    '''	<summary>
    '''     指定した画面部品に対するヘルプ用のデータをセットする。
    '''	</summary>
    '''	<remarks>
    '''	</remarks>
    '''-------------------------------------------------------------------------------
    Public Sub SetData_ToolTip(Optional blnVisible As Boolean = True)
        ' With blnVisible True this builds eight tooltips in a fixed order and fills the grid
        ' column help. With False it tears the tooltips down and blanks the column help. intI is
        ' the index of the tooltip being filled, so it must step once for each Add.
        Const ZERO As Integer = 0
        Dim intI As Integer = ZERO

        ' Here the optional argument defaults to True, the opposite of F0004's SetData_ToolTip,
        ' whose default is False. A bare call on this form builds the help, while a bare call on
        ' the player form tears its tips down.
        If blnVisible = True Then
            'ヘルプの設定
            For Each tip As UserControl.UC_ToolTip In Me.UC_ToolTip1
                ' Entries left from an earlier call are switched off, stripped of their control
                ' links by RemoveAll and disposed before the list is emptied, so repeated True
                ' calls do not stack a second tip on a control. When the list holds no entries,
                ' the loop body does not run.
                tip.Active = False
                tip.RemoveAll()
                tip.Dispose()
            Next
            ' Clear empties the list object that held the disposed tooltips, and the assignment
            ' below then gives the form a new list for the entries built from here on.
            Me.UC_ToolTip1.Clear()
            ' Each call with True starts from an empty list, so index 0 is always the screen help
            ' and the entries after it keep the order below.
            Me.UC_ToolTip1 = New List(Of UserControl.UC_ToolTip)
            Me.UC_ToolTip1.Add(New UserControl.UC_ToolTip)

            'ヘルプタイトル
            '---------------------------------------------------------------------------
            Me.UC_ToolTip1(intI).タイトル_Value = "「" & Me.Text.Trim() & "」"
            ' The title is the form's Text with outer spaces removed, wrapped in corner brackets.
            ' For example, a Text of " メドレー設定 " gives 「メドレー設定」. The same trimmed Text goes into
            ' the body lines below, so a new form Text changes both on the next call.
            Me.UC_ToolTip1(intI).タイトル_Image = My.Resources.メドレー
            Me.UC_ToolTip1(intI).タイトル_ImageAlign = UserControl.UC_ToolTip.ImageAlignment.TopLeft

            'ヘルプ内容
            '---------------------------------------------------------------------------
            Me.strToolTip1.Clear()
            ' Each AppendLine ends its line with CR LF, and AppendLine("") gives an empty line
            ' that separates the sections. Unlike the player form's tips, the text passed to
            ' SetToolTip in this method is not trimmed, so it keeps its trailing line breaks.
            Me.strToolTip1.AppendLine("メドレー再生の、開始時間～終了時間を設定します。")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("「ミュージックリスト」タブ、もしくは「プレイリスト」タブより選択した曲が、")
            Me.strToolTip1.AppendLine("「" & Me.Text.Trim() & "」タブの一覧に表示されます。")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("　◆メドレー開始時間・終了時間の入力・選択")
            Me.strToolTip1.AppendLine("　　「開始」「終了」をクリックすると、入力できます。")
            Me.strToolTip1.AppendLine("　　他の入力方法として、プレイヤーで対象曲を再生中に「♪」ボタンを押すと")
            Me.strToolTip1.AppendLine("　　そのタイミングの時間が 「開始」もしくは「終了」に設定されます。")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("　◆フェードイン・フェードアウトのON/OFF")
            Me.strToolTip1.AppendLine("　　メドレー曲の開始時の音声フェードイン効果／メドレー曲の終了時の音声フェードアウト効果")
            Me.strToolTip1.AppendLine("　　☑：使用する（デフォルト）　☐：使用しない")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("　◆メドレー設定の使用可否（対象行）")
            Me.strToolTip1.AppendLine("　　☑：使用する（デフォルト）　☐：使用しない")
            Me.strToolTip1.AppendLine("　　※設定値を、行削除することなく使用可否ON/OFFで指定できます。")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("　◆メドレー定義の追加　「追加」ボタンより　")
            Me.strToolTip1.AppendLine("　　追加を行うことで、同じ曲内に　複数のメドレー設定　が行えます。")
            Me.strToolTip1.AppendLine("　　追加を行う毎に「MNo」が 2 → 3 → 4 → … の順で追加され、")
            Me.strToolTip1.AppendLine("　　メドレー再生時には、「MNo」の順番で再生されます。（昇順）")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("　◆メドレー定義の削除　「右クリックメニュー：メドレー設定の削除」ボタンより　")
            Me.strToolTip1.AppendLine("　　不要になったメドレー設定を削除します。")
            Me.strToolTip1.AppendLine("　　上記「メドレー設定の使用可否」で、削除をせずに使用不可にする方法もありますが")
            Me.strToolTip1.AppendLine("　　行削除をすることができます。")
            Me.strToolTip1.AppendLine("")
            ' ToString builds a new string each time, so 内容01_Value and the caption given to
            ' SetToolTip are both complete copies taken before the buffer is cleared for the next
            ' entry.
            Me.UC_ToolTip1(intI).内容01_Value = Me.strToolTip1.ToString()
            Me.UC_ToolTip1(intI).SetToolTip(picヘルプ_メドレー設定, Me.strToolTip1.ToString())

            ' Index order after this method: 0 help picture, 1 rdo全曲同じ, 2 rdo一曲ずつ, 3 chkFadeIn, 4
            ' chkFadeOut, 5 lbl次曲再生開始遅延, 6 btn一括設定, 7 lbl曲一括設定名称. The off branch reads entries by
            ' index, so reordering here changes which object it handles.
            intI += 1
            Me.UC_ToolTip1.Add(New UserControl.UC_ToolTip)
            ' From here on, the titles are taken from each control's own Text at call time, so a
            ' heading matches the caption that control shows when the help is built.
            Me.UC_ToolTip1(intI).タイトル_Value = rdo全曲同じ.Text
            Me.strToolTip1.Clear()
            Me.strToolTip1.AppendLine("このモードを選択すると、「メドレー設定」一覧の設定は使用せずに、")
            ' Control texts are read when this runs. If the label text changes later, the tooltip
            ' keeps the old wording until this method is called again.
            Me.strToolTip1.AppendLine("再生する全ての曲を「" & lblTitle_メドレー時間範囲.Text & "」で選択した")
            Me.strToolTip1.AppendLine("メドレー曲の長さ　で再生するモードになります。")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("【利用場面例】")
            Me.strToolTip1.AppendLine("　・メドレー設定一覧の各曲に入力した設定値に、変更影響を与えないで再生することができます。")
            Me.strToolTip1.AppendLine("　・メドレー設定する対象曲の数が多い場合などに、利用できます。")
            Me.UC_ToolTip1(intI).内容01_Value = Me.strToolTip1.ToString()
            Me.UC_ToolTip1(intI).SetToolTip(rdo全曲同じ, Me.strToolTip1.ToString())

            intI += 1
            Me.UC_ToolTip1.Add(New UserControl.UC_ToolTip)
            Me.UC_ToolTip1(intI).タイトル_Value = rdo一曲ずつ.Text
            Me.strToolTip1.Clear()
            Me.strToolTip1.AppendLine("このモードを選択すると、「メドレー設定」一覧の１曲毎に設定を行うモードになります。")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("・「メドレー設定」一覧内の対象曲より、列「開始」「終了」をクリックして手入力できます。")
            Me.strToolTip1.AppendLine("　対象曲の時間全長の範囲内で　メドレー時間　を設定できます。")
            Me.strToolTip1.AppendLine("")
            ' The button text is copied in at this moment, the same as the label text above.
            Me.strToolTip1.AppendLine("・複数曲へ一括設定を行いたい場合は、「" & btn一括設定.Text & "」が行えます。")
            Me.UC_ToolTip1(intI).内容01_Value = Me.strToolTip1.ToString()
            Me.UC_ToolTip1(intI).SetToolTip(rdo一曲ずつ, Me.strToolTip1.ToString())

            '-- フェードイン
            intI += 1
            Me.UC_ToolTip1.Add(New UserControl.UC_ToolTip)
            Me.UC_ToolTip1(intI).タイトル_Value = chkFadeIn.Text

            Me.strToolTip1.Clear()
            Me.strToolTip1.AppendLine("◆フェードイン設定")
            Me.strToolTip1.AppendLine("　⦿ 使用する、〇 使用しない")
            Me.strToolTip1.AppendLine("　メドレー再生開始時の、音声フェードイン効果の使用を設定します。")
            Me.UC_ToolTip1(intI).内容01_Value = Me.strToolTip1.ToString()
            Me.UC_ToolTip1(intI).SetToolTip(chkFadeIn, Me.strToolTip1.ToString())

            '-- フェードアウト
            intI += 1
            Me.UC_ToolTip1.Add(New UserControl.UC_ToolTip)
            Me.UC_ToolTip1(intI).タイトル_Value = chkFadeOut.Text

            Me.strToolTip1.Clear()
            Me.strToolTip1.AppendLine("◆フェードアウト設定")
            Me.strToolTip1.AppendLine("　⦿ 使用する、〇 使用しない")
            Me.strToolTip1.AppendLine("　メドレー再生開始時の、音声フェードアウト効果の使用を設定します。")
            Me.UC_ToolTip1(intI).内容01_Value = Me.strToolTip1.ToString()
            Me.UC_ToolTip1(intI).SetToolTip(chkFadeOut, Me.strToolTip1.ToString())

            '-- 次曲再生開始遅延
            intI += 1
            Me.UC_ToolTip1.Add(New UserControl.UC_ToolTip)
            ' The tip is attached to the caption label, not to cmb次曲再生開始遅延, so it appears when the
            ' pointer is over the label text.
            Me.UC_ToolTip1(intI).タイトル_Value = lbl次曲再生開始遅延.Text

            Me.strToolTip1.Clear()
            Me.strToolTip1.Clear()
            ' The percentages described here are the labels shown by cmb次曲再生開始遅延. The numbers the
            ' combo returns are the Double keys built in SetCombo_次曲再生開始遅延, so 30% corresponds to
            ' 0.375.
            Me.strToolTip1.AppendLine("　再生開始するタイミングの遅延率をパーセンテージで設定します。")
            Me.strToolTip1.AppendLine("　・パーセンテージの意味")
            Me.strToolTip1.AppendLine("　　例）再生中の音量が、フェードアウトしはじめて 30% になったときに")
            Me.strToolTip1.AppendLine("　　　　待機中の次曲が、再生を開始します。")
            Me.strToolTip1.AppendLine("　")
            Me.strToolTip1.AppendLine("　この設定がある理由は、前曲終了と、これから再生開始する曲の出始めが")
            Me.strToolTip1.AppendLine("　音量が大きいまま被り不自然にならないための、微調整項目です。")
            Me.strToolTip1.AppendLine("　※音量で判定しますので、自然な音感を目標とします。")
            Me.UC_ToolTip1(intI).内容01_Value = Me.strToolTip1.ToString()
            Me.UC_ToolTip1(intI).SetToolTip(lbl次曲再生開始遅延, Me.strToolTip1.ToString())

            'ヘルプ
            '-- 一括設定
            intI += 1
            Me.UC_ToolTip1.Add(New UserControl.UC_ToolTip)
            ' Unlike the entries above, this title is a literal string and does not follow
            ' btn一括設定.Text.
            Me.UC_ToolTip1(intI).タイトル_Value = "メドレー一括設定（複数曲選択可）"
            ' This entry and the screen help at index 0 carry the medley picture at the top left.
            ' The other entries set no title image.
            Me.UC_ToolTip1(intI).タイトル_Image = My.Resources.メドレー
            Me.UC_ToolTip1(intI).タイトル_ImageAlign = UserControl.UC_ToolTip.ImageAlignment.TopLeft

            Me.strToolTip1.Clear()
            Me.strToolTip1.AppendLine("「メドレー設定」一覧内の曲に、メドレー開始時間・終了時間の一括設定が行えます。")
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("１.「ミュージックリスト」もしくは「プレイリスト」タブより選択した曲が、")
            Me.strToolTip1.AppendLine("　 「メドレー設定」タブの一覧に表示されます。")
            Me.strToolTip1.AppendLine("２.「" & lblTitle_メドレー時間範囲.Text & "」より、お好みの　メドレー曲の長さ　を選択して、一括設定ボタンを押下します。")
            Me.strToolTip1.AppendLine("　それぞれの対象曲の全長時間より、メドレー時間を自動計算して　一括設定　されます。")
            Me.UC_ToolTip1(intI).内容01_Value = Me.strToolTip1.ToString()
            ' The bulk-setting tip goes on the button, and the range tip below goes on lbl曲一括設定名称.
            ' cmbメドレー時間範囲 itself gets no tooltip from this method.
            Me.UC_ToolTip1(intI).SetToolTip(btn一括設定, Me.strToolTip1.ToString())

            intI += 1
            Me.UC_ToolTip1.Add(New UserControl.UC_ToolTip)
            Me.UC_ToolTip1(intI).タイトル_Value = "メドレー時間の範囲選択"
            Me.UC_ToolTip1(intI).タイトル_ImageAlign = UserControl.UC_ToolTip.ImageAlignment.BottomRight
            ' All three sections below use BottomCenter with the same (0, -6) offset, so their
            ' pictures are placed alike. The title uses its own alignment and offset.
            Me.UC_ToolTip1(intI).タイトル_ImageLocation = New Point(0, 3)
            ' This tooltip has three sections, each with a text and an image. The buffer is
            ' cleared between sections, so 内容01, 内容02 and 内容03 each hold only their own line.
            Me.strToolTip1.Clear()
            ' The empty first line puts a blank line at the top of section 1, before its text.
            Me.strToolTip1.AppendLine("")
            Me.strToolTip1.AppendLine("「メドレー曲時間の長さ」を選択します。")
            Me.strToolTip1.AppendLine("▼空バー部分（青バー以外）は、曲の全長です。")
            Me.UC_ToolTip1(intI).内容01_Value = Me.strToolTip1.ToString()
            Me.UC_ToolTip1(intI).内容01_Image = My.Resources.メドレー設定空
            Me.UC_ToolTip1(intI).内容01_ImageAlign = UserControl.UC_ToolTip.ImageAlignment.BottomCenter
            Me.UC_ToolTip1(intI).内容01_ImageLocation = New Point(0, -6)
            Me.strToolTip1.Clear()
            Me.strToolTip1.AppendLine("▼青色バー部分は、メドレー時の再生範囲になります。")
            Me.UC_ToolTip1(intI).内容02_Value = Me.strToolTip1.ToString()
            ' This is the same resource that SetCombo_曲一括設定 lists under the key "メドレー設定1番", so
            ' this help picture matches one of the combo's items.
            Me.UC_ToolTip1(intI).内容02_Image = My.Resources.メドレー設定1番
            Me.UC_ToolTip1(intI).内容02_ImageAlign = UserControl.UC_ToolTip.ImageAlignment.BottomCenter
            Me.UC_ToolTip1(intI).内容02_ImageLocation = New Point(0, -6)
            Me.strToolTip1.Clear()
            Me.strToolTip1.AppendLine("曲の各セクションの名称は、下記のようになっています。")
            Me.UC_ToolTip1(intI).内容03_Value = Me.strToolTip1.ToString()
            Me.UC_ToolTip1(intI).内容03_Image = My.Resources.曲の構成
            Me.UC_ToolTip1(intI).内容03_ImageAlign = UserControl.UC_ToolTip.ImageAlignment.BottomCenter
            Me.UC_ToolTip1(intI).内容03_ImageLocation = New Point(0, -6)
            ' At this point the buffer holds only the third section's line, and that is the text
            ' passed to SetToolTip.
            Me.UC_ToolTip1(intI).SetToolTip(lbl曲一括設定名称, Me.strToolTip1.ToString())

            ' intI now equals the number of tooltips, 8. The grid loop below reuses intI from 0 as
            ' a column index.
            intI += 1
        Else
            'ヘルプをOFFにする
            If Me.UC_ToolTip1.Count > ZERO Then
                ' Each entry is deactivated and detached before Dispose, since the object must not
                ' be used after it is disposed.
                Me.UC_ToolTip1(intI).OwnerDraw = False
                ' This branch expects the eight entries built above, in that order. With one to
                ' seven entries, the first missing index throws ArgumentOutOfRangeException. With
                ' zero entries, the whole block is skipped by the Count check.
                Me.UC_ToolTip1(intI).Active = False
                Me.UC_ToolTip1(intI).SetToolTip(picヘルプ_メドレー設定, Nothing)
                Me.UC_ToolTip1(intI).RemoveAll()
                ' Dispose leaves the object in UC_ToolTip1. The disposed entries stay in the list
                ' until the next call with True runs its loop over them and clears the list.
                Me.UC_ToolTip1(intI).Dispose()
                intI += 1
                Me.UC_ToolTip1(intI).OwnerDraw = False
                Me.UC_ToolTip1(intI).Active = False
                Me.UC_ToolTip1(intI).SetToolTip(rdo全曲同じ, Nothing)
                Me.UC_ToolTip1(intI).RemoveAll()
                Me.UC_ToolTip1(intI).Dispose()
                intI += 1
                Me.UC_ToolTip1(intI).OwnerDraw = False
                Me.UC_ToolTip1(intI).Active = False
                Me.UC_ToolTip1(intI).SetToolTip(rdo一曲ずつ, Nothing)
                Me.UC_ToolTip1(intI).RemoveAll()
                Me.UC_ToolTip1(intI).Dispose()
                intI += 1
                Me.UC_ToolTip1(intI).OwnerDraw = False
                Me.UC_ToolTip1(intI).Active = False
                Me.UC_ToolTip1(intI).SetToolTip(chkFadeIn, Nothing)
                Me.UC_ToolTip1(intI).RemoveAll()
                Me.UC_ToolTip1(intI).Dispose()
                intI += 1
                Me.UC_ToolTip1(intI).OwnerDraw = False
                Me.UC_ToolTip1(intI).Active = False
                Me.UC_ToolTip1(intI).SetToolTip(chkFadeOut, Nothing)
                Me.UC_ToolTip1(intI).RemoveAll()
                Me.UC_ToolTip1(intI).Dispose()
                intI += 1
                Me.UC_ToolTip1(intI).OwnerDraw = False
                Me.UC_ToolTip1(intI).Active = False
                Me.UC_ToolTip1(intI).SetToolTip(lbl次曲再生開始遅延, Nothing)
                Me.UC_ToolTip1(intI).RemoveAll()
                Me.UC_ToolTip1(intI).Dispose()
                intI += 1
                Me.UC_ToolTip1(intI).OwnerDraw = False
                Me.UC_ToolTip1(intI).Active = False
                Me.UC_ToolTip1(intI).SetToolTip(btn一括設定, Nothing)
                Me.UC_ToolTip1(intI).RemoveAll()
                Me.UC_ToolTip1(intI).Dispose()
                intI += 1
                Me.UC_ToolTip1(intI).OwnerDraw = False
                Me.UC_ToolTip1(intI).Active = False
                Me.UC_ToolTip1(intI).SetToolTip(lbl曲一括設定名称, Nothing)
                Me.UC_ToolTip1(intI).RemoveAll()
                Me.UC_ToolTip1(intI).Dispose()
                intI += 1

                'ガベージコレクション
                '---------------------------------------------------------------------------
                GC.Collect()
            End If
        End If

        ' This runs in both modes. Columns are matched by Name, and with Option Compare Text the
        ' Select Case comparison ignores case. Columns not named below, such as メドレー開始時間, get no
        ' help. With zero columns the loop does not run.
        Dim intColCount As Integer
        ' For a grid with 12 columns this gives 11, so the loop visits indexes 0 to 11. The For
        ' statement sets intI back to 0 whatever value either branch left in it.
        intColCount = dgvMusicMedley.ColumnCount - 1
        For intI = ZERO To intColCount
            'データグリッドビューヘルプ
            Select Case dgvMusicMedley.Columns(intI).Name
                ' Each matched column gets its header text rebuilt from an empty buffer, so it
                ' holds only its own lines. In hide mode an empty string is written, which leaves
                ' that header with no tip.
                Case "使用可否"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆使用可否")
                        strToolTip1.AppendLine("　☑ 使用する、☐ 使用しない")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                Case "ファイル重複枝番"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆F-No（ファイル連番）")
                        strToolTip1.AppendLine("　「プレイリスト」内で、同じファイルが重複している場合の枝番")
                        strToolTip1.AppendLine("　例）音楽ファイル名Ａ.mp3(1) ")
                        strToolTip1.AppendLine("　　　音楽ファイル名Ａ.mp3(2) ※重複 ")
                        strToolTip1.AppendLine("　　　音楽ファイル名Ｂ.mp3(1) ...etc ")
                        strToolTip1.AppendLine("　")
                        strToolTip1.AppendLine("　「ミュージックリスト」の曲を選択している場合は、この項目は (0) になります。これは、")
                        strToolTip1.AppendLine("　「ミュージックリスト」はライブラリ情報のため、同じフォルダファイル名は２重登録されない為です。")
                        strToolTip1.AppendLine("　")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                Case "メドレー番号"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆メドレー番号")
                        strToolTip1.AppendLine("　ファイル名 ＆ Fno（ファイル連番）単位で、メドレーが設定するため、")
                        strToolTip1.AppendLine("　設定行を識別するための連番が自動で設定され、表示されます。")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                Case "ファイル状態表示"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆ファイルの状態")
                        strToolTip1.AppendLine("　▶：対象曲の再生中")
                        strToolTip1.AppendLine("　▷；対象曲の再生中（バックグラウンド：前回メドレー再生曲）")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                Case "並び順"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆No")
                        strToolTip1.AppendLine("　設定対象元「ミュージックリスト」もしくは「プレイリスト」の並び順を示す番号")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                Case "曲全長時間"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆曲の時間全長")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                ' Only the two time-setting columns also change CellTemplate.ToolTipText. Hide
                ' mode blanks the template as well, so rows added after hiding get no cell tip.
                Case "メドレー開始時間設定"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆メドレー時間設定 [開始] ")
                        strToolTip1.AppendLine("　プレイヤーで対象曲を再生中に「♪」ボタンを押したタイミングで")
                        strToolTip1.AppendLine("　再生中の経過時間が 「開始」に設定されます。")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                        ' The CellTemplate text applies to cells the column creates from now on.
                        ' Cells of rows already in the grid keep their own ToolTipText.
                        Me.dgvMusicMedley.Columns(intI).CellTemplate.ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                        Me.dgvMusicMedley.Columns(intI).CellTemplate.ToolTipText = ""
                    End If
                Case "メドレー終了時間設定"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆メドレー時間設定 [終了] ")
                        strToolTip1.AppendLine("　プレイヤーで対象曲を再生中に「♪」ボタンを押したタイミングで")
                        strToolTip1.AppendLine("　再生中の経過時間が 「終了」に設定されます。")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                        Me.dgvMusicMedley.Columns(intI).CellTemplate.ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                        Me.dgvMusicMedley.Columns(intI).CellTemplate.ToolTipText = ""
                    End If
                Case "フェードインフラグ"
                    ' The column texts for fade-in and fade-out repeat the wording of the
                    ' chkFadeIn and chkFadeOut tips, but use ☑ and ☐ in place of ⦿ and 〇.
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆フェードイン設定")
                        strToolTip1.AppendLine("　☑ 使用する、☐ 使用しない")
                        strToolTip1.AppendLine("　メドレー再生開始時の、音声フェードイン効果の使用を設定します。")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                Case "フェードアウトフラグ"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆フェードアウト設定")
                        strToolTip1.AppendLine("　☑ 使用する、☐ 使用しない")
                        strToolTip1.AppendLine("　メドレー再生開始時の、音声フェードアウト効果の使用を設定します。")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                Case "再生開始遅延"
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆再生開始遅延")
                        strToolTip1.AppendLine("　再生開始するタイミングの遅延率をパーセンテージで設定します。")
                        strToolTip1.AppendLine("　・パーセンテージの意味")
                        strToolTip1.AppendLine("　　例）再生中の音量が、フェードアウトしはじめて 30% になったときに")
                        strToolTip1.AppendLine("　　　　待機中の次曲が、再生を開始します。")
                        strToolTip1.AppendLine("　")
                        strToolTip1.AppendLine("　この設定がある理由は、前曲終了と、これから再生開始する曲の出始めが")
                        strToolTip1.AppendLine("　音量が大きいまま被り不自然にならないための、微調整項目です。")
                        strToolTip1.AppendLine("　※音量で判定しますので、自然な音感を目標とします。")
                        strToolTip1.AppendLine("　")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
                Case "再生速度"
                    ' The range 0.00 to 3.00 quoted here is the same as in F0004's slower and
                    ' faster button tips, which format 0.0 and 3.0 with "0.00".
                    If blnVisible = True Then
                        strToolTip1.Clear()
                        strToolTip1.AppendLine("◆再生速度")
                        strToolTip1.AppendLine("　プレイヤーの「◀◀」と「▶▶」で「減速再生」と「倍速再生」ができます。")
                        strToolTip1.AppendLine("　ここでは予め、")
                        strToolTip1.AppendLine("　「減速再生」と「倍速再生」を予め設定しておくことができます。")
                        strToolTip1.AppendLine("　「通常速度」は [1.00] で、デフォルト値です。")
                        strToolTip1.AppendLine("　※設定範囲 は [0.00] ～ [3.00]")
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = strToolTip1.ToString()
                    Else
                        Me.dgvMusicMedley.Columns(intI).ToolTipText = ""
                    End If
            End Select
        Next
    End Sub

    '''-------------------------------------------------------------------------------
    '''	<summary>
    '''     コンボボックスに表示するオブジェクトを設定する。（次曲再生開始遅延）
    '''	</summary>
    '''	<remarks></remarks>
    '''-------------------------------------------------------------------------------
    Public Sub SetCombo_次曲再生開始遅延()
        ' The DataSource must be cleared first, because Items.Clear throws while a data source is
        ' bound. DropDownList stops free typing, so any selection is one of the keys below.
        Me.cmb次曲再生開始遅延.DataSource = Nothing
        ' The list is rebuilt from nothing on every call, so calling this method again replaces
        ' the items instead of adding a second set.
        Me.cmb次曲再生開始遅延.Items.Clear()
        Me.cmb次曲再生開始遅延.DropDownStyle = ComboBoxStyle.DropDownList

        '一覧の表示値
        Me.cmb次曲再生開始遅延.DisplayMember = "Value"
        '選択値のキー
        Me.cmb次曲再生開始遅延.ValueMember = "Key"

        ' The Double key is what SelectedValue returns, while the string is only shown. Adding the
        ' same key twice throws ArgumentException.
        Dim dic As Dictionary(Of Double, String)
        dic = New Dictionary(Of Double, String)
        'キー(再生済み時間の割合), 値
        dic.Add(0, "なし")
        ' The keys are not the labels divided by 100. Each step adds 0.1 starting from 0.175, so
        ' "30%" selects 0.375, and "なし" selects 0.
        dic.Add(0.175, "10%")
        ' The eight keys are 0, 0.175, 0.275 and so on up to 0.775. Values such as 0.175 are not
        ' exact in binary floating point, so a stored value matches a key only when it comes from
        ' the same literal.
        dic.Add(0.275, "20%")
        dic.Add(0.375, "30%")
        dic.Add(0.475, "40%")
        dic.Add(0.575, "50%")
        dic.Add(0.675, "60%")
        dic.Add(0.775, "70%")
        'コンボボックスに追加
        Me.cmb次曲再生開始遅延.BindingContext = Me.BindingContext
        ' ToList turns the pairs into a List(Of KeyValuePair(Of Double, String)). Key and Value
        ' are the property names that ValueMember and DisplayMember name, so choosing "30%" makes
        ' SelectedValue the Double 0.375.
        Me.cmb次曲再生開始遅延.DataSource = dic.ToList
    End Sub

    '''-------------------------------------------------------------------------------
    '''	<summary>
    '''     コンボボックスに表示するオブジェクトを設定する。（曲一括設定用）
    '''	</summary>
    '''	<remarks></remarks>
    '''-------------------------------------------------------------------------------
    Public Sub SetCombo_曲一括設定()
        ' With OwnerDrawFixed the combo draws no item content itself, so items appear only through
        ' its DrawItem event, each 15 pixels high.
        Me.cmbメドレー時間範囲.Items.Clear()
        ' DropDownList allows no typed text, so a selection is always one of the eleven range
        ' names added below.
        Me.cmbメドレー時間範囲.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbメドレー時間範囲.DrawMode = DrawMode.OwnerDrawFixed
        Me.cmbメドレー時間範囲.ItemHeight = 15
        '一覧の表示値
        Me.cmbメドレー時間範囲.DisplayMember = "Value"
        '選択値のキー
        Me.cmbメドレー時間範囲.ValueMember = "Key"

        ' Here the key is the range name and the value is its picture. With DisplayMember "Value"
        ' the Image is the display item, and SelectedValue returns the name string. Each key names
        ' the resource it maps to, and a duplicate name throws ArgumentException.
        Dim dic As Dictionary(Of String, Image)
        dic = New Dictionary(Of String, Image)
        'キー(名称, 表示画像)
        dic.Add("メドレー設定全長", My.Resources.メドレー設定全長)
        dic.Add("メドレー設定アウトロ以外", My.Resources.メドレー設定アウトロ以外)
        dic.Add("メドレー設定イントロ1番", My.Resources.メドレー設定イントロ1番)
        dic.Add("メドレー設定1番", My.Resources.メドレー設定1番)
        dic.Add("メドレー設定2番", My.Resources.メドレー設定2番)
        dic.Add("メドレー設定3番", My.Resources.メドレー設定3番)
        dic.Add("メドレー設定1番2番", My.Resources.メドレー設定1番2番)
        dic.Add("メドレー設定2番3番", My.Resources.メドレー設定2番3番)
        dic.Add("メドレー設定サビ1", My.Resources.メドレー設定サビ1)
        dic.Add("メドレー設定サビ2", My.Resources.メドレー設定サビ2)
        ' This adds the last of eleven ranges. The list given to DataSource holds KeyValuePair(Of
        ' String, Image) items, so a DrawItem handler that reads an item by index gets a pair,
        ' with the name in Key and the picture in Value.
        dic.Add("メドレー設定イントロアウトロ以外", My.Resources.メドレー設定イントロアウトロ以外)
        'コンボボックスに追加
        Me.cmbメドレー時間範囲.DataSource = dic.ToList
    End Sub
#End Region

End Class
