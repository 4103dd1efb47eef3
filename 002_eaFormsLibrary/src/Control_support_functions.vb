' Converts short text settings into Windows Forms values: a letter string becomes an AnchorStyles
' flag set, alignment words become ContentAlignment or HorizontalAlignment values, and border
' style names become BorderStyle values. A fresh GUID string is also provided. The functions share
' no state and can be called in any order. Unrecognised input falls back to a fixed default rather
' than raising, and caught exceptions go to reportException from the imported log form.
Imports System.Windows.Forms
Imports PririLia.VELVIVANLogForm

Module Control_support_functions

    ''' <summary>
    ''' Returns a new GUID in its standard hyphenated text form; if generation throws, the error is
    ''' reported and an empty string is returned.
    ''' </summary>
    Public Function getMeASessionGUID() As String
        Dim retVal As String = ""

        Try
            retVal = System.Guid.NewGuid.ToString()
        Catch ex As Exception
            reportException(ex.ToString)
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Scans the text one character at a time and ORs in Top, Bottom, Left or Right for each of T,
    ''' B, L or R; the match is case-sensitive and other characters are skipped. For example "TLx"
    ''' gives Top Or Left, and "" or "tl" gives None.
    ''' </summary>
    Friend Function setAnchorValue(ByVal pAnchor As String) As AnchorStyles

        Dim retVal As AnchorStyles
        retVal = AnchorStyles.None

        If pAnchor <> "" Then
            For i = 1 To Len(pAnchor)
                Select Case Mid(pAnchor, i, 1)
                    Case Is = "T"
                        ' None is zero, so this first-flag branch yields the same value as the Or
                        ' path; repeated letters such as "TT" add nothing because Or is
                        ' idempotent.
                        If retVal = AnchorStyles.None Then
                            retVal = AnchorStyles.Top
                        Else
                            retVal = retVal Or AnchorStyles.Top
                        End If
                    Case Is = "B"
                        If retVal = AnchorStyles.None Then
                            retVal = AnchorStyles.Bottom
                        Else
                            retVal = retVal Or AnchorStyles.Bottom
                        End If
                    Case Is = "L"
                        If retVal = AnchorStyles.None Then
                            retVal = AnchorStyles.Left
                        Else
                            retVal = retVal Or AnchorStyles.Left
                        End If
                    Case Is = "R"
                        If retVal = AnchorStyles.None Then
                            retVal = AnchorStyles.Right
                        Else
                            retVal = retVal Or AnchorStyles.Right
                        End If
                End Select
            Next

        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Returns the ContentAlignment value as an Integer. Lowercase names such as "topleft" match
    ''' exactly, and the capitalised "Centre", "Left" and "Right" used by getTextAlign are also
    ''' accepted. Any other text, including a different case, gives MiddleLeft.
    ''' </summary>
    Public Function getTextAlignLabel(ByVal pAlign As String) As Integer

        Try
            Select Case pAlign
                Case Is = "bottomcenter"
                    Return System.Drawing.ContentAlignment.BottomCenter
                Case Is = "bottomleft"
                    Return System.Drawing.ContentAlignment.BottomLeft
                Case Is = "bottomright"
                    Return System.Drawing.ContentAlignment.BottomRight
                Case Is = "middlecenter", "Centre"
                    Return System.Drawing.ContentAlignment.MiddleCenter
                Case Is = "middleleft", "Left"
                    Return System.Drawing.ContentAlignment.MiddleLeft
                Case Is = "middleright", "Right"
                    Return System.Drawing.ContentAlignment.MiddleRight
                Case Is = "topcenter"
                    Return System.Drawing.ContentAlignment.TopCenter
                Case Is = "topleft"
                    Return System.Drawing.ContentAlignment.TopLeft
                Case Is = "topright"
                    Return System.Drawing.ContentAlignment.TopRight
                Case Else
                    Return System.Drawing.ContentAlignment.MiddleLeft
            End Select
        Catch ex As Exception
            reportException("getTextAlignLabel exception", ex.ToString)
        End Try

        ' Reached only after the catch handler has run, giving the same MiddleLeft default as Case
        ' Else.
        Return System.Drawing.ContentAlignment.MiddleLeft

    End Function

    ''' <summary>
    ''' Only the exact words "Left", "Centre" and "Right" are recognised, returned as
    ''' HorizontalAlignment Integers; any other text gives Center.
    ''' </summary>
    Public Function getTextAlign(ByVal pAlign As String) As Integer
        Try
            Select Case pAlign
                Case Is = "Left"
                    Return System.Windows.Forms.HorizontalAlignment.Left
                Case Is = "Centre"
                    Return System.Windows.Forms.HorizontalAlignment.Center
                Case Is = "Right"
                    Return System.Windows.Forms.HorizontalAlignment.Right
                Case Else
                    Return System.Windows.Forms.HorizontalAlignment.Center
            End Select
        Catch ex As Exception
            reportException("getTextAlign exception", ex.ToString)
        End Try

        Return System.Windows.Forms.HorizontalAlignment.Left

    End Function

    ''' <summary>
    ''' Matching is exact and case-sensitive; any other name, including "", gives None.
    ''' </summary>
    Public Function getBorderStyleInControl(ByVal pStyle As String) As System.Windows.Forms.BorderStyle

        Select Case pStyle
            Case Is = "None"
                Return System.Windows.Forms.BorderStyle.None
            Case Is = "FixedSingle"
                Return System.Windows.Forms.BorderStyle.FixedSingle
            Case Is = "Fixed3D"
                Return System.Windows.Forms.BorderStyle.Fixed3D
        End Select

        ' Default
        Return System.Windows.Forms.BorderStyle.None

    End Function
End Module
