' Shows a UC_DataGridView in a borderless, topmost pop-up form that stays out of the taskbar. A
' table layout frames the grid with optional strips at the top, bottom, left and right, and each
' strip's panel is exposed for callers to fill. The strip sizes are read and written through the
' layout's row and column styles, and the constructor sets all four to zero. Each time the form
' becomes visible, Grid_サイズ調整 sizes the form to the grid's displayed rows and columns. It then
' adds any strip with a positive size, a border allowance and, when shown, the vertical scroll bar
' width.
Public Partial Class UC_DataGridViewPopUp : Inherits UC_FormContextMenuStrip

    ''' <summary>
    ''' Each enum value is used directly as an index into RowStyles or ColumnStyles. For rows that
    ''' means top 0, middle 1 and bottom 2, so the enum order must match the order of the layout's
    ''' rows and columns.
    ''' </summary>
    Public Class ControlsContainerClass
        Public Class DgvRow
            Public Enum Index
                RowTop1
                RowMiddle
                RowButtom1
            End Enum
        End Class

        Public Class DgvCol
            Public Enum Index
                ColLeft1
                ColCenter
                ColRight1
            End Enum
        End Class

    End Class


    ''' <summary>
    ''' The setter ignores its value, so this property always returns dgvContainer.
    ''' </summary>
    Public Overloads Property DataGridView As UC_DataGridView
        Get
            Return dgvContainer
        End Get
        Set(value As UC_DataGridView)
        End Set
    End Property

    Public ReadOnly Property PanelCtrlRowTop1 As UC_Panel
        Get
            Return pnlCtrlRowTop1
        End Get
    End Property

    Public ReadOnly Property PanelCtrlRowButtom1 As UC_Panel
        Get
            Return pnlCtrlRowButtom1
        End Get
    End Property
    Public ReadOnly Property PanelCtrlColLeft1 As UC_Panel
        Get
            Return pnlCtrlColLeft1
        End Get
    End Property
    Public ReadOnly Property PanelCtrlColRight1 As UC_Panel
        Get
            Return pnlCtrlColRight1
        End Get
    End Property

    '=================================================================================================================================

    Public Property CtrlRowTop1Height As Integer
        Get
            ' RowStyle.Height is a Single, and the getter converts it to Integer with rounding.
            Return Me.tlpControlsContainerDgvRowBase.RowStyles(ControlsContainerClass.DgvRow.Index.RowTop1).Height
        End Get
        Set(value As Integer)
            Me.tlpControlsContainerDgvRowBase.RowStyles(ControlsContainerClass.DgvRow.Index.RowTop1).Height = value
        End Set
    End Property
    Public Property CtrlRowButtom1Height As Integer
        Get
            Return Me.tlpControlsContainerDgvRowBase.RowStyles(ControlsContainerClass.DgvRow.Index.RowButtom1).Height
        End Get
        Set(value As Integer)
            Me.tlpControlsContainerDgvRowBase.RowStyles(ControlsContainerClass.DgvRow.Index.RowButtom1).Height = value
        End Set
    End Property
    Public Property CtrlColLeft1Width As Integer
        Get
            Return Me.tlpControlsContainerDgvCol.ColumnStyles(ControlsContainerClass.DgvCol.Index.ColLeft1).Width
        End Get
        Set(value As Integer)
            ' A width of zero hides the strip, and Grid_サイズ調整 then adds nothing for it.
            Me.tlpControlsContainerDgvCol.ColumnStyles(ControlsContainerClass.DgvCol.Index.ColLeft1).Width = value
        End Set
    End Property

    Public Property CtrlColRight1Width As Integer
        Get
            Return Me.tlpControlsContainerDgvCol.ColumnStyles(ControlsContainerClass.DgvCol.Index.ColRight1).Width
        End Get
        Set(value As Integer)
            Me.tlpControlsContainerDgvCol.ColumnStyles(ControlsContainerClass.DgvCol.Index.ColRight1).Width = value
        End Set
    End Property


    Public Sub New()
        MyBase.New()
        InitializeComponent()


        Me.ShowInTaskbar = False
        Me.AutoSize = True
        Me.dgvContainer.Dock = DockStyle.Fill
        Me.TopMost = True

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' All four strips start hidden. Callers show a strip by giving it a positive size after
        ' construction or in an Init_初期化処理 override.
        Me.CtrlRowTop1Height = 0
        Me.CtrlRowButtom1Height = 0
        Me.CtrlColLeft1Width = 0
        Me.CtrlColRight1Width = 0

        ' The hook runs last, after the layout defaults are set, so an override sees the zeroed
        ' strips and the docked grid.
        Init_初期化処理()

    End Sub


    Public Overrides Sub Init_初期化処理()

    End Sub


    Protected Overridable Sub UC_DataGridViewPopUp_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub


    Private Sub UC_DataGridViewPopUp_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' This fits the form to the grid every time it is shown. When the form is hidden, the
        ' method returns at once.
        Grid_サイズ調整()
    End Sub

    '=========================================================================================
    ''' <summary>
    ''' DataGridViewの表示行数及び列数からフォームのサイズを設定する
    ''' </summary>
    Public Sub Grid_サイズ調整()
        If Me.Visible = False Then Exit Sub
        Try
            'デザインを抑止する
            Me.SuspendLayout()

            ' The starting size is the grid's own total for its displayed rows and columns, before
            ' the strips and borders are added.
            Dim grid表示サイズ As Size = Me.DataGridView.SizeSum_DisplayRowsColumns() 'Grid表示行列のサイズ

            ' Only strips with a positive size are added. For example, a 200x120 grid with a
            ' 30-pixel top strip and a 40-pixel left strip becomes 240x150.
            If Me.tlpControlsContainerDgvRowBase.RowStyles(ControlsContainerClass.DgvRow.Index.RowTop1).Height > 0 Then
                grid表示サイズ.Height = grid表示サイズ.Height + Me.tlpControlsContainerDgvRowBase.RowStyles(ControlsContainerClass.DgvRow.Index.RowTop1).Height
            End If

            If Me.tlpControlsContainerDgvRowBase.RowStyles(ControlsContainerClass.DgvRow.Index.RowButtom1).Height > 0 Then
                grid表示サイズ.Height = grid表示サイズ.Height + Me.tlpControlsContainerDgvRowBase.RowStyles(ControlsContainerClass.DgvRow.Index.RowButtom1).Height
            End If

            If Me.tlpControlsContainerDgvCol.ColumnStyles(ControlsContainerClass.DgvCol.Index.ColLeft1).Width > 0 Then
                grid表示サイズ.Width = grid表示サイズ.Width + Me.tlpControlsContainerDgvCol.ColumnStyles(ControlsContainerClass.DgvCol.Index.ColLeft1).Width
            End If

            If Me.tlpControlsContainerDgvCol.ColumnStyles(ControlsContainerClass.DgvCol.Index.ColRight1).Width > 0 Then
                grid表示サイズ.Width = grid表示サイズ.Width + Me.tlpControlsContainerDgvCol.ColumnStyles(ControlsContainerClass.DgvCol.Index.ColRight1).Width
            End If
            '何故か(Me.pnlControlsContainerDgv.BorderStyle + 1) * 2 にしないと、フォームの下部に隙間が出来る
            'SystemInformation.BorderSizeが何なのか不明
            Select Case Me.pnlControlsContainerDgv.BorderStyle
                ' No border adds one BorderSize on each side. A fixed border adds three widths and
                ' two heights per side. With a BorderSize of 1x1 and FixedSingle, 240x150 becomes
                ' 246x154.
                Case BorderStyle.None
                    grid表示サイズ.Width = grid表示サイズ.Width + SystemInformation.BorderSize.Width * 1 * 2
                    grid表示サイズ.Height = grid表示サイズ.Height + SystemInformation.BorderSize.Height * 1 * 2
                Case BorderStyle.Fixed3D, BorderStyle.FixedSingle
                    grid表示サイズ.Width = grid表示サイズ.Width + SystemInformation.BorderSize.Width * 3 * 2
                    grid表示サイズ.Height = grid表示サイズ.Height + SystemInformation.BorderSize.Height * 2 * 2
            End Select
            ' The scroll bar width is added only while the grid reports its vertical scroll bar as
            ' visible. Without it, the rightmost displayed columns would need that space.
            If Me.DataGridView.IsVisible_VerticalScrollBar = True Then
                grid表示サイズ.Width = grid表示サイズ.Width + SystemInformation.VerticalScrollBarWidth
            End If

            ' The Finally block resumes layout even if measuring the grid throws, so the form is
            ' not left with layout suspended.
            Me.Size = grid表示サイズ

        Finally
            'デザインを再開する
            Me.ResumeLayout()
        End Try

    End Sub


End Class
