' Provides a grid column whose cells hold DateTime values and are edited through a time up-down
' editing control. The column installs the time cell as its template and refuses any other cell
' type. The cell names the time editor as its edit type and loads the current cell value into that
' editor when editing starts. When the grid parses an edit, the cell reads the text from the
' grid's current editing control, so that control must still be the time editor at that moment.
Imports System.ComponentModel

Public Class UC_DataGridViewTimeUpDownColumn

    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New()
        ' Assigning through the overridden property runs its type check, so every new column
        ' starts with a time cell.
        CellTemplate = New UC_DataGridViewTimeUpDownCell()
    End Sub

    Public Overrides Function Clone() As Object
        Return CType(MyBase.Clone(), UC_DataGridViewTimeUpDownColumn)
    End Function

    ' UC_DataGridViewTimeUpDownCellを設定し、そうでない場合には例外をスローします。
    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(value As DataGridViewCell)
            ' 値がUC_DataGridViewTimeUpDownCellかどうかをチェック
            If Not value Is Nothing AndAlso Not GetType(UC_DataGridViewTimeUpDownCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("[UC_DataGridViewTimeUpDownCell]を設定する必要があります。")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class
'=========================================================================================


Public Class UC_DataGridViewTimeUpDownCell
    Inherits DataGridViewTextBoxCell

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Function Clone() As Object
        Return CType(MyBase.Clone(), UC_DataGridViewTimeUpDownCell)
    End Function


    ''' <summary>
    ''' On Windows the base call runs first. The editing control is then cast to the time editor, so
    ''' EditType must stay that type.
    ''' </summary>
    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        ' Under Mono the text-box cell's base puts its own shared text box in as the grid's editing control,
        ' so there the time editor that BeginEdit made is kept and is only told its grid.
        If Type.GetType("Mono.Runtime") Is Nothing Then
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Else
            CType(DataGridView.EditingControl, IDataGridViewEditingControl).EditingControlDataGridView = DataGridView
        End If
        ' This cast throws InvalidCastException if the grid's editing control is not the time
        ' editor.
        Dim ctl As UC_DataGridViewTimeUpDownEditingControl = CType(DataGridView.EditingControl, UC_DataGridViewTimeUpDownEditingControl)


        ' A value is loaded only for a row index of zero or above with a value that is non-null
        ' and has non-empty text. Otherwise the editor keeps whatever value it already held. For
        ' example, the text 9:30 parses to today's date at 09:30.
        If Me.RowIndex >= 0 AndAlso Not ReferenceEquals(Me.Value, DBNull.Value) AndAlso Not IsNothing(Me.Value) AndAlso Me.Value.ToString <> String.Empty Then
            Try
                ctl.Value = DateTime.Parse(Me.Value.ToString)
            Catch ex As Exception
                Throw ex
            End Try
        End If

    End Sub


    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(UC_DataGridViewTimeUpDownEditingControl)
        End Get
    End Property
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(DateTime)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return Date.Now.ToShortTimeString()
        End Get
    End Property


    Public Function GetEditControl() As Control
        Return CType(DataGridView.EditingControl, UC_DataGridViewTimeUpDownEditingControl)
    End Function

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, cellStyle As DataGridViewCellStyle, formattedValueTypeConverter As TypeConverter, valueTypeConverter As TypeConverter) As Object

        ' The formatted value passed in is discarded. The editor's text is parsed instead, against
        ' the DateTime value type.
        formattedValue = GetEditControl.Text
        Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)


    End Function


End Class
