''' <summary>
''' A run-time control on a generated panel. The panel saves, refreshes and disposes its children
''' through this interface.
''' </summary>
Friend Interface I_FG_Control
    Property Name As String
    Sub dispose()
    Sub RefreshControl()
    ''' <summary>Writes the control's value to the item; False only when a mandatory value is missing.</summary>
    Function UpdateElement() As Boolean
End Interface
