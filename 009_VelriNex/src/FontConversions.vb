Imports System.Drawing

Public Module FontConversions
    ''' <summary>
    ''' en-GB always uses '.' as the decimal separator, so sizes parse the same under any local
    ''' culture.
    ''' </summary>
    Private UKCulture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CreateSpecificCulture("en-GB")
    ''' <summary>
    ''' Read once when the module loads; used only in a log message.
    ''' </summary>
    Private currentDecSep As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

    Private Function Split(ByVal input As String, ByVal ParamArray delimiter As String()) As String()
        Return input.Split(delimiter, StringSplitOptions.None)
    End Function

    ''' <summary>
    ''' Writes the tool's one-line format. fontsz is in tenths of a point, so 12 points gives
    ''' fontsz=120. Pitch is always 0.
    ''' </summary>
    Public Function ConvertSDFont2EAFont(pSDFont As System.Drawing.Font) As String
        Dim u, b, i, c, s, f, p As String
        Try
            u = "font=Arial"
            f = "fontsz=80"
            b = "bold=0"
            i = "italic=0"
            s = "ul=0"
            c = "charset=0"
            p = "pitch=0"

            If Not pSDFont.FontFamily.Name = "" Then
                u = "font=" & pSDFont.FontFamily.Name
            End If

            f = "fontsz=" & pSDFont.SizeInPoints * 10

            If pSDFont.Bold Then
                b = "bold=1"
            Else
                b = "bold=0"
            End If

            If pSDFont.Italic Then
                i = "italic=1"
            Else
                i = "italic=0"
            End If

            If pSDFont.Underline Then
                s = "ul=1"
            Else
                s = "ul=0"
            End If

            c = "charset=" & pSDFont.GdiCharSet

            ' Seven fields joined by ';' with no trailing separator.
            Return u & ";" & f & ";" & b & ";" & i & ";" & s & ";" & c & ";" & p
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Font Conversion ConvertSDFont2EAFont exception", ex.ToString)
        End Try

        ' Reached only after an exception. This fallback has size 240 and a trailing ';', unlike
        ' the defaults above.
        Return "font=ARIAL;fontsz=240;bold=0;italic=0;ul=0;charset=0;pitch=0;"
    End Function

    ''' <summary>
    ''' Converts from EA file format (text file) to a EA formatted string.
    '''   "[Font: Name=Calibri, Size=8.25, Units=3, GdiCharSet=0, GdiVerticalFont=False]"
    '''   The above gets converted to this format for EA:
    '''   "font=Calibri;fontsz=80;bold=0;italic=0;ul=0;charset=0;pitch=0;"
    ''' </summary>
    ''' <param name="pFontString"></param>
    ''' <returns></returns>
    Public Function convertStringFont2EAFont(pFontString As String) As String
        Dim resFont As String
        Dim u, b, i, c, s, f, p As String
        Dim aSplitFont() As String
        Dim pSplitFont() As String
        Dim aFontElmem As String
        Dim pFontElement As String

        Try
            u = "font=Arial"
            f = "fontsz=80"
            b = "bold=0"
            i = "italic=0"
            s = "ul=0"
            c = "charset=0"
            p = "pitch=0"
            resFont = u & ";" & f & ";" & b & ";" & i & ";" & s & ";" & c & ";" & p

            ' In VB, Nothing equals "", so null input also returns the defaults.
            If pFontString <> "" Then
                pFontString = pFontString.Trim("[]".ToCharArray)
                ' Later keys keep a leading space after this split, hence " Size" below.
                aSplitFont = pFontString.Split(",".ToCharArray)

                For Each aFontElmem In aSplitFont
                    ' A matched key with no '=' throws on index 1, and the Catch returns the
                    ' fallback string.
                    pSplitFont = aFontElmem.Split("=".ToCharArray)

                    pFontElement = pSplitFont(0)

                    If pFontElement = " Text: [Font: Name" OrElse pFontElement = "Font: Name" Then
                        u = "font=" & pSplitFont(1)
                    ElseIf pFontElement = " Size" Then
                        ' Only the name and size are taken: Size=12 gives fontsz=120. Other fields
                        ' keep the defaults set above.
                        f = "fontsz=" & Double.Parse(pSplitFont(1), UKCulture) * 10.0
                    ElseIf pFontElement = " Units" Then
                    ElseIf pFontElement = " GdiCharSet" Then
                    ElseIf pFontElement = " GdiVerticalFont" Then

                    End If
                Next
            End If

            resFont = u & ";" & f & ";" & b & ";" & i & ";" & s & ";" & c & ";" & p & ";"
            Return resFont
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Font Conversion convertStringFont2EAFont exception", ex.ToString)
        End Try

        Return "font=ARIAL;fontsz=240;bold=0;italic=0;ul=0;charset=0;pitch=0;"
    End Function

    ''' <summary>
    ''' Converts an EA font string to a System.Drawing.Font.
    ''' New EA format, one line of text (no carriage returns supported):
    ''' font=Calibri;fontsz=120;bold=0;italic=0;ul=0;charset=0;pitch=0;
    ''' The older "[Font: Name=..., Size=..., ...]" format is also accepted.
    ''' </summary>
    Public Function ConvertFontInString2SDFontUK(sFont As String) As Font
        Dim bUseNewEA As Boolean = True

        Dim sFontName As String
        Dim fSizePoints As Single
        Dim eFontStyle As FontStyle
        Dim eUnits As GraphicsUnit
        Dim cGdiCharset As Byte
        Dim bGdiVerticalFont As Boolean
        Dim bGdiVerticalDefault As Boolean
        Dim pFontSize As Single

        ' sFont must not be Nothing, because this runs before any Try and the exception reaches
        ' the caller. A "Font: Name" key marks the older bracketed format.
        If sFont.Contains("Font: Name") Then
            sFont.Replace("Font: Name", "Font")
            bUseNewEA = False
        End If

        Dim aSplitFont() As String = sFont.Split(";"c)

        Dim sFontElmem As String
        Dim aFontParts As String()
        Dim sName As String = ""
        Dim sValue As String = ""

        ' Returned for an empty string and whenever building the font throws.
        Dim pFont As New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point)

        If sFont = "" Then
            Return pFont
        End If

        Dim pSplitFont() As String = Split(sFont, " ")

        ' Initialise to good defaults.
        sFontName = SystemFonts.DefaultFont.FontFamily.Name
        ' Keys missing from the string keep the system default font's values.
        fSizePoints = SystemFonts.DefaultFont.SizeInPoints
        eFontStyle = SystemFonts.DefaultFont.Style
        eUnits = GraphicsUnit.Point
        bGdiVerticalDefault = False
        pFontSize = 8.25

        Try
            If bUseNewEA Then
                For Each sFontElmem In aSplitFont
                    ' New format is very simple.
                    sFontElmem = Trim(sFontElmem)
                    aFontParts = Split(sFontElmem, "=")
                    ' Skips pieces without '=', such as the empty one after a trailing ';'.
                    If aFontParts.Length < 2 Then Continue For

                    sName = aFontParts(0)
                    sValue = aFontParts(1)

                    Select Case sName
                        Case "font"
                            sFontName = sValue
                        Case "fontsz"
                            ' fontsz is in tenths of a point: fontsz=120 gives 12 points.
                            pFontSize = GetStringFontSizeAsSingle(sValue)
                            ' For some reason font size from string is out by a factor of 10.
                            fSizePoints = Double.Parse(sValue.Replace(",", "."), UKCulture) / 10.0
                        Case "bold"
                            pFontSize = GetStringFontSizeAsSingle(sValue)
                            ' Only the value 1 sets the style; any other value leaves it as it
                            ' was.
                            If (pFontSize = 1) Then eFontStyle = eFontStyle Or FontStyle.Bold
                        Case "italic"
                            pFontSize = GetStringFontSizeAsSingle(sValue)
                            If (pFontSize = 1) Then eFontStyle = eFontStyle Or FontStyle.Italic
                        Case "ul"
                            pFontSize = GetStringFontSizeAsSingle(sValue)
                            If (pFontSize = 1) Then eFontStyle = eFontStyle Or FontStyle.Underline
                        Case "charset"
                            pFontSize = GetStringFontSizeAsSingle(sValue)
                            ' The number is narrowed to Byte. A value outside 0 to 255 overflows,
                            ' and the outer Catch returns Arial 8.25.
                            cGdiCharset = pFontSize
                        Case "pitch"
                            pFontSize = GetStringFontSizeAsSingle(sValue)
                            bGdiVerticalFont = pFontSize <> 0
                    End Select
                Next

                pFont = New Font(sFontName, fSizePoints, eFontStyle, eUnits, cGdiCharset, bGdiVerticalFont)
            Else

                ' Old format is a bit more complicated.
                Try

                    If sFont <> "" Then
                        ' Splitting on ',' leaves a leading space on every key after the first, so
                        ' keys are compared with that space.
                        sFont = sFont.Trim("[]".ToCharArray)
                        Dim aSplitFontV1() As String = sFont.Split(",".ToCharArray)
                        For Each sFontElmemV1 As String In aSplitFontV1
                            Dim pSplitFontV1() As String = sFontElmemV1.Split("=".ToCharArray)
                            Select Case pSplitFontV1(0)
                                Case "Font: Name"
                                    sFontName = pSplitFontV1(1)
                                Case " Text: [Font: Name"
                                    sFontName = pSplitFontV1(1)
                                Case " Size"
                                    ' The old format holds the size in points, not tenths:
                                    ' Size=8.25 gives 8.25.
                                    fSizePoints = GetStringFontSizeAsSingle(pSplitFontV1(1))
                                Case " Units"
                                    ' Units=3 is GraphicsUnit.Point.
                                    eUnits = CType(TypeConversions.convert2Int16(pSplitFontV1(1)), GraphicsUnit)
                                Case " GdiCharSet"
                                    cGdiCharset = TypeConversions.convert2Byte(pSplitFontV1(1))
                                Case " GdiVerticalFont"
                                    bGdiVerticalFont = TypeConversions.convert2Boolean(pSplitFontV1(1))
                                Case " Style"
                                    eFontStyle = GetFontStyle(pSplitFontV1(1))
                                Case " Italic", " Underline", " Strikeout"
                                    ' A combined style is written as "Style=Bold, Italic", so the names
                                    ' after the first arrive as pieces of their own.
                                    eFontStyle = eFontStyle Or CType([Enum].Parse(GetType(FontStyle), pSplitFontV1(0).Trim), FontStyle)
                            End Select
                        Next
                    End If
                Catch ex As Exception
                    PririLia.VELVIVANLogForm.reportException("VelriNex Font Conversion 2 exception", ex.ToString)
                End Try

                pFont = New Font(sFontName, fSizePoints, eFontStyle, eUnits, cGdiCharset, bGdiVerticalFont)
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("VelriNex Font Conversion ConvertFontInString2SDFont exception", ex.ToString)
        End Try
        Return pFont
    End Function

    ''' <summary>
    ''' Only the exact names Regular, Bold and Italic are recognised; anything else gives the system
    ''' default font's style.
    ''' </summary>
    Private Function GetFontStyle(pFontStyle As String) As FontStyle
        Dim sStyle As String

        Try
            sStyle = pFontStyle

            Select Case pFontStyle
                Case "Regular"
                    Return FontStyle.Regular
                Case "Bold"
                    Return FontStyle.Bold
                Case "Italic"
                    Return FontStyle.Italic
                Case Else
                    Return System.Drawing.SystemFonts.DefaultFont.Style
            End Select
        Catch ex As Exception
            PririLia.VELVIVANLogForm.info(ex.ToString, PririLia.VELVIVANLogForm.VELVIVANLogLevel.Info)
        End Try
        Return System.Drawing.SystemFonts.DefaultFont.Style
    End Function

    ''' <summary>
    ''' A comma alongside a dot is taken as a group separator and dropped, so "1,234.5" becomes
    ''' "1234.5". A lone comma becomes the decimal point, so "8,25" becomes "8.25". Unparseable
    ''' input gives 8.25.
    ''' </summary>
    Public Function GetStringFontSizeAsSingle(pString As String, pCulture As System.Globalization.CultureInfo) As Single
        Dim fSize As Single = 8.25
        ' Handle decimal seperator differences.
        Try
            PririLia.VELVIVANLogForm.info("Size string to parse 1.1 " & pString, PririLia.VELVIVANLogForm.VELVIVANLogLevel.Info)
            If pString.Contains(",") Then
                If pString.Contains(".") Then
                    pString = pString.Replace(",", "")
                Else
                    pString = pString.Replace(",", ".")
                End If
            End If
            PririLia.VELVIVANLogForm.info("Size string to parse 1.2 " & pString, PririLia.VELVIVANLogForm.VELVIVANLogLevel.Info)
            fSize = Single.Parse(pString, pCulture)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.info("Unable to parse value - default font size used : Exception message" & ex.ToString, PririLia.VELVIVANLogForm.VELVIVANLogLevel.Info)
            fSize = 8.25
        End Try
        Return fSize
    End Function

    ''' <summary>
    ''' Same rules with the fixed en-GB culture, except that a string holding both ',' and '.' is
    ''' not parsed and gives 8.25.
    ''' </summary>
    Private Function GetStringFontSizeAsSingle(pString As String) As Single
        Dim fSize As Single = 8.25
        Try
            If pString.Contains(",") Then
                If pString.Contains(".") Then
                    PririLia.VELVIVANLogForm.info("Unknown decimal seperator :" & currentDecSep.ToString, PririLia.VELVIVANLogForm.VELVIVANLogLevel.Info)
                    Return fSize
                Else
                    pString = pString.Replace(",", ".")
                End If
            End If
            fSize = Single.Parse(pString, UKCulture)
        Catch ex As Exception
            PririLia.VELVIVANLogForm.info("Unable to parse value - default font size used : Exception message" & ex.ToString, PririLia.VELVIVANLogForm.VELVIVANLogLevel.Info)
            fSize = 8.25
        End Try
        Return fSize
    End Function

    ''' <summary>
    ''' Creates the EA internal font string:
    ''' "[Font: Name=Calibri, Size=8.25, Units=3, GdiCharSet=0, GdiVerticalFont=False]"
    ''' </summary>
    ''' <param name="pFont"></param>
    ''' <returns></returns>
    Public Function convertFontToUKString(pFont As System.Drawing.Font) As String
        Dim sFontString As String
        Dim sFontName As String
        Dim sSize As String
        Dim sGdiCharSet As String
        Dim sGdiVerticalFont As String
        Dim sStyle As String

        Try
            sFontName = pFont.Name.ToString
            sSize = ConvertFontSizeInPointToString(pFont.SizeInPoints)
            sGdiCharSet = pFont.GdiCharSet.ToString()
            sGdiVerticalFont = pFont.GdiVerticalFont.ToString()
            sStyle = pFont.Style.ToString()

            sFontString = "[Font: Name=" + sFontName + ", Size=" + sSize + ", Units=3, GdiCharSet=" + sGdiCharSet + _
                                     ", GdiVerticalFont=" + sGdiVerticalFont + _
                                     ", Style=" + sStyle + "]"
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Failed to save font as string : " & ex.ToString, "")
            Return "[Font: Name=Arial, Size=8.25, Units=3, GdiCharSet=0, GdiVerticalFont=False]"
        End Try

        Return sFontString
    End Function

    ''' <summary>
    ''' Commas become dots so the size reads back under any culture: 8,25 is written as 8.25. On
    ''' failure "8.25" is returned.
    ''' </summary>
    Private Function ConvertFontSizeInPointToString(pFontSizeInPoints As Single) As String
        Dim sSize As String = "8.25"

        Try
            sSize = Single.Parse(pFontSizeInPoints, System.Globalization.CultureInfo.CurrentCulture)
            If sSize.Contains(",") Then
                sSize = sSize.Replace(",", ".")
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Convert font size exception " & ex.ToString, "")
        End Try
        Return sSize
    End Function

End Module
