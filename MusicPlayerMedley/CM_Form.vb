''' <summary>
''' The confirmation dialog Import_ミュージックリスト asks for: an OK/Cancel question whose answer is
''' returned and also kept in glMsgResult.
''' </summary>
Public Module CM_Form

    ''' <summary>The answer of the last dialog shown by IF_ShowDlgMsg.</summary>
    Public glMsgResult As MsgBoxResult

    ''' <summary>
    ''' Shows the question and the detail text (either may be empty) with OK and Cancel. Cancel is the
    ''' default button unless blnCancel既定 is False.
    ''' </summary>
    Public Function IF_ShowDlgMsg(msgID As F9001_メッセージ出力, str内容 As String, str詳細 As String, Optional blnCancel既定 As Boolean = True) As MsgBoxResult
        glMsgResult = MsgBox(If(str内容 <> "" AndAlso str詳細 <> "", str内容 & vbCrLf & str詳細, str内容 & str詳細),
                             MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or If(blnCancel既定, MsgBoxStyle.DefaultButton2, MsgBoxStyle.DefaultButton1))
        Return glMsgResult
    End Function

End Module

''' <summary>The kinds of message dialog IF_ShowDlgMsg shows: only the confirmation (msgID).</summary>
Public Enum F9001_メッセージ出力
    msgID
End Enum
