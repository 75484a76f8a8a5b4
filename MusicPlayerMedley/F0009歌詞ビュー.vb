' Shows a track's lyrics read from its tag through TagLib and, when saving is switched on, lets
' them be edited and written back. Each visibility change recomputes the save flag, then applies
' the edit state, then reloads the text, in that order. The checkbox picks the source: the tag
' already held by the main form's player, or a file opened fresh from the row selected in the
' music list grid. The list path kept from that row is also the file the save button writes to.
' Option Compare Text makes every string = here ignore case.
Option Compare Text
Imports DataAccess
Imports Repository
Imports SystemCommon
Imports UserControl
Imports System.Text
Imports System.Runtime.InteropServices
Public Class F0009歌詞ビュー
    Inherits UC_Form

    ''' <summary>
    ''' Each form instance has its own connection object. The constructor opens it and hands the
    ''' same instance to all three repositories, so they share that connection.
    ''' </summary>
    Private DA_SQLServer As New DA_SQLServer
    Private T_アートワーク As New RP_T_アートワーク
    Private T_FileTagArtWorks As New RP_T_FileTagArtWorks
    Public M_グリッド列設定 As New RP_M_グリッド列設定
    Public lstArtWorkAll As SortableBindingList(Of ET_アートワーク) = Nothing
    Public lstArtWorkSel As SortableBindingList(Of ET_アートワーク) = Nothing
    Public lstFileTagArtWorks As List(Of MD_T_FileTagArtWorks) = Nothing
    Public lstFileTagArtWorksAll As List(Of MD_T_FileTagArtWorks) = Nothing

    Public Const Title As String = "歌詞"

    Private _MainForm As F0001ミュージックメイン
    Public Property MainForm() As F0001ミュージックメイン
        Get
            Return Me._MainForm
        End Get
        Set(ByVal value As F0001ミュージックメイン)
            Me._MainForm = value
        End Set
    End Property

    '------------------------------------------------------------
    'ミュージックタグ処理追加
    '------------------------------------------------------------
    Private _FileTag As TagLib.File = Nothing
    Public Property FileTag As TagLib.File
        Get
            Return Me._FileTag
        End Get
        Set(ByVal value As TagLib.File)
            Me._FileTag = value
        End Set
    End Property
    '------------------------------------------------------------

    ' 選択行の保持
    Private _グリッド選択行キー As New Dictionary(Of String, String)
    Public Property グリッド選択行キー() As Dictionary(Of String, String)
        Get
            Return Me._グリッド選択行キー
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            Me._グリッド選択行キー = value
        End Set
    End Property


    Public DgvSettingMusicMedley As New UC_DataGridViewPopUp
    Private _FormContextMenuStrip_Popupアートワーク As UC_FormContextMenuStrip = Nothing
    Public Property FormContextMenuStrip_Popupアートワーク() As UC_FormContextMenuStrip
        Get
            Return Me._FormContextMenuStrip_Popupアートワーク
        End Get
        Set(ByVal value As UC_FormContextMenuStrip)
            Me._FormContextMenuStrip_Popupアートワーク = value
        End Set
    End Property

    Private _FormContextMenuStripContents_Popupアートワーク As UC_FormContextMenuStripContents = Nothing
    Public Property FormContextMenuStripContents_Popupアートワーク() As UC_FormContextMenuStripContents
        Get
            Return Me._FormContextMenuStripContents_Popupアートワーク
        End Get
        Set(ByVal value As UC_FormContextMenuStripContents)
            Me._FormContextMenuStripContents_Popupアートワーク = value
        End Set
    End Property

#Region "ToolTipの宣言"
    Public UC_ToolTip1 As New List(Of UC_ToolTip)
    Private strToolTip1 As New StringBuilder
#End Region

    ' オプション
    Public bln機能解除フラグ_歌詞保存機能 As Boolean = False
    ''' <summary>
    ''' Filled by SetData_歌詞 from the selected list row. Both the save and the comparison in
    ''' SetVisible_保存ボタン use this path, so a reload must run before either one.
    ''' </summary>
    Public フォルダファイル名_ミュージックリスト As String = ""
    ''' <summary>
    ''' Cleared on each reload and refilled only when the player holds a tag, so it never keeps a
    ''' path from an earlier call.
    ''' </summary>
    Public フォルダファイル名_ミュージックプレイヤー As String = ""

    ''' <summary>
    ''' The passed form is assigned to MainForm, which is typed as F0001ミュージックメイン, so it must be
    ''' that form. The option lookup and lyric loading both go through it.
    ''' </summary>
    Public Sub New(ByVal frm As WeifenLuo.WinFormsUI.Docking.IDockContent)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MainForm = frm
        Me.Text = "歌詞  　"

        DA_SQLServer.パラメータ_接続文字列 = Nothing
        DA_SQLServer.DBConnectionOpen()

        Me.T_アートワーク.DA_SQLServer = Me.DA_SQLServer
        Me.T_FileTagArtWorks.DA_SQLServer = Me.DA_SQLServer
        Me.M_グリッド列設定.DA_SQLServer = Me.DA_SQLServer

        Init_初期化処理()
    End Sub

    ''' <summary>
    ''' An empty ContextMenu suppresses the box's built-in edit menu, so ContextMenuStrip1 from the
    ''' right-click handler is the only menu that appears.
    ''' </summary>
    Public Sub Init_初期化処理()
        Me.txtファイル名.ContextMenu = New ContextMenu
        Me.txtファイル名.BackColor = Color.LemonChiffon
        Me.txtファイル名.ReadOnly = True
        Me.txtファイル名.クリアボタンVisible = False
    End Sub

    '--------------------------------------------------------------
    ' フォームLoad処理
    '--------------------------------------------------------------
    Private Sub F0009歌詞ビュー_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    ''' <summary>
    ''' Fires when the pane is shown and when it is hidden, so the flag and the lyrics are refreshed
    ''' each time visibility flips.
    ''' </summary>
    Private Sub F0009歌詞ビュー_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        SetData_機能解除フラグ_歌詞保存機能()
    End Sub

    ''' <summary>
    ''' The flag becomes true when a file named MusicFileSave exists in
    ''' Environment.CurrentDirectory, which is the process working directory and not necessarily the
    ''' program folder. It also becomes true when the first option row with 項目名 "歌詞ビュー" and キー
    ''' "歌詞登録機能" holds the same text as the settings form's 使用する radio caption. Any later row with
    ''' the same keys is ignored.
    ''' </summary>
    Public Sub SetData_機能解除フラグ_歌詞保存機能()
        ' オプション
        Dim lstOptionData_A As List(Of MD_M_オプション) = MainForm.lstオプション.Where(Function(w) ( _
                                                                                                        (w.項目名 = "歌詞ビュー") And (w.キー = "歌詞登録機能") _
                                                                                                    )).ToList()
        Dim str機能解除フラグ_歌詞保存機能 As String = lstOptionData_A.Select(Function(s) s.値).FirstOrDefault()
        If IO.File.Exists(Environment.CurrentDirectory & "\MusicFileSave") OrElse str機能解除フラグ_歌詞保存機能 = Me.MainForm.frm設定.rdo歌詞の登録機能_使用する.Text Then
            bln機能解除フラグ_歌詞保存機能 = True
        Else
            bln機能解除フラグ_歌詞保存機能 = False
        End If
        ' This visibility is provisional; CheckedChanged_chk再生中曲の歌詞表示 sets it again from both the
        ' flag and the checkbox.
        If bln機能解除フラグ_歌詞保存機能 = True Then
            Me.btn保存.Visible = True
        Else
            Me.btn保存.Visible = False
        End If
        CheckedChanged_chk再生中曲の歌詞表示()
    End Sub

    Private Sub chk再生中曲の歌詞表示_CheckedChanged(sender As Object, e As EventArgs) Handles chk再生中曲の歌詞表示.CheckedChanged
        CheckedChanged_chk再生中曲の歌詞表示()
    End Sub

    ''' <summary>
    ''' There are three outcomes. Flag off, or flag on with the box ticked, gives a read-only
    ''' Honeydew box with no save button. Flag on and unticked gives an editable box with the
    ''' button. The lyrics are reloaded in every case.
    ''' </summary>
    Public Sub CheckedChanged_chk再生中曲の歌詞表示()
        If Me.bln機能解除フラグ_歌詞保存機能 = False Then
            Me.btn保存.Visible = False
            Me.txt歌詞.ReadOnly = True
            Me.txt歌詞.BackColor = Color.Honeydew
        Else
            Select Case Me.chk再生中曲の歌詞表示.Checked
                Case True
                    Me.btn保存.Visible = False
                    Me.txt歌詞.ReadOnly = True
                    Me.txt歌詞.BackColor = Color.Honeydew
                Case False
                    Me.btn保存.Visible = True
                    Me.txt歌詞.ReadOnly = False
                    Me.txt歌詞.BackColor = SystemColors.Window
            End Select
        End If

        SetData_歌詞()
    End Sub

    ''' <summary>
    ''' Returns False only when an exception is logged and shown. A missing player tag or an empty
    ''' list leaves both boxes unchanged and still returns True.
    ''' </summary>
    Public Function SetData_歌詞() As Boolean
        Try

            Dim str歌詞 As String = ""

            Select Case Me.chk再生中曲の歌詞表示.Checked
                Case True
                    ' 再生中の場合
                    If IsNothing(Me.MainForm) = False Then
                        If IsNothing(Me.MainForm.frmDockミュージックプレイヤー) = False Then
                            If IsNothing(Me.MainForm.frmDockミュージックプレイヤー.FileTag) = False Then
                                ' Reads the player's already loaded tag instead of reopening its
                                ' file.
                                str歌詞 = MainForm.frmDockミュージックプレイヤー.FileTag.Tag.Lyrics
                                SetData_歌詞(MainForm.frmDockミュージックプレイヤー.FileTag.Tag.Title, str歌詞)
                            End If
                        End If
                    End If
                Case False
                    ' 選択行の場合
                    ' Gridデータの取得
                    Dim dataSource1 As SortableBindingList(Of ET_ミュージックリスト) = _
                        Me.MainForm.frmDockミュージックリスト.dgvMusicList.DataSource

                    ' The grid's first selected row index is used directly as the index into its
                    ' bound list. With no row selected, SelectedRows(0) throws and the catch below
                    ' reports it.
                    If dataSource1.Count > 0 Then
                        フォルダファイル名_ミュージックリスト = dataSource1(Me.MainForm.frmDockミュージックリスト.dgvMusicList.SelectedRows(0).Index).フォルダファイル名
                        フォルダファイル名_ミュージックプレイヤー = ""
                        If IsNothing(Me.MainForm) = False Then
                            If IsNothing(Me.MainForm.frmDockミュージックプレイヤー) = False Then
                                If IsNothing(Me.MainForm.frmDockミュージックプレイヤー.FileTag) = False Then
                                    フォルダファイル名_ミュージックプレイヤー = Me.MainForm.frmDockミュージックプレイヤー.再生リスト(Me.MainForm.frmDockミュージックプレイヤー.再生リスト選択行).フォルダファイル名
                                End If
                            End If
                        End If

                        ' 歌詞
                        Me.FileTag = TagLib.File.Create(フォルダファイル名_ミュージックリスト)
                        ' Each reload opens a new TagLib file for the selected path and replaces
                        ' FileTag. The upper box then receives the tag's Title, not the path.
                        str歌詞 = FileTag.Tag.Lyrics
                        SetData_歌詞(FileTag.Tag.Title, str歌詞)
                    End If
            End Select

        Catch ex As Exception
            ' Err.Number is filled from the caught exception, so the log line and the message box
            ' show it with the message and stack trace.
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The save button is hidden when the selected list file is the one loaded in the current
    ''' player, compared by Source.OriginalString and ignoring case under Option Compare Text. This
    ''' only acts while the selected row is shown, and shows the button again only while saving is switched on.
    ''' </summary>
    Public Sub SetVisible_保存ボタン()
        Select Case Me.chk再生中曲の歌詞表示.Checked
            Case False
                ' 選択行の場合
                Dim id As Integer = MainForm.frmDockミュージックプレイヤー.PIndex
                ' AndAlso short-circuits, so each null test protects the member access after it.
                ' PIndex must be a valid index into Player.
                If IsNothing(MainForm.frmDockミュージックプレイヤー.Player) = False _
                    AndAlso IsNothing(MainForm.frmDockミュージックプレイヤー.Player(id)) = False _
                    AndAlso IsNothing(MainForm.frmDockミュージックプレイヤー.Player(id).Source) = False _
                    AndAlso フォルダファイル名_ミュージックリスト = MainForm.frmDockミュージックプレイヤー.Player(id).Source.OriginalString Then
                    Me.btn保存.Visible = False
                Else
                    Me.btn保存.Visible = Me.bln機能解除フラグ_歌詞保存機能
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Both callers pass the tag's Title as strファイル名, so the upper box shows a title rather than a
    ''' file path.
    ''' </summary>
    Public Function SetData_歌詞(ByVal strファイル名 As String, ByVal str歌詞 As String) As Boolean
        Try
            Me.txtファイル名.Text = strファイル名
            Me.txt歌詞.Text = str歌詞
        Catch ex As Exception
            CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
            MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            Return False
        End Try

        Return True
    End Function
    '--------------------------------------------------------------

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        ' Checked again so that a click raised while the flag is off writes nothing.
        If bln機能解除フラグ_歌詞保存機能 = True Then
            Try
                ' The tag is read again from the list's file path, not the playing track, so only
                ' Lyrics changes on disk. A failure is logged and shown, so the edits are not taken
                ' as saved.
                Me.FileTag = TagLib.File.Create(フォルダファイル名_ミュージックリスト)
                Me.FileTag.Tag.Lyrics = Me.txt歌詞.Text
                ' Setting Mode to Closed releases the stream opened for reading. Save then opens
                ' the file for writing itself, and Dispose frees it afterwards.
                Me.FileTag.Mode = TagLib.File.AccessMode.Closed
                Me.FileTag.Save()
                Me.FileTag.Dispose()
            Catch ex As Exception
                CM_Log.WriteFormat("[ ERROR ]", "[" & Err.Number & "]" & ex.Message & ex.StackTrace)
                MsgBox("[" & Err.Number & "]" & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If
    End Sub

    '--------------------------------------------------------------

    Private Sub txtファイル名_MouseUp(sender As Object, e As MouseEventArgs) Handles txtファイル名.MouseUp
        Select Case e.Button
            Case MouseButtons.Right
                ' MouseEventArgs coordinates are relative to the box, so showing the menu with the
                ' box as owner places it at the cursor.
                Dim point As New Point(e.X, e.Y)
                ' The menu's keystrokes (SendKeys) go to the focused control, so the box takes focus first.
                Me.txtファイル名.Focus()
                Me.ContextMenuStrip1.Show(Me.txtファイル名, point)
        End Select
    End Sub

    '--------------------------------------------------------------

    Private Sub txt歌詞_MouseUp(sender As Object, e As MouseEventArgs) Handles txt歌詞.MouseUp
        Select Case e.Button
            Case MouseButtons.Right
                Dim point As New Point(e.X, e.Y)
                Me.txt歌詞.Focus()
                Me.ContextMenuStrip1.Show(Me.txt歌詞, point)
        End Select
    End Sub

    '--------------------------------------------------------------

    Private Sub tsmi元に戻す_Click(sender As Object, e As EventArgs) Handles tsmi元に戻す.Click
        ' Each menu item replays the matching shortcut through SendKeys, with ^ meaning Ctrl. The
        ' edit lands in whichever box has focus, which the MouseUp handlers set before opening the
        ' menu.
        SendKeys.Send("^Z")
    End Sub

    Private Sub tsmiやり直し_Click(sender As Object, e As EventArgs) Handles tsmiやり直し.Click
        SendKeys.Send("^Y")
    End Sub

    Private Sub tsmi切り取り_Click(sender As Object, e As EventArgs) Handles tsmi切り取り.Click
        SendKeys.Send("^X")
    End Sub

    Private Sub tsmiコピー_Click(sender As Object, e As EventArgs) Handles tsmiコピー.Click
        SendKeys.Send("^C")
    End Sub

    Private Sub tsmi貼り付け_Click(sender As Object, e As EventArgs) Handles tsmi貼り付け.Click
        SendKeys.Send("^V")
    End Sub

    Private Sub tsmi削除_Click(sender As Object, e As EventArgs) Handles tsmi削除.Click
        SendKeys.Send("{DELETE}")
    End Sub

    Private Sub tsmiすべて選択_Click(sender As Object, e As EventArgs) Handles tsmiすべて選択.Click
        ' SendWait blocks until each keystroke is processed. So Ctrl+Home, then Ctrl+Shift+End,
        ' selects from start to end before Ctrl+A is sent.
        SendKeys.SendWait("^{HOME}")    ' 行頭まで移動
        SendKeys.SendWait("^+{END}")    ' シフト+ctrl+行末まで選択
        SendKeys.SendWait("^A")
    End Sub

    '--------------------------------------------------------------

    Private Const SB_HORZ As Integer = 0
    Private Const SB_VERT As Integer = 1
    ''' <summary>
    ''' SB_HORZ and SB_VERT pick the horizontal or vertical bar for GetScrollPos. EM_LINESCROLL
    ''' scrolls an edit control by wParam characters across and lParam lines down.
    ''' </summary>
    Private Const EM_LINESCROLL As Integer = &HB6

    <DllImport("USER32.DLL", CharSet:=CharSet.Auto)> _
    Private Shared Function GetScrollPos(ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function SetScrollPos(ByVal hWnd As IntPtr, ByVal nBar As Integer, _
                                   ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer
    End Function
    <DllImport("user32.dll")> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, _
                                 ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' Reads both scroll thumb positions, X from the horizontal bar and Y from the vertical one, in
    ''' the form SetTextBoxScrollPos expects.
    ''' </summary>
    Public Shared Function GetTextBoxScrollPos(ByVal textBox As RichTextBox) As Point
        Return New Point( _
            GetScrollPos(textBox.Handle, SB_HORZ), _
            GetScrollPos(textBox.Handle, SB_VERT) _
        )
    End Function

    Public Shared Sub SetTextBoxScrollPos(ByVal textBox As RichTextBox, ByVal newPos As Point)
        Dim oldPosX As Integer = GetScrollPos(textBox.Handle, SB_HORZ)
        Dim oldPosY As Integer = GetScrollPos(textBox.Handle, SB_VERT)
        ' Scrolls by the difference from the current position, not to an absolute one. For
        ' example, from (0, 3) to (24, 10) sends CInt(24 / 7) = 3 across and 7 lines down.
        ' Negative differences scroll back.
        SendMessage(textBox.Handle, EM_LINESCROLL, CInt((newPos.X - oldPosX) / 7), (newPos.Y - oldPosY))
    End Sub

    ''' <summary>
    ''' Pairs the row name 設定１ in Index with a height of 24 under the same name in Height.
    ''' </summary>
    Public Class TableLayoutPanelBaseClass
        Public Enum Index
            設定１
        End Enum
        Public Structure Height
            Public Const 設定１ As Single = 24
        End Structure
    End Class

End Class
