' Sets up the artwork grid and the default art-type combo, loads artwork rows from the database,
' saves them back in one transaction, and exports them as tab-separated text.
' SetData_アートワークリスト_データベース fills lstArtWorkAll and lstArtWorkSel and binds the grid to
' lstArtWorkSel, but UpDate_メドレー設定 and Export_アートワーク both read lstArtWorkAll.
' bln機能解除フラグ_アートワーク保存機能 decides whether the grid allows dragging, reordering and art-type editing.
' Option Compare Text makes the column-name comparisons below case-insensitive.
Option Compare Text

Imports UserControl
Imports Repository

Imports SystemCommon
Imports System.Text
Imports System.IO



Partial Public Class F0007アートワーク
    Inherits UserControl.UC_Form

#Region "定数定義"
#End Region

#Region "変数定義"

#End Region

#Region "セットコントロール"

    ''' <summary>
    ''' Applies fixed grid settings first, then walks every column and configures it by its Name, so
    ''' a column whose name matches none of the cases keeps its default settings.
    ''' </summary>
    Sub SetGrid_アートワークリスト()
        Me.dgvArtWork.DefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)
        Me.dgvArtWork.ColumnHeadersDefaultCellStyle.Font = New Font("Yu Gothic UI", 8.25)

        Me.dgvArtWork.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]

        ' With the flag off the grid only displays data: rows and columns cannot be reordered and
        ' nothing can be dropped onto it.
        If Me.bln機能解除フラグ_アートワーク保存機能 = False Then
            Me.dgvArtWork.AllowDrop = False
            Me.dgvArtWork.AllowUserToOrderColumns = False
            Me.dgvArtWork.AllowUserToOrderRows = False
            Me.dgvArtWork.AllowDropAnotherGrid = False                               ' 他のグリッドから行データをドロップ可か
            Me.dgvArtWork.AllowDragRowsDragDropImageColomn = False                   ' 行ドラッグでイメージ列データをドラッグ可か

        Else
            Me.dgvArtWork.AllowDrop = True
            Me.dgvArtWork.AllowUserToOrderColumns = True
            Me.dgvArtWork.AllowUserToOrderRows = True
            Me.dgvArtWork.AllowDropAnotherGrid = False                              ' 他のグリッドから行データをドロップ可か
            Me.dgvArtWork.AllowDragRowsDragDropImageColomn = True                   ' 行ドラッグでイメージ列データをドラッグ可か

        End If

        ' The drop mode is set in both states, although dropping from another grid is disabled in
        ' both branches above.
        Me.dgvArtWork.AllowDropAnotherGrid_DropedMyRowMode = UC_DataGridView.DropAnotherGrid_DropedMyRowMode.TextCopy


        Me.dgvArtWork.AllowUserToAddRows = False
        Me.dgvArtWork.AllowUserToResizeRows = False
        Me.dgvArtWork.RowHeadersVisible = False
        Me.dgvArtWork.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgvArtWork.CellBorderStyle = DataGridViewCellBorderStyle.None

        Me.dgvArtWork.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F3F3F3")   ' １行ごとに背景色を設定

        ' 高さを設定
        Me.dgvArtWork.RowTemplate.Height = 50

        For i = 0 To Me.dgvArtWork.ColumnCount - 1

            Select Case Me.dgvArtWork.Columns(i).Name

                Case "アートID"
                    dgvArtWork.Columns(i).HeaderText = "ID"
                Case "アート番号"
                    dgvArtWork.Columns(i).HeaderText = "No"
                Case "アートINDEX"
                    dgvArtWork.Columns(i).HeaderText = "Index"
                Case "アートタイプ"
                    dgvArtWork.Columns(i).HeaderText = "TYPE"
                Case "ドラッグアンドドロップ"
                    dgvArtWork.Columns(i).HeaderText = ""

            End Select
            ' Every column except the art type becomes read-only here; the art type's final edit
            ' state is set by the flag check at the end of the loop.
            If Me.dgvArtWork.Columns(i).Name <> "アートタイプ" Then
                dgvArtWork.Columns(i).ReadOnly = True
            End If

            If Me.dgvArtWork.Columns(i).Name = "アートID" Then
                dgvArtWork.Columns(i).Visible = False
            End If

            Select Case Me.dgvArtWork.Columns(i).Name

                Case "アート番号"

                    dgvArtWork.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                Case F0007アートワーク.Title

                    dgvArtWork.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            End Select

            Select Case Me.dgvArtWork.Columns(i).Name

                Case "ファイル名", "フォルダパス"

                    dgvArtWork.Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]

            End Select

            ' The cast requires the column to be a DataGridViewComboBoxColumn. DataSource is
            ' cleared first because WinForms does not allow Items to be modified while a
            ' DataSource is bound.
            If Me.dgvArtWork.Columns(i).Name = "アートタイプ" Then
                CType(Me.dgvArtWork.Columns(i), DataGridViewComboBoxColumn).DataSource = Nothing
                CType(Me.dgvArtWork.Columns(i), DataGridViewComboBoxColumn).Items.Clear()
                CType(Me.dgvArtWork.Columns(i), DataGridViewComboBoxColumn).FlatStyle = FlatStyle.Flat
                CType(Me.dgvArtWork.Columns(i), DataGridViewComboBoxColumn).DisplayMember = "Value"
                CType(Me.dgvArtWork.Columns(i), DataGridViewComboBoxColumn).ValueMember = "Key"

                ' The Integer keys are converted to strings implicitly, so key 3 is stored as "3"
                ' and displayed as "3：FrontCover". Through ValueMember a cell's value must match
                ' one of these keys; 21 to 254 are absent, and a grid combo cell holding a value
                ' that is not in the list raises the DataError event.
                Dim dic As New Dictionary(Of String, String)
                dic.Add(0, 0 & "：Other")
                dic.Add(1, 1 & "：FileIcon")
                dic.Add(2, 2 & "：OtherFileIcon")
                dic.Add(3, 3 & "：FrontCover")
                dic.Add(4, 4 & "：BackCover")
                dic.Add(5, 5 & "：LeafletPage")
                dic.Add(6, 6 & "：Media")
                dic.Add(7, 7 & "：LeadArtist")
                dic.Add(8, 8 & "：Artist")
                dic.Add(9, 9 & "：Conductor")
                dic.Add(10, 10 & "：Band")
                dic.Add(11, 11 & "：Composer")
                dic.Add(12, 12 & "：Lyricist")
                dic.Add(13, 13 & "：RecordingLocation")
                dic.Add(14, 14 & "：DuringRecording")
                dic.Add(15, 15 & "：DuringPerformance")
                dic.Add(16, 16 & "：MovieScreenCapture")
                dic.Add(17, 17 & "：ColoredFish")
                dic.Add(18, 18 & "：Illustration")
                dic.Add(19, 19 & "：BandLogo")
                dic.Add(20, 20 & "：PublisherLogo")
                dic.Add(255, 255 & "：NotAPicture")

                CType(Me.dgvArtWork.Columns(i), DataGridViewComboBoxColumn).DataSource = dic.ToList()
            End If

            ' Sorting is turned off for every column, so row order comes only from the bound list
            ' or from row dragging.
            Me.dgvArtWork.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable

            ' The flag hides or shows the drag-handle and add columns. For the art type it
            ' overrides the earlier default: locked when the flag is off, editable when it is on.
            If Me.bln機能解除フラグ_アートワーク保存機能 = False Then
                Select Case Me.dgvArtWork.Columns(i).Name
                    Case "ドラッグアンドドロップ", "アート追加"

                        Me.dgvArtWork.Columns(i).Visible = False

                    Case "アートタイプ"
                        dgvArtWork.Columns(i).ReadOnly = True

                End Select

            Else
                Select Case Me.dgvArtWork.Columns(i).Name
                    Case "ドラッグアンドドロップ", "アート追加"

                        Me.dgvArtWork.Columns(i).Visible = True

                    Case "アートタイプ"
                        dgvArtWork.Columns(i).ReadOnly = False

                End Select

            End If

        Next
    End Sub

    ''' <summary>
    ''' Fills the toolbar combo with the same key/value pairs as the grid's art-type column, so it
    ''' offers the same codes.
    ''' </summary>
    Sub SetCombo_tscmbデフォルト値設定_追加ボタン押下時_アートタイプ()

        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.ComboBox.DataSource = Nothing
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.ComboBox.Items.Clear()
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.ComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.ComboBox.DisplayMember = "Value"
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.ComboBox.ValueMember = "Key"

        Dim dic As New Dictionary(Of String, String)
        dic.Add(0, 0 & "：Other")
        dic.Add(1, 1 & "：FileIcon")
        dic.Add(2, 2 & "：OtherFileIcon")
        dic.Add(3, 3 & "：FrontCover")
        dic.Add(4, 4 & "：BackCover")
        dic.Add(5, 5 & "：LeafletPage")
        dic.Add(6, 6 & "：Media")
        dic.Add(7, 7 & "：LeadArtist")
        dic.Add(8, 8 & "：Artist")
        dic.Add(9, 9 & "：Conductor")
        dic.Add(10, 10 & "：Band")
        dic.Add(11, 11 & "：Composer")
        dic.Add(12, 12 & "：Lyricist")
        dic.Add(13, 13 & "：RecordingLocation")
        dic.Add(14, 14 & "：DuringRecording")
        dic.Add(15, 15 & "：DuringPerformance")
        dic.Add(16, 16 & "：MovieScreenCapture")
        dic.Add(17, 17 & "：ColoredFish")
        dic.Add(18, 18 & "：Illustration")
        dic.Add(19, 19 & "：BandLogo")
        dic.Add(20, 20 & "：PublisherLogo")
        dic.Add(255, 255 & "：NotAPicture")

        ' The hosted ComboBox is given the form's BindingContext before DataSource is set, so the
        ' binding to the list can take effect.
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.ComboBox.BindingContext = Me.BindingContext
        Me.tscmbデフォルト値設定_追加ボタン押下時_アートタイプ.ComboBox.DataSource = dic.ToList()

    End Sub

#End Region

#Region "セットデータ"

    ''' <summary>
    ''' lstArtWorkAll is filled from the T_アートワーク.Find result through
    ''' CM_Utility.DeepCopy_EntityToEntity. lstArtWorkSel is then filled from lstArtWorkAll in the
    ''' same way, and only lstArtWorkSel is bound to the grid.
    ''' </summary>
    Sub SetData_アートワークリスト_データベース()

        Dim ets_アートワーク_todb = Me.T_アートワーク.Find()
        Me.lstArtWorkAll = New SortableBindingList(Of ET_アートワーク)
        SystemCommon.CM_Utility.DeepCopy_EntityToEntity(ets_アートワーク_todb, Me.lstArtWorkAll)
        Me.lstArtWorkSel = New SortableBindingList(Of ET_アートワーク)
        SystemCommon.CM_Utility.DeepCopy_EntityToEntity(Me.lstArtWorkAll, Me.lstArtWorkSel)

        Me.dgvArtWork.DataSource = Me.lstArtWorkSel

        'アートタイプ取得

        Me.lstFileTagArtWorksAll = Me.T_FileTagArtWorks.Find()

        'グリッド列設定
        Dim dic As Dictionary(Of String, String) = New Dictionary(Of String, String)
        dic.Add("グリッド名", Me.dgvArtWork.Name)
        ' Saved column settings for this grid are applied by name after the DataSource is set,
        ' once the bound columns exist.
        Me.M_グリッド列設定.SetData_グリッド設定(Me.dgvArtWork, dic)

    End Sub

#End Region

#Region "アップデート"

    ''' <summary>
    ''' Returns True only after commit. On any exception it logs the error, shows it, rolls back and
    ''' returns False.
    ''' </summary>
    Function UpDate_メドレー設定(Optional blnUpdateグリッド列設定 As Boolean = True) As Boolean
        ' The transaction is started outside the Try, so an exception from BeginTransaction is not
        ' caught here.
        Dim trn As System.Data.IDbTransaction = Me.DA_SQLServer.BeginTransaction

        Try

            ' An empty list still deletes the old rows, so the table is left empty.
            If lstArtWorkAll IsNot Nothing Then
                Dim lstT_アートワーク As New List(Of MD_T_アートワーク)
                ' Rows whose アートID is -1 are left out. For example, with IDs 1, 2 and -1 only two
                ' rows are inserted, and the -1 row is not in the table afterwards because the
                ' delete below clears every row.
                CM_Utility.DeepCopy_EntityToEntity(Me.lstArtWorkAll.Where(Function(w) w.アートID <> -1).ToList(), lstT_アートワーク)

                ' The whole table is deleted and bulk-inserted again inside one transaction, so a
                ' failed insert rolls back to the previous contents. A failed delete (-1) goes to
                ' the catch below, before the insert.
                If Me.T_アートワーク.Delete(trn) = -1 Then Throw New Exception("T_アートワークの削除に失敗しました。")
                ' The bulk copy refuses an empty list, so nothing is inserted when no row is left.
                If lstT_アートワーク.Count > 0 Then
                    Me.T_アートワーク.Insert_BulkCopy(lstT_アートワーク, trn)
                End If

            End If

            ' The column layout is saved in the same transaction, so a failure there also undoes
            ' the artwork rewrite.
            If blnUpdateグリッド列設定 = True Then
                Me.M_グリッド列設定.UpDate_グリッド列設定(Me.dgvArtWork, trn)
            End If

            trn.Commit()

            Return True

        Catch ex As Exception
            SystemCommon.CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            ' The rollback runs only after the modal message box is dismissed, so the transaction
            ' stays open while the message is shown.
            trn.Rollback()
            Return False
        End Try


    End Function

    ''' <summary>
    ''' アートワーク_Export
    ''' </summary>
    Public Function Export_アートワーク(ByVal 出力フォルダ名 As String, ByVal 出力ファイル名 As String) As Boolean

        ' Builds the whole text in memory as a header line plus one tab-joined line per
        ' lstArtWorkAll entry, then writes it in one step.
        Try

            Dim sbOutput As New StringBuilder
            Dim lstExportHeader As New List(Of String)


            lstExportHeader.Add("ファイル名")
            lstExportHeader.Add("フォルダパス")
            lstExportHeader.Add("アートID")
            lstExportHeader.Add("アート番号")
            lstExportHeader.Add("アートINDEX")
            lstExportHeader.Add("アートタイプ")

            sbOutput.AppendLine(String.Join(vbTab, lstExportHeader.ToArray()))

            ' If lstArtWorkAll is Nothing, Count throws, the catch handles it and the method
            ' returns False without writing a file.
            For i = 0 To Me.lstArtWorkAll.Count - 1

                lstExportHeader = Nothing
                lstExportHeader = New List(Of String)

                lstExportHeader.Add(Me.lstArtWorkAll(i).ファイル名)
                lstExportHeader.Add(Me.lstArtWorkAll(i).フォルダパス)
                lstExportHeader.Add(Me.lstArtWorkAll(i).アートID)
                lstExportHeader.Add(Me.lstArtWorkAll(i).アート番号)
                lstExportHeader.Add(Me.lstArtWorkAll(i).アートINDEX)
                lstExportHeader.Add(Me.lstArtWorkAll(i).アートタイプ)

                sbOutput.AppendLine(String.Join(vbTab, lstExportHeader.ToArray()))

            Next

            ' Creates the folder first, so a missing output folder is created rather than causing
            ' an error.
            If Not Directory.Exists(出力フォルダ名) Then
                Directory.CreateDirectory(出力フォルダ名)
            End If

            ' The folder and file name are joined with no separator, so the folder must end with
            ' one; for example "out" & "a.tsv" gives "outa.tsv". False overwrites an existing
            ' file, and Encoding.UTF8 writes a byte-order mark.
            Using sw As New StreamWriter(出力フォルダ名 & 出力ファイル名, False, Encoding.UTF8)
                ' WriteLine adds a newline after the last AppendLine newline, so the file ends
                ' with an empty line.
                sw.WriteLine(sbOutput.ToString)
            End Using

            Return True

        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            Return False

        End Try

    End Function


#End Region

End Class
