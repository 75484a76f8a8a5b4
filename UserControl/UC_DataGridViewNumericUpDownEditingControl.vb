' Numeric up-down control that the grid shows while a numeric up-down cell is edited, implementing
' the grid's editing-control interface. The cell sets its grid, value and limits when editing
' starts. From then on, each value change is parsed back through the current cell, stored in it,
' flagged as changed and reported to the grid as dirty. Of the arrow keys, only Right is kept from
' the grid's own handling.
Option Strict Off
Option Explicit On
Imports System.ComponentModel

Imports System.Windows.Forms

'--------------------------------------------------------------------
''' <summary>
'''   DataGridView 内で数値を編集するための、
'''   カスタム コントロール
'''   DataGridViewNumericUpDownEditingControl を定義します。
''' </summary>
'''<remarks>
''' 改変元：VB.net による DataGridView のカスタマイズ方法
'''
'''</remarks>
Public Class UC_DataGridViewNumericUpDownEditingControl
    Inherits NumericUpDown
    Implements IDataGridViewEditingControl

    Private DataGridView As DataGridView
    ''' <summary>
    ''' Set True by every value change, and read or reset by the grid through
    ''' EditingControlValueChanged.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Private rowIndex As Integer

    Public Sub New()
    End Sub
    Public Sub InitializeComponent()
        DirectCast(Me, ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        DirectCast(Me, ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub


#Region "IDataGridViewEditingControl インターフェイス"

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return DataGridView
        End Get
        Set(ByVal value As DataGridView)
            DataGridView = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the Decimal value itself, not formatted text.
    ''' </summary>
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Value
        End Get
        Set(ByVal value As Object)
            '値のセットは、データ型のチェックを行う
            If IsNumeric(value) Then
                ' NumericUpDown throws when the parsed number lies outside Minimum..Maximum; for
                ' example, "150" with a maximum of 100 throws.
                Me.Value = Decimal.Parse(value.ToString)
            End If
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndex
        End Get
        Set(ByVal value As Integer)
            Me.rowIndex = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            Me.valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the font is taken from the cell style; colours and alignment stay as the control's
        ' own.
        Me.Font = dataGridViewCellStyle.Font
    End Sub

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Dim result As Boolean = False
        ' Masking with Keys.KeyCode drops the Shift, Control and Alt bits, so Shift+Right still matches
        ' Keys.Right.
        Select Case key And Keys.KeyCode
            ' Left, Up and Down leave the result False, so the grid handles them and Up and Down
            ' move between rows instead of stepping the value; only Right stays with the control.
            Case Keys.Left, Keys.Up, Keys.Down

            Case Keys.Right
                result = True

            Case Else
                result = False

        End Select
        Return result
    End Function

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.EditingControlFormattedValue
    End Function

    ''' <summary>
    ''' Nothing to prepare here; selectAll is ignored.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal eventargs As System.EventArgs)
        ' This runs on every change, including clamping while limits are set, and needs a current
        ' cell to write to. The cell parses the text to the type it stores: Windows' grid converts text for a bound
        ' cell itself, Mono's takes only the bound property's type.
        Me.DataGridView.CurrentCell.Value = Me.DataGridView.CurrentCell.ParseFormattedValue(Me.Value.ToString, Me.DataGridView.CurrentCell.InheritedStyle, Nothing, Nothing)
        Me.valueIsChanged = True
        ' Tells the grid the current cell has uncommitted changes, so it commits them when the
        ' edit ends.
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        ' Raises ValueChanged for outside subscribers only after the cell already holds the new
        ' value.
        MyBase.OnValueChanged(eventargs)
        MyBase.Focus() '現在のマスにフォーカスが行くで？

    End Sub

#End Region

End Class 'UC_DataGridViewNumericUpDownEditingControl
