Option Compare Text

Imports UserControl
Imports DataAccess
Imports Repository

Public NotInheritable Class F0000スプラッシュスクリーン
    Private DA_SQLServer As New DA_SQLServer
    Private M_オプション As New RP_M_オプション

    Private lstオプション As New List(Of MD_M_オプション)

    Delegate Sub lblMessage(strパーセンテージ As String)

    Private Sub SetMessage(strパーセンテージ As String)
        Message.Text = strパーセンテージ + "% 読み込みました"
    End Sub

    Function UpDate_オプション設定() As Boolean
        Dim DBTransaction As IDbTransaction = DA_SQLServer.BeginTransaction
        Try

            '起動時間を取得
            lstオプション.Where(Function(w) w.項目名 = "全般").ToList.ForEach(
                Sub(md)
                    ' Option Compare Text makes these key comparisons case-insensitive.
                    If md.キー = "スプラッシュスクリーンロード時間" Then
                        ' The working set in bytes becomes the reference for the next start's
                        ' percentage.
                        md.値 = Process.GetCurrentProcess.WorkingSet64
                    End If
                End Sub)

            'オプションを削除
            M_オプション.Delete_M_オプション(DBTransaction)

            '一括登録
            M_オプション.Insert_BulkCopy_M_オプション(lstオプション, DBTransaction)

            DBTransaction.Commit()

            Return True
        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' On failure the delete is rolled back and the old rows stay.
            DBTransaction.Rollback()
            Return False
        End Try
    End Function

    Private Async Sub F0000スプラッシュスクリーン_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            'DBサーバーと接続()
            Me.DA_SQLServer.パラメータ_接続文字列 = Nothing
            Me.DA_SQLServer.DBConnectionOpen()
            ' The repository shares this connection so its commands run inside the same
            ' transaction.
            Me.M_オプション.DA_SQLServer = Me.DA_SQLServer

            'バージョン情報のセットしているコントロールを取得
            Me.Version.Text = String.Format(Me.Version.Text, My.Application.Info.Version.Major.ToString("0000"), My.Application.Info.Version.Minor.ToString("0000"), My.Application.Info.Version.Build.ToString("0"), My.Application.Info.Version.Revision.ToString("0"))
            Me.Copyright.Text = My.Application.Info.Copyright

            'ラベルの内容を再描画
            Application.DoEvents()

            'マスター登録データを読み込み
            Dim lngロード時間 As Long = 0
            ' All rows are loaded because the save deletes the table and re-inserts this whole
            ' list.
            Me.lstオプション = Me.M_オプション.Find(Nothing)     '全件取ってくる
            Me.lstオプション.Where(Function(w) w.項目名 = "全般").ToList.ForEach(
            Sub(md)
                If md.キー = "スプラッシュスクリーンロード時間" Then
                    lngロード時間 = md.値
                End If
            End Sub)

            'パーセンテージカウント
            Dim i As Integer = 0

            'プログレスバーの分割をロード時間から計算する。秒数が足りない場合はメモリ使用量を見る
            Await System.Threading.Tasks.Task.Run(
            Sub()
                ' Runs at most once per stored unit, 100 ms apart, and stops as soon as the
                ' working set passes the stored value. With no stored row the bound stays 0, so
                ' the loop exits at once, before any division by zero.
                For iLoadtime = 0 To lngロード時間     '秒数

                    'メモリ使用量で計算
                    If Process.GetCurrentProcess.WorkingSet64 > lngロード時間 Then
                        Exit For
                    End If

                    ' No DoEvents here: this is a pool thread (under Mono it took the main window's close message).
                    System.Threading.Thread.Sleep(100)

                    '値が上がっている場合のみ更新
                    If i < Math.Truncate(CDbl(Process.GetCurrentProcess.WorkingSet64) / CDbl(lngロード時間) * 100) Then

                        ' The percentage is the current working set over last run's: 50,000,000 /
                        ' 100,000,000 gives 50. Only rises are kept, and the value is capped at
                        ' 100.
                        i = CInt(Math.Truncate(CDbl(Process.GetCurrentProcess.WorkingSet64) / CDbl(lngロード時間) * 100))

                        If i > 100 Then
                            i = 100
                        End If

                    End If

                    ' This loop runs on a pool thread, so the label is updated through Invoke on
                    ' the UI thread. Once the application framework has closed the splash (the main
                    ' form is up), there is no label left to update: the loop ends.
                    If Not Me.IsHandleCreated Then Exit For
                    Me.Invoke(New lblMessage(AddressOf SetMessage), i.ToString)
                Next
            End Sub)

            'ロード時間を更新
            UpDate_オプション設定()

        Catch ex As Exception
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Application.Exit()
        End Try

    End Sub

    ''' <summary>
    ''' 公式サイトのリンクをクリックしたら
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lnk公式サイト_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnk公式サイト.LinkClicked
        Process.Start("https://official-site.example/view/musicplayer")
    End Sub

    'マウスの初期位置
    Private pnlMain_MousePointX As Integer
    Private pnlMain_MousePointY As Integer

    ''' <summary>
    ''' ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlMain_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlMain.MouseDown
        Me.pnlMain_MousePointX = e.X
        Me.pnlMain_MousePointY = e.Y
    End Sub

    ''' <summary>
    ''' 左ボタンのドラッグでフォームを移動する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlMain_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlMain.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then


            ' The form moves by the cursor's offset from the point grabbed on mouse down.
            Me.Left = Me.Left + e.X - Me.pnlMain_MousePointX
            Me.Top = Me.Top + e.Y - Me.pnlMain_MousePointY

        End If

    End Sub
End Class
