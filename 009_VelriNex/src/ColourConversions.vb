Imports System.Globalization

''' <summary>
''' Colours are kept in form and control definitions as text: six hex digits RRGGBB (opaque),
''' eight hex digits AARRGGBB (with alpha, as Color.Name gives for an unnamed colour), or a colour
''' name such as "WhiteSmoke".
''' </summary>
Public Module ColourConversions

    Public Function IfLooksLikeColor(ByVal pColour As String) As Boolean
        Dim argb As Integer
        If pColour Is Nothing Then Return False
        pColour = pColour.Trim
        If (pColour.Length = 6 Or pColour.Length = 8) AndAlso
            Integer.TryParse(pColour, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, argb) Then Return True
        Return Color.FromName(pColour).IsKnownColor
    End Function

    ''' <summary>
    ''' Text that is no colour gives Color.Empty.
    ''' </summary>
    Public Function setControlColor(ByVal pColour As String) As Color
        If Not IfLooksLikeColor(pColour) Then Return Color.Empty
        pColour = pColour.Trim
        Dim argb As Integer
        If Integer.TryParse(pColour, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, argb) Then
            If pColour.Length = 6 Then argb = argb Or &HFF000000
            Return Color.FromArgb(argb)
        End If
        Return Color.FromName(pColour)
    End Function

    ''' <summary>
    ''' The colour of a control that is not transparent: alpha is always 255.
    ''' </summary>
    Public Function setControlSDControlFromString(ByVal pColour As String) As Color
        Return Color.FromArgb(255, setControlColor(pColour))
    End Function

    ''' <summary>
    ''' True for a colour with alpha below 255 (e.g. "Transparent", "00FFFFFF"), which a control
    ''' accepts only once it supports a transparent back colour.
    ''' </summary>
    Public Function isBackColorTransparent(ByVal pColour As String) As Boolean
        Return IfLooksLikeColor(pColour) AndAlso setControlColor(pColour).A < 255
    End Function

    ''' <summary>
    ''' AARRGGBB, e.g. "FFF5F5F5".
    ''' </summary>
    Public Function saveSDColorAsRGBHEXString(ByVal pColour As Color) As String
        Return pColour.ToArgb.ToString("X8")
    End Function

    ''' <summary>
    ''' RRGGBB, alpha dropped, e.g. "F5F5F5".
    ''' </summary>
    Public Function saveSDColorAsRGB6HEXString(ByVal pColour As Color) As String
        Return (pColour.ToArgb And &HFFFFFF).ToString("X6")
    End Function

End Module
