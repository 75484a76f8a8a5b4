' Represents one song entry in a music list by adding list identity, a duplicate-file branch
' number and display images to the inherited music record. The full path and the parenthesised
' branch label are read-only and computed from stored fields, so they cannot drift from them. メンバ順
' lists the member names in a fixed order, next to a table type name constant. DeepCopy_ListData
' builds a new SortableBindingList of fresh instances by copying fields one at a time from the
' source list. A Nothing source yields an empty list.
Imports System.ComponentModel
Imports SystemCommon

''' <summary>
''' ミュージックリスト情報取得用エンティティ
''' </summary>
Public Class ET_ミュージックリスト
    Inherits MD_T_ミュージック
    ''' <summary>エンティティ名</summary>
    Public Const ENTITY_NAME As String = NameOf(ET_ミュージックリスト)
    ''' <summary>ユーザー定義テーブル型名</summary>
    Public Const ユーザー定義テーブル型名 As String = "TYPE_" & NameOf(ET_ミュージックリスト)
    ''' <summary>メンバ順</summary>
    Public Enum メンバ順
        長さ
        ビットレート
        更新日時
        作成日時
        サイズ
        アルバム
        ジャンル
        タイトル
        作成者
        作曲者
        アルバムアーティスト
        トラック番号
        年
        コメント
        コーデック
        周波数
        ファイル名
        フォルダパス
        ファイル状態区分
        並び順標準
        並び順
        ランダム値
        再生数
        リストID
        リスト名
        リスト曲ID
        ファイル重複枝番
        ファイル重複枝番表示
        ファイル状態表示
        フォルダファイル名
        ドラッグアンドドロップ

    End Enum
    ''' <summary>リストID</summary>
    Public Property リストID As Integer
    ''' <summary>リスト名</summary>
    Public Property リスト名 As String
    ''' <summary>リスト曲ID</summary>
    Public Property リスト曲ID As Integer
    ''' <summary>ファイル重複枝番</summary>
    Public Property ファイル重複枝番 As Integer
    ''' <summary>ファイル重複枝番表示</summary>
    Public ReadOnly Property ファイル重複枝番表示 As String
        Get
            ' The label is derived on each read, so a branch number of 3 shows as "(3)".
            Return "(" & ファイル重複枝番 & ")"
        End Get
    End Property
    ''' <summary>ファイル状態表示</summary>
    Public Property ファイル状態表示 As Image
    ''' <summary>フォルダファイル名</summary>
    Public ReadOnly Property フォルダファイル名 As String
        Get
            ' The folder and file name are joined with a backslash on every read.
            Return フォルダパス & "\" & ファイル名
        End Get
    End Property
    ''' <summary>ドラッグアンドドロップ</summary>
    Public Property ドラッグアンドドロップ As Image
    ''' <summary>フルパス（＝フォルダファイル名。関数なので列にはならない）</summary>
    Public Function FullPath() As String
        Return フォルダファイル名
    End Function

    ''' <summary>
    ''' データクラス明示的初期化
    ''' </summary>
    Public Sub New()
        ' Only the list-specific fields are set here. ドラッグアンドドロップ stays Nothing until assigned.
        MyBase.New()
        リストID = 0
        リスト名 = String.Empty
        リスト曲ID = 0
        ファイル重複枝番 = 0
        ファイル状態表示 = New Bitmap(1, 1)
    End Sub

    ''' <summary>
    ''' Deep Copy処理
    ''' </summary>
    ''' <param name="lstDataFrom">DeepCopy元</param>
    ''' <returns>DeepCopy済みデータ</returns>
    ''' <remarks>DeepCopy元がNULLの場合、Deep Copyは行わず空のデータを返す</remarks>
    Public Shared Function DeepCopy_ListData(Of T As ET_ミュージックリスト)(lstDataFrom As IList(Of T)) As SortableBindingList(Of ET_ミュージックリスト)

        ' The result is created before the Nothing check, so a Nothing source returns an empty
        ' list instead of Nothing.
        Dim lstDeepCopy As New SortableBindingList(Of ET_ミュージックリスト)

        If lstDataFrom Is Nothing Then
            Return lstDeepCopy
        End If

        '＝＝個々の項目のDeepCopy＝＝
        Dim itemDeepCopy As New ET_ミュージックリスト

        For Each itemDataFrom As ET_ミュージックリスト In lstDataFrom
            '初期化
            itemDeepCopy = Nothing
            ' A new instance is needed on every pass. Reusing one object would add the same
            ' reference repeatedly, and all entries would end up holding the last item's values.
            itemDeepCopy = New ET_ミュージックリスト

            'DeepCopyコピー
            itemDeepCopy.リストID = itemDataFrom.リストID
            itemDeepCopy.リスト名 = itemDataFrom.リスト名
            itemDeepCopy.リスト曲ID = itemDataFrom.リスト曲ID
            ' Image is a reference type, so the copy and the source share the same image object.
            itemDeepCopy.ファイル状態表示 = itemDataFrom.ファイル状態表示
            itemDeepCopy.ファイル重複枝番 = itemDataFrom.ファイル重複枝番
            itemDeepCopy.ファイル名 = itemDataFrom.ファイル名
            itemDeepCopy.フォルダパス = itemDataFrom.フォルダパス
            itemDeepCopy.ファイル状態区分 = itemDataFrom.ファイル状態区分
            itemDeepCopy.並び順標準 = itemDataFrom.並び順標準
            itemDeepCopy.並び順 = itemDataFrom.並び順
            itemDeepCopy.ランダム値 = itemDataFrom.ランダム値
            itemDeepCopy.再生数 = itemDataFrom.再生数
            itemDeepCopy.長さ = itemDataFrom.長さ
            itemDeepCopy.ビットレート = itemDataFrom.ビットレート
            itemDeepCopy.更新日時 = itemDataFrom.更新日時
            itemDeepCopy.作成日時 = itemDataFrom.作成日時
            itemDeepCopy.サイズ = itemDataFrom.サイズ
            itemDeepCopy.アルバム = itemDataFrom.アルバム
            itemDeepCopy.ジャンル = itemDataFrom.ジャンル
            itemDeepCopy.タイトル = itemDataFrom.タイトル
            itemDeepCopy.作成者 = itemDataFrom.作成者
            itemDeepCopy.作曲者 = itemDataFrom.作曲者
            itemDeepCopy.アルバムアーティスト = itemDataFrom.アルバムアーティスト
            itemDeepCopy.トラック番号 = itemDataFrom.トラック番号
            itemDeepCopy.年 = itemDataFrom.年
            itemDeepCopy.コメント = itemDataFrom.コメント
            itemDeepCopy.コーデック = itemDataFrom.コーデック
            itemDeepCopy.周波数 = itemDataFrom.周波数

            ' Items are appended in source order, so the copy keeps the original sequence.
            lstDeepCopy.Add(itemDeepCopy)
        Next

        Return lstDeepCopy
    End Function


End Class
