' Handles the artwork grid of the artwork form: exporting selected pictures to a folder,
' right-click actions, a hover preview, drag and drop, and rewriting a song file's pictures
' through TagLib. Every path reads lstArtWorkSel by grid row index, and the popup and the edit
' method first re-point it at dgvArtWork.DataSource when the grid holds another list object. A
' picture index of -1 marks a row with no picture; such rows are skipped when exporting and
' previewing. DragDropBefore stores the dragged row in intDrag元RowIndex, and DragDropAfter and
' SetData_アートワーク画像 read it after the drop. Option Compare Text makes string = and <>
' case-insensitive, which covers the column-name and file-path matches below.
Option Compare Text

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports Repository
Imports SystemCommon
Imports UserControl
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class F0007アートワーク
    Inherits UserControl.UC_Form

    ''' <summary>
    ''' Writes the picture of each selected row to the folder typed in txtアート画像出力フォルダ. Each file
    ''' type follows the image's own format, and JPEG quality is 100. Animated PNGs are not written;
    ''' their paths are gathered and reported in one message at the end.
    ''' </summary>
    Private Sub btn一括出力_アート画像出力フォルダ_Click(sender As Object, e As EventArgs) Handles btn一括出力_アート画像出力フォルダ.Click

        '入力チェック
        '出力アートワーク用フォルダ
        Dim uriArt As Uri = Nothing '妥当なURI か否か
        ' Trim("\") strips backslashes from both ends, so "C:\Art\" becomes "C:\Art". If the text
        ' is not an absolute path, the handler does nothing and shows no message.
        If Uri.TryCreate(txtアート画像出力フォルダ.Text.Trim("\"), UriKind.Absolute, uriArt) Then
            ' The folder, with any missing parents, is created before the loop so that each Save
            ' has an existing target.
            If Not Directory.Exists(txtアート画像出力フォルダ.Text.Trim("\")) Then
                Directory.CreateDirectory(txtアート画像出力フォルダ.Text.Trim("\"))
            End If

            '操作行インデックス
            Dim iRowIndex As Integer = -1
            '出力ファイル名
            Dim strFullPath_File As String = ""
            ' imgFormat and strExtension are set again for every written row by the Select Case
            ' below, so no value carries over from one row to the next.
            Dim strExtension As String = ""
            Dim imgFormat As ImageFormat = Nothing

            'メッセージエリア
            Dim sb通知メッセージ As New StringBuilder

            '選択行処理
            For iLp As Integer = 0 To dgvArtWork.SelectedRows.Count - 1
                ' The grid row index is used directly as the list index, so lstArtWorkSel must be
                ' in the same order as the grid rows.
                iRowIndex = dgvArtWork.SelectedRows(iLp).Index
                ' Rows with picture index -1 have no picture and are skipped.
                If CType(lstArtWorkSel(iRowIndex), MD_T_アートワーク).アートINDEX <> -1 Then
                    '拡張子の整理
                    ' Bitmap画像を拡張子毎の出力処理
                    Select Case True
                        ' The first matching Case wins. For example, a GIF picture gives
                        ' ImageFormat.Gif and ".gif".
                        Case lstArtWorkSel(iRowIndex).アートワーク.RawFormat.Equals(ImageFormat.Jpeg)  'JPEG
                            imgFormat = ImageFormat.Jpeg
                            strExtension = ".jpg"
                        Case lstArtWorkSel(iRowIndex).アートワーク.RawFormat.Equals(ImageFormat.Png)  'PNG
                            imgFormat = ImageFormat.Png
                            strExtension = ".png"
                        Case lstArtWorkSel(iRowIndex).アートワーク.RawFormat.Equals(ImageFormat.Gif)  'GIF
                            imgFormat = ImageFormat.Gif
                            strExtension = ".gif"
                        Case lstArtWorkSel(iRowIndex).アートワーク.RawFormat.Equals(ImageFormat.Tiff)  'TIFF
                            imgFormat = ImageFormat.Tiff
                            strExtension = ".tif"
                        ' An image built in memory reports MemoryBmp, which has no encoder of its
                        ' own, so it is written as BMP along with real BMPs.
                        Case lstArtWorkSel(iRowIndex).アートワーク.RawFormat.Equals(ImageFormat.MemoryBmp),
                             lstArtWorkSel(iRowIndex).アートワーク.RawFormat.Equals(ImageFormat.Bmp)  'BMP
                            imgFormat = ImageFormat.Bmp
                            strExtension = ".bmp"
                        ' Any other format, such as an icon or metafile, is written as PNG.
                        Case Else
                            imgFormat = ImageFormat.Png
                            strExtension = ".png"
                    End Select

                    ' Index 0 gets the plain song name and later pictures get a suffix. For
                    ' example, song a.mp3 gives a.jpg for index 0 and a(2).png for index 2.
                    ' Path.Combine gives the platform's separator, which GDI+ (Bitmap.Save) needs as it is.
                    strFullPath_File = Path.Combine(txtアート画像出力フォルダ.Text.Trim("\"), Path.GetFileNameWithoutExtension(CType(lstArtWorkSel(iRowIndex), MD_T_アートワーク).ファイル名) & IIf(CType(lstArtWorkSel(iRowIndex), MD_T_アートワーク).アートINDEX = 0, "", "(" & CType(lstArtWorkSel(iRowIndex), MD_T_アートワーク).アートINDEX & ")") & strExtension)

                    '登録用　アニメーションPNG画像の判定
                    If (lstArtWorkSel(iRowIndex).アートワーク.RawFormat.Equals(ImageFormat.Png) AndAlso
                                    lstArtWorkSel(iRowIndex).アートワーク.FrameDimensionsList.Count > 0) = True Then
                        ' The decoded Image cannot tell an animated PNG from a still one. The song
                        ' file is therefore opened to hand the raw bytes of the picture at this
                        ' row's index to IsAPNG. Using closes the file even when Continue For
                        ' leaves the block.
                        Using tagFile As TagLib.File = TagLib.File.Create(lstArtWorkSel(iRowIndex).フォルダファイル名)
                            If chkConvPictureBox.IsAPNG(tagFile.Tag.Pictures(CType(lstArtWorkSel(iRowIndex), MD_T_アートワーク).アートINDEX).Data.Data) = True Then
                                Try
                                    ' The extra vbCrLf after AppendLine leaves a blank line
                                    ' between paths in the final message.
                                    sb通知メッセージ.AppendLine("　" & strFullPath_File & vbCrLf)
                                    Continue For '次のループ
                                Catch ex As Exception
                                    CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                                    Continue For '次のループ
                                End Try
                            End If

                        End Using
                    End If

                    ' The list's picture is copied into a new Bitmap, and the copy is saved and
                    ' then disposed, so the list's image is not touched.
                    Using bm As New Bitmap(lstArtWorkSel(iRowIndex).アートワーク)
                        ' エンコーダの取得
                        Dim encoderInfo As ImageCodecInfo = GetEncoder_ImageFormat(imgFormat)

                        ' The Quality parameter must be passed as Int64. 100 is the top of the
                        ' JPEG quality scale.
                        Dim enc As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
                        ' エンコードパラメータ オブジェクトの生成
                        Dim ep As New EncoderParameters(1)
                        Dim eps As New EncoderParameter(enc, CType(100, Int64))
                        ep.Param(0) = eps

                        ' 画像の保存
                        bm.Save(strFullPath_File, encoderInfo, ep)
                    End Using

                End If
            Next

            '通知メッセージ
            If sb通知メッセージ.ToString.Length > 0 Then
                ' Shown once, only when at least one animated PNG was skipped.
                MsgBox("APNG（アニメーションPNG）画像ファイルは、" & vbCrLf & "登録はできますが、出力機能は 調整中 のため、出力できません。" & vbCrLf & vbCrLf & "[ 出力できなかったファイル ]" & vbCrLf & sb通知メッセージ.ToString, MsgBoxStyle.Exclamation, "アートワーク ファイル出力エラー")
            End If
        End If
    End Sub

    ' 画像形式を指定してエンコーダを取得するFunctionプロシージャ
    Private Function GetEncoder_ImageFormat(format As ImageFormat) As ImageCodecInfo
        ' エンコーダ情報をすべて取得する
        Dim escs As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()

        ' Searches the installed GDI+ encoders in a linear pass and returns the first one whose
        ' FormatID equals the format's Guid.
        Dim i As Integer
        For i = 0 To escs.Length - 1
            ' 一致するFormatIDを検査する
            If escs(i).FormatID = format.Guid Then
                Return escs(i)
            End If
        Next i

        ' Returned when no encoder matches, so callers must pass a format that has an encoder.
        ' This is why the export maps MemoryBmp to Bmp first.
        Return Nothing
    End Function

    ''' <summary>
    ''' Only a right click acts. A click on the header opens the column settings menu. A click on
    ''' the Title column lets the user pick an image for the row under the mouse, when the save
    ''' feature is unlocked. Any other column opens ContextMenuStrip1.
    ''' </summary>
    Private Sub dgvArtWork_MouseClick(sender As Object, e As MouseEventArgs) Handles dgvArtWork.MouseClick
        Select Case e.Button
            Case MouseButtons.Right
                If dgvArtWork.IsColumnsHeader_MousePoint = True Then
                    'データグリッドビュー タイトルの右クリック処理
                    SetData_DgvSettingMusicMedley()
                    ' The menu opens one scroll-bar height below the cursor in screen coordinates.
                    Dim pt As New Point(dgvArtWork.MousePointScreen.X, dgvArtWork.MousePointScreen.Y + SystemInformation.HorizontalScrollBarHeight)
                    DgvSettingMusicMedley.Show(pt)
                    ' Leaves the Select so that the column checks below are not run for a header
                    ' click.
                    Exit Select
                End If

                '取得列名で処理判定
                If dgvArtWork.MousePointHitTestColumnsName = Title Then
                    'ファイル選択権限判定
                    If bln機能解除フラグ_アートワーク保存機能 = True Then
                        Dim strFIleName As String
                        ' Returns "" when the dialog is cancelled. "" fails the File.Exists check
                        ' below, so nothing is changed.
                        strFIleName = OpenFileDialog_アートワーク画像()
                        Select Case MainForm.frmDockアートワーク.DockState
                            ' Only the Unknown state does anything. It makes this form the active
                            ' auto-hide content and activates it. Every other state is listed with
                            ' no action.
                            Case DockState.Unknown
                                'ドックパネルの現在の状態を変更する　（フォーカスセット）
                                DockPanel.ActiveAutoHideContent = Me
                                Activate()
                            Case DockState.Float
                            Case DockState.DockLeft
                            Case DockState.DockRight
                            Case DockState.DockTop
                            Case DockState.DockBottom
                            Case DockState.Document
                            Case DockState.DockLeftAutoHide
                            Case DockState.DockRightAutoHide
                            Case DockState.DockTopAutoHide
                            Case DockState.DockBottomAutoHide
                        End Select

                        If IO.File.Exists(strFIleName) = True Then
                            ' The row comes from the hit test read after the dialog closes.
                            SetData_アートワーク画像(strFIleName, dgvArtWork.MousePointHitTest.RowIndex)
                        End If
                    End If
                Else '指定外列の場合
                    'メニューを表示するポイントを指定する
                    Dim pt As New Point(e.X, e.Y)
                    'ContextMenuStrip1を表示する
                    ContextMenuStrip1.Show(dgvArtWork, pt)
                End If

                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' アートワーク取込ファイル選択処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function OpenFileDialog_アートワーク画像() As String
        ' Lets the user pick one jpg, jpeg or png file. Returns its full path on OK, or ""
        ' otherwise. Both checks make the dialog refuse a missing file or folder.
        Dim ofd As New OpenFileDialog()

        ofd.Title = "アートワークに設定する画像ファイルを選択"
        ofd.FileName = ""

        ' 初期表示するディレクトリ
        ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)

        ' [ファイルの種類]に表示されるフィルタ
        ofd.Filter = "画像ファイル(*.jpg;*.jpeg;*.png;)|*.jpg;*.jpeg;*.png;"

        ' [ファイルの種類]で初期表示される項目
        ofd.FilterIndex = 1

        ' ダイアログを閉じる前に現在のディレクトリを復元する
        ofd.RestoreDirectory = True

        ' ファイルが存在する場合のみ成功とする
        ofd.CheckFileExists = True

        ' 存在しないパスが指定された場合のみエラーメッセージを表示する
        ofd.CheckPathExists = True

        '指定フォルダの取得＜サブフォルダ対象外のため、ファイル名称を取得し、再度フルパスを取得する＞
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return ofd.FileName
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The preview is recomputed on every mouse move over the grid.
    ''' </summary>
    Private Sub dgvArtWork_MouseMove(sender As Object, e As MouseEventArgs) Handles dgvArtWork.MouseMove
        Display_Popupアートワーク()
    End Sub

    ''' <summary>
    ''' A scroll can put a different row under a still cursor, so the preview is recomputed here
    ''' too.
    ''' </summary>
    Private Sub dgvArtWork_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvArtWork.Scroll
        Display_Popupアートワーク()
    End Sub

    ''' <summary>
    ''' popup表示（アートワーク）
    ''' </summary>
    Public Sub Display_Popupアートワーク()
        Dim iRowIndex As Integer

        ' A scroll before the mouse has been over the grid (the designer sizing it) has no row to show.
        If IsNothing(dgvArtWork.MousePointHitTest) Then Exit Sub
        iRowIndex = dgvArtWork.MousePointHitTest.RowIndex
        ' Re-points the list when the grid's DataSource is a different list object, so that the
        ' row index below reads the list the grid shows.
        If lstArtWorkSel.GetHashCode <> dgvArtWork.DataSource.GetHashCode Then
            lstArtWorkSel = dgvArtWork.DataSource
        End If

        If dgvArtWork.MousePointHitTestColumnsName = Title AndAlso
                iRowIndex <> -1 AndAlso
                CType(lstArtWorkSel(iRowIndex), MD_T_アートワーク).アートINDEX <> -1 Then
            Dim frmPopUP As UC_FormContextMenuStrip = FormContextMenuStrip_Popupアートワーク
            Dim frmPopUPMsg As UC_FormContextMenuStripContents = FormContextMenuStripContents_Popupアートワーク
            Dim pt As Point

            ' Places the popup to the left of the cursor. For example, with the cursor at X 800, a
            ' popup 300 wide and a scroll bar 17 wide, X is 800 - 300 - 34 = 466. Y is one
            ' scroll-bar height below the cursor.
            pt = New Point(dgvArtWork.MousePointScreen.X - frmPopUP.Width - (SystemInformation.VerticalScrollBarWidth * 2), dgvArtWork.MousePointScreen.Y + SystemInformation.HorizontalScrollBarHeight)

            frmPopUPMsg.SetData_Popupアートワーク(lstArtWorkSel.Item(dgvArtWork.MousePointHitTest.RowIndex).アートワーク, "", Nothing, Nothing)
            frmPopUP.呼出元コントロール = dgvArtWork
            frmPopUP.Show(pt)

        Else
            ' Hides the popup once the cursor leaves a previewable cell.
            FormContextMenuStrip_Popupアートワーク.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs before the grid handles a drop. A file dropped on an empty grid stops the grid's own
    ''' handling. Any drop that is neither a file nor HTML is taken as a row drag, and its source
    ''' row is stored for DragDropAfter and SetData_アートワーク画像.
    ''' </summary>
    Private Sub dgvArtWork_DragDropBefore(sender As Object, e As DragEventArgs) Handles dgvArtWork.DragDropBefore
        'ドロップされたものがファイルの時、実行する
        If dgvArtWork.DragDataFormats.Contains(DataFormats.FileDrop) = True AndAlso
                dgvArtWork.RowCount = 0 Then

            'リストビューが0件の場合は「いったん中断」
            dgvArtWork.イベント中断 = True '<<重要>> このメソッド内の処理を中断する場合にTrueを設定
        End If

        '画像ファイル ドロップ以外の時、実行する
        Select Case True
            Case dgvArtWork.DragDataFormats.Contains(DataFormats.FileDrop) = False AndAlso
                        dgvArtWork.DragDataFormats.Contains(DataFormats.Html) = False
                ' The dragged data is expected to be a DataGridViewRow; only its index is kept.
                intDrag元RowIndex = CType(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow).Index
        End Select
    End Sub

    ''' <summary>
    ''' Chooses what a drop does from the drop target and the dropped data, then hands off to
    ''' SetData_アートワーク画像.
    ''' </summary>
    Private Sub dgvArtWork_DragDropAfter(sender As Object, e As DragEventArgs) Handles dgvArtWork.DragDropAfter
        '初期設定
        '行設定（）
        Dim iDrag先RowIndex As Integer = dgvArtWork.Drop先RowIndex
        ' A drop below the last row gives -1; it is mapped to the last row unless the cursor is on
        ' the header. For example, with 5 rows the target becomes 4.
        If iDrag先RowIndex = -1 AndAlso
                dgvArtWork.IsColumnsHeader_MousePoint = False Then
            iDrag先RowIndex = dgvArtWork.RowCount - 1
        End If

        ' Select Case True takes the first true case. Two or more files are ignored, and so is a
        ' first file that does not exist. One existing file sets the target row's picture. A row
        ' drag onto another row passes "" so that only the numbering is rebuilt.
        Select Case True
            Case dgvArtWork.Drag元Files.Length > 1 '※ドロップされたファイル
            Case dgvArtWork.Drag元Files.Count > 0 AndAlso
                        IO.File.Exists(dgvArtWork.Drag元Files(0)) = False
            Case dgvArtWork.DragDataFormats.Contains(DataFormats.FileDrop) = True
                SetData_アートワーク画像(dgvArtWork.Drag元Files(0), iDrag先RowIndex)
            Case intDrag元RowIndex <> iDrag先RowIndex
                SetData_アートワーク画像("", iDrag先RowIndex)

        End Select
    End Sub

    ''' <summary>
    ''' アートワーク編集
    ''' </summary>
    ''' <param name="strアートワークファイルパス"></param>
    ''' <param name="iRow設定先"></param>
    Public Sub SetData_アートワーク画像(strアートワークファイルパス As String, iRow設定先 As Integer)
        dgvArtWork.SuspendLayout()

        '初期設定
        '行設定（）
        Dim iRow選択元 As Integer
        ' Despite its name, iRow選択元 holds the current cell's column index, or 0 when there is
        ' none. It is handed with the row to SetData_選択行の復元.
        If IsNothing(dgvArtWork.CurrentCell) = False Then
            iRow選択元 = dgvArtWork.CurrentCell.ColumnIndex
        Else
            iRow選択元 = 0
        End If

        Dim pic As TagLib.Picture
        With Me
            'ファイル選択権限判定
            If .bln機能解除フラグ_アートワーク保存機能 = True Then
                '曲再生中の場合、変更不可
                If IsNothing(MainForm.frmDockミュージックプレイヤー.Player(MainForm.frmDockミュージックプレイヤー.PIndex)?.Source) = False AndAlso
                        .lstArtWorkSel(iRow設定先).フォルダファイル名 = MainForm.frmDockミュージックプレイヤー.Player(MainForm.frmDockミュージックプレイヤー.PIndex).Source.OriginalString Then
                    ' Reached when the current player's source path equals the row's file path. A
                    ' notice is shown and the method returns with the file and lists unchanged.
                    Dim iayout_Index_Item2 = dgvArtWork.MousePointHitTest.RowIndex

                    ' Places the notice above the cursor by its own height plus one scroll-bar
                    ' height.
                    Dim p As New Point(dgvArtWork.MousePointScreen.X, dgvArtWork.MousePointScreen.Y - FormContextMenuStrip通知メッセージ.Height - SystemInformation.HorizontalScrollBarHeight)

                    ''メッセージ組み立て
                    Dim sb通知メッセージ As New StringBuilder
                    sb通知メッセージ.AppendLine("")
                    sb通知メッセージ.AppendLine("　曲が再生中のため、アートワークを登録できません。")
                    sb通知メッセージ.AppendLine("")

                    FormContextMenuStripContents通知メッセージ.SetControls_通知メッセージ(sb通知メッセージ.ToString, 275, 55, dgvArtWork.Font)
                    FormContextMenuStrip通知メッセージ.呼出元コントロール = dgvArtWork
                    FormContextMenuStrip通知メッセージ.Show(p)

                    Exit Sub
                End If

                ' The current cell is cleared before the list changes; the selection is set again
                ' later by SetData_選択行の復元.
                dgvArtWork.CurrentCell = Nothing

                Try
                    '要素生成
                    pic = Nothing

                    ' Because of operator precedence, this reads (path = "") = False, so the block
                    ' runs only for a non-empty path. A row drag leaves pic as Nothing.
                    If strアートワークファイルパス = "" = False Then  '<<取得編集>>
                        'アートワーク メタ情報　TagLib.Picture
                        Dim strFs As IO.FileStream = File.OpenRead(strアートワークファイルパス)
                        strFs.Dispose()

                        '要素生成
                        pic = New TagLib.Picture(strアートワークファイルパス)

                        'MIMEタイプ
                        Select Case IO.Path.GetExtension(strアートワークファイルパス).ToLower
                            ' The MIME type comes from the extension only. Anything other than gif,
                            ' tif/tiff or png is written as image/jpeg.
                            Case ".gif"
                                ' The MIME type comes from the extension alone, compared in lower
                                ' case.
                                pic.MimeType = "image/gif"
                            Case ".png"
                                pic.MimeType = "image/png"
                            Case ".tif", ".tiff"
                                pic.MimeType = "image/tiff"
                            Case Else
                                pic.MimeType = "image/jpeg"
                        End Select
                        'アートタイプの指定が取り出せない場合の処理 Try
                        Try
                            ' Enum.Parse turns the row's art type, given as a name such as
                            ' FrontCover or a number, into a PictureType. If it cannot be parsed,
                            ' the picture type falls back to Other.
                            pic.Type = CType(TagLib.PictureType.Parse(GetType(TagLib.PictureType), CType(.lstArtWorkSel(iRow設定先), MD_T_アートワーク).アートタイプ), TagLib.PictureType)

                        Catch ex As Exception
                            CM_Log.WriteFormat("[ WARN  ]", "取得処理：ドラッグ画像データ　※取得編集")
                            CM_Log.WriteFormat("[ WARN  ]", "アートタイプ存在なし＝0 のため：TagLib.PictureType.Other")
                            CM_Log.WriteFormat("[ WARN  ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                            pic.Type = TagLib.PictureType.Other
                        End Try

                    End If 'ドロップ元画像取得判定

                    '対象選択曲再取得
                    If lstArtWorkSel.GetHashCode <> dgvArtWork.DataSource.GetHashCode Then
                        lstArtWorkSel = dgvArtWork.DataSource
                    End If
                    '［アートID採番処理]に必要なファイルタグの再取得
                    FileTag = Nothing
                    ' The song file is reopened so that the stored picture indexes refer to the
                    ' pictures now on disk.
                    FileTag = TagLib.File.Create(lstArtWorkSel(iRow設定先).フォルダファイル名)

                    '新規採番対象のアートワークリスト作成
                    Dim lsOrder_AttachmentFrame = New List(Of TagLib.Id3v2.AttachmentFrame)
                    ' Pairs each list item with its list position and keeps those that belong to
                    ' the same song file as the target row. List order becomes the new picture
                    ' order.
                    Dim lst対象アートワーク = .lstArtWorkSel.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList().Where(Function(x) x.Item.フォルダファイル名 = .lstArtWorkSel(iRow設定先).フォルダファイル名).ToList()

                    '新規採番対象のアートワーク確認
                    For i As Integer = 0 To lst対象アートワーク.Count - 1
                        ' A row with index -1 gets a frame only when it is the target row and a
                        ' new picture was given. Any other row with -1 adds nothing and keeps -1.
                        If CType(lst対象アートワーク(i).Item, MD_T_アートワーク).アートINDEX = -1 Then
                            If lst対象アートワーク(i).Index = iRow設定先 AndAlso
                                    IsNothing(pic) = False Then
                                'アートIDの再採番
                                CType(lst対象アートワーク(i).Item, MD_T_アートワーク).アートID = GetData_アートID採番()
                                '新規アートワークの追加
                                Try
                                    Dim picAF = New TagLib.Id3v2.AttachmentFrame(pic) '<<重要>> フレームの編集時に必要のため
                                    lsOrder_AttachmentFrame.Add(picAF)

                                Catch ex As Exception
                                    CM_Log.WriteFormat("[ ERROR ]", "新規追加処理：アートワーク")
                                    CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                                    MsgBox(ex.ToString)
                                End Try
                                ' The index becomes the frame's position in the new list. If the
                                ' frame could not be built, this is the previous frame's position,
                                ' or -1 when there is none.
                                CType(lst対象アートワーク(i).Item, MD_T_アートワーク).アートINDEX = lsOrder_AttachmentFrame.Count - 1

                            End If
                        ElseIf lst対象アートワーク(i).Index = iRow設定先 AndAlso
                                CType(.lstArtWorkSel(iRow設定先), MD_T_アートワーク).アートINDEX = CType(lst対象アートワーク(i).Item, MD_T_アートワーク).アートINDEX AndAlso
                                IsNothing(pic) = False Then
                            'アートワーク更新処理（変更あり）
                            Try
                                ' Replaces the target row's existing picture with the new one at
                                ' this position in the order.
                                Dim picAF = New TagLib.Id3v2.AttachmentFrame(pic) '<<重要>> フレームの編集時に必要のため
                                lsOrder_AttachmentFrame.Add(picAF)

                            Catch ex As Exception
                                CM_Log.WriteFormat("[ ERROR ]", "更新処理（変更あり）：アートワーク")
                                CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                                MsgBox(ex.ToString)

                            End Try
                            CType(lst対象アートワーク(i).Item, MD_T_アートワーク).アートINDEX = lsOrder_AttachmentFrame.Count - 1

                        Else
                            'その他項目の新規採番設定
                            lsOrder_AttachmentFrame.Add(FileTag.Tag.Pictures(CType(lst対象アートワーク(i).Item, MD_T_アートワーク).アートINDEX))

                            CType(lst対象アートワーク(i).Item, MD_T_アートワーク).アートINDEX = lsOrder_AttachmentFrame.Count - 1

                        End If

                    Next  '新規採番対象のアートワーク確認

                    '新規アートワーク登録処理
                    'アートワーク更新処理
                    'ID3V2 タグ一覧
                    Dim id3v2_tag As TagLib.Id3v2.Tag = Nothing
                    ' Rewrite order: copy every tag field into a standalone ID3v2 tag, keep the
                    ' lyrics, strip all tags and save, close the file, reopen it, copy the fields
                    ' back, then set the lyrics and pictures and save. FileTag is closed before
                    ' the second handle opens the same path.
                    Dim strTag_Lyrics As String
                    Try
                        '　アートワーク更新処理
                        id3v2_tag = New TagLib.Id3v2.Tag
                        FileTag.Tag.CopyTo(id3v2_tag, True)

                        'その他のタグ情報を保持
                        strTag_Lyrics = FileTag.Tag.Lyrics

                        'ファイル 閉じる
                        FileTag.RemoveTags(TagLib.TagTypes.AllTags)
                        FileTag.Save()
                        FileTag.Dispose()

                        'ファイル 開く　保存
                        Dim file_taglib As TagLib.File = TagLib.File.Create(.lstArtWorkSel(iRow設定先).フォルダファイル名)

                        'Tag設定
                        id3v2_tag.CopyTo(file_taglib.Tag, True)
                        'ファイル保存
                        file_taglib.Tag.Lyrics = strTag_Lyrics
                        ' The whole picture set is replaced in loop order, so each row's new index
                        ' matches its position in the saved file.
                        file_taglib.Tag.Pictures = lsOrder_AttachmentFrame.ToArray()

                        file_taglib.Save()
                        file_taglib.Dispose()

                    Catch ex As Exception
                        ' The error is logged and shown, and the lists, the medley settings and the
                        ' database are left as they were, since the file was not saved.
                        If Err.Number = 57 Then
                            ' Both branches log the error and show it; this branch only leaves out
                            ' the context line.
                            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                            MsgBox(ex.ToString)
                        Else
                            CM_Log.WriteFormat("[ ERROR ]", "ファイル保存処理：アートワーク")
                            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                            MsgBox(ex.ToString)
                        End If
                        ' Leaves from inside the outer Try, so the Finally still resumes the grid
                        ' layout.
                        Exit Sub
                    End Try

                    Dim lstImage As Image = .lstArtWorkSel(iRow設定先).アートワーク

                    'アートワーク選曲リスト_アート番号整列_対象フォルダファイル
                    SetData_アートワーク選曲リスト_アート番号整列_対象フォルダファイル(iRow設定先)

                    ' After a drag from a row above the target, the selection is restored one row
                    ' up. For example, a drag from row 2 to row 5 restores row 4.
                    If .intDrag元RowIndex <> -1 AndAlso .intDrag元RowIndex < iRow設定先 Then
                        '移行する行のインデックス
                        SetData_選択行の復元(iRow設定先 - 1, iRow選択元)
                    Else
                        '入れ替え操作の場合
                        '操作した行の選択状態を保持 アートワーク一覧
                        SetData_選択行の復元(iRow設定先, iRow選択元)
                    End If
                    ' The grid is repainted after the selection is restored, and again after the
                    ' merge and medley update change the data.
                    dgvArtWork.Refresh()

                    'アートワーク全曲リスト マージ
                    Merge_アートワーク全曲リスト()
                    'メドレー設定 更新処理
                    UpDate_メドレー設定(False)
                    dgvArtWork.Refresh()

                Catch ex As Exception
                    ' Any other failure, including an unreadable image file, is logged and shown.
                    ' Nothing after the failing step runs.
                    CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                    MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
                Finally
                    ' Pairs with the SuspendLayout at the start of the method.
                    dgvArtWork.ResumeLayout()
                End Try
            End If
        End With
    End Sub

End Class
