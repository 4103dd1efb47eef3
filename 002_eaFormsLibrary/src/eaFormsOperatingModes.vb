''' <summary>
''' Enumerates operating modes; inValid is -1, so Runtime is 0 and Designer is 1.
''' </summary>
Public Class eaFormsOperatingModes
    Public Enum Modes
        inValid = -1
        Runtime
        Designer
    End Enum
End Class
