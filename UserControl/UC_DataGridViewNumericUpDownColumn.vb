' Defines a grid column whose cells are numeric up-down cells, and holds the decimal places,
' minimum, maximum and increment those cells use. The column only stores these four settings. When
' a cell begins editing, the cell reads them from its owning column and copies them onto the
' numeric up-down editor. Changes made here therefore take effect at the next edit, not on an
' editor already open. Clone carries the settings to copies, and the CellTemplate setter restricts
' the template to the numeric up-down cell type.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

'--------------------------------------------------------------------
''' <summary>
'''   DataGridView の 
'''   DataGridViewNumericUpDownColumnの代替
'''   「「DataGridViewNumericUpDown列」」
'''   を、表す DataGridView 列コントロールを定義します。
''' </summary>
'''<remarks>
''' 改変元：VB.net による DataGridView のカスタマイズ方法
'''
'''</remarks>
Public Class UC_DataGridViewNumericUpDownColumn
    Inherits DataGridViewColumn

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
        ' Hands a new numeric up-down cell to the base as the cell template, so rows added to the
        ' grid create cells of that type.
        MyBase.New(New UC_DataGridViewNumericUpDownCell)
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
            ' Stored as given; the editor receives it only when the next edit starts.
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
        ' The base clone copies only standard column state, so the four settings are copied by
        ' hand. A setting added to this class must also be added here, or copies fall back to the
        ' defaults 0, 0, 100 and 1.
        Dim clonedColumn As UC_DataGridViewNumericUpDownColumn = _
            DirectCast(MyBase.Clone, UC_DataGridViewNumericUpDownColumn)
        clonedColumn.DecimalPlaces = Me.DecimalPlaces
        clonedColumn.Minimum = Me.Minimum
        clonedColumn.Maximum = Me.Maximum
        clonedColumn.Increment = Me.Increment
        Return clonedColumn
    End Function
    '*
    '*************************************************************
    '* 【詳細】Column の CellTemplate は、UC_DataGridViewNumericUpDownCell 型のセルである
    '*         必要があります。
    '*************************************************************
    '*
    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing passes the check and clears the template. Any other value must be the
            ' numeric up-down cell or a type derived from it, because IsAssignableFrom accepts
            ' subclasses. A plain DataGridViewTextBoxCell is therefore rejected.
            If (Not value Is Nothing) AndAlso _
                 Not GetType(UC_DataGridViewNumericUpDownCell).IsAssignableFrom( _
                 value.GetType()) Then
                Throw New InvalidCastException("[UC_DataGridViewNumericUpDownCell]を設定する必要があります。")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
    '*
    '*************************************************************
    '* 【詳細】任意のセルのテンプレート (TextBox 型) を取得します。
    '*************************************************************
    '*
    Private ReadOnly Property NumericUpDownCell() As UC_DataGridViewNumericUpDownCell
        Get
            ' The setter above admits only this cell type, so the conversion holds; a Nothing
            ' template gives Nothing.
            Return CType(Me.CellTemplate, UC_DataGridViewNumericUpDownCell)
        End Get
    End Property
    Private ReadOnly Property NumericUpDownCellEditingControl() As UC_DataGridViewNumericUpDownEditingControl
        Get
            ' Needs the column to be in a grid, since DataGridView is Nothing otherwise; while no
            ' cell is being edited, EditingControl is Nothing and so is the result.
            Return CType(Me.DataGridView.EditingControl, UC_DataGridViewNumericUpDownEditingControl)
        End Get
    End Property
#End Region


End Class 'UC_DataGridViewNumericUpDownColumn
