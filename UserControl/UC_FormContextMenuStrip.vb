''' <summary>
''' A borderless pop-up form used like a context menu: callers insert controls into its rows
''' (CtrlInsert), receive the inserted controls' Click / KeyDown / TextChanged / CheckedChanged through
''' one set of events, and show it at a screen point. It hides when it loses activation or on Escape.
''' </summary>
Public Class UC_FormContextMenuStrip
    Inherits Form

    ''' <summary>The rows the inserted controls go into (one control column).</summary>
    Public ReadOnly Property TableLayputPanelControls As New TableLayoutPanel
    ''' <summary>Inserted controls and their child controls, by name.</summary>
    Public ReadOnly Property DicControls As New Dictionary(Of String, Control)
    ''' <summary>Space around the inserted items; callers place items inside panels with it.</summary>
    Public Property ItemPadding As Padding = New Padding(3)
    ''' <summary>The control the pop-up was opened for; it gets the focus back when the pop-up hides.</summary>
    Public Property 呼出元コントロール As Control

    Public Event ControlsClick(Ctrl As Control, sender As Object, e As EventArgs)
    Public Event ControlsKeyDown(Ctrl As Control, sender As Object, e As KeyEventArgs)
    Public Event ControlsTextChanged(Ctrl As Control, sender As Object, e As EventArgs)
    Public Event ControlsCheckedChanged(Ctrl As Control, sender As Object, e As EventArgs)

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.StartPosition = FormStartPosition.Manual
        Me.KeyPreview = True
        Me.BackColor = Color.White

        With TableLayputPanelControls
            .Name = "TableLayputPanelControls"
            .Dock = DockStyle.Fill
            .ColumnCount = 1
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
            .RowCount = 3
            For i = 0 To 2
                .RowStyles.Add(New RowStyle(SizeType.AutoSize))
            Next
            .BackColor = Color.Transparent
        End With
        Me.Controls.Add(TableLayputPanelControls)
    End Sub

    ''' <summary>Set-up that a derived pop-up does after the base is built.</summary>
    Public Overridable Sub Init_初期化処理()
    End Sub

    ''' <summary>Shows or hides the rows of inserted controls.</summary>
    Public Property ControlsContainerVisble As Boolean
        Get
            Return _ControlsContainerVisble
        End Get
        Set(value As Boolean)
            _ControlsContainerVisble = value
            TableLayputPanelControls.Visible = value
        End Set
    End Property
    Private _ControlsContainerVisble As Boolean = True

    ''' <summary>Puts the control into the given row (rows are added as needed) and passes its events on.</summary>
    Public Sub CtrlInsert(ctrl As Control, name As String, row As Integer)
        ctrl.Name = name
        With TableLayputPanelControls
            Do While .RowCount <= row
                .RowCount += 1
                .RowStyles.Add(New RowStyle(SizeType.AutoSize))
            Loop
            Dim old = .GetControlFromPosition(0, row)
            If old IsNot Nothing Then .Controls.Remove(old)
            .Controls.Add(ctrl, 0, row)
        End With
        ctrl.Margin = ItemPadding
        AddControl(ctrl)
        ' The pop-up takes the size of its rows, as a context menu does; a caller wanting another size sets it afterwards.
        ' (Mono's table layout reports no preferred width: the widest row gives it.)
        Dim w = TableLayputPanelControls.Controls.Cast(Of Control).Max(Function(c) Math.Max(c.Width, c.PreferredSize.Width) + c.Margin.Horizontal)
        Me.ClientSize = New Size(w, TableLayputPanelControls.GetPreferredSize(Size.Empty).Height)
    End Sub

    Private Sub AddControl(ctrl As Control)
        DicControls(ctrl.Name) = ctrl
        AddHandler ctrl.Click, AddressOf Ctrl_Click
        AddHandler ctrl.KeyDown, AddressOf Ctrl_KeyDown
        AddHandler ctrl.TextChanged, AddressOf Ctrl_TextChanged
        If TypeOf ctrl Is CheckBox Then AddHandler DirectCast(ctrl, CheckBox).CheckedChanged, AddressOf Ctrl_CheckedChanged
        If TypeOf ctrl Is RadioButton Then AddHandler DirectCast(ctrl, RadioButton).CheckedChanged, AddressOf Ctrl_CheckedChanged
        For Each child As Control In ctrl.Controls
            If Not String.IsNullOrEmpty(child.Name) AndAlso Not DicControls.ContainsKey(child.Name) Then AddControl(child)
        Next
    End Sub

    Private Sub Ctrl_Click(sender As Object, e As EventArgs)
        RaiseEvent ControlsClick(DirectCast(sender, Control), sender, e)
    End Sub
    Private Sub Ctrl_KeyDown(sender As Object, e As KeyEventArgs)
        RaiseEvent ControlsKeyDown(DirectCast(sender, Control), sender, e)
    End Sub
    Private Sub Ctrl_TextChanged(sender As Object, e As EventArgs)
        RaiseEvent ControlsTextChanged(DirectCast(sender, Control), sender, e)
    End Sub
    Private Sub Ctrl_CheckedChanged(sender As Object, e As EventArgs)
        RaiseEvent ControlsCheckedChanged(DirectCast(sender, Control), sender, e)
    End Sub

    ''' <summary>Shows the pop-up with its top-left corner at the screen point.</summary>
    Public Overloads Sub Show(p As Point)
        Me.Location = p
        If Me.Visible Then
            Me.Activate()
        Else
            Me.Show()
        End If
    End Sub

    Protected Overrides Sub OnDeactivate(e As EventArgs)
        MyBase.OnDeactivate(e)
        Me.Visible = False
    End Sub

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        If keyData = Keys.Escape Then
            Me.Visible = False
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Me.Visible AndAlso 呼出元コントロール IsNot Nothing AndAlso Not 呼出元コントロール.IsDisposed AndAlso 呼出元コントロール.CanFocus Then
            呼出元コントロール.Focus()
        End If
    End Sub
End Class
