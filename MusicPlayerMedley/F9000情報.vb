' Shows an information dialog that displays the application version, opens external pages and the
' ReadMe, and reads the music folder table. On load it opens a database connection and hands it to
' the folder repository, then formats the version label and loads folder data through that
' repository. The link handlers pass web addresses or a file path to the shell. Closing through
' the OK button or by the user both leave the dialog result as Cancel.
Imports System.IO
Imports System.Linq.Expressions
Imports DataAccess
Imports Repository
Imports SystemCommon
Imports System.Runtime.CompilerServices
Imports UserControl
Imports WeifenLuo.WinFormsUI.Docking

Public Class F9000情報
    Inherits UC_Form

    ''' <summary>タイトル</summary>
    Public Const Title As String = "情報"

    ''' <summary>DBアクセスクラス</summary>
    Dim DA_SQLServer As New DA_SQLServer
    ''' <summary>T_ミュージックフォルダエンティティ</summary>
    Dim T_ミュージックフォルダ As New RP_T_ミュージックフォルダ
    ''' <summary>ACT0001_ミュージックメイン</summary>
    Public Property MainForm As F0001ミュージックメイン

    ''' <summary>
    ''' The title set here is set again in Init_初期化処理 when the form loads.
    ''' </summary>
    Sub New(ByVal frm As IDockContent)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        MainForm = frm
        Me.Text = My.Application.Info.Title & " - 情報"
    End Sub


    Private Sub F9000情報_Load(sender As Object, e As EventArgs) Handles Me.Load
        'データベースへ接続する。
        DA_SQLServer.パラメータ_接続文字列 = Nothing
        ' The connection is opened before it is shared with the repository, because Init_初期化処理
        ' calls Find through it.
        DA_SQLServer.DBConnectionOpen()
        T_ミュージックフォルダ.DA_SQLServer = DA_SQLServer

        Init_初期化処理()
    End Sub

    Private Sub Init_初期化処理()
        ' ウィンドウタイトルの設定
        Me.Text = My.Application.Info.Title & " - 情報"
        Version.Text = String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)

        SetData_ミュージックフォルダ()

        ToolTip1.SetToolTip(btnOK, "画面を閉じます。")
    End Sub

    ''' <summary>
    ''' 公式サイトリンククリック処理
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub lnk公式サイト_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnk公式サイト.LinkClicked
        '公式サイトを開く
        System.Diagnostics.Process.Start("https://official.example/medley")
    End Sub

    ''' <summary>
    ''' ベクターサイトリンククリック処理
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub lnkベクターサイト_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkベクターサイト.LinkClicked
        ' The link label and the picture both go through DoLink_ベクターサイト.
        DoLink_ベクターサイト()
    End Sub

    ''' <summary>
    ''' ベクターサイトリンククリック処理
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub picベクターサイト_Click(sender As Object, e As EventArgs) Handles picベクターサイト.Click
        DoLink_ベクターサイト()
    End Sub

    ''' <summary>
    ''' ベクターサイトリンク処理
    ''' </summary>
    Public Sub DoLink_ベクターサイト()
        'ベクターダウンロードサイトを開く
        System.Diagnostics.Process.Start("https://download.example/soft/medley.html")
    End Sub

    ''' <summary>
    ''' ReadMeクリック処理
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub lnkReadMe_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkReadMe.LinkClicked
        ' ReadMeを表示する
        Display_ReadMe()
    End Sub

    ''' <summary>
    ''' ReadMe表示処理
    ''' </summary>
    Public Sub Display_ReadMe()
        ' With a current directory of C:\App\bin, this first tries C:\App\ReadMe.txt; FullName
        ' resolves the "..".
        Dim filepath As String = New FileInfo(Environment.CurrentDirectory & "\..\ReadMe.txt").FullName
        If File.Exists(filepath) = False Then
            ' Falls back to C:\App\bin\ReadMe.txt.
            filepath = New FileInfo(Environment.CurrentDirectory & "\ReadMe.txt").FullName
        End If

        'ReadMeを開く
        If File.Exists(filepath) Then
            ' If neither file exists, nothing is opened and no message is shown.
            System.Diagnostics.Process.Start(filepath)
        End If
    End Sub

    ''' <summary>
    ''' OKボタンクリック処理
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The OK button reports Cancel, not OK.
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' フォームクロース処理
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">イベント引数</param>
    Private Sub F9000情報_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only closes started by the user and not already cancelled get Cancel.
        If e.Cancel = False AndAlso e.CloseReason = CloseReason.UserClosing Then
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    Public Sub SetData_ミュージックフォルダ()
        Dim TM As SortableBindingList(Of MD_T_ミュージックフォルダ) = T_ミュージックフォルダ.Find()
        Dim ET As New SortableBindingList(Of ET_ミュージックフォルダ)
        ' Rows returned by Find are deep-copied into a list of the ET entity type.
        CM_Utility.DeepCopy_EntityToEntity(Of MD_T_ミュージックフォルダ, ET_ミュージックフォルダ)(TM, ET)

    End Sub

End Class
