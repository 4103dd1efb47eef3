''' <summary>
''' The message box the other parts call: the buttons and the icon make one style.
''' </summary>
Public NotInheritable Class VELVIVANMsgBox
    Public Shared Function say(ByVal pMessage As String, ByVal pButtons As MsgBoxStyle, _
            ByVal pIcon As MsgBoxStyle, ByVal pTitle As String) As MsgBoxResult
        Return MsgBox(pMessage, pButtons Or pIcon, pTitle)
    End Function
End Class
