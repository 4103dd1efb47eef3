Imports EA

Module FormSupportFunctions

    Public Function checkControlFullyInPanel(ByVal pControl As ControlDefinition, ByVal plowx As Integer, ByVal plowy As Integer,
                                             ByVal phighx As Integer, ByVal phighy As Integer) As Boolean
        ' This function was designed to see if a control was inside a tabsheet. The problem was that if the control was
        ' partially inside the apparent tab sheet area, but not fully inside it, then the software moved the tab sheet when
        ' the tab sheet was moved. The correct action is to refuse to include a control in a tabsheet unless it was fully within the panel
        Try
            ' Both edges must lie within the bounds, and touching a bound still counts as inside:
            ' x=10, width=20 fits lowx 10, highx 30.
            If pControl.x < plowx Or pControl.x + pControl.width > phighx Then
                Return False
            End If
            If pControl.y < plowy Or pControl.y + pControl.height > phighy Then
                Return False
            End If
            Return True
        Catch ex As Exception
            MsgBox("Control not placed on form exception = " & pControl.Name)
        End Try

        Return False
    End Function

    Public Function GetEmbeddedIcon(ByVal strName As String) As System.Drawing.Icon
        Dim icEmbeddedIcon As System.Drawing.Icon

        Try
            Dim ilIconAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            ' The name must match a manifest resource name exactly. An unknown name ends in the
            ' catch, which logs the error and returns Nothing.
            icEmbeddedIcon = New System.Drawing.Icon(ilIconAssembly.GetManifestResourceStream(strName))

            Return icEmbeddedIcon
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Lists every manifest resource name in this assembly, which shows the exact names
    ''' GetEmbeddedIcon accepts.
    ''' </summary>
    Friend Function GetListOfEmbeddedResources() As Array

        Return System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceNames()

    End Function

    Friend Function getSubElementID(ByVal pSubElementID As String) As Integer

        Try
            Dim sSubElementId As String
            ' Only IDs starting with "E:" are parsed, e.g. "E:42" gives 42. Any other ID returns
            ' 0, and a remainder that isn't numeric fails conversion, is logged and also returns
            ' 0.
            If Left(pSubElementID, 2) = "E:" Then
                sSubElementId = Right(pSubElementID, Len(pSubElementID) - 2)
                Return sSubElementId
            End If
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Form Generator getSubElementID exception ", ex.ToString)
        End Try
        Return 0

    End Function

    Friend Function GetSubItemValue(pSubElementID As String, pSubItemType As String) As Integer
        Try
            ' Sub Element IDs should start with "E:" followed by the Element ID
            Dim retValue As Integer = Mid(pSubElementID, Len("E:") + 1)
            Return retValue
        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException("Form Generator GetSubItemValue exception ", ex.ToString)
        End Try
        Return 0
    End Function

End Module
