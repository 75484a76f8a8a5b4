' Shows a music list in a docked grid, loads it from SQL Server, and lets the user edit selected
' rows through pop-up context menus. On Load, one database connection is opened and shared by
' three repositories, and then initialisation runs: menus first, then the grid, then the database
' data, then the column settings. Each menu is created once and bound to dgvMusicList, and its
' click or Enter handlers move rows or write an input value into the selected entities. After a
' tag edit, the grid source is deep-copied back into whichever cached list (all or selected) the
' grid is showing. Option Compare Text makes every = string comparison here, including the option
' lookups, case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports DataAccess
Imports Repository
Imports SystemCommon
Imports TagLib
Imports UserControl

Partial Public Class F0003ミュージックリスト
    Inherits UserControl.UC_Form

#Region " [ プロパティ ] "

    ''' <summary>
    ''' DataGridView の入力規則を [CellValidating] より前に発生させるためのテキストボックス
    ''' </summary>
    Private txtEdit As UC_TextBox
    ''' <summary>
    ''' Set by the constructor, which casts the docking content passed to it; supplies the option
    ''' list, the view menu item and the settings form.
    ''' </summary>
    Public Property MainForm As F0001ミュージックメイン
    ''' <summary>
    ''' One connection object that Load opens and then gives to all three repositories, so they work
    ''' over the same connection.
    ''' </summary>
    ReadOnly DA_SQLServer As New DA_SQLServer
    ReadOnly T_ミュージック As New RP_T_ミュージック
    ReadOnly T_ミュージックフォルダ As New RP_T_ミュージックフォルダ
    ReadOnly M_グリッド列設定 As New RP_M_グリッド列設定
    ''' <summary>ミュージックフォルダリスト上の選択行キーリスト</summary>
    ''' <remarks>グリッド行順位変更情報</remarks>
    Public Property グリッド選択行キー As New Dictionary(Of String, String)

    Public Property FileTag As TagLib.File = Nothing
    ''' <summary>
    ''' Recomputed on every visibility change from a marker file or a stored option.
    ''' </summary>
    Private bln機能解除フラグ_ファイルタグ保存機能 As Boolean = False

#End Region

#Region " パブリック変数定義 "
    Dim lblDgvSettingMusicList_CtrlRowTop1 As New UC_Label
    Dim btnDgvSettingMusicList_CtrlRowTop1_キャンセル As New UC_Button
    Dim btnDgvSettingMusicList_CtrlRowTop1_設定 As New UC_Button
    Dim lstDataGridViewSetColClone As New SortableBindingList(Of ET_グリッド設定_表示非表示ソート順)
#End Region

#Region " Private定数 "
#End Region

#Region " Protected メソッド(オーバーライド) "

#Region " [ コンストラクタ ] "
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(frm As WeifenLuo.WinFormsUI.Docking.IDockContent)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.MainForm = CType(frm, F0001ミュージックメイン)
        ' Title is also the item name that SetData_機能解除フラグ_ファイルタグ保存機能 matches when it looks up
        ' options.
        Me.Text = Title
    End Sub
#End Region

#Region " [ イベント - Form Events ] "

    Private Sub F0003ミュージックリスト_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        DA_SQLServer.パラメータ_接続文字列 = Nothing
        ' The connection is opened before Init_初期化処理 runs, because that step reads music data
        ' through the repositories.
        DA_SQLServer.DBConnectionOpen()

        T_ミュージック.DA_SQLServer = DA_SQLServer
        T_ミュージックフォルダ.DA_SQLServer = DA_SQLServer
        M_グリッド列設定.DA_SQLServer = DA_SQLServer

        Me.Init_初期化処理()

    End Sub

    Private Sub F0003ミュージックリスト_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged


        ' IsHidden comes from the docking base, so hiding or showing the pane keeps the main
        ' form's menu check mark in step.
        Select Case Me.IsHidden
            Case False
                Me.MainForm.tsmi表示_ミュージックリスト.Checked = True

            Case True
                Me.MainForm.tsmi表示_ミュージックリスト.Checked = False

        End Select

        ' Re-evaluated here so that a setting changed while the pane was hidden takes effect when
        ' it reappears.
        Me.SetData_機能解除フラグ_ファイルタグ保存機能()


    End Sub

#End Region

#Region " [ 初期化処理 ] "
    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    Private Sub Init_初期化処理()

        ' フォームコンテキストメニュー
        Me.Init_FormContextMenuStrip()

        ' Gridの設定
        Me.SetGrid_ミュージックリスト()

        ' データベースのデータをDataGridへ
        Me.SetData_ミュージックリスト_データベース()

        ' 列設定
        Me.SetGrid_DgvSettingMusicList()

        ' 列設定
        Me.SetData_DgvSettingMusicList()

    End Sub

#End Region

#Region " プロパティ(オーバーライド) "

    Private Sub SetData_機能解除フラグ_ファイルタグ保存機能()

        ' Matches entries whose item name equals Title and whose key is the file tag option;
        ' FirstOrDefault yields Nothing when there is no such entry.
        Dim lstファイルタグ登録機能 = Me.MainForm.lstオプション.Where(Function(w) w.項目名 = Title And w.キー = "ファイルタグ登録機能").ToList
        Dim strファイルタグ登録機能 = lstファイルタグ登録機能.Select(Function(s) s.値).FirstOrDefault

        ' The flag turns on if a file named FileTagSave exists in the current directory, or if the
        ' stored value equals the caption of the settings radio button; a missing value compares
        ' as an empty string.
        If System.IO.File.Exists(Environment.CurrentDirectory & "\" & "FileTagSave") OrElse strファイルタグ登録機能 = Me.MainForm.frm設定.rdoファイルタグの登録機能_使用する.Text Then
            Me.bln機能解除フラグ_ファイルタグ保存機能 = True
        Else
            Me.bln機能解除フラグ_ファイルタグ保存機能 = False
        End If


    End Sub

#End Region

#Region " メソッド(オーバーライド) "


#End Region

#Region " フォームコンテキストメニュー "

    ''' <summary>
    ''' The three menus are independent, but each must exist before its contents are shown.
    ''' </summary>
    Public Sub Init_FormContextMenuStrip()

        Me.Init_FormContextMenuStrip_行移動設定()
        Me.Init_FormContextMenuStrip_ファイルタグ設定()
        Me.Init_FormContextMenuStrip_再生数設定()

    End Sub

#Region " 行移動設定 "

    Public Sub Init_FormContextMenuStrip_行移動設定()
        ' The guard means the menu and its handlers are created only once, so repeated calls do
        ' not attach duplicate handlers.
        If IsNothing(Me.FormContextMenuStrip行移動設定) Then
            FormContextMenuStrip行移動設定 = Nothing
            Me.FormContextMenuStrip行移動設定 = New UserControl.UC_FormContextMenuStrip
            Me.FormContextMenuStrip行移動設定.呼出元コントロール = Me.dgvMusicList

            Me.FormContextMenuStripContents行移動設定 = Nothing
            Me.FormContextMenuStripContents行移動設定 = New UC_FormContextMenuStripContents(Me.FormContextMenuStrip行移動設定)
            ' Uses the row count at creation time; since the menu is never rebuilt, later changes
            ' in row count are not passed to it.
            Me.FormContextMenuStripContents行移動設定.AddControls_行移動設定(Me.dgvMusicList.Rows.Count, Me.dgvMusicList.Rows.Count)
            AddHandler Me.FormContextMenuStrip行移動設定.ControlsClick, AddressOf Me.ControlsClick_行移動設定
            AddHandler Me.FormContextMenuStrip行移動設定.ControlsKeyDown, AddressOf Me.ControlsKeyDown_行移動設定
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the control's Name; clicks on any other control in the menu are ignored.
    ''' </summary>
    Public Sub ControlsClick_行移動設定(Ctrl As Control, sender As Object, e As EventArgs)
        Select Case Ctrl.Name
            Case Me.FormContextMenuStripContents行移動設定.btn行移動設定.Name
                Me.FormContextMenuStrip行移動設定_行移動()
        End Select
    End Sub

    Public Sub ControlsKeyDown_行移動設定(Ctrl As Control, sender As Object, e As KeyEventArgs)
        Select Case Ctrl.Name
            Case Me.FormContextMenuStripContents行移動設定.txt行移動設定.Name
                Select Case e.KeyCode
                    Case Keys.Enter, Keys.Return
                        Me.FormContextMenuStrip行移動設定_行移動()
                    Case Else

                End Select
            Case Else
        End Select
    End Sub

    Public Sub FormContextMenuStrip行移動設定_行移動()
        ' The entered row number is converted to Integer and passed with False; the menu closes
        ' after the move.
        Me.選択行移動(CType(Me.FormContextMenuStripContents行移動設定.txt行移動設定.Value, Integer), False)
        Me.FormContextMenuStrip行移動設定.Visible = False
    End Sub

#End Region

#Region " ファイルタグ設定 "

    Public Sub Init_FormContextMenuStrip_ファイルタグ設定()
        If IsNothing(Me.FormContextMenuStripファイルタグ設定) Then
            FormContextMenuStripファイルタグ設定 = Nothing
            Me.FormContextMenuStripファイルタグ設定 = New UserControl.UC_FormContextMenuStrip
            Me.FormContextMenuStripファイルタグ設定.呼出元コントロール = Me.dgvMusicList

            Me.FormContextMenuStripContentsファイルタグ設定 = Nothing
            Me.FormContextMenuStripContentsファイルタグ設定 = New UC_FormContextMenuStripContents(Me.FormContextMenuStripファイルタグ設定)
            Me.FormContextMenuStripContentsファイルタグ設定.AddControls_ファイルタグ設定(Me.dgvMusicList.Font)
            AddHandler Me.FormContextMenuStripファイルタグ設定.ControlsClick, AddressOf Me.ControlsClick_ファイルタグ設定
            AddHandler Me.FormContextMenuStripファイルタグ設定.ControlsKeyDown, AddressOf Me.ControlsKeyDown_ファイルタグ設定
        End If
    End Sub

    Public Sub ControlsClick_ファイルタグ設定(Ctrl As Control, sender As Object, e As EventArgs)
        Select Case Ctrl.Name

            Case Me.FormContextMenuStripContentsファイルタグ設定.btnファイルタグ設定_設定.Name
                Me.SetData_ファイルタグ設定_入力値()
        End Select
    End Sub

    Public Sub ControlsKeyDown_ファイルタグ設定(Ctrl As Control, sender As Object, e As KeyEventArgs)
        Select Case Ctrl.Name
            ' Enter in either the free text box or the combo text box applies the value, the same
            ' as clicking the button.
            Case Me.FormContextMenuStripContentsファイルタグ設定.txtcmbファイルタグ設定.Name,
                 Me.FormContextMenuStripContentsファイルタグ設定.txtファイルタグ設定.Name
                Select Case e.KeyCode
                    Case Keys.Enter, Keys.Return
                        Me.SetData_ファイルタグ設定_入力値()
                    Case Else

                End Select
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Finds which cached list the grid mirrors, writes the input value into every selected row's
    ''' entity, then stores a deep copy of the edited source back into that list.
    ''' </summary>
    Public Sub SetData_ファイルタグ設定_入力値()

        Dim lstdgvMusicListSource As SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト) = CType(dgvMusicList.DataSource, SystemCommon.SortableBindingList(Of Repository.ET_ミュージックリスト))

        Dim strグリッド行数 As String = ""
        Dim blnFalg As Boolean = True

        Select Case blnFalg
            ' The first Case whose expression equals True wins. For example, with 120 grid rows
            ' and lstMusicListAll holding 120 items, the All branch is chosen; if both lists have
            ' the same count, All still wins because it is tested first.
            Case (Me.dgvMusicList.GetHashCode = Me.lstMusicListAll.GetHashCode OrElse Me.dgvMusicList.RowCount = Me.lstMusicListAll.Count) = blnFalg
                ' The hash code is kept as a string and compared as a string when the result is
                ' written back.
                strグリッド行数 = Me.lstMusicListAll.GetHashCode
            Case (Me.dgvMusicList.GetHashCode = Me.lstMusicListSel.GetHashCode OrElse Me.dgvMusicList.RowCount = Me.lstMusicListSel.Count) = blnFalg
                strグリッド行数 = Me.lstMusicListSel.GetHashCode
            ' When neither list matches, the error is logged and shown in a message box, but
            ' execution continues to the edit below.
            Case Else
                Try
                    Dim sbErr As New StringBuilder
                    sbErr.AppendLine("[SetData_ファイルタグ設定_入力値] - dgvMusicList.GetHashCode 取得エラー　")
                    sbErr.AppendLine("　dgvMusicList.GetHashCode　  → 値：" & Me.dgvMusicList.GetHashCode)
                    sbErr.AppendLine("　lstMusicListAll.GetHashCode → 値：" & Me.lstMusicListAll.GetHashCode)
                    sbErr.AppendLine("　lstMusicListEdt.GetHashCode → 値：" & Me.lstMusicListSel.GetHashCode)
                    Throw New Exception(sbErr.ToString)
                Catch ex As Exception
                    CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                    MsgBox(ex.Message, 16 + 0, "エラー")
                End Try


        End Select


        If Not IsNothing(lstdgvMusicListSource) Then
            If Me.dgvMusicList.SelectedRows.Count > 0 Then

                Dim lstSelectIndex As New List(Of Integer)
                For i As Integer = 0 To Me.dgvMusicList.SelectedRows.Count - 1
                    lstSelectIndex.Add(Me.dgvMusicList.SelectedRows.Item(i).Index)
                Next
                ' The selected indexes are sorted because SelectedRows comes back in selection
                ' order, not row order.
                lstSelectIndex = lstSelectIndex.OrderBy(Function(o) o).ToList
                ' Takes the tag item name from between the first "[" and the following "]" in the
                ' label, for example "Set [Title]" gives "Title"; the label must contain "[".
                Dim ファイル項目 As String = Me.FormContextMenuStripContentsファイルタグ設定.lblファイルタグ設定.Text.Split("["c)(1).Split("]"c)(0).Trim
                Dim 入力値 As String = ""

                ' The checkbox selects whether the value comes from the combo box or the plain
                ' text box.
                Select Case Me.FormContextMenuStripContentsファイルタグ設定.chkファイルタグ設定_入力選択.Checked
                    Case False
                        入力値 = Me.FormContextMenuStripContentsファイルタグ設定.txtファイルタグ設定.Text
                    Case True
                        入力値 = Me.FormContextMenuStripContentsファイルタグ設定.txtcmbファイルタグ設定.Text
                End Select

                ' Pairs each source item with its position and keeps those whose position is a
                ' selected grid row index, which relies on grid row order matching source order.
                Dim lstSelect = lstdgvMusicListSource.Select(Function(item, index) New With {.Item = item, .Index = index}).ToList.Where(Function(x, r) lstSelectIndex.Contains(r)).ToList

                ' Each selected entity applies the value to the named tag item itself.
                lstSelect.Select(Function(s) s.Item).ToList.ForEach(Sub(s) s.SET_ファイルタグ設定_入力値(ファイル項目, 入力値))

                ' Redraw so that the edited values appear in the grid.
                Me.dgvMusicList.Refresh()

                Select Case True
                    ' Uses the same test as above, so the deep copy goes back to the list the grid
                    ' was showing; the copy keeps later grid edits from changing the cache.
                    Case (strグリッド行数 = Me.lstMusicListAll.GetHashCode.ToString OrElse Me.dgvMusicList.RowCount = Me.lstMusicListAll.Count)
                        Me.lstMusicListAll = CM_Utility.DeepCopy_Entity(lstdgvMusicListSource)
                    Case (strグリッド行数 = Me.lstMusicListSel.GetHashCode.ToString OrElse Me.dgvMusicList.RowCount = Me.lstMusicListSel.Count)
                        Me.lstMusicListSel = CM_Utility.DeepCopy_Entity(lstdgvMusicListSource)
                    Case Else
                        Try
                            Dim sbErr As New StringBuilder
                            sbErr.AppendLine("[SetData_ファイルタグ設定_入力値] - dgvMusicList.GetHashCode 取得エラー　")
                            sbErr.AppendLine("　dgvMusicList.GetHashCode　  → 値：" & Me.dgvMusicList.GetHashCode)
                            sbErr.AppendLine("　lstMusicListAll.GetHashCode → 値：" & Me.lstMusicListAll.GetHashCode)
                            sbErr.AppendLine("　lstMusicListEdt.GetHashCode → 値：" & Me.lstMusicListSel.GetHashCode)
                            Throw New Exception(sbErr.ToString)
                        Catch ex As Exception
                            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                            MsgBox(ex.Message, 16 + 0, "エラー")
                        End Try
                End Select

                ' The menu closes only when rows were selected and the grid had a source;
                ' otherwise it stays open.
                Me.FormContextMenuStripファイルタグ設定.Visible = False

            End If
        End If

    End Sub

#End Region

#Region " 再生数設定 "

    ''' <summary>
    ''' Follows the same create-once pattern as the other two menus.
    ''' </summary>
    Public Sub Init_FormContextMenuStrip_再生数設定()

        If IsNothing(Me.FormContextMenuStrip再生数設定) Then
            FormContextMenuStrip再生数設定 = Nothing
            Me.FormContextMenuStrip再生数設定 = New UserControl.UC_FormContextMenuStrip
            Me.FormContextMenuStrip再生数設定.呼出元コントロール = Me.dgvMusicList

            Me.FormContextMenuStripContents再生数設定 = Nothing
            Me.FormContextMenuStripContents再生数設定 = New UC_FormContextMenuStripContents(Me.FormContextMenuStrip再生数設定)
            ' The numeric input is limited to the range 0 to 99999.
            Me.FormContextMenuStripContents再生数設定.AddControls_数値設定(Me.dgvMusicList.Font, 0, 99999)
            AddHandler Me.FormContextMenuStrip再生数設定.ControlsClick, AddressOf Me.ControlsClick_再生数設定
            AddHandler Me.FormContextMenuStrip再生数設定.ControlsKeyDown, AddressOf Me.ControlsKeyDown_再生数設定
        End If

    End Sub


#End Region

#End Region

#End Region

End Class
