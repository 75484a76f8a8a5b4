' Docking content window base that adds keyboard handling and a control lookup helper.
' ProcessCmdKey asks GetActiveControl for the innermost focused control and, when that is a text
' box, performs the standard edit shortcuts itself. ProcessDialogKey swallows Backspace and
' Ctrl+Enter before the base class can act on them. GetAllControls flattens a control tree into a
' dictionary keyed by name through recursion.
Imports System.Windows.Forms

Public Class UC_Form
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent
    Property IsMouseHover As Boolean
    Sub New()
        IsMouseHover = False
    End Sub

    ''' <summary>
    ''' 自身を含むすべてのコントロールをListで返す
    ''' ※子、孫含む
    ''' </summary>
    ''' <param name="TargetCtrl">対象のコントロール</param>
    ''' <param name="dicControlsRef">
    '''     Keyにコントロール名、Valueにコントロール
    '''     ※メソッド内で使用するため省略する
    ''' </param>
    ''' <remarks>@@s@@2023/08/22</remarks>
    Public Function GetAllControls(ByVal TargetCtrl As Control, Optional ByRef dicControlsRef As Dictionary(Of String, Control) = Nothing) As Dictionary(Of String, Control)
        ' The dictionary is passed down through the recursive calls so every level fills the same
        ' instance; callers leave it out.
        Dim dicControls As Dictionary(Of String, Control)
        If Not IsNothing(dicControlsRef) Then
            dicControls = dicControlsRef
        Else
            dicControls = New Dictionary(Of String, Control)
        End If

        For Each ctl As Control In TargetCtrl.Controls
            Try
                ' Assigning through the indexer means a later control with the same Name replaces
                ' the earlier one instead of throwing.
                dicControls(ctl.Name) = ctl
                ' Each child is a Control, so the recursion descends into every child and
                ' grandchild.
                If TypeOf ctl Is Control Then
                    dicControls = GetAllControls(ctl, dicControls)
                End If
            Catch ex As Exception
                ' An error on one child is shown, and the loop goes on with the next sibling.
                MsgBox("[" & Err.Number & "]" & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Next ctl
        Return dicControls
    End Function


    Public Shared Function GetActiveControl(ByVal this As ContainerControl) As Control
        Dim active As Control = this.ActiveControl

        If active Is Nothing Then Return this
        ' Descends through nested containers such as user controls until it reaches a control that
        ' is not a container.
        If TypeOf active Is ContainerControl Then Return GetActiveControl(CType(this.ActiveControl, ContainerControl))

        Return active
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If TypeOf GetActiveControl(Me) Is TextBoxBase Then
            Dim active As TextBoxBase = CType(GetActiveControl(Me), TextBoxBase)
            Select Case keyData
                ' Key.WKey Key.YKeyはアプリケーションで使用
                Case Keys.Control Or Keys.W
                Case Keys.Control Or Keys.Y
                Case Keys.Control Or Keys.A
                    active.SelectAll()
                    ' Returning True marks the key as handled, so the base class and menus do not
                    ' see it.
                    Return True
                Case Keys.Control Or Keys.C
                    active.Copy()
                    Return True
                Case Keys.Control Or Keys.X
                    active.Cut()
                    Return True
                Case Keys.Control Or Keys.V
                    active.Paste()
                    Return True
                Case Keys.Control Or Keys.Z
                    active.Undo()
                    Return True
            End Select
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Back, Keys.Control Or Keys.Enter
                'バックスペースでの画面遷移を無効
                keyData = Keys.None
                ' Returning True consumes the key, so the base dialog handling never runs for
                ' Backspace or Ctrl+Enter.
                Return True
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select

    End Function

End Class
