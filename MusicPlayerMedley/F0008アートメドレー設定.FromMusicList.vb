' Fills the art-medley grid from the rows selected in the music list, gives each medley row a
' thumbnail of its embedded artwork, and builds the column settings panel for that grid.
' SetData_アートメドレーリスト_From_MusicList keeps any row being edited and narrows the music list to the
' selected rows. It asks T_アートメドレー for the matching medleys, calls SetData_アートワークサムネイル for each,
' and then binds them to dgvArtMedley. The list hash and the sorted selected indices are kept
' between calls so that an unchanged selection is skipped. Option Compare Text makes the string
' comparisons here, such as the active-list check and the path match, case-insensitive.
Option Compare Text

Imports System.Drawing.Imaging
Imports System.IO

Imports System.Runtime.Versioning
Imports System.Security.Policy
Imports System.Text
Imports Repository

Partial Public Class F0008アートメドレー設定
    Inherits UserControl.UC_Form




    ''' <summary>
    ''' Returns False only when both the list and the selected rows equal those of the previous
    ''' call. Every other path returns True, including when nothing is rebuilt because the all-songs
    ''' list is Nothing or no rows are selected; in those cases the grid keeps its current data.
    ''' </summary>
    Public Function SetData_アートメドレーリスト_From_MusicList(lstMusicList As SystemCommon.SortableBindingList(Of ET_ミュージックリスト), SelectedRows As DataGridViewSelectedRowCollection) As Boolean

        ' The colours are copied from the music list grid only when that list is active; otherwise
        ' the label, hint panel and grid keep their current colours.
        If MainForm.アクティブリスト = "ミュージックリスト" Then
            Me.lblアクティブリスト.Text = " 設定対象：" & MainForm.アクティブリスト
            Me.lblアクティブリスト.GradientBackColor1 = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor
            Me.lblアクティブリスト.GradientBackColor2 = MainForm.frmDockミュージックリスト.dgvMusicList.DefaultCellStyle.BackColor
            Me.pnl情報ヒント.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor
            Me.dgvArtMedley.DefaultCellStyle.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.DefaultCellStyle.BackColor
            Me.dgvArtMedley.AlternatingRowsDefaultCellStyle.BackColor = MainForm.frmDockミュージックリスト.dgvMusicList.AlternatingRowsDefaultCellStyle.BackColor
        End If

        Dim lstMedleySel As New SystemCommon.SortableBindingList(Of ET_アートメドレー設定)
        If IsNothing(lstArtMedleyAll) = False AndAlso SelectedRows.Count > 0 Then

            Dim lstSelectedRows As List(Of Integer)
            ' Only the first row flagged 編集中 in the previous selection is carried over, and it
            ' goes first. An edit in progress therefore survives even when its song is no longer
            ' among the selected rows.
            If lstArtMedleySel.Where(Function(w) w.編集中).Count > 0 Then
                lstMedleySel.Add(lstArtMedleySel.Where(Function(w) w.編集中).FirstOrDefault)
            End If

            lstSelectedRows = New List(Of Integer)
            For i As Integer = 0 To SelectedRows.Count - 1
                lstSelectedRows.Add(SelectedRows.Item(i).Index)
            Next

            ' Sorting makes the check below independent of click order. Rows selected as 5, 2, 7
            ' and later as 7, 2, 5 both become [2, 5, 7], so with the same list the second call
            ' returns False.
            lstSelectedRows = lstSelectedRows.OrderBy(Function(o) o).ToList
            If 前回HashCode_lstMusicList = lstMusicList.GetHashCode AndAlso lstSelectedRows.SequenceEqual(lstSelectedRows前回) Then
                Return False
            End If

            前回HashCode_lstMusicList = lstMusicList.GetHashCode
            ' A separate copy is stored, not the list object itself.
            lstSelectedRows前回 = SystemCommon.ObjectExtension.DeepClone(lstSelectedRows)

            ' Each selected grid row index is treated as a position in lstMusicList, and the
            ' filter keeps the list's order. Selecting rows 7 and 2 yields items 2 and then 7.
            ' Only the local parameter is replaced; the caller's list reference is not changed.
            Dim lstFilter = lstMusicList.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList.Where(Function(s, i) lstSelectedRows.Contains(s.Index)).ToList
            lstMusicList = New SystemCommon.SortableBindingList(Of ET_ミュージックリスト)(lstFilter.Select(Function(s) s.Item).ToList)
            Dim dt_アートメドレー全曲リスト As DataTable = SystemCommon.CM_Utility.Convert_IListToDataTable(lstArtMedleyAll, False)
            Dim dt_ミュージックリスト As DataTable = SystemCommon.CM_Utility.Convert_IListToDataTable(lstMusicList, False)

            ' The matching runs on DataTable copies of both lists.
            ' The row being edited, kept above, stands in for its stored copy.
            Dim 編集行 As ET_アートメドレー設定 = lstMedleySel.FirstOrDefault
            For Each medley In T_アートメドレー.Find_アートメドレー選曲リスト(dt_アートメドレー全曲リスト, dt_ミュージックリスト, Nothing)
                ' A medley with the same path and medley number as the edit row is skipped. The
                ' row then appears once, in its edited form at the top.
                If Not IsNothing(編集行) AndAlso medley.フォルダファイル名 = 編集行.フォルダファイル名 AndAlso medley.メドレー番号 = 編集行.メドレー番号 Then Continue For
                lstMedleySel.Add(medley)
            Next
            Merge_アートメドレー全曲リスト()

            ' If any step below throws, the error is logged and lstArtMedleySel and the grid's
            ' DataSource keep their previous values.
            Try
                For i As Integer = 0 To lstMedleySel.Count - 1
                    ' Thumbnails are made for every row, including the carried-over edit row,
                    ' before the list is bound.
                    SetData_アートワークサムネイル(lstMedleySel, i)
                Next
                lstArtMedleySel = lstMedleySel
                dgvArtMedley.DataSource = lstArtMedleySel
                dgvArtMedley.Refresh()
            Catch ex As Exception
                SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            End Try

        End If
        Return True
    End Function

    ''' <summary>
    ''' Replaces the アートワーク of row iRow with a thumbnail that is scaled to the grid's row height.
    ''' The thumbnail is read from the picture embedded in the row's file. Any failure leaves a 1×1
    ''' bitmap instead, so every row still has an image.
    ''' </summary>
    Public Sub SetData_アートワークサムネイル(lstMedleySelEdit As SystemCommon.SortableBindingList(Of ET_アートメドレー設定), iRow As Integer)
        Try
            ' フォルダファイル名 is used as the file path, and TagLib reads the embedded pictures from it.
            ' A file that is missing or cannot be read throws and falls to the Catch.
            Using fileTagLib As TagLib.File = TagLib.File.Create(lstMedleySelEdit(iRow).フォルダファイル名)


                bitmapアートワーク = Nothing
                ' The row must be an MD_T_アートメドレー at run time to supply アートINDEX. A row of another
                ' type, or an index outside the file's picture list, throws and ends in the
                ' placeholder.
                Using streamArtWork As New MemoryStream(fileTagLib.Tag.Pictures(CType(lstMedleySelEdit(iRow), MD_T_アートメドレー).アートINDEX).Data.Data)
                    bitmapアートワーク = Bitmap.FromStream(streamArtWork)
                    Try
                        intDgvCellHeight = Me.dgvArtMedley.RowTemplate.Height
                        ' The width is scaled by the same factor as the height, which keeps the
                        ' aspect ratio. For a 40-pixel row and 500×400 artwork the factor is 0.1,
                        ' giving a 50×40 thumbnail. These results are stored in form fields and
                        ' are overwritten on every call.
                        dblDgvCellWidth_縮小率 = intDgvCellHeight / bitmapアートワーク.Height
                        intDgvCellWidth = CInt(bitmapアートワーク.Width * dblDgvCellWidth_縮小率)

                        Dim bitmapサムネイル As New Bitmap(intDgvCellWidth, intDgvCellHeight)
                        Using g As Graphics = Graphics.FromImage(bitmapサムネイル)
                            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                            g.DrawImage(bitmapアートワーク, 0, 0, intDgvCellWidth, intDgvCellHeight)
                        End Using
                        ' The row keeps this thumbnail. The full-size bitmap disposed below is never stored.
                        lstMedleySelEdit(iRow).アートワーク = bitmapサムネイル
                    Finally
                        ' The full bitmap is disposed while its MemoryStream is still open. A GDI+
                        ' image loaded from a stream needs that stream for as long as the image is
                        ' used. The thumbnail is a separate bitmap and does not depend on the
                        ' stream.
                        bitmapアートワーク.Dispose()
                    End Try
                End Using

            End Using
        Catch ex As Exception
            ' The 1×1 bitmap keeps the art column bound to a real image when the file, the picture
            ' or the decoding fails.
            lstMedleySelEdit(iRow).アートワーク = New Bitmap(1, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the DgvSettingMusicMedley popup for dgvArtMedley. It adds a header row with a help
    ''' label and cancel and 設定 buttons, then configures a grid that lists each column's visibility,
    ''' order and width. Each call adds the Click, Sorted and DragDrop handlers again, so a second
    ''' call makes them fire twice.
    ''' </summary>
    Public Sub SetGrid_DgvSettingMusicMedley()
        Dim sb As New StringBuilder

        DgvSettingMusicMedley.呼出元コントロール = dgvArtMedley

        ' The header row is 100 pixels high. The label starts at y 6, and the 21-pixel buttons at
        ' y 70 end at y 91, inside that height.
        DgvSettingMusicMedley.CtrlRowTop1Height = 100

        Me.lblDgvSettingMusicMedley_CtrlRowTop1.Name = "lblDgvSettingMusicMedley_CtrlRowTop1"
        Me.lblDgvSettingMusicMedley_CtrlRowTop1.AutoSize = True
        ' The text stops where the buttons start (y 70): a taller font must not lay the label over them.
        Me.lblDgvSettingMusicMedley_CtrlRowTop1.MaximumSize = New Size(0, 64)
        Me.lblDgvSettingMusicMedley_CtrlRowTop1.Location = New Point(Me.lblDgvSettingMusicMedley_CtrlRowTop1.Margin.Left, 6)
        sb.Clear()
        sb.AppendLine("リスト列項目の表示・非表示と並び順の設定")
        sb.AppendLine("※ドラッグ＆ドロップで「列順」の変更ができます。")
        sb.AppendLine("　「列順元値」をヘッダクリックソートすることで")
        sb.AppendLine("　「列順」を変更前（画面表示前）に戻せます。")
        Me.lblDgvSettingMusicMedley_CtrlRowTop1.Text = sb.ToString
        TextRenderer.MeasureText(Me.lblDgvSettingMusicMedley_CtrlRowTop1.Text, Me.lblDgvSettingMusicMedley_CtrlRowTop1.Font)

        Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Name = "btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル"
        Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Text = "キャンセル"
        Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.TextAlign = ContentAlignment.MiddleCenter
        Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Size = New Size(100, 21)
        Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Location = New Size(6, 70)

        Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定.Name = "btnDgvSettingMusicMedley_CtrlRowTop1_設定"
        Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定.Text = "設定"
        Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定.TextAlign = ContentAlignment.MiddleCenter
        Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定.Size = New Size(100, 21)
        ' The 設定 button starts at x 106, which is the cancel button's 6-pixel left plus its
        ' 100-pixel width. The two buttons therefore touch with no gap.
        Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定.Location = New Size(Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Width + 6, 70)


        DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(Me.btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル)
        DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(Me.btnDgvSettingMusicMedley_CtrlRowTop1_設定)
        DgvSettingMusicMedley.PanelCtrlRowTop1.Controls.Add(Me.lblDgvSettingMusicMedley_CtrlRowTop1)

        AddHandler btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル.Click, AddressOf btnDgvSettingMusicMedley_CtrlRowTop1_キャンセル_Click

        AddHandler btnDgvSettingMusicMedley_CtrlRowTop1_設定.Click, AddressOf btnDgvSettingMusicMedley_CtrlRowTop1_設定_Click


        DgvSettingMusicMedley.DataGridView.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        DgvSettingMusicMedley.DataGridView.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        DgvSettingMusicMedley.DataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        DgvSettingMusicMedley.DataGridView.AllowUserToOrderColumns = False
        DgvSettingMusicMedley.DataGridView.AllowUserToOrderRows = True
        DgvSettingMusicMedley.DataGridView.AllowDropAnotherGrid = False
        DgvSettingMusicMedley.DataGridView.AllowUserToAddRows = False
        DgvSettingMusicMedley.DataGridView.AllowUserToResizeRows = False
        DgvSettingMusicMedley.DataGridView.RowHeadersVisible = False
        DgvSettingMusicMedley.DataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DgvSettingMusicMedley.DataGridView.MultiSelect = False
        DgvSettingMusicMedley.DataGridView.CellBorderStyle = DataGridViewCellBorderStyle.Single
        DgvSettingMusicMedley.DataGridView.GridColor = Color.Silver
        DgvSettingMusicMedley.DataGridView.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")


        ' Binding an empty list of ET_グリッド設定_表示非表示ソート順 creates the grid columns from that type's
        ' properties. The loop below adjusts those generated columns.
        DgvSettingMusicMedley.DataGridView.DataSource = New SystemCommon.SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)

        For i As Integer = 0 To DgvSettingMusicMedley.DataGridView.ColumnCount - 1
            If DgvSettingMusicMedley.DataGridView.Columns(i).Name = "列幅" Then
                Dim cn As New UserControl.UC_DataGridViewNumericUpDownColumn
                cn.Name = "列幅"
                cn.DataPropertyName = "列幅"
                cn.HeaderText = "列幅"
                cn.DecimalPlaces = 0
                cn.Minimum = 3
                cn.Maximum = 1000
                cn.Increment = 1
                ' The generated 列幅 column is removed and the numeric up-down column is inserted at
                ' the same index. Because of that, the later Select Case blocks in this pass apply
                ' to the new column. DataPropertyName keeps it bound to the same property, and
                ' input is limited to whole numbers from 3 to 1000.
                DgvSettingMusicMedley.DataGridView.Columns.RemoveAt(i)
                DgvSettingMusicMedley.DataGridView.Columns.Insert(i, cn)
            End If

            ' Only the visibility check and the width can be edited; order values come from row
            ' dragging and sorting.
            Select Case DgvSettingMusicMedley.DataGridView.Columns(i).Name
                Case "表示", "列幅"
                    DgvSettingMusicMedley.DataGridView.Columns(i).ReadOnly = False
                Case Else
                    DgvSettingMusicMedley.DataGridView.Columns(i).ReadOnly = True
            End Select

            Select Case DgvSettingMusicMedley.DataGridView.Columns(i).Name
                Case "列ID", "列順実値", "メンバ順"
                    DgvSettingMusicMedley.DataGridView.Columns(i).Visible = False
            End Select

            Select Case DgvSettingMusicMedley.DataGridView.Columns(i).Name
                Case "表示"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case "列名"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "列順", "列順実値", "列順元値", "列幅"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select


            ' 表示 is shown first, followed by 列ID through 列幅 in the order given here. メンバ順 is
            ' hidden and gets no display position.
            Select Case DgvSettingMusicMedley.DataGridView.Columns(i).Name
                Case "列ID"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DisplayIndex = 1
                Case "列名"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DisplayIndex = 2
                Case "列順"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DisplayIndex = 3
                Case "列順実値"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DisplayIndex = 4
                Case "列順元値"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DisplayIndex = 5
                Case "列幅"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DisplayIndex = 6
                Case "表示"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DisplayIndex = 0
            End Select
            Select Case DgvSettingMusicMedley.DataGridView.Columns(i).Name
                Case "表示"
                    DgvSettingMusicMedley.DataGridView.Columns(i).Width = 40
                Case "列順"
                    DgvSettingMusicMedley.DataGridView.Columns(i).Width = 40
                Case "列順実値", "列順元値"
                    DgvSettingMusicMedley.DataGridView.Columns(i).Width = 60
                Case "列幅"
                    DgvSettingMusicMedley.DataGridView.Columns(i).Width = 40
            End Select
            Select Case DgvSettingMusicMedley.DataGridView.Columns(i).Name
                Case "列ID", "列名"
                    DgvSettingMusicMedley.DataGridView.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End Select

            Select Case DgvSettingMusicMedley.DataGridView.Columns(i).Name
                Case "表示", "列順", "列幅"
                    DgvSettingMusicMedley.DataGridView.Columns(i).DefaultCellStyle.ForeColor = Color.Black
                Case Else
                    DgvSettingMusicMedley.DataGridView.Columns(i).DefaultCellStyle.ForeColor = Color.DimGray
            End Select

            Select Case DgvSettingMusicMedley.DataGridView.Columns(i).Name
                Case "表示"
                    DgvSettingMusicMedley.DataGridView.Columns(i).ToolTipText = "対象の列項目の「表示・非表示」を設定"
                Case "列名"
                    DgvSettingMusicMedley.DataGridView.Columns(i).ToolTipText = "対象の列項目名"
                Case "列順"
                    DgvSettingMusicMedley.DataGridView.Columns(i).ToolTipText = "対象の列項目の順序" & vbCrLf & "　行の「ドラッグ＆ドロップ」もしくは「各ヘッダのクリック並替え」で" & vbCrLf &
                                                                                            "　「列順」が自動更新されます。"
                Case "列順元値"
                    DgvSettingMusicMedley.DataGridView.Columns(i).ToolTipText = "対象の列項目の順序（変更前）" & vbCrLf & "　列順が変更された場合に、「列順元値」の行ヘッダをクリック並替えで" & vbCrLf &
                                                                                            "　元の「列順」に戻すことができます。"
            End Select
        Next

        ' The sort and drop handlers are attached after the columns are configured. They take
        ' effect when the user sorts a header or drags a row in the popup.
        AddHandler DgvSettingMusicMedley.DataGridView.Sorted, AddressOf DgvSettingMusicMedley_DataGridView_Sorted

        AddHandler DgvSettingMusicMedley.DataGridView.DragDrop, AddressOf DgvSettingMusicMedley_DataGridView_DragDrop


    End Sub
End Class
