Option Strict Off
Option Explicit On
Imports System.ComponentModel


Imports System.Windows.Forms

'--------------------------------------------------------------------
''' <summary>
'''   DataGridView の 
'''   DataGridViewNumericUpDownCellの代替
'''   「「DataGridViewNumericUpDownセル」」
'''   を、表す DataGridView セル コントロールを定義します。
''' </summary>
'''<remarks>
''' 改変元：VB.net による DataGridView のカスタマイズ方法
'''
'''</remarks>
Public Class UC_DataGridViewNumericUpDownCell
    Inherits DataGridViewTextBoxCell

#Region "定数"
#End Region

#Region "メンバー変数"
    '''<summary>
    ''' 小数点の桁数
    '''</summary>
    Private _DecimalPlaces As Integer = 0
    '''<summary>
    ''' 最小値
    '''</summary>
    Private _Minimum As Decimal = 0D
    '''<summary>
    ''' 最大値
    '''</summary>
    Private _Maximum As Decimal = 100D
    '''<summary>
    ''' 増減の単位
    '''</summary>
    Private _Increment As Decimal = 1D
#End Region

#Region "コンストラクタ"
    '''<summary>
    ''' コンストラクタ
    '''</summary>
    Public Sub New()
        ' F0 shows no decimals whatever DecimalPlaces says. For example, a stored 3.7 displays as
        ' 4.
        Me.Style.Format = "F0"
    End Sub
#End Region

#Region "プロパティー"
    '''<summary>
    ''' 小数点の桁数
    '''</summary>
    Public Property DecimalPlaces() As Integer
        Get
            Return Me._DecimalPlaces
        End Get
        Set(ByVal value As Integer)
            Me._DecimalPlaces = value
        End Set
    End Property
    '''<summary>
    ''' 最小値
    '''</summary>
    Public Property Minimum() As Decimal
        Get
            Return Me._Minimum
        End Get
        Set(ByVal value As Decimal)
            Me._Minimum = value
        End Set
    End Property
    '''<summary>
    ''' 最大値
    '''</summary>
    Public Property Maximum() As Decimal
        Get
            Return Me._Maximum
        End Get
        Set(ByVal value As Decimal)
            Me._Maximum = value
        End Set
    End Property
    '''<summary>
    ''' 増減の単位
    '''</summary>
    Public Property Increment() As Decimal
        Get
            Return Me._Increment
        End Get
        Set(ByVal value As Decimal)
            Me._Increment = value
        End Set
    End Property
#End Region

#Region "メソッド"

    '*
    '*************************************************************
    '*
    Public Overrides Function Clone() As Object
        ' The base clone copies the style and the value, and the limit fields are copied onto it
        ' here.
        Dim clonedCell As UC_DataGridViewNumericUpDownCell = _
        DirectCast(MyBase.Clone, UC_DataGridViewNumericUpDownCell)
        clonedCell.DecimalPlaces = Me.DecimalPlaces
        clonedCell.Minimum = Me.Minimum
        clonedCell.Maximum = Me.Maximum
        Return clonedCell
    End Function
    '*
    '*************************************************************
    '*
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, _
                                          ByVal initialFormattedValue As Object, _
                                          ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        ' The base only places the editor in the grid's editing panel (Windows); Mono's BeginEdit has placed it
        ' already, and there the text-box cell's base would put its own text box in the editor's stead.
        If Me.DataGridView.EditingControl.Parent Is Nothing Then
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        End If

        Dim numericUpDownEditingControl As UC_DataGridViewNumericUpDownEditingControl = Nothing
        Dim numericUpDownColumn As UC_DataGridViewNumericUpDownColumn = Nothing

        ' Nothing converts to 0. DBNull or non-numeric text throws inside the Try, so the edit
        ' starts with the control's value and the column limits are still applied.
        Dim savedValue As Decimal

        Try
            '-- コントロールチェック --
            '1-2
            numericUpDownColumn = TryCast(Me.OwningColumn, UC_DataGridViewNumericUpDownColumn)

            '1-3
            numericUpDownEditingControl = _
                CType(Me.DataGridView.EditingControl, _
                UC_DataGridViewNumericUpDownEditingControl)
            ' Mono tells a new editor its grid only after this method, and OnValueChanged writes through it.
            numericUpDownEditingControl.EditingControlDataGridView = Me.DataGridView
            savedValue = System.Convert.ToDecimal(Me.Value)

            '1-4
            numericUpDownEditingControl.Value = System.Convert.ToDecimal(Me.Value)

        Catch ex As System.Exception
            ' Only Err.Number 5 gets the retry below. Any other exception is ignored, and the
            ' final sync still runs.
            If Err.Number = 5 Then
                ' NumericUpDown rejects a Value outside Minimum..Maximum, so the column limits go
                ' on first and the saved value is set again. For example, 150 fails under the
                ' default 0..100 but fits a column Maximum of 200.
                ColumnとCellのユーザーコントロール_プロパティの同期(numericUpDownEditingControl, numericUpDownColumn)
                numericUpDownEditingControl = CType(Me.DataGridView.EditingControl, UC_DataGridViewNumericUpDownEditingControl)
                numericUpDownEditingControl.Value = savedValue
            End If

        End Try

        '2
        ColumnとCellのユーザーコントロール_プロパティの同期(numericUpDownEditingControl, numericUpDownColumn)

    End Sub
    '------------------------
    '--  ColumnとCellのユーザーコントロール_プロパティの同期     --
    '------------------------
    Private Sub ColumnとCellのユーザーコントロール_プロパティの同期(ByVal EditCtl As UC_DataGridViewNumericUpDownEditingControl, ByVal OwningCol As UC_DataGridViewNumericUpDownColumn)
        '-- コントロールチェック --
        '1-2
        OwningCol = TryCast(Me.OwningColumn, UC_DataGridViewNumericUpDownColumn)

        ' The OwningCol argument is replaced, so the caller's value is ignored. With another
        ' column type, the control keeps whatever limits it already had, since the grid reuses one
        ' editing control.
        If OwningCol IsNot Nothing Then
            ' Changing a limit clamps Value, which raises OnValueChanged and writes back to the
            ' cell. For example, a value of 5 under Minimum 10 becomes 10.
            EditCtl.DecimalPlaces = OwningCol.DecimalPlaces
            EditCtl.Minimum = OwningCol.Minimum
            EditCtl.Maximum = OwningCol.Maximum
            EditCtl.Increment = OwningCol.Increment
        End If

    End Sub
    '*
    '*************************************************************
    '*
    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(UC_DataGridViewNumericUpDownEditingControl)
        End Get
    End Property
    '*
    '*************************************************************
    '*
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(System.Decimal)
        End Get
    End Property
    '*
    '*************************************************************
    '*
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return 0D
        End Get
    End Property
    Public Overrides Function ParseFormattedValue(
            ByVal formattedValue As Object, _
            ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
            ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, _
            ByVal valueTypeConverter As System.ComponentModel.TypeConverter
            ) As Object
        ' The editing control hands back a Decimal, but the text-box cell parses from String, so
        ' ToString converts it. Nothing throws here.
        Return MyBase.ParseFormattedValue(formattedValue.ToString, cellStyle, formattedValueTypeConverter, valueTypeConverter)
    End Function
#End Region


End Class 'UC_DataGridViewNumericUpDownCell
