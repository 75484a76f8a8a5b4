' Hosts a DateTimePicker in up-down mode as a DataGridView cell editor for HH:mm:ss times, and
' makes the spin fields carry into each other, so wrapping the minutes moves the hour and wrapping
' the seconds moves the minute. The grid reaches the control through the explicit interface
' members at the end, most of which forward to the public members above them. OnValueChanged keeps
' the last accepted time of each grid cell in lstValueBefore and compares each new time against
' it. It does so only after GotFocus has run once. Setting Value inside OnValueChanged re-enters
' it, and the iEvent counter turns that nested call away.
Option Strict On

Public Class UC_DataGridViewTimeUpDownEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl
    'DateTimePicker in DataGridView 
    '追加項目
    Private DataGridView As DataGridView
    ''' <summary>
    ''' Set to True by OnValueChanged after an adjustment and reported to the grid through
    ''' EditingControlValueChanged.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer
    ' CurrentCell.Valueの変更前の値を格納
    ' ※ DateTimePickerの値変更イベントが2回呼ばれる為
    Public Property lstValueBefore As New List(Of ET_Before)

    ''' <summary>
    ''' One entry per grid cell, found by Row and Col; -1 in both marks an entry not yet tied to a
    ''' cell.
    ''' </summary>
    Public Class ET_Before
        Public Sub New()
            Row = -1
            Col = -1
        End Sub

        Public Property Row As Integer
        Public Property Col As Integer
        ''' <summary>
        ''' Holds today's date plus the adjusted time once OnValueChanged has run for the cell.
        ''' </summary>
        Public Property ValueBefore As DateTime
    End Class


    Public Enum フォーカス位置
        時
        分
        秒
    End Enum

    ''' <summary>
    ''' Is 0 outside OnValueChanged and 1 while an adjustment is applied, so the ValueChanged raised
    ''' by that adjustment returns at once.
    ''' </summary>
    Private iEvent As Integer = 0
    Private 分_Before As String = ""
    Private 分 As String = ""
    Private 秒_Before As String = ""
    Private 秒 As String = ""
    Private strValue As String = ""
    Private intFocusCnt As Integer = 0 ' 表示時（GotFocus）フォーカス位置を時間に移動
    ''' <summary>
    ''' Custom format with spin buttons shows only the time fields and no drop-down calendar.
    ''' </summary>
    Public Sub New()
        Format = DateTimePickerFormat.Custom
        ShowUpDown = True
        CustomFormat = "HH:mm:ss"
    End Sub
    '---#Implements IDataGridViewEditingControl
    Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return DataGridView
        End Get
        Set(ByVal value As DataGridView)
            DataGridView = value
        End Set
    End Property

    Public Property EditingControlFormattedValue As Object
        Get
            Return Value.ToShortTimeString
        End Get
        Set(ByVal Value As Object)
            ' Only String input is parsed; any other object leaves Value as it is, and a string
            ' DateTime.Parse cannot read throws.
            Dim newValue As String = TryCast(Value, String)
            If Not newValue Is Nothing Then
                Me.Value = DateTime.Parse(Convert.ToString(Value))
            End If
        End Set
    End Property

    Public Property EditingControlRowIndex As Integer
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property


    Public Property EditingControlValueChanged As Boolean
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property


    Public ReadOnly Property EditingControlCursor As Cursor
        Get
            Return Cursor
        End Get
    End Property


    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' The grid's style call goes to the empty explicit implementation further down, so this runs
    ''' only when called directly.
    ''' </summary>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        Me.Font = dataGridViewCellStyle.Font
        Me.ShowUpDown = True
        Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
        Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
    End Sub


    Public Function EditingControlWantsInputKey(ByVal key As Keys, _
                                                ByVal dataGridViewWantsInputKey As Boolean) As Boolean
        ' Returning False for every key leaves each key to the DataGridView instead of this
        ' control.
        Return False
    End Function

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object
        ' Keeps the seconds; the public EditingControlFormattedValue getter uses the culture's
        ' short time instead.
        Return Value.ToString("HH:mm:ss")
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean)
    End Sub

    ''' <summary>
    ''' Compares the new time with the cell's stored previous time and rewrites Value so a wrapped
    ''' minute or second field carries into the next field up.
    ''' </summary>
    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        '---# Value值発生エラーイベントとフォーカス位置はなし
        Dim b As ET_Before = lstValueBefore.Where(Function(w) w.Row = DataGridView.CurrentCell.RowIndex And w.Col = DataGridView.CurrentCell.ColumnIndex).FirstOrDefault()

        ' On the first change in a cell the entry records Value, which already holds the new time,
        ' so no carry happens on that change.
        If IsNothing(b) Then
            b = New ET_Before
            b.Row = DataGridView.CurrentCell.RowIndex
            b.Col = DataGridView.CurrentCell.ColumnIndex
            b.ValueBefore = Value
            lstValueBefore.Add(b)
        End If

        Dim ValueBefore As DateTime = b.ValueBefore

        ' The only branch needs intFocusCnt nonzero; before the first GotFocus the method just
        ' records the cell entry and never calls the base method.
        Select Case True
            Case (intFocusCnt <> 0)
                ' A nested call raised by the Value assignment below finds iEvent at 1, resets it
                ' and leaves.
                If iEvent >= 1 Then
                    iEvent = 0
                    Return
                Else
                    iEvent += 1
                End If
                '--# 60進法に変換
                分_Before = ValueBefore.ToString("HH:mm:ss").Split(":"c)(1)
                分 = Value.ToString("HH:mm:ss").Split(":"c)(1)
                秒_Before = ValueBefore.ToString("HH:mm:ss").Split(":"c)(2)
                秒 = Value.ToString("HH:mm:ss").Split(":"c)(2)
                strValue = Value.ToString("HH:mm:ss")

                ' Minutes jumping from 0-20 to 39-59 count as a downward wrap: 10:05:30 to
                ' 10:50:30 becomes 09:50:30; at hour 00, 00:05:30 to 00:50:30 is clamped to
                ' 00:00:30.
                If CInt(分_Before) >= 0 AndAlso CInt(分_Before) <= 20 AndAlso
                        CInt(分) >= 39 AndAlso CInt(分) <= 59 Then
                    If CDate(strValue).ToString("HH") = "00" Then
                        strValue = "00:00:" & CDate(strValue).ToString("ss")
                    Else
                        strValue = DateAdd(DateInterval.Hour, -1, CDate(strValue)).ToString("HH:mm:ss")
                    End If

                ElseIf CInt(分_Before) >= 39 AndAlso CInt(分_Before) <= 59 AndAlso
                        CInt(分) >= 0 AndAlso CInt(分) <= 20 Then
                    ' An upward wrap adds an hour: 10:55:30 to 10:02:30 becomes 11:02:30.
                    strValue = DateAdd(DateInterval.Hour, 1, CDate(strValue)).ToString("HH:mm:ss")
                End If

                ' Works on strValue already adjusted for the hour; 00:00:10 to 00:00:50 is clamped
                ' to 00:00:00, and 10:20:50 to 10:20:05 becomes 10:21:05.
                If CInt(秒_Before) >= 0 AndAlso CInt(秒_Before) <= 20 AndAlso
                        CInt(秒) >= 39 AndAlso CInt(秒) <= 59 Then
                    If CDate(strValue).ToString("HH:mm") = "00:00" Then
                        strValue = "00:00:00"
                    Else
                        strValue = DateAdd(DateInterval.Minute, -1, CDate(strValue)).ToString("HH:mm:ss")
                    End If

                ElseIf CInt(秒_Before) >= 39 AndAlso CInt(秒_Before) <= 59 AndAlso
                        CInt(秒) >= 0 AndAlso CInt(秒) <= 20 Then
                    strValue = DateAdd(DateInterval.Minute, 1, CDate(strValue)).ToString("HH:mm:ss")
                End If
                ' Stores the adjusted time as the cell's new baseline before Value changes, so the
                ' next spin is compared against it.
                lstValueBefore.Where(Function(w) w.Row = DataGridView.CurrentCell.RowIndex And w.Col = DataGridView.CurrentCell.ColumnIndex).ToList.ForEach(
                    Sub(f)
                        f.ValueBefore = CDate(Now.ToString("yyyy/MM/dd ") & strValue)
                    End Sub)
                ' Assigning a different Value raises ValueChanged again while iEvent is 1, which
                ' the guard above absorbs.
                Value = CDate(Now.ToString("yyyy/MM/dd ") & strValue)
                Me.iEvent = 0
                valueIsChanged = True
                ' Marks the cell as holding an uncommitted edit so the grid will read the
                ' formatted value back.
                EditingControlDataGridView.NotifyCurrentCellDirty(True)
                ' The base method raises ValueChanged for outside handlers only here, after the
                ' adjustment.
                MyBase.OnValueChanged(eventargs)
                Me.Focus()
        End Select


    End Sub

    Private ReadOnly Property EditingPanelCursor As Cursor
        Get
            Return Cursor
        End Get
    End Property
    Private Sub UC_DataGridViewTimeUpDownEditingControl_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ' intFocusCnt is raised only here, so the sent keystrokes and the Focus calls happen on
        ' the first GotFocus only.
        If intFocusCnt = 0 Then
            '---# 操作上ありえないが+を押すと日付が変わる
            '---# フォーカスが時に無ければ-減らす送信処理してフォーカスを時間にする
            ' "-" as a plain key: Mono's SendKeys takes no single character in braces.
            Me.Focus()
            SendKeys.Send("-")
            Me.Focus()
            SendKeys.Send("-")
            Me.Focus()
        End If
        intFocusCnt += 1
    End Sub

    ''' <summary>
    ''' Gives the grid the HH:mm:ss string from GetEditingControlFormattedValue, and its setter goes
    ''' through the public parsing setter.
    ''' </summary>
    Private Property IDataGridViewEditingControl_EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting)
        End Get
        Set(ByVal value As Object)
            Me.EditingControlFormattedValue = value
        End Set
    End Property
    ''' <summary>
    ''' Auto-implemented, so the row index the grid sets here lives in its own backing field,
    ''' separate from rowIndexNum.
    ''' </summary>
    Private Property IDataGridViewEditingControl_EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
    Private Property IDataGridViewEditingControl_EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.EditingControlValueChanged
        End Get
        Set(ByVal value As Boolean)
            Me.EditingControlValueChanged = value
        End Set
    End Property
    ''' <summary>
    ''' Auto-implemented with no setter in the shown code, so it returns Nothing.
    ''' </summary>
    Private ReadOnly Property IDataGridViewEditingControl_EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
    ''' <summary>
    ''' Auto-implemented and never assigned, so it returns False.
    ''' </summary>
    Private ReadOnly Property IDataGridViewEditingControl_RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange

    ' 実装せずにオーバーライドした場合と何が異なるんだろうか？
    ' DataGridView1.PrepareEditingControlForEdit(selectAll As Boolean)
    ' とかはどうやって呼ばれているんだろう
    Private Sub IDataGridViewEditingControl_ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        '不要
    End Sub

    Private Function IDataGridViewEditingControl_EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Return Me.EditingControlWantsInputKey(keyData, dataGridViewWantsInputKey)
    End Function

    Private Function IDataGridViewEditingControl_GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.GetEditingControlFormattedValue(context)
    End Function

    ''' <summary>
    ''' Takes no action for any selectAll value, so the current Value is shown as it is.
    ''' </summary>
    Private Sub IDataGridViewEditingControl_PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        '何もしない
    End Sub

End Class
